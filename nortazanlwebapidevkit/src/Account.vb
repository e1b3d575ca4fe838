' Fetches the access keys for a user name and password and lists them in the login wizard's
' cmbDebts box. GetKeys sets RQ and WaitDialog and posts the credentials, and ApiResponse reads
' both of them, so GetKeys must run first on the same instance. An empty reply, an unparsable
' reply or one carrying ex sends the wizard back to MailPage.
Imports nortaza.web.api.models
Imports Newtonsoft.Json

Public Class Account : Inherits ApiBase

    Public Property pLoginWizard As LoginWizard
    ''' <summary>
    ''' Download lijst met toegangsmethoden
    ''' </summary>
    Public Sub GetKeys(UName As String, PWord As String)
        RQ = Requests("Toegangscodes")
        WaitDialog = New BusyDialog("Opvragen Toegangscodes...", pLoginWizard)
        RQ.Address = New Uri(New Uri(My.Settings.DefaultBaseURI), RQ.Endpoint)
        Dim formFields As New Dictionary(Of String, String) From {
                     {"Username", UName},
                     {"Password", PWord}
                    } : RQ.JSONrequest = $"(Username={UName},PWord=++++++++)"
        ApiPost(RQ.Address, formFields)
    End Sub

    Public Overrides Sub ApiResponse(json As String)
        RQ.JSONresponse = json
        If String.IsNullOrEmpty(RQ.JSONresponse) Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.Close() : Exit Sub
        Dim JsonCfg As New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore}
        Dim jResponse As KeyResponse = JsonConvert.DeserializeObject(Of KeyResponse)(RQ.JSONresponse, JsonCfg)
        If jResponse Is Nothing Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.Close() : Exit Sub
        If jResponse.ex IsNot Nothing Then pLoginWizard.kitWizard.CurrentPage = pLoginWizard.MailPage : WaitDialog.ShowError(jResponse.ex) : Exit Sub Else Binding(jResponse.keys) : WaitDialog.Close()
    End Sub

    Private Sub Binding(lKeys As List(Of mWebAPIKey))
        pLoginWizard.cmbDebts.ItemsSource = lKeys
        ' Preselects the first key, or sets -1 when the list is empty or Nothing.
        pLoginWizard.cmbDebts.SelectedIndex = If(lKeys Is Nothing OrElse lKeys.Count = 0, -1, 0)
    End Sub

End Class
