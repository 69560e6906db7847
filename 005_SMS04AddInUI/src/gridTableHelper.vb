' Attaches Zoom, layout and export commands to a grid control's context menu. The abstract base
' adds the menu items and sends each one to a handler that reports errors through the shared
' tools. Saved layouts are kept in the shared layout collection under a pair of keys: the layout
' UID and a context string. Exports ask the subclass for the grid contents as a DataSet, then
' write that DataSet to XLSX or XML. The DataGridView subclass builds the DataSet, captures the
' current layout for saving, and reapplies a saved layout whenever the grid's data source changes.
Imports SMS04AddIn.ORMapping
Imports System.Drawing.Drawing2D
Imports System.IO
Imports C1.Win.C1FlexGrid

Public MustInherit Class gridTableHelper

    ''' <summary>
    ''' The control whose context menu gets the commands. Zoom also moves and resizes this control.
    ''' </summary>
    Private WithEvents mControl As System.Windows.Forms.Control
    ''' <summary>
    ''' Stays Nothing when the constructor gets no shared tools. Saving, deleting and reapplying
    ''' layouts then return without doing anything.
    ''' </summary>
    Private mLayouts As ICollectGridLayouts
    Private mLayoutUID As String
    Private mAdditionalLayoutContext As String
    Private mSharedTools As IHaveSharedTools
    ''' <summary>
    ''' Passed to the layout editor dialog in ReviseLayout.
    ''' </summary>
    Protected mAllowVisibilityChanges As Boolean
    ''' <summary>
    ''' The menu items are given these same strings as their names. The Zoom handler finds its item
    ''' by the name "Zoom", so item names must stay in step with these constants.
    ''' </summary>
    Public Class Actions 'these will be the names of various actions. some can be set as the shortcut keys.
        Public Const Zoom = "Zoom"
        Public Const ReviseLayout = "ReviseLayout"
        Public Const SaveLayout = "SaveLayout"
        Public Const DeleteSavedLayout = "DeleteSavedLayout"
        Public Const ChangeSortOrder = "ChangeSortOrder"
        Public Const Search = "Search"
        Public Const ExportToExcel = "ExportToExcel"
        Public Const ExportToXLS = "ExportToXLS"
        Public Const ExportToXML = "ExportToXML"
        Public Const PrintGrid = "PrintGrid"
    End Class
    ''' <summary>
    ''' mControl must be assigned before InitializeContextMenuForGrid runs, because that method uses
    ''' mControl and ignores its own parameter.
    ''' </summary>
    Sub New(ctl As System.Windows.Forms.Control, SharedTools As IHaveSharedTools, LayoutUID As String, ByVal AllowVisibilityChanges As Boolean, loggingKey As Object)
        _ErrorLoggingKey = loggingKey
        mControl = ctl
        Me.InitializeContextMenuForGrid(mControl)
        If SharedTools IsNot Nothing Then 'layout UID = nothing means that the layouts for this grid will not be saved out.
            mLayouts = SharedTools.Layouts
        End If
        mLayoutUID = LayoutUID
        mSharedTools = SharedTools
        Me.mAllowVisibilityChanges = AllowVisibilityChanges
    End Sub
    Protected ReadOnly Property SharedTools As IHaveSharedTools
        Get
            Return mSharedTools
        End Get
    End Property
    Protected Sub InitializeContextMenuForGrid(ctl As System.Windows.Forms.Control)
        ' Tracks whether the control already had a menu strip. If it did, a separator is added so
        ' the helper's items come after the existing ones.
        Dim AlreadyHadContextMenustrip As Boolean = True
        If mControl.ContextMenuStrip Is Nothing Then 'if we own it, try to respect that.
            AlreadyHadContextMenustrip = False
            mControl.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip
        End If
        mContextMenu = mControl.ContextMenuStrip
        ' Matches the 24-pixel images used for the items below.
        mContextMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        With mContextMenu
            If AlreadyHadContextMenustrip Then
                .AddNewItem("-", "", Nothing, Nothing, System.Windows.Forms.Keys.None)
            End If
            .AddNewItem("Zoom", "Zoom", My.Resources.zoom_in_24, AddressOf Zoom, System.Windows.Forms.Keys.None)
            .AddNewItem("-", "", Nothing, Nothing, System.Windows.Forms.Keys.None)
            ' Ctrl+R opens the layout editor and Ctrl+S saves the layout.
            .AddNewItem("ReviseLayout", "Revise layout...", My.Resources.services_24, AddressOf ReviseLayout, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R)
            .AddNewItem("SaveLayout", "Save column layout", Nothing, AddressOf SaveLayout, System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S)
            .AddNewItem("DeleteSavedLayout", "Delete saved layout", Nothing, AddressOf Me.DeleteSavedLayout, System.Windows.Forms.Keys.None)
            .AddNewItem("-", "", Nothing, Nothing, System.Windows.Forms.Keys.None)
            ' The "Export to" item has no handler of its own and only holds the three export items
            ' added under it.
            Dim expmenu As System.Windows.Forms.ToolStripItem = .AddNewItem("ExportTo", "Export to", My.Resources.export_24, Nothing, System.Windows.Forms.Keys.None)
            expmenu.AddNewItem("ExportToExcel", "Excel", My.Resources.microsoft_excel_24, AddressOf Me.ExportToExcel, System.Windows.Forms.Keys.None)
            expmenu.AddNewItem("ExportToXLS", "Excel file (.xlsx)", My.Resources.xls_24, AddressOf ExportToXLSX, System.Windows.Forms.Keys.None)
            expmenu.AddNewItem("ExportToXML", "XML file (.xml)", Nothing, AddressOf ExportToXML, System.Windows.Forms.Keys.None)
        End With
    End Sub
    Protected ReadOnly Property LayoutUID As String
        Get
            Return mLayoutUID
        End Get
    End Property
    ''' <summary>
    ''' Falls back to LayoutUID when no context is set. The VB comparison with "" also treats
    ''' Nothing as empty. For example, UID "Orders" with no context gives the key pair ("Orders",
    ''' "Orders"); setting the context to "Archive" gives ("Orders", "Archive").
    ''' </summary>
    Public Property AdditionalLayoutContext As String
        Get
            If mAdditionalLayoutContext = "" Then
                Return LayoutUID
            Else
                Return mAdditionalLayoutContext
            End If
        End Get
        Set(value As String)
            mAdditionalLayoutContext = value
        End Set
    End Property
    Protected ReadOnly Property Layouts As ICollectGridLayouts
        Get
            Return mLayouts
        End Get
    End Property
    ''' <summary>
    ''' Zoom state. mGridParent and mGridRectangle keep the grid's original parent and bounds so it
    ''' can be put back when unzoomed.
    ''' </summary>
    Private mZoomed As Boolean = False
    Private mGridParent As System.Windows.Forms.Control
    Private mGridRectangle As System.Drawing.Rectangle
    Private Sub Zoom(sender As Object, e As EventArgs)
        Try
            If Not mZoomed Then
                With mControl
                    mGridParent = .Parent
                    ' The bounds are captured before reparenting, because Left and Top are
                    ' relative to the parent.
                    mGridRectangle = New System.Drawing.Rectangle(.Left, .Top, .Width, .Height)
                    ' Moves the grid onto its form and brings it above its siblings, so it can
                    ' cover the whole client area.
                    .Parent = .FindForm
                    .BringToFront()
                    .Top = 0
                    .Left = 0
                    ' Sized from the new parent, so this must come after the parent is changed.
                    .Height = .Parent.ClientRectangle.Height
                    .Width = .Parent.ClientRectangle.Width
                End With
                ' Only the item's text changes. Its name stays "Zoom", so the next click finds the
                ' same item again.
                mContextMenu.Items.Find("Zoom", False).First.Text = "UnZoom"
                mZoomed = True
            Else
                With mControl
                    ' The parent is restored first so the saved coordinates apply in the original
                    ' container.
                    .Parent = mGridParent
                    .Top = mGridRectangle.Top
                    .Left = mGridRectangle.Left
                    .Width = mGridRectangle.Width
                    .Height = mGridRectangle.Height
                End With
                mContextMenu.Items.Find("Zoom", False).First.Text = "Zoom"
                mZoomed = False
            End If
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error zooming grid", ErrorLoggingKey, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Menu handler. Builds the DataSet and then asks the user where to save it.
    ''' </summary>
    Private Sub ExportToXLSX(sender As Object, e As EventArgs)
        Try
            ExportToXLSX(GetDataSourceAsDataset())
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error attempting to write XLSX file", ErrorLoggingKey, ex)
        End Try
    End Sub

    Private Sub ExportToXLSX(DS As DataSet)
        Try
            Dim fl As String = getExportFileName("XLSX (Excel) Files (*.xlsx*)|*.xlsx")
            ' An empty result means the dialog was not confirmed, and then nothing is written.
            If fl <> "" Then
                SaveXLSXFile(DS, fl)
            End If
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error attempt to write XLSX file", ErrorLoggingKey, ex)
        End Try
    End Sub

    ''' <summary>
    ''' SaveXLSXFile handles its own errors, so a missing file is the only sign here that the save
    ''' failed, and Excel is not started in that case. The filename is wrapped in quotes so a path
    ''' with spaces reaches Excel as one argument.
    ''' </summary>
    Private Sub ExportToExcel(ds As DataSet, Filename As String)
        SaveXLSXFile(ds, Filename)
        If Not File.Exists(Filename) Then Return
        Try
            Process.Start("EXCEL.EXE", """" & Filename & """")
        Catch ex As Exception
            MsgBox("Excel could not be started.", MsgBoxStyle.Exclamation, "Error starting Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Only the first table of the DataSet is exported. The tool's ExportToExcel member gets that
    ''' table as its data source with generated columns. SaveExcel then writes it with fixed cells
    ''' included and values as they are displayed.
    ''' </summary>
    Private Sub SaveXLSXFile(ds As DataSet, Filename As String)
        Try
            Dim exc As New ExcelExportTool
            exc.ExportToExcel.AutoGenerateColumns = True
            exc.ExportToExcel.DataSource = ds.Tables(0)
            Dim flags As FileFlags = FileFlags.IncludeFixedCells Or FileFlags.AsDisplayed
            exc.ExportToExcel.SaveExcel(Filename, flags)
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error saving to XLSX file", ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' printing is not available yet; tells the user so.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintGrid(sender As Object, e As EventArgs)
        Try
            MsgBox("Not Implemented Yet", , "Pardon Our Dust: implementation in progress")
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error printing grid", ErrorLoggingKey, ex)
        End Try
    End Sub


    ''' <summary>
    ''' exports to an XML file with schema in the temp folder.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExportToXML(sender As Object, e As EventArgs)
        Try
            ' A new GUID in the temp folder gives every export a distinct file. WriteSchema embeds
            ' the column types in the file.
            Dim filename As String = Path.GetTempPath & Guid.NewGuid().ToString & ".xml"
            Dim ds As DataSet = GetDataSourceAsDataset()
            ds.WriteXml(filename, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error writing grid to XML file", ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores whatever the subclass's GetLayout returns, assigned through the collection's indexer
    ''' under the key pair (LayoutUID, AdditionalLayoutContext).
    ''' </summary>
    Protected Sub OnSaveLayout()
        If Me.Layouts Is Nothing Then Return
        Me.Layouts.Item(Me.LayoutUID, Me.AdditionalLayoutContext) = GetLayout()
    End Sub
    Private Sub SaveLayout(sender As Object, e As EventArgs)
        Try
            OnSaveLayout()
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error saving grid layout", ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the entry under the same key pair that saving uses. Because the method is
    ''' Overridable, a subclass can add its own steps.
    ''' </summary>
    Protected Overridable Sub OnDeletelayout()
        If Me.Layouts Is Nothing Then Return
        Me.Layouts.Delete(Me.LayoutUID, Me.AdditionalLayoutContext)
    End Sub
    Private Sub DeleteSavedLayout(sender As Object, e As EventArgs)
        Try
            OnDeletelayout()
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error deleting saved layout", ErrorLoggingKey, ex)
        End Try
    End Sub

    Private Sub ChangeSortOrder(sender As Object, e As EventArgs)
        Try
            MsgBox("Not Implemented Yet", , "Pardon Our Dust: implementation in progress")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Search(sender As Object, e As EventArgs)
        Try
            MsgBox("Not Implemented Yet", , "Pardon Our Dust: implementation in progress")
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error searching grid", ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the file to a uniquely named .xlsx in the temp folder and opens it in Excel, so the
    ''' user is never asked for a path.
    ''' </summary>
    Private Sub ExportToExcel(sender As Object, e As EventArgs)
        Try
            Dim filename As String = Path.GetTempPath & Guid.NewGuid().ToString & ".xlsx"
            ExportToExcel(GetDataSourceAsDataset(), filename)
        Catch ex As Exception
            SharedTools.LogErrorToUser("Error exporting grid to excel", ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the chosen path only when the dialog result is OK, and "" otherwise. The Using block
    ''' disposes the dialog on both paths.
    ''' </summary>
    Private Function getExportFileName(filterstring As String) As String
        Using SFD As New SaveFileDialog
            SFD.Filter = filterstring
            If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return SFD.FileName
            Else
                Return ""
            End If
        End Using
    End Function

    ''' <summary>
    ''' this is the local representation of the reality of the grid. From here, we adapt the table, and the formatting to accommodate the layout this calls.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function GetLayout() As IDescribeAGridLayout
    ''' <summary>
    ''' must be able to return current dataset
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function GetDataSourceAsDataset() As DataSet

    ''' <summary>
    ''' Wired to the "Revise layout..." menu item and its Ctrl+R shortcut.
    ''' </summary>
    Public MustOverride Sub ReviseLayout(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Either the control's existing strip or the new one created in InitializeContextMenuForGrid.
    ''' </summary>
    Private WithEvents mContextMenu As System.Windows.Forms.ContextMenuStrip
    Protected ReadOnly Property ErrorLoggingKey As Object
        Get
            Return _ErrorLoggingKey
        End Get
    End Property

    Private _ErrorLoggingKey As Object
End Class
''' <summary>
''' handles all manner of dataGridView manipulations.
''' </summary>
''' <remarks></remarks>
Public Class gridTableHelperDataGridView : Inherits gridTableHelper
    ''' <summary>
    ''' The same object as the base's mControl, held typed and WithEvents so the DataSourceChanged
    ''' handler below is attached.
    ''' </summary>
    Private WithEvents mGrid As DataGridView

    Public Sub New(
            ByVal ctl As DataGridView,
            sharedTools As IHaveSharedTools,
            LayoutUID As String,
            AllowVisibilityChanges As Boolean, loggingKey As Object)
        MyBase.new(ctl, sharedTools, LayoutUID, AllowVisibilityChanges, loggingKey)
        mGrid = ctl
    End Sub

    ''' <summary>
    ''' Builds a table named "values" with one column for each column that AllowCol accepts, then
    ''' copies every data row into it.
    ''' </summary>
    Protected Overrides Function GetDataSourceAsDataset() As DataSet
        Dim ToRet As New DataSet
        Dim t As New DataTable("values")
        With t.Columns
            For Each col As DataGridViewColumn In Me.mGrid.Columns
                If col.ValueType IsNot Nothing Then
                    ' DataTable columns cannot use Nullable(Of T), so a type such as Integer? is
                    ' reduced to Integer.
                    Dim tmpType As Type = Nullable.GetUnderlyingType(col.ValueType)
                    If tmpType Is Nothing Then
                        tmpType = col.ValueType
                    End If
                    If AllowCol(col) Then
                        ' Column names come from colName. Two visible columns with the same header
                        ' text make Columns.Add throw, and the exception reaches the export
                        ' handler's Catch.
                        .Add(colName(col), tmpType)
                    End If
                End If
            Next
        End With
        ToRet.Tables.Add(t)
        For Each DGR As DataGridViewRow In Me.mGrid.Rows
            ' Skips the placeholder row the grid shows for entering new data.
            If DGR.IsNewRow Then Continue For
            Dim DR As DataRow = t.NewRow
            For Each gcell As DataGridViewCell In DGR.Cells
                Dim o = gcell.Value
                ' Null cells and excluded columns are left unset, so those fields keep the DataRow
                ' default.
                If o IsNot Nothing And AllowCol(gcell.OwningColumn) Then
                    DR(colName(gcell.OwningColumn)) = o
                End If
            Next
            t.Rows.Add(DR)
        Next
        Return ToRet
    End Function
    ''' <summary>
    ''' all cols that are showing will go.
    ''' </summary>
    ''' <param name="col"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AllowCol(col As DataGridViewColumn) As Boolean
        ' Only visible columns with a known value type are exported, so hidden columns never reach
        ' the file.
        Return col.Visible AndAlso col.ValueType IsNot Nothing
    End Function
    Private Function colName(col As DataGridViewColumn) As String
        Dim tmp As String = col.HeaderText
        ' Falls back to the column index when the header is empty. For example, an unnamed column
        ' at index 3 becomes "c3".
        If tmp <> "" Then Return tmp Else Return "c" & col.Index
    End Function
    ''' <summary>
    ''' Reapplies the stored layout each time the grid is given a new data source.
    ''' </summary>
    Private Sub mctl_DataSourceChanged(sender As Object, e As EventArgs) Handles mGrid.DataSourceChanged
        If Layouts Is Nothing Then Return
        Dim tmplayout As IDescribeAGridLayout = Layouts.item(LayoutUID, AdditionalLayoutContext)
        If tmplayout IsNot Nothing Then
            Try
                With tmplayout
                    'data grid view specific:
                    mGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    mGrid.ColumnHeadersHeight = .HeaderHeight
                    mGrid.RowTemplate.Height = .RowHeight
                    ' RowTemplate affects only rows created later, so rows that already exist are
                    ' resized one by one.
                    For Each r As DataGridViewRow In mGrid.Rows
                        r.Height = .RowHeight
                    Next
                    mGrid.GridColor = .HorizontalLineColor 'knowing that we've changed the sense of this
                    If .WrapColumns Then
                        mGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                    Else
                        mGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
                    End If
                    For Each col As DefIDescribeAGridColumn In .Columns
                        ' Layout columns are matched by UniqueID against the grid's column names,
                        ' which GetLayout saves as that ID. Grid columns without a saved entry
                        ' keep their current settings.
                        If mGrid.Columns.Contains(col.UniqueID) Then
                            mGrid.Columns(col.UniqueID).Width = col.Width
                            mGrid.Columns(col.UniqueID).Visible = col.Visible
                            ' The saved order goes through Clamp with bounds 0 and Count minus 1,
                            ' the range that DisplayIndex accepts.
                            mGrid.Columns(col.UniqueID).DisplayIndex = col.Order.Clamp(0, mGrid.Columns.Count - 1)
                        End If
                    Next
                End With
            Catch ex As Exception
                SharedTools.LogErrorToUser("Failed applying saved layout", ErrorLoggingKey, ex)
            End Try
        End If
    End Sub
    Protected Overrides Function GetLayout() As IDescribeAGridLayout
        With Me.mGrid
            Dim ctlColHeaderHeight As Integer = .ColumnHeadersHeight
            Dim ctlRowHeight As Integer = .RowTemplate.Height
            ' The grid colour name is passed for both colour arguments. The wrap flag is true only
            ' when header wrapping is set to True. The header font's name, size and style are
            ' taken from the grid's Font.
            Dim ToRet As New DefIDescribeAGridLayout(ctlColHeaderHeight, ctlRowHeight, .GridColor.Name, .GridColor.Name, .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True, 0, .Font.Name, .Font.SizeInPoints, .Font.Style)
            ' One column entry per grid column, visible or hidden, so hidden state survives a
            ' save.
            For Each dgcol As DataGridViewColumn In mGrid.Columns
                ' Sort settings are not read from the grid: 0 and None are always saved.
                ToRet.Columns.Add(New DefIDescribeAGridColumn(dgcol.Name, dgcol.HeaderText, dgcol.Width, dgcol.Visible, dgcol.DisplayIndex, 0, IDescribeAGridColumn.SortDirectionEnum.None))
            Next
            Return ToRet
        End With
    End Function
#Region "change grid layout"


    ''' <summary>
    ''' Opens the layout editor as a modal dialog on this grid, passing the visibility flag from the
    ''' constructor. The editor is disposed once the dialog closes.
    ''' </summary>
    Public Overrides Sub ReviseLayout(sender As Object, e As EventArgs)
        Using El As New EditGridLayoutDataGridView(Me.mGrid, mAllowVisibilityChanges)
            El.ShowDialog()
        End Using
    End Sub

#End Region

End Class
