' Loads the objects for an API key, opens a DataView listing them and then closes the login
' wizard. GetProperties sets RQ and WaitDialog and sends a GET. ApiResponse returns the wizard to
' MailPage only for an empty or unparsable reply. A server error or an empty object list shows an
' error and leaves the wizard where it is.
Imports nortaza.web.api.models
Imports Newtonsoft.Json

Public Class Properties : Inherits ApiBase

    Public Property pLoginWizard As LoginWizard
    Public Sub GetProperties(ApiKey As Guid)
        RQ = Requests("Objecten")
        WaitDialog = New BusyDialog("Opvragen Objecten...", pLoginWizard)
        RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), RQ.Endpoint & ApiKey.ToString.ToUpper)
        ApiGet(RQ.Address)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        RQ.JSONresponse = json
        If String.IsNullOrEmpty(RQ.JSONresponse) Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.Close() : Exit Sub
        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        Dim jResponse As mvPropertiesResponse = JsonConvert.DeserializeObject(Of mvPropertiesResponse)(RQ.JSONresponse, JsonCfg)
        If jResponse Is Nothing Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.Close() : Exit Sub
        If jResponse.ex IsNot Nothing Then WaitDialog.ShowError(jResponse.ex) : Exit Sub
        If jResponse.Properties Is Nothing OrElse jResponse.Properties.Count = 0 Then WaitDialog.ShowError("Geen Objecten ontvangen!") : Exit Sub
        Binding(jResponse.Properties)
        WaitDialog.Close()
        ' The wizard closes only after Binding, which still reads its cmbDebts selection to build
        ' the DataView.
        pLoginWizard.Close()
    End Sub

    Private Sub Binding(lProps As List(Of cProperty))
        Dim lListFromResponse As New List(Of ObjectPand)(100)
        For Each lProp As cProperty In lProps
            lListFromResponse.Add(New ObjectPand With {
                .City = lProp.City,
                .Description = lProp.Description,
                .Id = lProp.Id,
                .LastProcessed = lProp.LastProcessed,
                .MostRecentValues = lProp.MostRecentValues,
                .OldestValues = lProp.OldestValues,
                .Streets = lProp.Streets
            })
        Next
        ' The new DataView gets the item selected in cmbDebts; Percelen stay unset on each object
        ' until Tenants fills them.
        Dim dView As New DataView(pLoginWizard.cmbDebts.SelectedItem)
        dView.grdObjects.ItemsSource = lListFromResponse
        dView.grdObjects.SelectedIndex = 0
        dView.Show()
    End Sub

End Class
