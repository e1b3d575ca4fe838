''' <summary>
''' The bills of one occupant of one address.
''' </summary>
<CLSCompliant(True)> _
Public Class CostcalcResp
	<JsonPropertyAttribute("d")> Public Property debtorkey As String
	<JsonPropertyAttribute("z")> Public Property zipcode As String
	<JsonPropertyAttribute("h")> Public Property homenumber As String
	''' <summary>
	''' The date of the mutation the bill belongs to.
	''' </summary>
	<JsonPropertyAttribute("m", NullValueHandling:=NullValueHandling.Ignore)> Public Property mut As Nullable(Of Date)
	<JsonPropertyAttribute("n")> Public Property Notas As New List(Of CostcalcNota)
End Class
''' <summary>
''' One bill document: factrow holds the sibling elements bedrijfincl, bedrijfbtw and bedrijfexcl.
''' </summary>
<CLSCompliant(True)> _
Public Class CostcalcNota
	<JsonPropertyAttribute("fr")> Public Property factrow As String
	<JsonPropertyAttribute("fn")> Public Property filename As String
	<JsonPropertyAttribute("fc")> Public Property filecontent As Byte()
End Class
