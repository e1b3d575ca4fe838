' Holds state and helpers shared across the program. SharedValues keeps map URL templates with
' {lat} and {long} placeholders, the API key, the two main windows, a name-keyed table of API
' requests, and the shared Mutatie and Nota lists that screens bind to. FillRequestList has to run
' before Requests is read, because it builds each entry's sample-code paragraphs at that moment
' through GetSources. SharedTools has no state of its own and offers dialog placement, Unix time
' conversion, city and JSON formatting, known-folder and .NET release lookups, and URI, e-mail and
' vacancy-name tests.
Imports System.Windows
Imports System.Collections.Generic
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Xml
Imports System.Xml.Linq
Imports System.IO
Imports System.Deployment.Application
Imports System.Reflection
Imports System.Text.RegularExpressions

Public Class SharedValues
  'Klasse met alle herbruikbare waarden
  Public Const urlGM As String = "https://www.google.com/maps/@?api=1&map_action=map&zoom=19&center={lat}%2C{long}"
  Public Const urlGS As String = "https://www.google.com/maps/@?api=1&map_action=map&zoom=18&center={lat}%2C{long}&basemap=satellite"
  ''' <summary>
  ''' The order of the coordinates differs between templates: these two put {long} before {lat}, so
  ''' callers must replace each placeholder by name and not by position.
  ''' </summary>
  Public Const urlYM As String = "https://yandex.com/maps/?ll={long}%2C{lat}&z=18"
  Public Const urlYS As String = "https://yandex.com/maps/?ll={long}%2C{lat}&z=19&l=sat"
  Public Const urlOM As String = "https://www.openstreetmap.org/#map=19/{lat}/{long}"
  Public Const urlBM As String = "https://www.bing.com/maps?cp={lat}~{long}&lvl=19"
  Public Const urlBS As String = "https://www.bing.com/maps?cp={lat}~{long}&lvl=18&style=h"
  'Waarden die kunnen veranderen
  Public Shared ApiKey As Guid
  Public Shared LoginWindow As Window
  Public Shared DataWindow As Window
  'Verzameling van alle beschikbare requests
  Public Shared Requests As New Dictionary(Of String, Request)
  'Globale Objecten
  Public Shared Mutaties As New List(Of Mutatie)(10)
  ''' <summary>
  ''' The numbers are only starting capacities; both lists grow as items are added.
  ''' </summary>
  Public Shared Notas As New List(Of Nota)(50)
  'Opvulling
  Public Shared Sub FillRequestList()
    ' Dictionary.Add throws on a duplicate key, so a second call to this method fails on its first
    ' entry. Each entry reads its own XML file through GetSources, and a missing file yields a
    ' notice paragraph rather than an error.
    Requests.Add("Toegangscodes", New Request With {.HelpLink = "Help/Api/POST-api-Account-GetKeys", .Endpoint = "api/Account/GetKeys", .Sources = GetSources("HttpClient_post")})
    Requests.Add("Debiteuren", New Request With {.HelpLink = "Help/Api/GET-api-Debtor-GetDebtors_ApiKey", .Endpoint = "api/Debtor/GetDebtors?ApiKey=", .Sources = GetSources("WebClient")})
    Requests.Add("Objecten", New Request With {.HelpLink = "Help/Api/GET-api-v1-MeasuredValues-Properties-apikey", .Endpoint = "api/v1/MeasuredValues/Properties/", .Sources = GetSources("WebClient")})
    Requests.Add("Ketelruimtes", New Request With {.HelpLink = "Help/Api/GET-api-v1-BoilerRooms-ConsumptionUnits-apikey", .Endpoint = "api/v1/BoilerRooms/ConsumptionUnits/", .Sources = GetSources("WebClient")})
    Requests.Add("Percelen", New Request With {.HelpLink = "Help/Api/POST-api-ConsumptionUnits-nortazaTenants", .Endpoint = "api/ConsumptionUnits/nortazaTenants", .Sources = GetSources("HttpClient_post")})
    Requests.Add("Mutaties", New Request With {.HelpLink = "Help/Api/POST-api-costcalculation-tenantvals", .Endpoint = "api/costcalculation/tenantvals", .Sources = GetSources("HttpClient")})
    Requests.Add("Notas", New Request With {.HelpLink = "Help/Api/POST-api-costcalculation-GetBills", .Endpoint = "api/costcalculation/GetBills", .Sources = GetSources("HttpClient_post")})
  End Sub
  ''' <summary>
  ''' Builds one Paragraph for each &lt;paragraph&gt; element: its header attribute as a bold 11pt
  ''' run, then each &lt;run&gt; child as a 10pt run on its own line.
  ''' </summary>
  Private Shared Function GetSources(myFile As String) As List(Of Paragraph)
    Dim myResult As New List(Of Paragraph)(100)
    Dim mySrcFile As String
    ' A network deployment keeps data files in its deployment data directory; otherwise they sit
    ' beside the executing assembly. In both cases they are in a Sources subfolder.
    If ApplicationDeployment.IsNetworkDeployed Then
      mySrcFile = Path.Combine(ApplicationDeployment.CurrentDeployment.DataDirectory, "Sources", String.Concat(myFile, ".xml"))
    Else
      mySrcFile = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "Sources", String.Concat(myFile, ".xml"))
    End If
    ' A missing file returns a list with a single dark red paragraph, so callers always get
    ' something to show.
    If Not File.Exists(mySrcFile) Then
      myResult.Add(New Paragraph(New Run($"--Bestand met voorbeeldcode: {mySrcFile} is niet gevonden--") With {.FontStyle = FontStyles.Normal, .Foreground = Brushes.DarkRed}))
      Return myResult
    End If
    Dim myXml As XElement = XElement.Load(mySrcFile)
    For Each p As XElement In myXml.Elements("paragraph")
      Dim myNewParagraph As New Paragraph
      ' Every <paragraph> must carry a header attribute, because Attribute returns Nothing when it
      ' is absent and .Value then throws.
      Dim myNewRun As New Run(p.Attribute("header").Value) With {.FontSize = 11, .FontWeight = FontWeights.Bold, .FontStyle = FontStyles.Normal}
      myNewParagraph.Inlines.Add(myNewRun)
      myNewParagraph.Inlines.Add(New LineBreak)
      For Each r As XElement In p.Elements("run")
        myNewRun = New Run(r.Value) With {.FontSize = 10, .FontWeight = FontWeights.Normal, .FontStyle = FontStyles.Normal}
        ' The header is always followed by a LineBreak, so the first run gets no extra break and
        ' every later run is separated from the one before it. Example: header H with runs a and b
        ' gives H, break, a, break, b.
        If TypeOf myNewParagraph.Inlines.LastInline IsNot LineBreak Then
          myNewParagraph.Inlines.Add(New LineBreak)
        End If
        myNewParagraph.Inlines.Add(myNewRun)
      Next
      myResult.Add(myNewParagraph)
    Next
    Return myResult
  End Function
End Class
<CLSCompliant(True)>
Public Class SharedTools
  ''' <summary>
  ''' Centres the dialog on the point and then clamps it inside the screen. Example: point (100,50)
  ''' with a 400x300 dialog gives top 50-150=-100 and left 100-200=-100, which both become 0. The
  ''' vertical bound uses the work area height, while the horizontal bound uses the virtual screen
  ''' width.
  ''' </summary>
  Public Shared Sub PositionDialog(myDialog As Window, myPoint As Point)
    ' bereken opstart positie
    Dim myTopPos As Double = myPoint.Y - (Math.Round(myDialog.Height / 2, 0))
    Dim myLeftPos As Double = myPoint.X - (Math.Round(myDialog.Width / 2, 0))
    If myTopPos < 0 Then
      myTopPos = 0
    ElseIf myTopPos + myDialog.Height > SystemParameters.WorkArea.Height Then
      myTopPos = SystemParameters.WorkArea.Height - myDialog.Height
    End If
    If myLeftPos < 0 Then
      myLeftPos = 0
    ElseIf myLeftPos + myDialog.Width > SystemParameters.VirtualScreenWidth Then
      myLeftPos = SystemParameters.VirtualScreenWidth - myDialog.Width
    End If
    ' positioneer het scherm
    myDialog.Top = myTopPos
    myDialog.Left = myLeftPos
    myDialog.Topmost = True
  End Sub
  'Bereken unix tijd
  Public Shared Function Date2Unix(eDate As Date?) As Double
    ' No date gives 0. Otherwise the result is the whole seconds between the epoch literal and the
    ' value, so one minute after the epoch gives 60.
    If eDate Is Nothing Then
      Return 0.0
    Else
      Return DateDiff("s", "01/01/1970 00:00:00", eDate)
    End If
  End Function

  Public Shared Function Unix2Date(ePoch As Double) As Date
    Try
      ' Adds the seconds to the same epoch literal. On overflow or any other failure it returns
      ' Nothing, which for a Date becomes its default value.
      Return DateAdd("s", ePoch, "01/01/1970 00:00:00")
    Catch e As OverflowException
      Return Nothing
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' If the first four characters of the trimmed text parse as an integer, the text is treated as a
  ''' postcode plus city. The first seven characters are dropped and the rest is title-cased: "1234
  ''' AB STAD" gives "Stad". Any other input is only lowercased.
  ''' </summary>
  Public Shared Function StripCity(ZipAndCity As String) As String
    'Verwijder Landcode en Postcode van Stad
    Dim EenWaarde As String = Left(ZipAndCity.Trim, 4)
    Dim aInteger As Integer = 0
    If Integer.TryParse(EenWaarde, aInteger) Then
      Return Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(ZipAndCity.Substring(7).Trim.ToLower)
    End If
    Return ZipAndCity.ToLower
  End Function
  Public Shared Function FormatJson(UnformattedJson As String) As String
    'Format Json File
    If (Not UnformattedJson.StartsWith("{") AndAlso Not UnformattedJson.StartsWith("[{")) Then
      Return UnformattedJson
    Else
      Dim parsedJson = Newtonsoft.Json.JsonConvert.DeserializeObject(UnformattedJson)
      Return Newtonsoft.Json.JsonConvert.SerializeObject(parsedJson, Newtonsoft.Json.Formatting.Indented)
    End If
  End Function
  ''' <summary>
  ''' Writes one line per street as "street low - high" and adds the city as the last line. Two
  ''' streets give "A 1 - 9", "B 2 - 8", "City"; an empty list gives a newline followed by the city.
  ''' </summary>
  Public Shared Function ParseStreets(streets As List(Of web.api.models.mPropStreet), city As String) As String
    ' Format Property Street list
    Dim result As String = String.Empty

    For Each s As web.api.models.mPropStreet In streets
      result &= If(String.IsNullOrEmpty(result), String.Concat(s.Street, Space(1), s.HomeNrLow, " - ", s.HomeNrHigh), String.Concat(Environment.NewLine, s.Street, Space(1), s.HomeNrLow, " - ", s.HomeNrHigh))
    Next
    Return String.Concat(result, Environment.NewLine, city)
  End Function
  'Bepaal het download pad van de gebruiker
  Public Shared Function GetDownloadFolder() As DirectoryInfo
    Dim dwload As Guid = New Guid("374DE290-123F-4565-9164-39C4925E467B")
    Dim pathBuilder As System.Text.StringBuilder = New Text.StringBuilder(128)
    ' The shell writes the path of the requested known folder into the builder, and that path
    ' becomes the returned DirectoryInfo.
    SHGetKnownFolderPath(dwload, 0, IntPtr.Zero, pathBuilder)
    Return New IO.DirectoryInfo(pathBuilder.ToString())
  End Function
  <System.Runtime.InteropServices.DllImportAttribute("shell32.dll")>
  Private Shared Function SHGetKnownFolderPath(<System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPStruct)> rfid As Guid, dwFlags As UInteger, hToken As IntPtr, <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)> ByRef pszPath As System.Text.StringBuilder) As Integer
  End Function
  'Bepaal .NET version
  Public Shared Function GetFrameworkVersion() As String
    ' Reads the Release value from the 32-bit registry view. The thresholds are tested from
    ' highest to lowest, so the first match wins: 461808 gives "4.7.2", 394000 gives "4.6", and
    ' anything under 393295 gives "4.X".
    Using myNetKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\")
      If myNetKey Is Nothing OrElse myNetKey.GetValue("Release") Is Nothing Then
        Return "[niet gevonden]"
      End If
      Dim release As Integer = CType(myNetKey.GetValue("Release"), Integer)
      If release >= 462000 Then Return "later as 4.7.2"
      If release >= 461808 Then Return "4.7.2"
      If release >= 461308 Then Return "4.7.1"
      If release >= 460798 Then Return "4.7"
      If release >= 394802 Then Return "4.6.2"
      If release >= 394254 Then Return "4.6.1"
      If release >= 393295 Then Return "4.6"
      Return "4.X"
    End Using
  End Function
  Public Shared Function IsValidUri(uriStr As String) As Boolean
    ' validatie 1
    Dim uriIn As Uri = Nothing
    ' Two checks must both pass: the text parses as an absolute URI, and its host resolves through
    ' DNS to at least one address. Any lookup exception gives False, and the lookup may block
    ' while it waits on the network.
    If Uri.TryCreate(uriStr, UriKind.Absolute, uriIn) Then
      ' validatie 2
      Try
        Dim addresslist() As System.Net.IPAddress = System.Net.Dns.GetHostAddresses(uriIn.DnsSafeHost)
        If Not addresslist.Length = 0 Then
          Return True
        End If
      Catch ex As Exception
        Return False
      End Try
    End If
    Return False
  End Function
  Public Shared Function IsEmail(email As String) As Boolean
    ' Static, so the regex is built once. Only lowercase letters match, and the last label needs at
    ' least 2 letters.
    Static myRegex As New Regex("^[_a-z0-9-]+(\.[a-z0-9-.]+)*@[a-z0-9-]+(\.[a-z0-9-]+)*(\.[a-z]{2,})$")
    Return myRegex.IsMatch(email)
  End Function
  Public Shared Function IsLeegstand(Naam As String) As Boolean
    ' leegstand kunnen we niet onderscheiden van een ongelabelde brand.
    Dim aName As String = Naam.ToLower.Trim.Replace(".", "").Replace(" ", "")
    ' Lowercasing and removing dots and spaces makes "Niet Aktief." become "nietaktief", which
    ' matches. A name that is empty after this cleanup also counts as vacant.
    If String.IsNullOrEmpty(aName) OrElse aName.Contains("leegstand") OrElse aName.Contains("onbewoon") OrElse aName.Contains("onbeken") OrElse aName = "leeg" OrElse aName = "nietaktief" OrElse aName = "nietactief" Then
      Return True
    End If
    Return False
  End Function
End Class
