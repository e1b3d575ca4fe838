' Adds a list of MeasuredValues, under JSON key "v", to the tenant-portal mCu type.
Imports Newtonsoft.Json
<CLSCompliant(True)> _
<JsonObjectAttribute("cmv")> _
Public Class mCuMeasuredVals
	Inherits nortaza.web.api.models.TenantPortal.mCu
	<JsonPropertyAttribute("v")> _
	Public Property Values() As List(Of MeasuredValues)
End Class
