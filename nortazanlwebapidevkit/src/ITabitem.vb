''' <summary>
''' Contract for a readable and writable selected ObjectPand, plus a PropertyChanged method that
''' takes one.
''' </summary>
Public Interface ITabitem
    Property selectedObject As ObjectPand
    Sub PropertyChanged(cPand As ObjectPand)
End Interface
