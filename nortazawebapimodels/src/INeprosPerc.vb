''' <summary>
''' Requires implementers to expose three Decimal values: ObjectNr, BlokNr and LoopNr.
''' </summary>
Public Interface INeprosPerc
    Property ObjectNr As Decimal
    Property BlokNr As Decimal
    Property LoopNr As Decimal
End Interface
