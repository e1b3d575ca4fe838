' Tenant list response; the list starts empty with room for 100, grows past that, and serializes
' as an empty array rather than being omitted.
Imports System.Collections.Generic
Imports Newtonsoft.Json


<CLSCompliant(True)>
Public Class nortazaTenantsResponse
	Inherits oBaseResponse
	<JsonPropertyAttribute("TenantsNORTAZA", NullValueHandling:=NullValueHandling.Ignore)> _
	Public Property TenantsNORTAZA As List(Of mCostTenantNORTAZA)
	Public Sub New()
		TenantsNORTAZA = New List(Of mCostTenantNORTAZA)(100)
	End Sub
End Class
