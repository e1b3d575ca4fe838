' Decimal latitude and longitude pair; with no JSON attributes, both serialize under their
' property names.
Imports Newtonsoft.Json

<CLSCompliant(True)> _
Public Class mGeoLocation
	Public Property Latitude() As Decimal
	Public Property Longitude() As Decimal
End Class
