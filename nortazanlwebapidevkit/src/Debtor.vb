' Loads the debtors for an API key with a GET request and puts them in the same cmbDebts box that
' Account fills with keys. GetDebtors sets RQ and WaitDialog, which ApiResponse then reads.
' Failures return the wizard to MailPage, as in Account.
Imports nortaza.web.api.models
Imports Newtonsoft.Json

Public Class Debtor : Inherits ApiBase

    Public Property pLoginWizard As LoginWizard
    Public Sub GetDebtors(ApiKey As Guid)
        RQ = Requests("Debiteuren")
        WaitDialog = New BusyDialog("Opvragen Debiteuren...", pLoginWizard)
        ' The key is upper-cased and appended directly to the endpoint text before being resolved
        ' against the base URI.
        RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), RQ.Endpoint & ApiKey.ToString.ToUpper)
        ApiGet(RQ.Address)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        RQ.JSONresponse = json
        If String.IsNullOrEmpty(RQ.JSONresponse) Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.Close() : Exit Sub
        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        Dim jResponse As DebtorResponse = JsonConvert.DeserializeObject(Of DebtorResponse)(RQ.JSONresponse, JsonCfg)
        If jResponse Is Nothing Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.Close() : Exit Sub
        If jResponse.ex IsNot Nothing Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.ShowError(jResponse.ex) : Exit Sub
        Binding(jResponse.Debtors)
        WaitDialog.Close()
    End Sub

    Private Sub Binding(lDebtors As List(Of mDebtor))
        pLoginWizard.cmbDebts.ItemsSource = lDebtors
        ' Index 0 selects the first debtor; -1 clears the selection for an empty or missing list.
        pLoginWizard.cmbDebts.SelectedIndex = If(lDebtors Is Nothing OrElse lDebtors.Count = 0, -1, 0)
    End Sub

End Class
