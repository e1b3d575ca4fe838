' Fetches boiler-room records for one API key and attaches them to the rows of a grid.
' GetBoilerRooms prepares the request and busy dialog, then starts the GET; ApiResponse later
' closes the dialog, deserializes the list and matches records to rows. pDataView must be set
' first.
Imports Newtonsoft.Json
Imports System.Windows.Controls

Public Class Boilerrooms

    Inherits ApiBase

    Public Property pDataView As DataView

    Sub GetBoilerRooms(ApiKey As Guid)
        Me.RQ = SharedValues.Requests.Item("Ketelruimtes")
        Me.WaitDialog = New BusyDialog(pDataView)
        ' The uppercase key is appended directly after Endpoint, then resolved against the default
        ' base URI.
        Me.RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), Me.RQ.Endpoint & ApiKey.ToString.ToUpper)
        ApiGet(Me.RQ.Address)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        Me.RQ.JSONresponse = json
        ' An empty or cancelled response closes the busy dialog and returns here.
        If String.IsNullOrEmpty(Me.RQ.JSONresponse) Then Me.WaitDialog.Close() : Exit Sub
        Me.WaitDialog.Close()
        Dim jsonserializersettings As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        ' Null JSON values leave the matching properties at their defaults.
        Dim allBoilers = JsonConvert.DeserializeObject(Of List(Of nortaza.web.api.models.mBRMConsumptionUnit))(Me.RQ.JSONresponse, jsonserializersettings)
        If allBoilers Is Nothing OrElse allBoilers.Count = 0 Then Exit Sub
        For Each p As ObjectPand In pDataView.grdObjects.Items
            ' Each row gets the first record whose PropertyNr equals its Id, or Nothing when none
            ' matches.
            p.Boiler = allBoilers.Find(Function(x) x.PropertyNr = p.Id)
        Next
    End Sub

End Class
