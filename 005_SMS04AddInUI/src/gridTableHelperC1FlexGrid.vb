' Connects a C1FlexGrid to the shared grid-helper base class, which provides layouts, logging and
' the layout key. Each time the grid's data source changes, any saved layout is applied: header
' heights, default row height, header word wrap, and column widths and visibility. `GetLayout`
' reads those same settings back from the grid into a layout description. `GetDataSourceAsDataset`
' copies the grid's displayed text into a single table.
Option Explicit On
Option Infer On
Imports C1.Win.C1FlexGrid
Imports System.Drawing
Imports SMS04AddIn
Imports SMS04AddIn.ORMapping
Public Class gridTableHelperC1FlexGrid
    Inherits gridTableHelper

    Private WithEvents mctl As C1FlexGrid
    Public Sub New(ctl As C1FlexGrid, sharedTools As ORMapping.IHaveSharedTools, LayoutUID As String, AllowVisibilityChanges As Boolean, loggingKey As Object)
        MyBase.New(ctl, sharedTools, LayoutUID, AllowVisibilityChanges, loggingKey)
        mctl = ctl
    End Sub

    Public Overrides Sub ReviseLayout(sender As Object, e As System.EventArgs)
        Using frm As New EditGridLayoutC1FlexGrid(mctl, mAllowVisibilityChanges)
            Call frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Returns quietly when there are no layouts or no layout matches this key and context. Any
    ''' exception while applying the layout is logged to the user instead of being thrown.
    ''' </summary>
    Private Sub mctl_DataSourceChanged(sender As Object, e As System.EventArgs) Handles mctl.DataSourceChanged
        If Layouts Is Nothing Then Return
        Dim L = Layouts(LayoutUID, AdditionalLayoutContext)
        If Not L Is Nothing Then
            Try
                With L
                    For r As Integer = 0 To mctl.Rows.Fixed - 1
                        mctl.Rows(r).HeightDisplay = .HeaderHeight
                    Next
                    mctl.Rows.DefaultSize = .RowHeight
                    For r As Integer = mctl.Rows.Fixed To mctl.Rows.Count - 1
                        ' A height of -1 makes each data row use the default size just set,
                        ' dropping any row-specific height.
                        mctl.Rows(r).Height = -1
                    Next
                    mctl.Styles("Fixed").WordWrap = .WrapColumns
                    For Each C As DefIDescribeAGridColumn In .Columns()
                        ' Saved columns are matched to grid columns by unique ID. Saved columns
                        ' that are not in the current grid are ignored.
                        If mctl.Cols.Contains(C.UniqueID) Then
                            mctl.Cols(C.UniqueID).Width = C.Width
                            mctl.Cols(C.UniqueID).Visible = C.Visible
                        End If
                    Next
                End With
            Catch ex As Exception
                Me.SharedTools.LogErrorToUser("Failed applying saved layout", ErrorLoggingKey, ex)
            End Try
        End If
    End Sub


    Protected Overrides Function GetLayout() As ORMapping.IDescribeAGridLayout
        With mctl
            Dim row0 = .Rows(0)
            ' A grid with no rows records a header height of 0.
            Dim headerHeight As Integer = If(row0 Is Nothing, 0, row0.HeightDisplay)
            Dim L = New DefIDescribeAGridLayout(headerHeight, .Rows.DefaultSize, .Styles.Normal.Border.Color.Name, .Styles.Normal.Border.Color.Name, .Styles("Fixed").WordWrap, 0, .Styles.Normal.Font.Name, .Styles.Normal.Font.SizeInPoints, .Styles.Normal.Font.Style)
            For Each C As Column In .Cols
                L.Columns.Add(New DefIDescribeAGridColumn(C.Name, C.Caption, C.WidthDisplay, C.Visible, C.Index, 0, IDescribeAGridColumn.SortDirectionEnum.None))
            Next
            Return L
        End With
    End Function

    Protected Overrides Function GetDataSourceAsDataset() As System.Data.DataSet
        Dim ds = New DataSet()
        Dim dsT = New DataTable("values")
        ds.Tables.Add(dsT)
        'add headers.
        Dim firstrowdone As Boolean = False
        For Each R As Row In mctl.Rows
            ' The first row whose `AllowMerging` is off supplies the column names, and any rows
            ' before it are skipped. Every later row becomes data, whatever its merging setting.
            If Not R.AllowMerging And Not firstrowdone Then
                'this is a header row
                For Each C As Column In mctl.Cols
                    ' DataTable column names must be unique, so a repeated header text gets
                    ' a numeric suffix.
                    Dim baseName = mctl.GetDataDisplay(R.Index, C.Index).ToString()
                    Dim colName = baseName
                    Dim n As Integer = 1
                    ' For example, two headers both reading "Depth" become "Depth" and "Depth_1".
                    Do While dsT.Columns.Contains(colName) AndAlso dsT.Columns(colName).ColumnName = colName
                        colName = baseName & "_" & n
                        n += 1
                    Loop
                    dsT.Columns.Add(colName)
                Next
                firstrowdone = True
            ElseIf firstrowdone Then
                'this is a data row 
                Dim sv = ""
                Dim addR = dsT.NewRow()
                For Each C As Column In mctl.Cols
                    sv = mctl.GetDataDisplay(R.Index, C.Index).ToString()
                    ' Each value is stored by column index, so it lines up with the header column
                    ' created at that same position. All values are stored as their displayed
                    ' text.
                    addR(C.Index) = sv
                Next
                dsT.Rows.Add(addR)
            End If
        Next
        Return ds
    End Function


End Class
