<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddEvaluationToProject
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
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAddRow = New System.Windows.Forms.Button()
        Me.cmdDeleteSelectedRow = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.dgvAdHocSections = New System.Windows.Forms.DataGridView()
        Me.PID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PavementUse = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SurfaceType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewComboBoxColumn2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvAdHocSections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.dgvAdHocSections, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(641, 236)
        Me.TableLayoutPanel2.TabIndex = 16
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAddRow, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDeleteSelectedRow, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOk, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 4, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 204)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(637, 30)
        Me.TableLayoutPanel1.TabIndex = 19
        '
        'cmdAddRow
        '
        Me.cmdAddRow.Location = New System.Drawing.Point(2, 2)
        Me.cmdAddRow.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAddRow.Name = "cmdAddRow"
        Me.cmdAddRow.Size = New System.Drawing.Size(80, 26)
        Me.cmdAddRow.TabIndex = 23
        Me.cmdAddRow.Text = "Add Row"
        Me.cmdAddRow.UseVisualStyleBackColor = True
        '
        'cmdDeleteSelectedRow
        '
        Me.cmdDeleteSelectedRow.Location = New System.Drawing.Point(86, 2)
        Me.cmdDeleteSelectedRow.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDeleteSelectedRow.Name = "cmdDeleteSelectedRow"
        Me.cmdDeleteSelectedRow.Size = New System.Drawing.Size(80, 26)
        Me.cmdDeleteSelectedRow.TabIndex = 22
        Me.cmdDeleteSelectedRow.Text = "Delete Row"
        Me.cmdDeleteSelectedRow.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(471, 2)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(80, 26)
        Me.cmdOk.TabIndex = 21
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(555, 2)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 26)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'dgvAdHocSections
        '
        Me.dgvAdHocSections.AllowUserToAddRows = False
        Me.dgvAdHocSections.AllowUserToDeleteRows = False
        Me.dgvAdHocSections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAdHocSections.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PID, Me.PavementUse, Me.SurfaceType})
        Me.dgvAdHocSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAdHocSections.Location = New System.Drawing.Point(2, 2)
        Me.dgvAdHocSections.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.dgvAdHocSections.Name = "dgvAdHocSections"
        Me.dgvAdHocSections.RowHeadersWidth = 62
        Me.dgvAdHocSections.RowTemplate.Height = 28
        Me.dgvAdHocSections.Size = New System.Drawing.Size(637, 198)
        Me.dgvAdHocSections.TabIndex = 17
        '
        'PID
        '
        Me.PID.HeaderText = "PID"
        Me.PID.MinimumWidth = 8
        Me.PID.Name = "PID"
        Me.PID.Width = 150
        '
        'PavementUse
        '
        Me.PavementUse.HeaderText = "Pavement Use"
        Me.PavementUse.MinimumWidth = 8
        Me.PavementUse.Name = "PavementUse"
        Me.PavementUse.Width = 150
        '
        'SurfaceType
        '
        Me.SurfaceType.HeaderText = "Surface Type"
        Me.SurfaceType.MinimumWidth = 8
        Me.SurfaceType.Name = "SurfaceType"
        Me.SurfaceType.Width = 150
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "PID"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.HeaderText = "Pavement Use"
        Me.DataGridViewComboBoxColumn1.MinimumWidth = 8
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Width = 150
        '
        'DataGridViewComboBoxColumn2
        '
        Me.DataGridViewComboBoxColumn2.HeaderText = "Surface Type"
        Me.DataGridViewComboBoxColumn2.MinimumWidth = 8
        Me.DataGridViewComboBoxColumn2.Name = "DataGridViewComboBoxColumn2"
        Me.DataGridViewComboBoxColumn2.Width = 150
        '
        'AddEvaluationToProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(641, 236)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MinimumSize = New System.Drawing.Size(414, 263)
        Me.Name = "AddEvaluationToProject"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add ad-hoc sections to an evaluation"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvAdHocSections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpEvaluation As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dgvAdHocSections As System.Windows.Forms.DataGridView
    Friend WithEvents PID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PavementUse As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents SurfaceType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdAddRow As Button
    Friend WithEvents cmdDeleteSelectedRow As Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn2 As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
