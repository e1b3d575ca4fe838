' Stand-in for the Xceed WPF toolkit's WizardPage (the package is not served here).
''' <summary>
''' One page of a Wizard. The properties the wizard shows or follows are dependency properties, so
''' a change on the page being shown reaches its buttons at once.
''' </summary>
Public Class WizardPage
    Inherits ContentControl

    Public Shared ReadOnly TitleProperty As DependencyProperty = DependencyProperty.Register("Title", GetType(String), GetType(WizardPage))
    Public Shared ReadOnly DescriptionProperty As DependencyProperty = DependencyProperty.Register("Description", GetType(String), GetType(WizardPage))
    Public Shared ReadOnly CanCancelProperty As DependencyProperty = DependencyProperty.Register("CanCancel", GetType(Boolean), GetType(WizardPage), New PropertyMetadata(True))
    Public Shared ReadOnly CanSelectNextPageProperty As DependencyProperty = DependencyProperty.Register("CanSelectNextPage", GetType(Boolean), GetType(WizardPage), New PropertyMetadata(True))
    Public Shared ReadOnly CanSelectPreviousPageProperty As DependencyProperty = DependencyProperty.Register("CanSelectPreviousPage", GetType(Boolean), GetType(WizardPage), New PropertyMetadata(True))

    ''' <summary>
    ''' These five are plain properties here, so they cannot be the target of a XAML binding or
    ''' style setter, unlike the Xceed toolkit, where each is a dependency property.
    ''' </summary>
    Public Property PageType As WizardPageType
    Public Property CanHelp As Boolean
    Public Property CanFinish As Boolean
    Public Property NextPage As WizardPage
    Public Property PreviousPage As WizardPage

    Public Property Title As String
        Get
            Return CStr(GetValue(TitleProperty))
        End Get
        Set(value As String)
            SetValue(TitleProperty, value)
        End Set
    End Property

    Public Property Description As String
        Get
            Return CStr(GetValue(DescriptionProperty))
        End Get
        Set(value As String)
            SetValue(DescriptionProperty, value)
        End Set
    End Property

    Public Property CanCancel As Boolean
        Get
            Return CBool(GetValue(CanCancelProperty))
        End Get
        Set(value As Boolean)
            SetValue(CanCancelProperty, value)
        End Set
    End Property

    Public Property CanSelectNextPage As Boolean
        Get
            Return CBool(GetValue(CanSelectNextPageProperty))
        End Get
        Set(value As Boolean)
            SetValue(CanSelectNextPageProperty, value)
        End Set
    End Property

    Public Property CanSelectPreviousPage As Boolean
        Get
            Return CBool(GetValue(CanSelectPreviousPageProperty))
        End Get
        Set(value As Boolean)
            SetValue(CanSelectPreviousPageProperty, value)
        End Set
    End Property
End Class
