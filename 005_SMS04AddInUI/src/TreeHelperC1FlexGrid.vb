Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports SMS04AddIn.ORMapping

''' <summary>
''' IDs are keys. Adding an existing ID replaces that node, and an unknown ID returns Nothing.
''' Enumeration order is not guaranteed.
''' </summary>
Public Class TreeNodes
    Implements IEnumerable(Of ITreeNode)

    Private data As New Dictionary(Of String, ITreeNode)

    Default Public ReadOnly Property Item(ByVal ID As String) As ITreeNode
        Get
            If data.ContainsKey(ID) = True Then
                Return data(ID)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub Add(ByVal node As ITreeNode)
        data(node.ID) = node
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of ITreeNode) Implements IEnumerable(Of ITreeNode).GetEnumerator
        Return data.Values.GetEnumerator
    End Function

    Private Function NonGenericGetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public MustInherit Class TreeHelperC1FlexGrid(Of ControllerType As FormControllerBase, FormType As Form, DataSourceType As ITreeNode)
    Inherits BindingHelperBase(Of ControllerType, C1FlexGrid, FormType)
 
    Private mDataSource As DataSourceType   'Set will copy the current IsExpanded state to the new data, *if there is such a state*

    Protected Property DataSource() As DataSourceType
        Get
            Return mDataSource
        End Get
        Set(ByVal value As DataSourceType)
            If value IsNot Nothing Then
                'Copy expanded/collapsed state from old node to new.
                RecursivelyCopyIsExpanded(value, Me.mDataSource)
            End If
            mDataSource = value
            PopulateGridFromDataSource()
        End Set
    End Property

    Private Sub RecursivelyCopyIsExpanded(ByVal dest As ITreeNode, ByVal source As ITreeNode)
        ' Nodes are matched by ID at each level. A node with no counterpart in the old tree keeps
        ' its own IsExpanded, and so do its descendants.
        If source Is Nothing Then Exit Sub
        dest.IsExpanded = source.IsExpanded

        For Each ch As ITreeNode In dest.ChildNodes
            Dim cht As ITreeNode = source.ChildNodes.Item(ch.ID)
            RecursivelyCopyIsExpanded(ch, cht)
        Next
    End Sub

    'Name of column that holds the ID: ID or ID + "A" for Active factor trees for example. Must implement in subclass.
    Protected MustOverride ReadOnly Property IDColumnName() As String

    ''' <summary>
    ''' Example: for a row with the path root &gt; A &gt; B, the IDs collected are [B, A, root]. The
    ''' root ID is skipped, because the root is DataSource itself, and the search walks down A and
    ''' then B. Every row must be a node row.
    ''' </summary>
    Protected Function FindNode(ByVal row As Row) As ITreeNode
        'Given a row in our flexgrid tree, find the Node in our datasource that corresponds to it.
        Dim currentnode As Node = row.Node
        Dim l As List(Of String) = New List(Of String)
        While currentnode IsNot Nothing
            l.Add(CType(row(Me.IDColumnName), String))
            currentnode = currentnode.Parent
            If currentnode IsNot Nothing Then row = currentnode.Row Else row = Nothing
        End While
        'Now, L holds a list of IDs starting with us and moving up the chain

        'Now for each item in L from the last-1 to 0, jump down
        Dim currentDSNode As ITreeNode = Me.DataSource
        For i As Integer = l.Count - 2 To 0 Step -1
            currentDSNode = currentDSNode.ChildNodes.Item(l(i))
        Next
        Return currentDSNode
    End Function

    Protected Sub PopulateGridFromDataSource()
        ' Selection changes raised while rebuilding report raisedByUser = False.
        Me.currentlyEditing = True
        Try
            ' Row 0 is kept and every row after it is removed.
            Me.ctl.Rows.RemoveRange(1, ctl.Rows.Count - 1)
            If DataSource IsNot Nothing Then
                Me.PopulateGridHelper(DataSource, 0)
            End If
            ExpandNodes()
            Me.AutoSizeColumnsInternal()
        Finally
            Me.currentlyEditing = False
        End Try
    End Sub

    Private Sub PopulateGridHelper(ByVal node As ITreeNode, ByVal level As Integer)
        ' Every data node, the root included, becomes a node row, and the root is at level 0.
        Dim r As Row = ctl.Rows.AddNode(level).Row
        'Additional Data
        For Each kvp As KeyValuePair(Of String, Object) In node.AdditionalData
            ' AdditionalData keys that have no matching column are dropped.
            If ctl.Cols.Contains(kvp.Key) Then
                r(kvp.Key) = kvp.Value
            End If
        Next
        r(IDColumnName) = node.ID

        ' Sorted by ID so row order does not depend on dictionary order.
        For Each ch As ITreeNode In node.ChildNodes.OrderBy(Function(ByVal childNode As ITreeNode) childNode.ID)     'Child Nodes
            'A regular node-with-children.
            PopulateGridHelper(ch, level + 1)
        Next
    End Sub

    ''' <summary>
    ''' Collapsing hides rows, so expanded state is applied only once every row and its parent links
    ''' exist. FindNode depends on those links.
    ''' </summary>
    Private Sub ExpandNodes()
        'Call AFTER adding all items and sorting.
        For i As Integer = 0 To ctl.Rows.Count - 1
            Dim r As Row = ctl.Rows(i)
            If r.IsNode Then
                Dim node As ITreeNode = FindNode(r)
                r.Node.Expanded = node.IsExpanded
            End If
        Next
    End Sub

    Private Sub AutoSizeColumnsInternal()
        ' Example: an indent of 15 with a deepest level of 3 gives a tree column 75 px wide. The
        ' other columns are autosized with 5 as the extra space.
        ctl.Cols(ctl.Tree.Column).Width = (ctl.Tree.Indent * (ctl.Tree.MaximumLevel + 2))
        For i As Integer = 0 To ctl.Cols.Count - 1
            If i <> ctl.Tree.Column Then
                ctl.AutoSizeCol(i, 5)
            End If
        Next
    End Sub

    Protected Sub AutoSizeColumns()
        Me.currentlyEditing = True
        Try
            AutoSizeColumnsInternal()
        Finally
            Me.currentlyEditing = False
        End Try
    End Sub

    'Grid maintenance.
    Private WithEvents mGrid As C1FlexGrid

    Protected Sub New(ByVal controller As ControllerType, ByVal control As C1FlexGrid, ByVal parent As BindingBase, ByVal supportsMultiSelect As Boolean)
        MyBase.New(controller, control, "", "", True, parent)
        If supportsMultiSelect Then
            ctl.SelectionMode = SelectionModeEnum.ListBox
        Else
            ctl.SelectionMode = SelectionModeEnum.Row
        End If
        ctl.ExtendLastCol = True
        ctl.Tree.Column = 0
        ctl.Tree.Style = TreeStyleFlags.CompleteLeaf
        ctl.AllowAddNew = False
        ctl.AllowDelete = False
        ctl.AllowDragging = AllowDraggingEnum.None
        ctl.AllowResizing = AllowResizingEnum.Both
        ctl.AllowSorting = AllowSortingEnum.None

        ctl.Styles.Focus.BackColor = Color.LightCyan
        ctl.Styles.Highlight.BackColor = Color.LightCyan
        ctl.Styles.Highlight.ForeColor = Color.Black

        mGrid = ctl
    End Sub

    Protected ReadOnly Property IsMultiSelect() As Boolean
        Get
            Return ctl.SelectionMode = SelectionModeEnum.ListBox
        End Get
    End Property


    Protected ReadOnly Property SelectedRows() As IEnumerable(Of Row)
        Get
            'Like ctl.selectedrows, but this returns a row enumerable regardless of if we support multi-select or not. So we return selectedrows if multiselect, or a 1-item-long enumerable if we are not.
            Dim l As List(Of Row) = New List(Of Row)
            If Me.IsMultiSelect Then
                For i As Integer = 0 To ctl.Rows.Selected.Count - 1
                    Dim r As Row = ctl.Rows.Selected(i)
                    l.Add(r)
                Next
            Else
                ' With single selection this is the top row of the selection range.
                Dim r As Row = ctl.Rows.Item(ctl.Selection.r1)           'NOT ActualSelection.FirstSelection.Start.Row,but just .top.row
                l.Add(r)
            End If
            Return l
        End Get
    End Property

    Private Sub Ctl_AfterSelChange(ByVal sender As Object, ByVal e As RangeEventArgs) Handles mGrid.AfterSelChange
        Try
            ' Errors are logged to the user and not rethrown, so a failure in a subclass cannot
            ' break the grid event.
            OnAfterSelectionChanged(Not currentlyEditing, e)
        Catch ex As Exception
            Me.controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    'This is in lieu of .afterSelChange, and is called instead after the base tree selection code has been run on selection changes. 
    'Do not directly subscribe/bind to .AfterselChange
    Protected Overridable Sub OnAfterSelectionChanged(ByVal raisedByUser As Boolean, ByVal e As RangeEventArgs)

    End Sub

    Private Sub Ctl_AfterCollapse(ByVal sender As Object, ByVal e As RowColEventArgs) Handles mGrid.AfterCollapse
        'Update the underlying DS to reflect our expanded state.

        Try
            ' Reading Node.Expanded records whichever state the node is now in. The hook below has
            ' its own Try, so it runs even if syncing the data fails.
            If e.Row >= 0 AndAlso e.Row < Me.ctl.Rows.Count Then
                Dim r As Row = Me.ctl.Rows(e.Row)
                Dim n As ITreeNode = Me.FindNode(r)
                n.IsExpanded = r.Node.Expanded
            End If
        Catch ex As Exception
            Me.controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try

        Try
            OnAfterNodeExpandedOrCollapsed(e)
        Catch ex As Exception
            Me.controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    Protected Overridable Sub OnAfterNodeExpandedOrCollapsed(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

    End Sub

    Protected Overrides Sub ClearUIData()
        'Tree is always there.
    End Sub

    ''' <summary>
    ''' True only while the helper itself rebuilds or resizes the grid.
    ''' </summary>
    Protected currentlyEditing As Boolean = False
End Class
