' Extends mProperty with a description and three nullable Double values; without
' NullValueHandling.Ignore, unset values are written as JSON null rather than dropped.
Imports Newtonsoft.Json

<CLSCompliant(True)> _
Public Class cProperty
	Inherits mProperty
	<JsonPropertyAttribute("d")>Public Property Description() As String
	<JsonPropertyAttribute("od")>Public Property OldestValues() As Nullable(Of Double)
	<JsonPropertyAttribute("md")>Public Property MostRecentValues() As Nullable(Of Double)
	<JsonPropertyAttribute("ld")>Public Property LastProcessed() As Nullable(Of Double)
End Class
