''' <summary>
''' Address and code of one occupant, shared by the tenants the API lists and the tenants it is sent.
''' </summary>
<CLSCompliant(True)> _
Public Class TenantBase
	<JsonPropertyAttribute("z")> Public Property zipcode As String
	<JsonPropertyAttribute("h")> Public Property homenumber As String
	<JsonPropertyAttribute("d")> Public Property debtorkey As String
	<JsonPropertyAttribute("e", NullValueHandling:=NullValueHandling.Ignore)> Public Property enddate As Nullable(Of Date)
End Class
