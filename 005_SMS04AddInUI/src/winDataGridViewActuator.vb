''' <summary>
''' Adapts a DataGridView to IGridActuator with the same four settings the C1FlexGrid actuator
''' exposes. Header height, template row height, header wrap mode and column visibility map onto
''' DataGridView properties. Column visibility travels as a DataTable keyed by column Name, with
''' SYS_ and UID_ captions left out.
''' </summary>
Public Class winDataGridViewActuator
    Implements IGridActuator
    Private mGrid As DataGridView

    Public Sub New(ByVal grid As DataGridView)
        mGrid = grid
    End Sub

    Public Property ColumnHeadersHeight() As Integer Implements IGridActuator.ColumnHeadersHeight
        Get
            Return mGrid.ColumnHeadersHeight
        End Get
        Set(ByVal Value As Integer)
            ' DataGridView rejects header heights under 4 with an exception. Here such a value
            ' shows a message and leaves the height unchanged instead. For example, entering 3
            ' shows the message, but the OK handler still closes the dialog.
            If Value >= 4 Then
                ' Switching to EnableResizing comes first so that automatic sizing does not
                ' override the explicit height.
                mGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                mGrid.ColumnHeadersHeight = Value
            Else
                MsgBox("You cannot change the headers to a size less than 4.", MsgBoxStyle.OkOnly, "Invalid column header height")
            End If
        End Set
    End Property


    Public Property RowHeight() As Integer Implements IGridActuator.RowHeight
        Get
            Return mGrid.RowTemplate.Height
        End Get
        Set(ByVal Value As Integer)
            Dim row As DataGridViewRow
            ' The template only affects rows added later, so the loop also resizes every existing
            ' row to the same value.
            mGrid.RowTemplate.Height = Value
            For Each row In mGrid.Rows
                row.Height = Value
            Next

        End Set
    End Property

    Public Property wrapText() As Boolean Implements IGridActuator.wrapText
        Get
            ' Only the header style counts, and a WrapMode of NotSet reads as False.
            Return mGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                mGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            Else
                ' False is set explicitly instead of NotSet, so the getter reports the same value
                ' that was written.
                mGrid.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            End If
        End Set
    End Property

    Public Property columnSettings() As DataTable Implements IGridActuator.columnSettings

        Get
            'The DataTable we will ultimately return 
            Dim dt As New DataTable
            'The DataTable we will work with
            Dim dtGldd As DataTable = dt
            dtGldd.Columns.Add(New DataColumn("Column UID", GetType(System.String)))
            dtGldd.Columns.Add(New DataColumn("Column Name", GetType(System.String)))
            dtGldd.Columns.Add(New DataColumn("IsVisible", GetType(System.Boolean)))
            dtGldd.Columns("Column Name").ReadOnly = True

            For Each c As DataGridViewColumn In mGrid.Columns
                ' Columns are filtered on HeaderText but keyed by Name. The table's Column Name
                ' field therefore holds the visible caption, and Column UID holds the lookup key.
                If c.HeaderText.StartsWith("SYS_") Or c.HeaderText.StartsWith("UID_") Then
                    'Do not include columns starting with SYS_ or UID_  in grid columns to edit!
                Else
                    dtGldd.Rows.Add(New Object() _
                                    {c.Name, c.HeaderText, c.Visible})
                End If
            Next
            dtGldd = Nothing

            Return dt
        End Get
        Set(ByVal value As DataTable)
            'This is the table to check
            Dim dtGldd As DataTable = value
            For Each cRow As DataRow In dtGldd.Rows
                'See if the user allowed it to be ticked.
                If mGrid.Columns.Contains(cRow("Column UID").ToString) Then
                    Dim myCol As DataGridViewColumn = mGrid.Columns(cRow("Column UID").ToString)
                    myCol.Visible = CType(cRow("IsVisible"), Boolean)
                End If
            Next
        End Set
    End Property


End Class
