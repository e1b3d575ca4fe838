''' <summary>
''' One change of an occupant sent for a cost calculation: a move (dates and new name) or a name
''' change (name alone).
''' </summary>
<CLSCompliant(True)> _
Public Class mCostTenant
	Inherits TenantBase
	<JsonPropertyAttribute("nn", NullValueHandling:=NullValueHandling.Ignore)> Public Property newtenantname As String
	<JsonPropertyAttribute("s", NullValueHandling:=NullValueHandling.Ignore)> Public Property startdate As Nullable(Of Date)
	''' <summary>
	''' The other amount already paid, beside the prepaids per service.
	''' </summary>
	<JsonPropertyAttribute("m", NullValueHandling:=NullValueHandling.Ignore)> Public Property miscellaneous As Nullable(Of Decimal)
	<JsonPropertyAttribute("p", NullValueHandling:=NullValueHandling.Ignore)> Public Property Prepaids As List(Of mPrepaid)
End Class
