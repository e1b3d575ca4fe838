' Sends the pending mutations in SharedValues.Mutaties as one cost-calculation request and clears
' them once the server accepts it. SendCostCalc copies each mutation into a CostCalc body,
' serializes it without null fields and posts it. With CreateJSONonly it only leaves the JSON in
' RQ.JSONrequest, creating no dialog and posting nothing. ApiResponse uses the WaitDialog made by
' SendCostCalc, so it expects an earlier call without CreateJSONonly.
Imports nortaza.web.api.models
Imports Newtonsoft.Json

Public Class Mutations : Inherits ApiBase

    Public Property pDataView As DataView

    Public Sub SendCostCalc(ApiKey As Guid, Optional CreateJSONonly As Boolean = False)
        RQ = Requests("Mutaties")
        If CreateJSONonly = False Then WaitDialog = New BusyDialog("Versturen Mutaties...", pDataView)
        RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), RQ.Endpoint)
        Dim costCalcTenant As New CostCalc With {
                .ApiKey = ApiKey,
                .ResponseUri = CreateResponseUriString()
            }
        costCalcTenant.Tenants = New List(Of mCostTenant)(10)
        For Each mut In SharedValues.Mutaties
            costCalcTenant.Tenants.Add(New mCostTenant With {
                .debtorkey = mut.debtorkey,
                .enddate = mut.enddate,
                .homenumber = mut.homenumber,
                .miscellaneous = mut.miscellaneous,
                .newtenantname = mut.newtenantname,
                .startdate = mut.startdate,
                .zipcode = mut.zipcode, .Prepaids = mut.Prepaids
                                       })
        Next

        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        RQ.JSONrequest = JsonConvert.SerializeObject(costCalcTenant, JsonCfg)
        If CreateJSONonly = False Then ApiPost(RQ.Address, RQ.JSONrequest)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        RQ.JSONresponse = json
        If String.IsNullOrEmpty(RQ.JSONresponse) Then WaitDialog.Close() : Exit Sub
        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        Dim jResponse As CostResponse = JsonConvert.DeserializeObject(Of CostResponse)(RQ.JSONresponse, JsonCfg)
        If jResponse Is Nothing Then WaitDialog.Close() : Exit Sub
        If jResponse.ex IsNot Nothing Then WaitDialog.ShowError(jResponse.ex) : Exit Sub
        Binding()
        WaitDialog.UpdateText("Mutatie(s) zijn succesvol verzonden", True)
    End Sub

    Private Sub Binding()
        ' Clearing happens only after a reply without ex, so a failed send leaves the mutation
        ' list intact.
        SharedValues.Mutaties.Clear()
        pDataView.ucObject.ucMutaties.Refresh()
    End Sub

    Private Function CreateResponseUriString() As String
        Dim sD(2) As String
        sD(0) = If(My.Settings.DemoMode, "test", String.Empty)
        sD(1) = If(SharedTools.IsValidUri(My.Settings.ResponseURI), My.Settings.ResponseURI, String.Empty)
        sD(2) = If(My.Settings.Email.Contains("@"), My.Settings.Email, String.Empty)
        ' Joins the demo flag, response URI and e-mail with semicolons, then replaces ;; with ; so
        ' that an empty middle part is dropped. Example: with demo on, an invalid URI and e-mail
        ' E, the joined text is test;;E, which becomes test;E. When all three parts are empty, ;;
        ' becomes ;.
        Return String.Join(";", sD).Replace(";;", ";")
    End Function
End Class
