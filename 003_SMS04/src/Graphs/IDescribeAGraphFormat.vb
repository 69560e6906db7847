Namespace Graphs

    Public Interface IDescribeAGraphFormat
        ''' <summary>
        ''' Values run 0 to 7 with no gaps. Keep explicit numbers when adding icons.
        ''' </summary>
        Enum IconType
            Circle = 0
            Diamond = 1
            Plus = 2
            Square = 3
            Triangle = 4
            UpsideDownTriangle = 5
            X = 6
            Star = 7
        End Enum
        Property SetColor As Color
        Property Icon As IconType
        ReadOnly Property XAxis As IDescribeAGraphAxis
        ReadOnly Property YAxis As IDescribeAGraphAxis
    End Interface

End Namespace
