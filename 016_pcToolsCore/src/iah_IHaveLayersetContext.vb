Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore

    ''' <summary>
    ''' For objects that are children of a layerset that are in a particular context of the evaluation. All children, for example, should have a layerset, but only layers have context within that layerset.
    ''' </summary>
    Public Interface IHaveLayersetContext
        Inherits IHaveAnFDR
        ''' <summary>
        ''' Is this in FWD or DCP evaluation context?
        ''' </summary>
        ReadOnly Property EvaluationType As String
        ''' <summary>
        ''' Read-only link to the owning evaluation. EvaluationType above is a String, not an enum.
        ''' </summary>
        ReadOnly Property Evaluation As IAmAnEvaluation

    End Interface

    ''' <summary>
    ''' Modulus and PCCOVModulus each come in three forms. engPCCOVModulus is read-only, while
    ''' engModulus is writable.
    ''' </summary>
    Public Interface IHaveModulus
        Property uPCCOVModulus As Double
        ReadOnly Property engPCCOVModulus As Double
        Property PCCOVModulus As Double
        ReadOnly Property uModulusFlexText As String
        Property uModulus As Double
        Property engModulus As Double
        Property Modulus As Double
    End Interface


End Namespace
