' Prepaid Decimal amount for one Services value, under the JSON keys "s" and "a".
Imports Newtonsoft.Json
<CLSCompliant(True)> _
Public Class mPrepaid
	<JsonPropertyAttribute("s")> _
	Public Property Service() As Services
	<JsonPropertyAttribute("a")> _
	Public Property Amount() As Decimal
End Class
