''' <summary>
''' A property as the data view lists it, with its boiler location and, once loaded, its parcels.
''' </summary>
<CLSCompliant(True)>
Public Class ObjectPand
    Inherits cProperty

    Public Property Boiler As mBRMConsumptionUnit
    ''' <summary>
    ''' Nothing until the parcels are fetched; the object tab then binds this cached list.
    ''' </summary>
    Public Property Percelen As List(Of ObjectPerceel)

End Class
