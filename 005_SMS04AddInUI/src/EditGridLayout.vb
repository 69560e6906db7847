''' <summary>
''' Dialog that edits a grid's layout through an IGridActuator. OnLoad copies header height, row
''' height, header wrapping and a per-column visibility table into the controls. OK writes all four
''' back to the actuator and closes. Cancel only closes, so nothing reaches the grid. Subclasses
''' only choose the actuator, and AllowVisibilityChanges decides whether GroupBox6 is shown.
''' </summary>
Public MustInherit Class EditGridLayout
    Private mGridActuator As IGridActuator
    Public Sub New(ByVal GridActuator As IGridActuator, ByVal AllowVisibilityChanges As Boolean)
        MyBase.New()
        mGridActuator = GridActuator
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        GroupBox6.Visible = AllowVisibilityChanges
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        With mGridActuator
            Me.udHeaderHeight.Value = .ColumnHeadersHeight
            Me.udRowHeight.Value = .RowHeight
            Me.chkWrapColumns.Checked = .wrapText

            Dim mDT As DataTable = .columnSettings
            Dim mDV As New DataView(mDT)
            ' Blocking new rows matters because the actuators' setters only match existing column
            ' names, so an added row would be silently ignored.
            mDV.AllowNew = False
            grdVisibleColumns.DataSource = mDV
            ' The UID is hidden but kept, because it is the key the setter uses to find each grid
            ' column again.
            grdVisibleColumns.Columns("Column UID").Visible = False
        End With
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        With mGridActuator
            .ColumnHeadersHeight = System.Convert.ToInt32(Me.udHeaderHeight.Value)
            .RowHeight = System.Convert.ToInt32(Me.udRowHeight.Value)

            .wrapText = chkWrapColumns.CheckState = CheckState.Checked

            ' The user's checkbox edits live in the DataView's underlying table, so that table is
            ' what is handed back.
            .columnSettings = CType(grdVisibleColumns.DataSource, DataView).Table
        End With
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

End Class
