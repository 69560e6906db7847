' Describes an owned point with X, Y and z lengths, with X and Y also available as plain numbers,
' and with operations to copy another point and delete this one.
Imports SMS04.ApplicationAddIns

Public Interface IAmAnEvaluationPoint
    Inherits IHaveAnOwner

    Property X() As Length
    Property Y() As Length
    Property z() As Length
    Property uX() As Double
    Property uY() As Double

    Sub CopyFrom(source As IAmAnEvaluationPoint)
    Sub DeletePoint()

End Interface
