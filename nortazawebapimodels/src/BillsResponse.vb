' Bill-result response holding advice, final and corrected lists of CostcalcResp under the JSON
' keys "ab", "fb" and "cb".
Imports Newtonsoft.Json

<CLSCompliant(True)>
Public Class BillsResponse
	Inherits oBaseResponse
	<JsonPropertyAttribute("ab", NullValueHandling:=NullValueHandling.Ignore)> Public Property adviceBills() As List(Of CostcalcResp)
	<JsonPropertyAttribute("fb", NullValueHandling:=NullValueHandling.Ignore)> Public Property finalBills() As List(Of CostcalcResp)
	<JsonPropertyAttribute("cb", NullValueHandling:=NullValueHandling.Ignore)> Public Property correctedBills() As List(Of CostcalcResp)
	''' <summary>
	''' The lists start empty, so callers can add to them at once and they serialize as empty
	''' arrays; Ignore drops a list only if it is later set to Nothing.
	''' </summary>
	Public Sub New()
		adviceBills = New List(Of CostcalcResp)
		finalBills = New List(Of CostcalcResp)
		correctedBills = New List(Of CostcalcResp)
	End Sub
End Class
