' Pairs an amount with a service type; the service codes are explicit and not consecutive.
Option Explicit On

<CLSCompliant(True)>
Public Class mVoorschot

    Public Enum Diensten
        Alles = 0
        Verwarming = 1
        Heet_water = 2
        Koeling = 4
        Elektriciteit = 7
        Koud_water = 8
        Diversen = 9
    End Enum

    Property Dienst As Diensten
    Property Bedrag As Decimal
End Class
