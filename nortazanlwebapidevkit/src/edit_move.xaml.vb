' A WPF dialog records a move at a parcel: the current occupant leaves on a date, and then either
' a new occupant arrives or the parcel becomes vacant. The constructor fills labels and date
' limits from the parcel's current occupant, and for a vacant parcel it hides the leaving-side
' controls. The checkbox, date and text handlers each call EnableOK again to switch the OK button
' on or off, and OK checks it once more before closing with DialogResult True. Prepaid amounts
' start as zero rows on the first expand and are cut down to the positive ones on closing, so
' callers read AllPrepaids once the dialog has returned.
Imports System.Windows
Imports System.Windows.Controls
Imports nortaza.iMERSClasses

''' <summary>
''' Interaction logic for Edit_Move.xaml
''' </summary>
Partial Public Class Edit_Move
    Property AllPrepaids As List(Of mVoorschot)
    Property CurrentPerceel As ObjectPerceel

    Public Sub New(cPerceel As ObjectPerceel)
        InitializeComponent()
        CurrentPerceel = cPerceel

        btnOK.IsEnabled = False
        btnCancel.IsDefault = True

        lblCode.Content = cPerceel.HuidigeBewoner.UwCode
        lblPerceel.Content = $"Perceel: {cPerceel.Postcode} / {cPerceel.Huisnummer}"
        ' The earliest selectable leave date is the day after the occupant's start date. If Vanaf
        ' is Nothing, GetDate gives today minus one year, so the range starts a year ago plus one
        ' day.
        dateOld.DisplayDateStart = GetDate(cPerceel.HuidigeBewoner.Vanaf).AddDays(1)
        dateOld.DisplayDateEnd = Today.AddYears(1)
        dateOld.DisplayDate = Today
        dateOld.Text = Today.ToShortDateString

        AllPrepaids = New List(Of mVoorschot)(5)
        ' Z-index -1 keeps the collapsed expander behind the other controls, and the Expanded
        ' handler raises it to 99.
        Panel.SetZIndex(expPrepaids, -1)

        If cPerceel.HuidigeBewoner.Leegstand Then
            lblOldName.Content = "Perceel staat leeg!"
            lblOldName.FontSize = 16
            lblOldName.FontWeight = FontWeights.Bold
            lblOldDate.Visibility = Visibility.Hidden
            dateOld.Visibility = Visibility.Hidden
            expPrepaids.Visibility = Visibility.Hidden
            img1.Visibility = Visibility.Hidden
            cbxNewName.Visibility = Visibility.Hidden
        Else
            lblOldName.Content = $"Bewoner {cPerceel.HuidigeBewoner.Naam} verlaat perceel"
            cbxNewName.Content = $"Perceel '{cPerceel.Postcode}/{cPerceel.Huisnummer}' wordt leegstand"
            grdVoorschotten.ItemsSource = AllPrepaids
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs)
        DialogResult = False
    End Sub

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs)
        ' The validation runs again here, so the dialog returns True only when the input passes
        ' EnableOK at the moment of clicking.
        If Not EnableOK() Then Exit Sub

        DialogResult = True
    End Sub

#Region "Form Validation"
    Private Sub FadeIn_Completed(sender As Object, e As EventArgs)
        txtNewName.Focus()
        txtNewName.SelectAll()
    End Sub

    Private Sub cbxNewName_Click(sender As Object, e As RoutedEventArgs) Handles cbxNewName.Click
        ' Checking the box hides all new-occupant fields, because going vacant needs no successor.
        Dim myEnabled As Visibility = If(cbxNewName.IsChecked, Visibility.Hidden, Visibility.Visible)

        lblNewName.Visibility = myEnabled
        txtNewName.Visibility = myEnabled
        txtNewCode.Visibility = myEnabled
        lblNewDate.Visibility = myEnabled
        lblNewCode.Visibility = myEnabled
        dateNew.Visibility = myEnabled
        img2.Visibility = myEnabled

        btnOK.IsEnabled = EnableOK()
    End Sub

    Private Sub expPrepaids_Expanded(sender As Object, e As RoutedEventArgs) Handles expPrepaids.Expanded
        Panel.SetZIndex(expPrepaids, 99)
        ' Rows are seeded only while the list is empty, so expanding again keeps amounts already
        ' entered. Each of the seven services starts at 0.
        If AllPrepaids.Count = 0 Then
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Alles, .Bedrag = 0})
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Verwarming, .Bedrag = 0})
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Koeling, .Bedrag = 0})
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Koud_water, .Bedrag = 0})
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Heet_water, .Bedrag = 0})
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Elektriciteit, .Bedrag = 0})
            AllPrepaids.Add(New mVoorschot() With {.Dienst = mVoorschot.Diensten.Diversen, .Bedrag = 0})
        End If
    End Sub

    Private Sub expPrepaids_Collapsed(sender As Object, e As RoutedEventArgs) Handles expPrepaids.Collapsed
        Panel.SetZIndex(expPrepaids, -1)
        ' The header shows the grid total plus the spinner, so rows of 50 and 25 with 10 in
        ' spinOverigen read "Reeds betaald € 85".
        expPrepaids.Header = $"Reeds betaald € {AllPrepaids.Sum(Function(d) d.Bedrag) + spinOverigen.Value}"
    End Sub

    ''' <summary>
    ''' Both pickers share this handler, but only a change to the old date moves the new date. For
    ''' example, leaving on 31 March sets the new date to 1 April, and earlier days can no longer be
    ''' chosen.
    ''' </summary>
    Private Sub dateOld_SelectedDateChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles dateOld.SelectedDateChanged, dateNew.SelectedDateChanged
        If sender Is dateOld Then
            dateNew.Text = GetDate(dateOld.SelectedDate).AddDays(1).ToShortDateString
            dateNew.DisplayDateStart = GetDate(dateOld.SelectedDate).AddDays(1)
        End If
        btnOK.IsEnabled = EnableOK()
    End Sub

    Private Sub txtNewName_TextChanged(sender As Object, e As Controls.TextChangedEventArgs) Handles txtNewName.TextChanged
        btnOK.IsEnabled = EnableOK()
    End Sub

    Private Sub txtNewBox_GetFocus(sender As Object, e As RoutedEventArgs) Handles txtNewName.GotFocus, txtNewCode.GotFocus
        DirectCast(sender, Controls.TextBox).SelectAll()
    End Sub

    Private Sub onClose() Handles Me.Closing
        ' Zero rows are dropped, so callers receive only services with an amount. This runs on
        ' every close, including Cancel.
        AllPrepaids = AllPrepaids.Where(Function(x) x.Bedrag > 0).ToList
    End Sub

    ''' <summary>
    ''' A missing date becomes a year before today rather than raising an error.
    ''' </summary>
    Private Function GetDate(inDate As Date?) As Date
        If inDate Is Nothing Then
            Return Today.AddYears(-1)
        Else
            Return inDate.Value
        End If
    End Function

    Private Function EnableOK() As Boolean
#Disable Warning BC42016 ' Conversie van "'t type Boolean?' naar 'type Boolean'.
        ' A parcel that is already vacant cannot be marked vacant again.
        If (If(CurrentPerceel.HuidigeBewoner.Leegstand, cbxNewName.IsChecked, False)) Then Return False

        ' A vacant parcel needs a new name and arrival date, going vacant needs only the leave
        ' date, and a normal move needs all three. txtNewCode is never required.
        If CurrentPerceel.HuidigeBewoner.Leegstand Then
            Return (Not String.IsNullOrWhiteSpace(txtNewName.Text) AndAlso dateNew.SelectedDate IsNot Nothing)
        ElseIf cbxNewName.IsChecked Then
            Return (dateOld.SelectedDate IsNot Nothing)
        Else
            Return (Not String.IsNullOrWhiteSpace(txtNewName.Text) AndAlso dateNew.SelectedDate IsNot Nothing _
                AndAlso dateOld.SelectedDate IsNot Nothing)
        End If
#Enable Warning BC42016 ' Conversie van "'t type Boolean?' naar 'type Boolean'.
    End Function
#End Region

End Class
