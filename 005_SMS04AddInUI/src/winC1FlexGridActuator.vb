''' <summary>
''' Adapts a C1FlexGrid to IGridActuator so the layout dialog can read and write header height,
''' default row height, header word wrap and column visibility. Fixed rows count as headers and
''' scrollable rows as data. Column visibility is exchanged as a DataTable keyed by column Name,
''' which the getter builds and the setter reads back.
''' </summary>
Public Class winC1FlexGridActuator
    Implements IGridActuator
    Private mctl As C1.Win.C1FlexGrid.C1FlexGrid

    Public Sub New(ByVal ctl As C1.Win.C1FlexGrid.C1FlexGrid)
        mctl = ctl
    End Sub

    Public Property ColumnHeadersHeight() As Integer Implements IGridActuator.ColumnHeadersHeight
        Get
            ' Only row 0 is read, while the setter writes every fixed row. Fixed rows of different
            ' heights therefore read back as the first one.
            If Not mctl.Rows(0) Is Nothing Then
                Return mctl.Rows(0).HeightDisplay
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            Dim I As Integer
            ' When there are no fixed rows (Fixed = 0), the loop runs zero times and nothing
            ' changes.
            For I = 0 To mctl.Rows.Fixed - 1
                mctl.Rows(I).HeightDisplay = value
            Next I
        End Set
    End Property

    Public Property RowHeight() As Integer Implements IGridActuator.RowHeight
        Get
            Return mctl.Rows.DefaultSize
        End Get
        Set(ByVal value As Integer)
            mctl.Rows.DefaultSize = value
            Dim I As Integer
            ' A row height of -1 makes each scrollable row follow the new DefaultSize. Fixed rows
            ' are skipped, so the header height set separately is kept.
            For I = mctl.Rows.Fixed To mctl.Rows.Count - 1
                mctl.Rows(I).Height = -1
            Next I
        End Set
    End Property

    Public Property wrapText() As Boolean Implements IGridActuator.wrapText
        Get
            ' Wrapping is read from and written to the "Fixed" style only, so data cells keep
            ' their own wrap setting.
            Return mctl.Styles("Fixed").WordWrap
        End Get
        Set(ByVal value As Boolean)
            mctl.Styles("Fixed").WordWrap = value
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
            For Each c As C1.Win.C1FlexGrid.Column In mctl.Cols
                ' Columns whose caption starts with SYS_ or UID_ never reach the table. Their
                ' visibility is therefore never offered for editing or changed by the setter.
                If c.Caption.StartsWith("SYS_") Or c.Caption.StartsWith("UID_") Then
                    'Do not include columns starting with SYS_ or UID_  in grid columns to edit!
                Else
                    dtGldd.Rows.Add(New Object() _
                                    {c.Name, c.Caption, c.Visible})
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
                If mctl.Cols.Contains(cRow("Column UID").ToString) Then
                    Dim myCol As C1.Win.C1FlexGrid.Column = mctl.Cols(cRow("Column UID").ToString)
                    myCol.Visible = CType(cRow("IsVisible"), Boolean)
                End If
            Next
        End Set
    End Property


End Class
