' A three-page Xceed WPF wizard collects either an API key GUID or a user name and password, then
' a report e-mail address, then a debtor choice, and saves each page's input to My.Settings as the
' user moves forward. The constructor sets the title, wires Next_Click and configures every page
' through OnLoad. The change handlers decide when each page's Next button is enabled. Leaving the
' mail page calls Debtor.GetDebtors or Account.GetKeys, depending on the chosen radio button.
' Leaving the debtor page calls Properties.GetProperties. The field apiKeyGuid is shared across
' all these steps.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class LoginWizard
    ''' <summary>
    ''' Filled from the clipboard or saved settings in OnLoad, re-parsed from txtAPI on every
    ''' login-page change, and replaced by the selected key in OnSelectionChanged; it is passed to
    ''' GetDebtors and GetProperties.
    ''' </summary>
    Private apiKeyGuid As Guid
    Private DebtorInfo As Debtor
    Private AccountInfo As Account
    Private PropertyInfo As Properties

    Public Sub New()
        InitializeComponent()
        Me.DataContext = Me

        SharedValues.LoginWindow = Me
        Dim cInfo = My.Application.Info
        ' For version 2.3.0 outside demo mode this gives "Objectbeheer 2.3"; a nonzero build such
        ' as 5 extends it to "Objectbeheer 2.3.5".
        Title = (If(My.Settings.DemoMode, "WebAPI Demo ", "Objectbeheer ")) + cInfo.Version.Major.ToString + "." + cInfo.Version.Minor.ToString
        If cInfo.Version.Build > 0 Then Title += "." + cInfo.Version.Build.ToString
        cInfo = Nothing

        AddHandler Me.kitWizard.Next, AddressOf Next_Click

        OnLoad(LoginPage)
        OnLoad(MailPage)
        OnLoad(DebPage)

        ' R0 is made visible only when R2 is not being displayed at this moment.
        R0.Visibility = If(R2.IsVisible, Visibility.Hidden, Visibility.Visible)

        SharedValues.FillRequestList()
    End Sub

    ''' <summary>
    ''' Pages are matched by Name, and each page's Previous and Next links are set here rather than
    ''' in the wizard's own ordering.
    ''' </summary>
    Private Sub OnLoad(wPage As Xceed.Wpf.Toolkit.WizardPage)
        wPage.CanCancel = True
        wPage.CanHelp = False
        wPage.CanFinish = False
        Select Case wPage.Name
            Case LoginPage.Name
                wPage.CanSelectNextPage = False
                wPage.CanSelectPreviousPage = False
                wPage.NextPage = MailPage
                Dim cText = "Dit is een %DEMO% programma waarmee verbinding wordt gemaakt met de webAPI van nortaza Nederland BV. "
                cText += "Voor deze verbinding hebben we uw API-Key nodig. Inloggen kan ook met uw Inloggegevens van de nortaza Webportal."
                wPage.Title = "nortaza " + If(My.Settings.DemoMode, "WebAPI Demo", "Objectbeheer")
                wPage.Description = cText.Replace("%DEMO% ", If(My.Settings.DemoMode, "demonstratie-", ""))

                ' Prefill priority: a GUID on the clipboard wins, then the saved ApiKey, then
                ' single-line clipboard text containing "@", which switches to user-name login.
                If Guid.TryParse(Clipboard.GetText, apiKeyGuid) Then
                    txtAPI.Text = apiKeyGuid.ToString
                    wPage.CanSelectNextPage = True
                ElseIf Guid.TryParse(My.Settings.ApiKey, apiKeyGuid) Then
                    txtAPI.Text = apiKeyGuid.ToString
                    wPage.CanSelectNextPage = True
                ElseIf Clipboard.GetText().Contains("@") AndAlso Not Clipboard.GetText().Contains(vbCrLf) Then
                    Me.R2.IsChecked = True
                    Me.txtUserName.Text = Clipboard.GetText()
                End If

            Case MailPage.Name
                wPage.CanSelectNextPage = True
                wPage.CanSelectPreviousPage = True
                wPage.PreviousPage = LoginPage
                wPage.NextPage = DebPage
                ' This overrides the True above, so Next starts disabled. Setting txtEmail.Text
                ' below raises OnMailChanged, which has no IsLoaded guard, so a valid saved
                ' address re-enables Next.
                wPage.CanSelectNextPage = False
                Dim cText = "Deze instellingen worden gebruikt voor het versturen van een status rapport (e-mail), nadat wijzigingen "
                cText += "zijn doorgegeven aan onze administratie. De Adviesnota(s) worden verstuurd naar het antwoord url, en als deze niet functioneert of bekend is, naar het e-mail adres."
                wPage.Title = "Instellingen"
                wPage.Description = cText
                Me.txtEmail.Text = My.Settings.Email
            Case DebPage.Name
                wPage.CanSelectNextPage = False
                wPage.CanSelectPreviousPage = True
                wPage.PreviousPage = MailPage
                wPage.NextPage = DebPage
                Dim cText = "Selecteer namens welke debiteur u de gegevens wil inzien en/of bewerken."
                wPage.Title = "nortaza Debiteur"
                wPage.Description = cText
        End Select
    End Sub

    ''' <summary>
    ''' CurrentPage is the page being left, so each case stores that page's input before moving on.
    ''' </summary>
    Private Sub Next_Click(sender As Object, e As Xceed.Wpf.Toolkit.Core.CancelRoutedEventArgs)
        Select Case kitWizard.CurrentPage.Name
            Case LoginPage.Name
                If R1.IsChecked Then My.Settings.ApiKey = txtAPI.Text
                If R2.IsChecked Then My.Settings.UserName = txtUserName.Text
                My.Settings.Save()
            Case MailPage.Name
                My.Settings.Email = txtEmail.Text
                My.Settings.ResponseURI = ""
                My.Settings.Save()
                ' Only the lookup matching the chosen login method runs, and each gets this window
                ' so it can report back.
                If R1.IsChecked Then
                    DebtorInfo = New Debtor With {.pLoginWizard = Me}
                    Call DebtorInfo.GetDebtors(apiKeyGuid)
                End If
                If R2.IsChecked Then
                    AccountInfo = New Account With {.pLoginWizard = Me}
                    Call AccountInfo.GetKeys(txtUserName.Text, txtPassWord.Password)
                End If

            Case DebPage.Name
                ' Cancelling keeps the wizard on the debtor page until something is selected.
                If cmbDebts.SelectedIndex = -1 Then
                    e.Cancel = True
                Else
                    PropertyInfo = New Properties With {.pLoginWizard = Me}
                    ' For key selections, apiKeyGuid already holds the key chosen in
                    ' OnSelectionChanged.
                    Call PropertyInfo.GetProperties(apiKeyGuid)
                End If
        End Select
    End Sub

    Private Sub OnLoginPageChange(sender As Object, e As RoutedEventArgs) Handles txtUserName.TextChanged, txtPassWord.PasswordChanged, txtAPI.TextChanged, R2.Checked, R1.Checked
        ' Ignores events raised during construction, such as OnLoad checking R2 or filling
        ' txtUserName, so the Next state set there is kept.
        If Not IsLoaded Then Exit Sub
        If R2.IsChecked And R2.Visibility = Visibility.Visible Then
            LoginPage.CanSelectNextPage = Not String.IsNullOrWhiteSpace(txtUserName.Text) AndAlso
                                           Not String.IsNullOrWhiteSpace(txtPassWord.Password)
        Else
            ' Besides enabling Next, TryParse overwrites apiKeyGuid, leaving Guid.Empty when the
            ' text is not a GUID.
            LoginPage.CanSelectNextPage = Guid.TryParse(txtAPI.Text, apiKeyGuid)
        End If
    End Sub

    Private Sub OnMailChanged(sender As Object, e As TextChangedEventArgs) Handles txtEmail.TextChanged
        MailPage.CanSelectNextPage = SharedTools.IsEmail(txtEmail.Text)
    End Sub

    Private Sub OnSelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles cmbDebts.SelectionChanged
        ' Next is enabled for any selection, including a key whose Valid4U is false.
        DebPage.CanSelectNextPage = cmbDebts.SelectedIndex >= 0
        If cmbDebts.SelectedItem Is Nothing Then
            Me.txtDebt.Text = ""
            Me.txtMsg.Text = ""
        ElseIf TypeOf cmbDebts.SelectedItem Is web.api.models.mWebAPIKey Then
            Dim cKey = DirectCast(cmbDebts.SelectedItem, web.api.models.mWebAPIKey)
            Me.txtDebt.Text = $"Nr. {cKey.Number.ToString}" + vbCrLf +
                  $"{cKey.Name1}" + vbCrLf +
                  $"{cKey.Adress}" + vbCrLf +
                  $"{cKey.ZipAndCity}" + vbCrLf
            Me.txtMsg.Foreground = If(cKey.Valid4U, Brushes.DarkGreen, Brushes.DarkRed)
            Me.txtMsg.FontWeight = If(cKey.Valid4U, FontWeights.Normal, FontWeights.Bold)
            Me.txtMsg.Text = If(cKey.Valid4U, "ApiKey is direct bruikbaar", "ApiKey is niet aan uw IP adres gekoppeld!")

            apiKeyGuid = cKey.gkey
            ' The chosen key is stored immediately, before the user presses Next.
            My.Settings.ApiKey = cKey.gkey.ToString
        ElseIf TypeOf cmbDebts.SelectedItem Is web.api.models.mDebtor Then
            Dim cDebtor = DirectCast(cmbDebts.SelectedItem, web.api.models.mDebtor)
            Me.txtDebt.Text = $"Nr. {cDebtor.Number.ToString}" + vbCrLf +
                  $"{cDebtor.Name1}" + vbCrLf +
                  $"{cDebtor.Adress}" + vbCrLf +
                  $"{cDebtor.ZipAndCity}"
            Me.txtMsg.Text = ""
        End If
    End Sub

End Class
