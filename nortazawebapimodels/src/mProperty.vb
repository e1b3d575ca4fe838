' Address model with an id, a city and a list of streets, each street spanning a house-number
' range from HomeNrLow to HomeNrHigh; Streets is Nothing until assigned.
Imports Newtonsoft.Json
<CLSCompliant(True)> _
Public Class mProperty
	<JsonPropertyAttribute("i")>Public Property Id() As Integer
	<JsonPropertyAttribute("c")>Public Property City() As String
	<JsonPropertyAttribute("s")>Public Property Streets() As List(Of mPropStreet)
End Class
<CLSCompliant(True)> _
Public Class mPropStreet
	<JsonPropertyAttribute("st")>Public Property Street() As String
	<JsonPropertyAttribute("hl")>Public Property HomeNrLow() As Integer
	<JsonPropertyAttribute("hh")>Public Property HomeNrHigh() As Integer
End Class
