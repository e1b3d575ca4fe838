' These are API response shapes, and each one can carry a list of oErr entries describing errors.
' JSON attributes give the properties short wire names, so errNmbr and errText travel as "n" and
' "t". oBaseResponse leaves "ex" out of the JSON when it is null, and mvPropertiesResponse and
' mvConsumptionUnitsResponse inherit that. ssoResponse, CostResponse, FileTextValueResponse and
' DebtorResponse declare their own ex without that setting.
Namespace SingleSignOn
    <CLSCompliant(True)>
    Public Class ssoResponse
        Public Property ex() As List(Of oErr)
        ''' <summary>
        ''' Dependent on method used ssoDevice or ssoTenant
        ''' </summary>
        Public Property LogonUri() As Uri
        ''' <summary>
        ''' The time in utc when the token is valid until
        ''' </summary>
        Public Property ValidUntil() As DateTime?
    End Class
End Namespace

<Serializable()>
<CLSCompliant(True)>
Public Class oBaseResponse
    ''' <summary>
    ''' A null error list is omitted from the JSON entirely, so a client should treat a missing "ex"
    ''' key as no errors.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("ex", NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
    Public Property ex() As List(Of oErr)
End Class
<CLSCompliant(True)>
Public Class CostResponse
    Public Property ex() As List(Of oErr)
End Class
<CLSCompliant(True)>
<Newtonsoft.Json.JsonObject("err")>
Public Class oErr
    ''' <summary>
    ''' JSON depends on these short names, not on the VB property names. Renaming a property is
    ''' harmless, but changing one of these strings breaks clients.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("n")>
    Public Property errNmbr() As Integer
    <Newtonsoft.Json.JsonProperty("t")>
    Public Property errText As String
End Class

<CLSCompliant(True)>
<Newtonsoft.Json.JsonObject("Root")>
Public Class mvPropertiesResponse
    Inherits oBaseResponse

    <Newtonsoft.Json.JsonProperty("p")>
    Public Property Properties As List(Of cProperty)

End Class

''' <summary>
''' File Text or Value response
''' </summary>
Public Class FileTextValueResponse
    Public Property ex As List(Of oErr)
End Class
<CLSCompliant(True)>
<Newtonsoft.Json.JsonObject("cur")>
Public Class mvConsumptionUnitsResponse
    Inherits oBaseResponse
    ''' <summary>
    ''' Both run values are nullable, so an absent value serializes as null instead of 0.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("cr")>
    Public Property CurrentRun As Double?
    <Newtonsoft.Json.JsonProperty("nr")>
    Public Property NextRun As Double?
    <Newtonsoft.Json.JsonProperty("tt")>
    Public Property Totals As List(Of MeasuredValues)
    <Newtonsoft.Json.JsonProperty("vt")>
    Public Property MeasuredValueTypes As List(Of MeasuredValueTypes)
    <Newtonsoft.Json.JsonProperty("cu")>
    Public Property ConsumptionUnits As List(Of mCuMeasuredVals)
End Class
<CLSCompliant(True)>
Public Class DebtorResponse
    Public Property ex As List(Of oErr)
    ''' <summary>
    ''' Debtors starts as an empty list, so a new response serializes [] rather than null, unlike
    ''' ex, which stays Nothing until it is set.
    ''' </summary>
    Public Property Debtors As New List(Of mDebtor)
End Class
