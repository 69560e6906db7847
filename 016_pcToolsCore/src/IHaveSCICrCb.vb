' Holds Cb, Cr, overlay SCI and evaluation failure SCI as Doubles.
Namespace pcToolsCore
    Public Interface IHaveSCICrCb
        Property Cb As Double
        Property Cr As Double
        Property SCIOverlay As Double
        Property EvaluationFailureSCI As Double

    End Interface

End Namespace
