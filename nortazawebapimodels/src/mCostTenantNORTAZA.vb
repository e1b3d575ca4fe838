' Tenant model on TenantBase with a name limited to 80 characters by validation attributes, a
' start date omitted from the JSON when Nothing, and a status.
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json
<CLSCompliant(True)> _
<JsonObjectAttribute("t")> _
Public Class mCostTenantNORTAZA
	Inherits TenantBase
	<JsonPropertyAttribute("n")> _
	<MaxLengthAttribute(80)> Public Property tenantname As String
	<JsonPropertyAttribute("s", NullValueHandling:=NullValueHandling.Ignore)> Public Property startdate As Nullable(Of Date)
	''' <summary>
	''' status is a non-nullable Integer, so Ignore never applies and 0 is still written.
	''' </summary>
	<JsonPropertyAttribute("st", NullValueHandling:=NullValueHandling.Ignore)> Public Property status As Integer

End Class
