' Extends mDebtor with a Guid key under JSON "k" and a Boolean under "v"; being non-nullable, "v"
' is always written despite Ignore.
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json
<CLSCompliant(True)> _
Public Class mWebAPIKey
	Inherits mDebtor
	<JsonPropertyAttribute("k")>
	<MaxLengthAttribute(32)> Public Property gkey As Guid
	<JsonPropertyAttribute("v", NullValueHandling:=NullValueHandling.Ignore)> Public Property Valid4U As Boolean

End Class
