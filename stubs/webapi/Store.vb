' Stand-in for the company's web API: the data it serves, loaded from webapi-data.json beside it
' and kept in memory while it runs.
Public Class Store
    Public Property Accounts As New List(Of PortalAccount)
    Public Property Keys As New List(Of ApiKeyEntry)
    Public Property Debtors As New List(Of mDebtor)
    Public Property Properties As New List(Of StoredProperty)
    Public Property Bills As New List(Of StoredBill)

    Public Shared Function Load(file As String) As Store
        Return JsonConvert.DeserializeObject(Of Store)(IO.File.ReadAllText(file))
    End Function

    ''' <summary>
    ''' The key's entry for a key given in any letter case, or Nothing when it is not known.
    ''' </summary>
    Public Function FindKey(key As String) As ApiKeyEntry
        Dim g As Guid
        If Not Guid.TryParse(If(key, ""), g) Then Return Nothing
        Return Keys.Find(Function(k) k.Key = g)
    End Function

    Public Function PropertiesOf(key As ApiKeyEntry) As IEnumerable(Of StoredProperty)
        Return Properties.Where(Function(p) key.Debtors.Contains(p.Debtor))
    End Function

    Public Function ParcelOf(key As ApiKeyEntry, zipcode As String, homenumber As String) As Parcel
        Return PropertiesOf(key).SelectMany(Function(p) p.Parcels).FirstOrDefault(Function(c) c.Is(zipcode, homenumber))
    End Function
End Class

Public Class PortalAccount
    Public Property UserName As String
    Public Property Password As String
    Public Property Keys As New List(Of Guid)
End Class

Public Class ApiKeyEntry
    Public Property Key As Guid
    ''' <summary>
    ''' The IP addresses the key is bound to; a caller from another address sees Valid4U false.
    ''' </summary>
    Public Property Addresses As New List(Of String)
    Public Property Debtors As New List(Of Integer)
End Class

Public Class StoredProperty
    Public Property Debtor As Integer
    Public Property Id As Integer
    Public Property City As String
    Public Property Description As String
    Public Property Streets As New List(Of StoredStreet)
    Public Property Boiler As mGeoLocation
    Public Property Parcels As New List(Of Parcel)
End Class

Public Class StoredStreet
    Public Property Street As String
    Public Property From As Integer
    Public Property [To] As Integer
End Class

Public Class Parcel
    Public Property ZipCode As String
    Public Property HomeNumber As String
    Public Property YearlyCost As Decimal
    Public Property Occupants As New List(Of Occupant)

    Public Function [Is](zipcode As String, homenumber As String) As Boolean
        Return String.Equals(Me.ZipCode, zipcode, StringComparison.OrdinalIgnoreCase) AndAlso Me.HomeNumber = homenumber
    End Function

    ''' <summary>
    ''' The occupant of today: started, and not yet ended.
    ''' </summary>
    Public Function Current() As Occupant
        Return Occupants.FirstOrDefault(Function(o) o.Start.HasValue AndAlso o.Start.Value <= Today AndAlso (Not o.End.HasValue OrElse o.End.Value > Today))
    End Function
End Class

Public Class Occupant
    Public Property Name As String
    Public Property Code As String
    Public Property Start As Date?
    Public Property [End] As Date?
    ''' <summary>
    ''' -1 none, 0 queued, 1 in process, 3 waiting for meter readings, 4 problem.
    ''' </summary>
    Public Property Status As Integer = -1
End Class

Public Class StoredBill
    ''' <summary>
    ''' advice, final or corrected.
    ''' </summary>
    Public Property Kind As String
    Public Property ZipCode As String
    Public Property HomeNumber As String
    Public Property DebtorKey As String
    Public Property Mutation As Date?
    ''' <summary>
    ''' The amount with 21% VAT inside.
    ''' </summary>
    Public Property Amount As Decimal
    ''' <summary>
    ''' How the amount was reached, for the bill's document.
    ''' </summary>
    Public Property Details As New List(Of String)
End Class
