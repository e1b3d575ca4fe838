''' <summary>
''' One bill as the Nota's tab lists it.
''' </summary>
<CLSCompliant(True)>
Public Class Nota

    ''' <summary>
    ''' Set from the response list the bill came from: advice bills, final bills or corrected bills.
    ''' </summary>
    Enum NotaType
        Verhuisnota
        Jaarafrekening
        GecorrigeerdeNota
    End Enum

    Public Property UwCode As String
    Public Property Postcode As String
    Public Property Huisnummer As String
    Public Property Mutatiedatum As Nullable(Of Date)
    Public Property BedragInclBtw As Decimal
    Public Property BedragBTW As Decimal
    Public Property BedragExclBtw As Decimal
    Public Property NotaNaam As String
    Public Property NotaData As Byte()
    Public Property NotaSoort As NotaType
    ''' <summary>
    ''' Id of the listed property whose parcels hold this address, or 0 when none matches.
    ''' </summary>
    Public Property ObjectNr As Integer

End Class
