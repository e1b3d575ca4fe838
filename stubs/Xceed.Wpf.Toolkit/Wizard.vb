' Stand-in for the Xceed WPF toolkit's Wizard, WizardPage and CancelRoutedEventArgs (the package is
' not served here): it shows the current page with Back, Next and Cancel, and nothing more.
<Assembly: Markup.XmlnsDefinition("http://schemas.xceed.com/wpf/xaml/toolkit", "Xceed.Wpf.Toolkit")>

Namespace Core
    Public Class CancelRoutedEventArgs
        Inherits RoutedEventArgs
        Public Property Cancel As Boolean
    End Class
End Namespace

Public Enum WizardPageType
    Exterior
    Interior
End Enum

''' <summary>
''' Holds the pages written inside it and shows CurrentPage: its title, description and content,
''' with buttons that follow the page's CanCancel, CanSelectPreviousPage and CanSelectNextPage.
''' </summary>
<Markup.ContentProperty("Items")>
Public Class Wizard
    Inherits ContentControl

    Public Shared ReadOnly CurrentPageProperty As DependencyProperty = DependencyProperty.Register("CurrentPage", GetType(WizardPage), GetType(Wizard), New PropertyMetadata(Nothing, Sub(d, e) CType(d, Wizard).pageHost.Content = e.NewValue))

    ''' <summary>
    ''' Raised by Next while CurrentPage is still the page being left; Cancel keeps the wizard there.
    ''' </summary>
    Public Event [Next](sender As Object, e As Core.CancelRoutedEventArgs)

    Public ReadOnly Property Items As New ObjectModel.ObservableCollection(Of WizardPage)
    Private ReadOnly pageHost As New ContentControl With {.Margin = New Thickness(10)}

    Public Sub New()
        ' The first page written inside the wizard is the one it opens on.
        AddHandler Items.CollectionChanged, Sub() If CurrentPage Is Nothing AndAlso Items.Count > 0 Then CurrentPage = Items(0)
        Dim header As New StackPanel With {.Margin = New Thickness(10)}
        header.Children.Add(Bound(New TextBlock With {.FontSize = 16, .FontWeight = FontWeights.Bold}, TextBlock.TextProperty, "CurrentPage.Title"))
        header.Children.Add(Bound(New TextBlock With {.TextWrapping = TextWrapping.Wrap}, TextBlock.TextProperty, "CurrentPage.Description"))
        Dim buttons As New StackPanel With {.Orientation = Orientation.Horizontal, .HorizontalAlignment = HorizontalAlignment.Right, .Margin = New Thickness(10)}
        buttons.Children.Add(MakeButton("< Terug", "CurrentPage.CanSelectPreviousPage", Sub() CurrentPage = If(CurrentPage.PreviousPage, CurrentPage)))
        buttons.Children.Add(MakeButton("Volgende >", "CurrentPage.CanSelectNextPage", AddressOf GoNext))
        buttons.Children.Add(MakeButton("Annuleren", "CurrentPage.CanCancel", Sub() Window.GetWindow(Me).Close()))
        Dim layout As New DockPanel
        DockPanel.SetDock(header, Dock.Top)
        DockPanel.SetDock(buttons, Dock.Bottom)
        layout.Children.Add(header)
        layout.Children.Add(buttons)
        layout.Children.Add(pageHost)
        MyBase.Content = layout
    End Sub

    Public Property CurrentPage As WizardPage
        Get
            Return CType(GetValue(CurrentPageProperty), WizardPage)
        End Get
        Set(value As WizardPage)
            SetValue(CurrentPageProperty, value)
        End Set
    End Property

    Private Sub GoNext()
        Dim leaving = CurrentPage
        Dim e As New Core.CancelRoutedEventArgs
        RaiseEvent [Next](Me, e)
        If Not e.Cancel AndAlso leaving.NextPage IsNot Nothing Then CurrentPage = leaving.NextPage
    End Sub

    Private Function MakeButton(caption As String, enabledPath As String, onClick As Action) As Button
        Dim b As New Button With {.Content = caption, .MinWidth = 80, .Margin = New Thickness(5, 0, 0, 0)}
        AddHandler b.Click, Sub() onClick()
        Return CType(Bound(b, IsEnabledProperty, enabledPath), Button)
    End Function

    Private Function Bound(element As FrameworkElement, dp As DependencyProperty, path As String) As FrameworkElement
        element.SetBinding(dp, New Binding(path) With {.Source = Me})
        Return element
    End Function
End Class
