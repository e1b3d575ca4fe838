''' <summary>
''' A boiler room's location, joined to a property by its number.
''' </summary>
<CLSCompliant(True)> _
Public Class mBRMConsumptionUnit
	<JsonPropertyAttribute("pn")> Public Property PropertyNr As Integer
	<JsonPropertyAttribute("gl", NullValueHandling:=NullValueHandling.Ignore)> Public Property GeoLocation As mGeoLocation
End Class
