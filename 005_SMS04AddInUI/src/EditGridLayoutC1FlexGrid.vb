''' <summary>
''' Opens the layout dialog on a C1FlexGrid by handing the base class a winC1FlexGridActuator.
''' </summary>
Public Class EditGridLayoutC1FlexGrid
    Inherits EditGridLayout

    Public Sub New(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal AllowVisibilityChanges As Boolean)

        MyBase.New(New winC1FlexGridActuator(grid), AllowVisibilityChanges)

    End Sub

End Class
