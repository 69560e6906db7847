<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelExportTool
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ExportToExcel = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.ExportToExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ExportToExcel
        '
        Me.ExportToExcel.ColumnInfo = "10,1,0,0,0,125,Columns:"
        Me.ExportToExcel.Location = New System.Drawing.Point(94, 33)
        Me.ExportToExcel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ExportToExcel.Name = "ExportToExcel"
        Me.ExportToExcel.Rows.DefaultSize = 25
        Me.ExportToExcel.Size = New System.Drawing.Size(465, 265)
        Me.ExportToExcel.TabIndex = 0
        '
        'ExcelExportTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(639, 372)
        Me.Controls.Add(Me.ExportToExcel)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "ExcelExportTool"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ExcelExportTool"
        CType(Me.ExportToExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ExportToExcel As C1.Win.C1FlexGrid.C1FlexGrid
End Class
