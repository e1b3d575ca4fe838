' Two small JSON models: a measured value with a numeric type, a Decimal amount and an optional
' date, and a type code paired with a text description; both use key "t" for VType.
Imports Newtonsoft.Json
<CLSCompliant(True)> _
<JsonObjectAttribute("mv")> _
Public Class MeasuredValues
	<JsonPropertyAttribute("t")>
	Public Property VType() As Integer
	<JsonPropertyAttribute("v")>
	Public Property Value() As Decimal
	<JsonPropertyAttribute("d")>
	Public Property mvDate() As Nullable(Of Date)
End Class
<CLSCompliant(True)> _
<JsonObjectAttribute("mt")> _
Public Class MeasuredValueTypes
	<JsonPropertyAttribute("t")>
	Public Property VType() As Integer
	<JsonPropertyAttribute("v")>
	Public Property Descr() As String
End Class
