Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IFrostType
        Inherits IHaveAreadonlyName

        ''' <summary>
        ''' Flexible strength needs only the non-frost value; rigid strength also takes
        ''' pThicknessAbove.
        ''' </summary>
        Function FlexibleFrostStrength(pNonFrostStrength As Double) As Double
        Function RigidFrostStrength(pNonFrostStrength As Double, pThicknessAbove As Double) As Double

    End Interface

End Namespace
