' Extends the C1 flex grid so grouped data shows as a styled outline tree in which selection lands
' on data rows rather than on group node rows. Selection handlers move the cursor off node rows,
' expand a selected node into its data rows in multi-select mode, and restyle rows so that
' selected rows and their enclosing nodes appear bold. The expanded or collapsed state of each
' node is cached in shared dictionaries keyed by form name, control name and group values. That
' state is recorded after each toggle and reapplied after each regrouping, which is set by
' property name through the shadowed GroupDescriptions.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Public Class C1FlexGridExtended
    Inherits C1FlexGrid

    '
    ' Properties
    '

    Private CellNormalStyle As CellStyle
    Private CellBoldStyle As CellStyle
    ''' <summary>
    ''' The upper bound 2 gives three slots, indexes 0 to 2, one per subtotal level;
    ''' AssertCellStyles picks the slot by Node.Level.
    ''' </summary>
    Private NodeNormalStyle() As CellStyle = New CellStyle(2) {}
    Private NodeBoldStyle() As CellStyle = New CellStyle(2) {}
    ''' <summary>
    ''' Holds the WinForms selection mode the caller set; the grid's own mode is derived from it in
    ''' the SelectionMode setter.
    ''' </summary>
    Private mSelectionMode As Windows.Forms.SelectionMode = Windows.Forms.SelectionMode.One
    ''' <summary>
    ''' Changed through BulkActionActive, so that setting it also brackets the work in
    ''' BeginUpdate/EndUpdate.
    ''' </summary>
    Private _bulkActionActive As Boolean = False

    ''' <summary>
    ''' Shared by every instance, so the state outlives a single grid; keys come from ControlHash,
    ''' the form name followed by the control name.
    ''' </summary>
    Private Shared ControlModifiedList As New Dictionary(Of String, Boolean)
    ''' <summary>
    ''' Shared by every instance and keyed by NodeHash, so a node's expanded state survives
    ''' regrouping, rebinding and recreating a grid with the same form and control names.
    ''' </summary>
    Private Shared NodeExpandedList As New Dictionary(Of String, Boolean)

    '
    ' Initialization
    '

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ShowCellLabels = True
        AllowAddNew = False
        AllowDelete = False
        AllowDragging = AllowDraggingEnum.Both
        AllowResizing = AllowResizingEnum.Both

        ' Get Normals, derive remainder
        CellNormalStyle = Styles.Normal

        ' Add Styles
        CellBoldStyle = Styles.Add("CellBold", CellNormalStyle)
        ' The bold style inherits every other setting from Normal; only the font differs.
        CellBoldStyle.Font = New Font(Font, FontStyle.Bold)

        ' Initialize
        HideGroupedColumns = True   ' till we found a better solution
        With Tree
            .Column = 0
            .Indent = 20
            .LineColor = Color.Black
            .LineStyle = Drawing2D.DashStyle.Solid
            .Style = TreeStyleFlags.CompleteLeaf
        End With
        ' Each of the three subtotal levels gets its own background and a bold twin, which become
        ' the normal and bold node styles used by AssertCellStyles.
        With Styles(CellStyleEnum.Subtotal0)
            .BackColor = Color.PapayaWhip
            .ForeColor = Color.Black
            .Border.Direction = BorderDirEnum.Horizontal
        End With
        NodeNormalStyle(0) = Styles(CellStyleEnum.Subtotal0)
        NodeBoldStyle(0) = Styles.Add("Subtotal0Bold", NodeNormalStyle(0))
        NodeBoldStyle(0).Font = New Font(Font, FontStyle.Bold)

        With Styles(CellStyleEnum.Subtotal1)
            .BackColor = Color.Cornsilk
            .ForeColor = Color.Black
            .Border.Direction = BorderDirEnum.Horizontal
        End With
        NodeNormalStyle(1) = Styles(CellStyleEnum.Subtotal1)
        NodeBoldStyle(1) = Styles.Add("Subtotal1Bold", NodeNormalStyle(1))
        NodeBoldStyle(1).Font = New Font(Font, FontStyle.Bold)

        With Styles(CellStyleEnum.Subtotal2)
            .BackColor = Color.FloralWhite
            .ForeColor = Color.Black
            .Border.Direction = BorderDirEnum.Horizontal
        End With
        NodeNormalStyle(2) = Styles(CellStyleEnum.Subtotal2)
        NodeBoldStyle(2) = Styles.Add("Subtotal2Bold", NodeNormalStyle(2))
        NodeBoldStyle(2).Font = New Font(Font, FontStyle.Bold)

        Styles.Normal.Border.Color = Color.DarkGray

    End Sub


    '
    ' Customized selection control
    '

    Public Property AnnounceSelection As Boolean = True

    ''' <summary>
    ''' Get the current selected row is a node or not.
    ''' In multiselect mode, return true only if all selected rows are nodes
    ''' </summary>
    Public ReadOnly Property SelectedRowIsNode As Boolean
        Get
            ' With nothing selected the loop does not run and the result is True.
            If IsMultiSelectMode Then
                ' In multiselect mode, return true only if all selected rows are nodes
                For Each objRow As C1.Win.C1FlexGrid.Row In Rows.Selected
                    If objRow.IsNode = False Then Return False
                Next
                Return True
            ElseIf IsSingleSelectMode Then
                ' Row 0 is the header row set in the DataSourceChanged handler, and a negative Row
                ' means no cursor.
                If Row <= 0 Then Return False
                Return Rows(Row).IsNode
            Else
                Return False
            End If
        End Get
    End Property

    Public Shadows Property SelectionMode As SelectionMode
        Get
            Return mSelectionMode
        End Get
        Set(value As SelectionMode)
            mSelectionMode = value
            ' None maps to RowRange, One to Row, and MultiSimple and MultiExtended to ListBox; any
            ' other value only updates the stored mode.
            If value = SelectionMode.None Then
                MyBase.SelectionMode = SelectionModeEnum.RowRange
            ElseIf value = SelectionMode.One Then
                MyBase.SelectionMode = SelectionModeEnum.Row
            ElseIf value = SelectionMode.MultiSimple Or value = SelectionMode.MultiExtended Then
                MyBase.SelectionMode = SelectionModeEnum.ListBox
            End If
        End Set
    End Property

    Private ReadOnly Property IsMultiSelectMode As Boolean
        Get
            Return (mSelectionMode = SelectionMode.MultiSimple) Or (mSelectionMode = SelectionMode.MultiExtended)
        End Get
    End Property

    Private ReadOnly Property IsSingleSelectMode As Boolean
        Get
            Return (mSelectionMode = SelectionMode.One)
        End Get
    End Property


    Public Shadows Property GroupDescriptions() As IEnumerable(Of String)
        Get
            ' Returns an empty list rather than Nothing when no grouping is set, so callers such
            ' as NodeHash can enumerate it directly.
            If MyBase.GroupDescriptions Is Nothing Then Return New List(Of String)
            Return From gd In MyBase.GroupDescriptions Select gd.PropertyName
        End Get
        Set(value As IEnumerable(Of String))
            If value Is Nothing Then
                MyBase.GroupDescriptions = Nothing
                Exit Property
            End If
            ' AnnounceSelection is switched off while the grouping is replaced and restored in
            ' Finally, whether the assignment succeeds or throws.
            Dim saveAnnounceSelection As Boolean = Me.AnnounceSelection
            Me.AnnounceSelection = False
            Try
                If value Is Nothing OrElse value.Count = 0 Then
                    MyBase.GroupDescriptions = Nothing
                Else
                    ' Each name becomes one grouping level in the given order, e.g.
                    ' {"Region","City"} groups by Region at level 0 and City at level 1.
                    MyBase.GroupDescriptions = (From s In value Select New GroupDescription(s)).ToList
                End If
            Catch ex As Exception
                ' An exception from the base setter is swallowed; the Finally block still restores
                ' AnnounceSelection.
                Exit Property
            Finally
                Me.AnnounceSelection = saveAnnounceSelection
            End Try
        End Set
    End Property

    Public Property HighlightSelectedNodes As Boolean = True

    Private Property BulkActionActive As Boolean
        Get
            Return _bulkActionActive
        End Get
        Set(value As Boolean)
            _bulkActionActive = value
            ' True suspends grid repainting and False resumes it, so every True must be followed
            ' by a False; both selection handlers do this in Finally.
            If value = True Then
                BeginUpdate()
            Else
                EndUpdate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnSelChange(e As EventArgs)
        MyBase.OnSelChange(e)
        ' Selection changes raised while this method itself edits row selection end here,
        ' preventing re-entry.
        If BulkActionActive Then Exit Sub
        Try
            If IsMultiSelectMode Then
                BulkActionActive = True ' Prevent multiple recursive OnSelChange() events
                Dim fr As Boolean = False
                ' Iterate through selected rows. Devalidate multiple selection within a group,
                ' but only when an ancestor is selected too.
                For Each objRow As C1.Win.C1FlexGrid.Row In Rows.Selected
                    ' A selected node row is replaced by its data rows. Example: node level 0 at
                    ' row 1, data at 2 and 3, node level 1 at 4, data at 5, node level 0 at 6;
                    ' selecting row 1 deselects rows 1 and 4, selects 2, 3 and 5, stops at 6 and
                    ' puts the cursor on row 2.
                    If objRow.IsNode Then
                        objRow.Selected = False
                        Dim idxOfLevel As Integer = objRow.Node.Level
                        Dim idxNext As Integer = objRow.SafeIndex
                        Do
                            idxNext = idxNext + 1
                            If Rows.Count <= idxNext Then
                                Exit Do
                            End If
                            Dim thisRow As C1.Win.C1FlexGrid.Row = Rows(idxNext)
                            If thisRow.IsNode AndAlso thisRow.Node.Level > idxOfLevel Then
                                thisRow.Selected = False
                            ElseIf thisRow.IsNode AndAlso thisRow.Node.Level <= idxOfLevel Then
                                Exit Do
                            Else
                                thisRow.Selected = True
                                If fr = False Then
                                    fr = True
                                    ' first selected row that is not a node
                                    ' set cursor to this row
                                    Row = thisRow.SafeIndex
                                End If
                            End If
                        Loop
                    End If
                Next
            End If
        Finally
            BulkActionActive = False
        End Try
    End Sub

    Protected Overrides Sub OnBeforeSelChange(ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
        MyBase.OnBeforeSelChange(e)
        Try
            BulkActionActive = True
            If IsSingleSelectMode Then
                Dim idx As Integer
                ' Walks down from the top of the requested range while rows are nodes. Example:
                ' rows 3 and 4 are nodes and 5 is data, so moving to row 3 cancels that move and
                ' sets Row to 5. If the first row is data, the loop exits at once and the move
                ' proceeds.
                For idx = e.NewRange.r1 To Rows.Count - 1
                    If idx < 0 OrElse Rows(idx).IsNode = False Then
                        Exit For
                    End If
                    e.Cancel = True
                Next
                If e.Cancel Then
                    Row = idx
                End If
            End If
        Finally
            BulkActionActive = False
        End Try
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' Up skips node rows to the nearest data row above, and the cursor stays if only nodes lie
        ' between it and the fixed rows. Example: Row 5, nodes at 4 and 3, data at 2 gives Row 2.
        ' The Up key is then not passed to the base handler.
        If e.KeyCode = Keys.Up And Row > 0 Then
            Dim idx As Integer = Row - 1
            Do While Rows(idx).IsNode And idx >= Rows.Fixed
                idx -= 1
            Loop
            If idx >= Rows.Fixed Then
                Row = idx
            End If
        Else
            ' Down and other keys go to the base grid, where OnBeforeSelChange keeps a single
            ' selection off node rows.
            MyBase.OnKeyDown(e)
        End If

    End Sub

    Private Sub mGrid_SelChange(sender As Object, e As EventArgs) Handles Me.SelChange
        ' Restyles all rows on each grid SelChange so that the bold marking follows the current
        ' selection.
        AssertCellStyles()
    End Sub

    Private Sub AssertCellStyles()
        ' F(level) remembers the latest node row seen at each level 0 to 2; idxL is the level of
        ' the most recent node.
        Dim F(2) As Node     ' Node at Level, if selected
        Dim idxL As Integer = -1

        For Each R As C1.Win.C1FlexGrid.Row In Rows
            If R.SafeIndex < Rows.Fixed Then Continue For
            If R.IsNode Then
                idxL = R.Node.Level
                F(R.Node.Level) = R.Node
                ' Every node is first reset to its normal style, so bold left from an earlier
                ' selection is cleared before any data row below it can bold it again.
                R.Style = NodeNormalStyle(R.Node.Level)
            ElseIf R.Selected Or R.SafeIndex = Row Then
                For Each N As Node In F
                    If Not N Is Nothing Then
                        ' Only nodes at or above the current node's level are bolded, which skips
                        ' deeper nodes left in F from an earlier branch. Example: A at level 0, B
                        ' at level 1, a data row, C at level 0, then a selected data row: idxL is
                        ' 0, so only C becomes bold, not B.
                        If N.Level <= idxL Then N.Row.Style = NodeBoldStyle(N.Level)
                    End If
                Next
                R.Style = CellBoldStyle
            Else
                R.Style = CellNormalStyle
            End If
        Next

    End Sub

    Private Sub C1FlexGridExtended_DataSourceChanged(sender As Object, e As EventArgs) Handles Me.DataSourceChanged
        ' One fixed header row and no fixed columns; SelectedRowIsNode and the Up key handling
        ' rely on row 0 being that header.
        Rows.Fixed = 1
        Cols.Fixed = 0
        EditOptions = EditFlags.AutoSearch Or EditFlags.MultiCheck Or EditFlags.UseMnemonic Or EditFlags.DelayedCommit
        KeyActionTab = KeyActionEnum.MoveAcrossOut
        For Each objColumn As Column In Cols
            ' Only Int32, Single and Double columns get Max as their aggregate, shown on group
            ' node rows; other types keep their default aggregate.
            If objColumn.DataType Is GetType(Int32) Or objColumn.DataType Is GetType(Single) Or objColumn.DataType Is GetType(Double) Then
                objColumn.Aggregate = AggregateEnum.Max
            End If
        Next
    End Sub

    Private Sub C1FlexGridExtended_AfterCollapse(sender As Object, e As RowColEventArgs) Handles Me.AfterCollapse
        If e.Row >= 0 Then
            Dim objRow As C1.Win.C1FlexGrid.Row = Rows(e.Row)
            If objRow.IsNode Then
                Dim objNode As Node = objRow.Node
                ' Records the node's current Expanded value, which also marks this control as
                ' configured.
                Me.IsNodeExpanded(objNode) = objNode.Expanded
            End If
        End If
    End Sub

    Private Sub C1FlexGridExtended_AfterGroupUpdate(sender As Object, e As EventArgs) Handles Me.AfterGroupUpdate
        Try
            ' expanded state of newly created nodes is set here
            ' from the cached values
            BeginUpdate()
            ' Runs after every regrouping and restores each new node's cached or default expanded
            ' state recursively, with repainting suspended.
            For Each n As Node In Nodes
                ExpandNodesHelper(n)
            Next
        Finally
            EndUpdate()
        End Try
    End Sub

    Private Sub ExpandNodesHelper(n As Node)
        Dim isExp As Boolean?
        isExp = Me.IsNodeExpanded(n)
        If isExp.HasValue Then n.Expanded = isExp.Value
        For Each n2 As Node In n.Nodes
            ExpandNodesHelper(n2)
        Next
    End Sub


    Private Property IsNodeExpanded(n As Node) As Boolean?
        Get
            Dim nodeID As String = NodeHash(n)
            If NodeExpandedList.ContainsKey(nodeID) Then
                Return NodeExpandedList(nodeID)
            Else
                ' A node with no cached state is expanded when its level is below
                ' DefaultCollapsedNodeLevel; with the default of 5, levels 0 to 2 all start
                ' expanded, and with 1 only level 0 nodes do.
                Return n.Level < Me.DefaultCollapsedNodeLevel
            End If
        End Get
        Set(value As Boolean?)
            Dim nodeID As String = NodeHash(n)
            If value.HasValue Then
                Me.IsNodesConfigured = True
                NodeExpandedList(nodeID) = value.Value
            Else
                ' Nothing clears the cached state, so the level default applies again.
                NodeExpandedList.Remove(nodeID)
            End If
        End Set
    End Property

    Private ReadOnly Property ControlHash As String
        Get
            ' The grid must be placed on a form when this is read, since FindForm supplies the
            ' first part of the key.
            Return String.Format("{0}{1}", Me.FindForm.Name, Me.Name)
        End Get
    End Property

    Private Function NodeHash(N As Node) As String
        ' Create a unique hash for each node depending it's parent nodes.

        ' Search for parent's first node sub item
        Dim subItem As C1.Win.C1FlexGrid.Row
        Dim r As C1.Win.C1FlexGrid.Row = N.Row
        Dim result As String = Me.ControlHash

        ' Find first non node sub item. Data used for duplicate grouped fields.
        subItem = Nothing
        ' Scans forward from the node to the first data row, whose group columns hold the values
        ' that identify this node.
        Dim ir As Integer = r.Index
        While subItem Is Nothing
            ir += 1
            If ir >= Rows.Count Then Exit While
            If Rows(ir).IsNode = False Then subItem = Rows(ir)
        End While

        ' Build hash.
        If subItem IsNot Nothing Then
            ' Appends the values of the first Level + 1 group properties. Example: form "Main",
            ' grid "Grid", grouping {"Region","City"}, and a level 1 node over a row with North
            ' and Oslo gives "MainGridNorthOslo". A null value adds nothing, and with no data row
            ' after the node the key is just ControlHash.
            For Each propertyName As String In Me.GroupDescriptions.Take(N.Level + 1)
                result += subItem(propertyName)?.ToString
            Next
        End If
        Return result
    End Function

    Public Property IsNodesConfigured As Boolean
        Get
            ' True once any node state has been recorded for this pair of form and control names.
            Return ControlModifiedList.ContainsKey(ControlHash) AndAlso ControlModifiedList(ControlHash)
        End Get
        Private Set(value As Boolean)
            ControlModifiedList(ControlHash) = True
        End Set
    End Property

    ''' <summary>
    ''' Node levels below this value start expanded when no cached state exists; see IsNodeExpanded.
    ''' </summary>
    Public Property DefaultCollapsedNodeLevel As Integer = 5

End Class
