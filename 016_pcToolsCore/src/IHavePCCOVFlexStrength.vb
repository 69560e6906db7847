' PCCOV flex strength: the u and plain forms are settable, and the eng form is read-only.
Namespace pcToolsCore
    Public Interface IHavePCCOVFlexStrength
        Property uPCCOVFlexStrength As Double
        Property PCCOVFlexStrength As Double
        ReadOnly Property engPCCOVFlexStrength As Double
    End Interface

End Namespace
