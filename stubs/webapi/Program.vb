' Stand-in for the company's web API: serves the calls the devkit makes on http://localhost:PORT/
' (5080 unless a port is given), from the data in webapi-data.json, one request at a time.
Module Program

    Public Data As Store

    ''' <summary>
    ''' The server's own table of routes; the Help/Api pages are made from it.
    ''' </summary>
    Private ReadOnly Routes As New List(Of Route) From {
        New Route("POST", "api/Account/GetKeys", "form fields Username, Password", AddressOf Api.GetKeys),
        New Route("GET", "api/Debtor/GetDebtors?ApiKey", "query ApiKey", AddressOf Api.GetDebtors),
        New Route("GET", "api/v1/MeasuredValues/Properties/{apikey}", "apikey in the path", AddressOf Api.Properties),
        New Route("GET", "api/v1/BoilerRooms/ConsumptionUnits/{apikey}", "apikey in the path", AddressOf Api.ConsumptionUnits),
        New Route("POST", "api/ConsumptionUnits/nortazaTenants", "form fields Apikey, PropertyNr", AddressOf Api.NortazaTenants),
        New Route("POST", "api/costcalculation/tenantvals", "JSON body CostCalc", AddressOf Api.TenantVals),
        New Route("POST", "api/costcalculation/GetBills", "form fields Apikey, Testmode", AddressOf Api.GetBills)
    }

    Sub Main(args As String())
        Data = Store.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "webapi-data.json"))
        Dim listener As New HttpListener
        listener.Prefixes.Add($"http://localhost:{If(args.Length > 0, args(0), "5080")}/")
        listener.Start()
        Console.WriteLine("Web API stand-in listening on " & listener.Prefixes.First())
        Do
            Dim context = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine(ex)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim path = context.Request.Url.AbsolutePath.Trim("/"c)
        Console.WriteLine($"{context.Request.HttpMethod} {path}")
        If path.StartsWith("Help/Api/", StringComparison.OrdinalIgnoreCase) Then
            Dim route = Routes.Find(Function(r) r.HelpName.Equals(path.Substring(9), StringComparison.OrdinalIgnoreCase))
            If route Is Nothing Then context.Response.StatusCode = 404 : Return
            Write(context.Response, "text/html", $"<html><body><h1>{route.Method} {WebUtility.HtmlEncode(route.Template)}</h1><p>Parameters: {route.Parameters}</p></body></html>")
            Return
        End If
        Dim request As New ApiCall(context.Request)
        For Each route In Routes
            If route.Matches(context.Request.HttpMethod, path, request) Then
                Write(context.Response, "application/json", JsonConvert.SerializeObject(route.Handler(request)))
                Return
            End If
        Next
        context.Response.StatusCode = 404
    End Sub

    Private Sub Write(response As HttpListenerResponse, contentType As String, content As String)
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(content)
        response.ContentType = contentType & "; charset=utf-8"
        response.ContentLength64 = bytes.Length
        response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

End Module

Public Class Route
    Public ReadOnly Method, Template, Parameters As String
    Public ReadOnly Handler As Func(Of ApiCall, Object)

    Public Sub New(method As String, template As String, parameters As String, handler As Func(Of ApiCall, Object))
        Me.Method = method : Me.Template = template : Me.Parameters = parameters : Me.Handler = handler
    End Sub

    ''' <summary>
    ''' POST api/a/b?Key gives POST-api-a-b_Key; a {name} segment gives its name.
    ''' </summary>
    Public ReadOnly Property HelpName As String
        Get
            Return Method & "-" & Template.Replace("/", "-").Replace("?", "_").Replace("{", "").Replace("}", "")
        End Get
    End Property

    ''' <summary>
    ''' Same method and path, segments compared in any letter case; a {name} segment takes any value,
    ''' which is added to the call's values.
    ''' </summary>
    Public Function Matches(method As String, path As String, request As ApiCall) As Boolean
        Dim want = Template.Split("?"c)(0).Split("/"c), have = path.Split("/"c)
        If method <> Me.Method OrElse want.Length <> have.Length Then Return False
        For i = 0 To want.Length - 1
            If Not want(i).StartsWith("{") AndAlso Not want(i).Equals(have(i), StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        For i = 0 To want.Length - 1
            If want(i).StartsWith("{") Then request.Values(want(i).Trim("{"c, "}"c)) = Uri.UnescapeDataString(have(i))
        Next
        Return True
    End Function
End Class

''' <summary>
''' One request: its query, form fields and path values by name (any letter case), its body and the
''' caller's address.
''' </summary>
Public Class ApiCall
    Public ReadOnly Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Body As String
    Public ReadOnly Caller As IPAddress

    Public Sub New(request As HttpListenerRequest)
        For Each name As String In request.QueryString
            If name IsNot Nothing Then Values(name) = request.QueryString(name)
        Next
        Using reader As New StreamReader(request.InputStream, System.Text.Encoding.UTF8)
            Body = reader.ReadToEnd()
        End Using
        If If(request.ContentType, "").Contains("x-www-form-urlencoded") Then
            For Each pair In Body.Split("&"c).Where(Function(p) p.Contains("="))
                Dim parts = pair.Split({"="c}, 2)
                Values(WebUtility.UrlDecode(parts(0))) = WebUtility.UrlDecode(parts(1))
            Next
        End If
        Caller = request.RemoteEndPoint.Address
        If Caller.IsIPv4MappedToIPv6 Then Caller = Caller.MapToIPv4()
    End Sub

    Default Public ReadOnly Property Item(name As String) As String
        Get
            Dim value As String = Nothing
            Values.TryGetValue(name, value)
            Return value
        End Get
    End Property
End Class
