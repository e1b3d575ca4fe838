''' <summary>
''' The body of a cost calculation: the key, where the result goes, and the changed occupants.
''' </summary>
<CLSCompliant(True)> _
Public Class CostCalc
	<JsonPropertyAttribute("k")> Public Property ApiKey As Guid
	<JsonPropertyAttribute("r")> Public Property ResponseUri As String
	<JsonPropertyAttribute("t")> Public Property Tenants As List(Of mCostTenant)
End Class
