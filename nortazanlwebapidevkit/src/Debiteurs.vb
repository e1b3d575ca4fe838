' Debtor model extended with its own ApiKey property.
Imports nortaza.web.api.models

<CLSCompliant(True)>
Public Class Debiteurs
    Inherits mDebtor

    Public Overloads Property ApiKey As Guid

End Class
