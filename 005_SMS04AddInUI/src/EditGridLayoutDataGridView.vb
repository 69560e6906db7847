''' <summary>
''' Opens the layout dialog on a DataGridView by handing the base class a winDataGridViewActuator.
''' </summary>
Public Class EditGridLayoutDataGridView
    Inherits EditGridLayout

    Public Sub New(ByVal grid As DataGridView, ByVal AllowVisibilityChanges As Boolean)
        MyBase.New(New winDataGridViewActuator(grid), AllowVisibilityChanges)
    End Sub
End Class
