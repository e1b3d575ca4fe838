''' <summary>
''' Values have gaps: ALL=0, Heating=1, Hot_Water=2, Cooling=4, Electricity=7, Cold_Water=8,
''' Divers=9.
''' </summary>
<CLSCompliant(True)>
Public Enum Services
    ALL = 0
    Heating
    Hot_Water
    Cooling = 4
    Electricity = 7
    Cold_Water
    Divers
End Enum
