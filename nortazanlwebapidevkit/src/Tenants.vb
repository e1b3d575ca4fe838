' Loads the parcels and occupants of one object and shows them in the DataView. GetTenants sets RQ
' and WaitDialog and posts the key and object number. The private Binding groups the flat tenant
' rows into parcels and stores them on the object selected in grdObjects. It then hands them to
' the public Binding, which fills grdPercelen and its label.
Imports nortaza.web.api.models
Imports Newtonsoft.Json

Public Class Tenants : Inherits ApiBase

    Public Property pDataView As DataView
    Public Sub GetTenants(ApiKey As Guid, ObjectNr As Integer)
        RQ = Requests("Percelen")
        WaitDialog = New BusyDialog("Opvragen Percelen...", pDataView)
        RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), RQ.Endpoint)
        Dim formFields As New Dictionary(Of String, String) From {
                     {"Apikey", ApiKey.ToString},
                     {"PropertyNr", ObjectNr.ToString}
                    } : RQ.JSONrequest = $"(Apikey={ApiKey.ToString.ToUpper},PropertyNr={ObjectNr.ToString})"
        ApiPost(RQ.Address, formFields)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        RQ.JSONresponse = json
        If String.IsNullOrEmpty(RQ.JSONresponse) Then WaitDialog.Close() : Exit Sub
        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        Dim jResponse As nortazaTenantsResponse = JsonConvert.DeserializeObject(Of nortazaTenantsResponse)(RQ.JSONresponse, JsonCfg)
        If jResponse Is Nothing Then WaitDialog.Close() : Exit Sub
        If jResponse.ex IsNot Nothing Then WaitDialog.ShowError(jResponse.ex) : Exit Sub
        Binding(jResponse.TenantsNORTAZA)
        WaitDialog.Close()
    End Sub

    Private Sub Binding(lTenants As List(Of mCostTenantNORTAZA))
        Dim lListFromResponse As New List(Of ObjectPerceel)(100)
        Dim lCurrentPerceel As ObjectPerceel = Nothing
        Dim lCurrentObject As ObjectPand = pDataView.grdObjects.SelectedItem
        For Each lResp As mCostTenantNORTAZA In lTenants
            ' Rows merge into one parcel only while their postcode and house number match the
            ' previous row, so getting one parcel per address needs rows grouped by address.
            ' Example: rows A1, A1, B2, A1 give three parcels: A1 with two occupants, B2, and A1
            ' with one.
            If lCurrentPerceel Is Nothing OrElse lCurrentPerceel.Postcode <> lResp.zipcode OrElse lCurrentPerceel.Huisnummer <> lResp.homenumber Then
                lCurrentPerceel = New ObjectPerceel With {.Postcode = lResp.zipcode, .Huisnummer = lResp.homenumber, .Bewoners = New List(Of PerceelBewoner)(4)}
                lListFromResponse.Add(lCurrentPerceel)
            End If
            With lCurrentPerceel.Bewoners
                .Add(New PerceelBewoner With {
                     .Code = lResp.debtorkey,
                     .Naam = lResp.tenantname,
                     .Vanaf = lResp.startdate,
                     .Tot = lResp.enddate,
                     .MutatieStatus = lResp.status
                    })
            End With
        Next
        ' The selected object keeps these parcels, which Notas.GetObject later searches;
        ' refreshing the grid shows the change.
        lCurrentObject.Percelen = lListFromResponse
        pDataView.grdObjects.Items.Refresh()
        Binding(lListFromResponse)
    End Sub

    Public Sub Binding(lObjectPercelen As List(Of ObjectPerceel))
        With pDataView.ucObject
            .grdPercelen.ItemsSource = lObjectPercelen
            ' A count of 0 gives a none-found message, 1 gives the singular, and any other count
            ' gives the number followed by Percelen.
            Select Case lObjectPercelen.Count
                Case 0 : .lblPercelen.Content = "Geen Percelen gevonden"
                Case 1 : .lblPercelen.Content = "1 Perceel aanwezig"
                Case Else : .lblPercelen.Content = lObjectPercelen.Count.ToString & " Percelen"
            End Select
        End With
    End Sub

End Class
