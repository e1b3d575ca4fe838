' One-sentence dialog that shows a parcel's current occupant name and code, lets the user type a
' new name in txtNewName, and returns OK or Cancel through DialogResult.
Imports System.Windows
Class Edit_Name
    Dim OldName As String

    Public Sub New(cPerceel As ObjectPerceel)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        btnOK.IsEnabled = False
        OldName = cPerceel.HuidigeBewoner.Naam
        lblCode.Content = cPerceel.HuidigeBewoner.UwCode
        lblPerceel.Content = String.Format("Perceel: {0} / {1}", cPerceel.Postcode, cPerceel.Huisnummer)
        txtNewName.Text = OldName
        ' Enter triggers Cancel, not OK.
        btnCancel.IsDefault = True
    End Sub

    Private Sub txtNewName_TextChanged(sender As Object, e As Controls.TextChangedEventArgs)
        ' A case-only change such as "Jan" to "JAN" keeps OK disabled, as does empty text.
        btnOK.IsEnabled = (OldName.ToLower <> txtNewName.Text.ToLower) AndAlso txtNewName.Text.Length > 0
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = False
    End Sub

    Private Sub btnOK_Click(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = True
    End Sub

    Private Sub FadeIn_Completed(sender As Object, e As EventArgs)
        txtNewName.Focus()
        ' Selecting all lets typing replace the old name at once.
        txtNewName.SelectAll()
    End Sub
End Class
