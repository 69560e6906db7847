''' <summary>
''' Holds fixed default values for evaluation layer sets, two of them given in MPa, and turns a
''' month number into two-digit text. ConvertThaw makes 3 into "03" and keeps 11 as "11"; any value
''' outside 1 to 12, such as 0 or 13, becomes "01".
''' </summary>
Public Class EvaluationLayersetDefaults
    Public Const RangeMinimumZero As Double = 0.0
    Public Const defaultCr As Double = 0.75
    Public Const defaultCb As Double = 0.75
    Public Const conditionPCI As Double = 100
    Public Const failureSCI As Double = 50
    Public Const jointDeflectionRatio As Double = 0.76
    Public Const loadTransfer As Double = 25
    Public Const loadPercent As Double = 50
    Public Const defaultPCCOVModulus As Double = 27579.02917 'MPa
    Public Const defaultPCCOVFlexStrength As Double = 4.48159224045 'MPa
    Public Const BCLoadFrequency As Double = 20

    Public Shared Function ConvertThaw(monthNum As Integer) As String
        Dim thaw As String = ""
        Select Case monthNum
            Case 1 To 12
                thaw = Right("0" & monthNum.ToString, 2)
            Case Else
                thaw = "01"
        End Select
        Return thaw
    End Function
End Class
