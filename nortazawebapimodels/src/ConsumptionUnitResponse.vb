' Consumption-unit list response that also implements IApiError; the error list stays Nothing
' until CreateErrorList runs, so "ex" is left out of the JSON when no error list was created.
Imports System.Collections.Generic
Imports Newtonsoft.Json
<CLSCompliant(True)> _
Public Class ConsumptionUnitResponse
	Implements IApiError
	<JsonPropertyAttribute("ex", NullValueHandling:=NullValueHandling.Ignore)> Public ReadOnly Property ex() As List(Of oErr) Implements IApiError.ex
	Public ReadOnly Property ConsumptionUnits() As List(Of nortaza.web.api.models.TenantPortal.mCu)
	Public Sub New()
		' Capacity 100 only presizes the list; it still grows past 100 entries.
		ConsumptionUnits = New List(Of nortaza.web.api.models.TenantPortal.mCu)(100)
	End Sub
	Public Sub CreateErrorList() Implements IApiError.CreateErrorList
		' The guard keeps errors already added when CreateErrorList is called again.
		If _ex Is Nothing Then
			_ex = New List(Of oErr)
		End If
	End Sub
End Class
