' Downloads the bills for an API key and turns each bill file into a Nota row in
' SharedValues.Notas, which is shown in the DataView's notas grid. GetBills sets RQ and WaitDialog
' and posts the key and test flag. Binding then adds advice, final and corrected bills, in that
' order, each tagged with its NotaType. A row's amounts come from its XML factrow fragment, and
' its object number comes from parcels already loaded into the objects grid.
Imports nortaza.web.api.models
Imports Newtonsoft.Json

Public Class Notas : Inherits ApiBase

    Public Property pDataView As DataView
    Public Sub GetBills(ApiKey As Guid, TestMode As Boolean)
        RQ = Requests("Notas")
        WaitDialog = New BusyDialog(pDataView)
        RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), RQ.Endpoint)
        ' The request text logs the key in upper case, while the form field sends its default text.
        Dim formFields As New Dictionary(Of String, String) From {
                     {"Apikey", ApiKey.ToString},
                     {"Testmode", TestMode.ToString}
                    } : RQ.JSONrequest = $"(Apikey={ApiKey.ToString.ToUpper},Testmode={TestMode.ToString})"
        ApiPost(RQ.Address, formFields)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        RQ.JSONresponse = json
        ' A reply that is the literal text null, in any letter case, is treated like an empty one
        ' and only closes the dialog.
        If String.IsNullOrEmpty(RQ.JSONresponse) OrElse json.ToLower = "null" Then WaitDialog.Close() : Exit Sub
        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        Dim jResponse As BillsResponse = JsonConvert.DeserializeObject(Of BillsResponse)(RQ.JSONresponse, JsonCfg)
        If jResponse Is Nothing Then WaitDialog.ShowError("No response received") : Exit Sub
        If jResponse.ex IsNot Nothing Then WaitDialog.ShowError(jResponse.ex) : Exit Sub
        Binding(jResponse)
        WaitDialog.Close()
    End Sub

    Private Sub Binding(jResponse As BillsResponse)

        '…veranderd huurders
        If jResponse.adviceBills IsNot Nothing Then
            For Each lPerceel In jResponse.adviceBills
                AddNotas(lPerceel, Nota.NotaType.Verhuisnota)
            Next
        End If
        If jResponse.finalBills IsNot Nothing Then
            For Each lPerceel In jResponse.finalBills
                AddNotas(lPerceel, Nota.NotaType.Jaarafrekening)
            Next
        End If
        If jResponse.correctedBills IsNot Nothing Then
            For Each lPerceel In jResponse.correctedBills
                AddNotas(lPerceel, Nota.NotaType.GecorrigeerdeNota)
            Next
        End If

        ' SharedValues.Notas is not cleared in this class, so the grid and the count include rows
        ' added by earlier calls.
        With pDataView.ucNotas
            .grdNotas.ItemsSource = SharedValues.Notas
            Select Case SharedValues.Notas.Count
                Case 0 : .lblNotas.Content = "Geen Nota's ontvangen"
                Case 1 : .lblNotas.Content = "1 Nota ontvangen"
                Case Else : .lblNotas.Content = SharedValues.Notas.Count.ToString & " Nota's ontvangen"
            End Select
        End With
    End Sub

    Private Sub AddNotas(currentNota As CostcalcResp, sNota As Nota.NotaType)
        ' One Nota is made per file in currentNota.Notas, and the debtor key, address and mutation
        ' date are repeated from the parent entry.
        For Each lNota In currentNota.Notas
            Dim bNota As New Nota With {
                        .UwCode = currentNota.debtorkey,
                        .Postcode = currentNota.zipcode,
                        .Huisnummer = currentNota.homenumber,
                        .Mutatiedatum = currentNota.mut,
                        .BedragInclBtw = GetXelemValue(lNota.factrow, "bedrijfincl"),
                        .BedragBTW = GetXelemValue(lNota.factrow, "bedrijfbtw"),
                        .BedragExclBtw = GetXelemValue(lNota.factrow, "bedrijfexcl"),
                        .NotaNaam = lNota.filename,
                        .NotaData = lNota.filecontent,
                        .NotaSoort = sNota,
                        .ObjectNr = GetObject(currentNota.zipcode, currentNota.homenumber)
                        }
            SharedValues.Notas.Add(bNota)
        Next
    End Sub

    Private Function GetXelemValue(xData As String, xElementNaam As String) As Decimal
        ' Wrapping the fragment in an xml root lets several sibling elements parse as one
        ' document. If the named element is absent, Element returns Nothing and reading Value
        ' throws; CDec converts using the current culture.
        Dim xNotaElement As XElement = XElement.Parse($"<xml>{xData}</xml>")
        Return CDec(xNotaElement.Element(xElementNaam).Value)
    End Function

    Private Function GetObject(Pcode As String, Hnummer As String) As Integer
        ' Returns the Id of the first object whose Percelen holds the postcode and house number,
        ' or 0 when none matches. Objects whose parcels Tenants has not loaded yet have Percelen
        ' Nothing and are skipped.
        For Each vPand As ObjectPand In pDataView.grdObjects.ItemsSource
            If vPand.Percelen IsNot Nothing AndAlso vPand.Percelen.Exists(Function(p) p.Postcode = Pcode AndAlso p.Huisnummer = Hnummer) Then Return vPand.Id
        Next
        Return 0
    End Function
End Class
