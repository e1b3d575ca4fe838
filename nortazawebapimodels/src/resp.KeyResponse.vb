''' <summary>
''' Response model that adds a serialized "keys" list to the inherited base response.
''' </summary>
<CLSCompliant(True)>
Public Class KeyResponse
    Inherits oBaseResponse
    ''' <summary>
    ''' Left out of the JSON only when null; otherwise starts as an empty list.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("keys", NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property keys() As List(Of mWebAPIKey) = New List(Of mWebAPIKey)(10)
End Class
