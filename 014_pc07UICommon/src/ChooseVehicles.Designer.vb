<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseVehicles
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkVehicleType As CheckedListBox
    Friend lblVehicleType As Label
    Friend WithEvents cmdAdd As Button
    Friend WithEvents cmdCancel As Button
    Private toolTip As ToolTip
    Private tlpMain As TableLayoutPanel
    Private grpVehicleFilter As GroupBox
    Private WithEvents optBoth As RadioButton
    Private WithEvents optGround As RadioButton
    Private WithEvents optAir As RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.chkVehicleType = New System.Windows.Forms.CheckedListBox()
        Me.lblVehicleType = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.grpVehicleFilter = New System.Windows.Forms.GroupBox()
        Me.optBoth = New System.Windows.Forms.RadioButton()
        Me.optGround = New System.Windows.Forms.RadioButton()
        Me.optAir = New System.Windows.Forms.RadioButton()
        Me.tlpMain.SuspendLayout()
        Me.grpVehicleFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkVehicleType
        '
        Me.chkVehicleType.CheckOnClick = True
        Me.tlpMain.SetColumnSpan(Me.chkVehicleType, 2)
        Me.chkVehicleType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkVehicleType.FormattingEnabled = True
        Me.chkVehicleType.Location = New System.Drawing.Point(4, 90)
        Me.chkVehicleType.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkVehicleType.Name = "chkVehicleType"
        Me.chkVehicleType.Size = New System.Drawing.Size(549, 503)
        Me.chkVehicleType.TabIndex = 0
        '
        'lblVehicleType
        '
        Me.lblVehicleType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblVehicleType.AutoSize = True
        Me.tlpMain.SetColumnSpan(Me.lblVehicleType, 2)
        Me.lblVehicleType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVehicleType.Location = New System.Drawing.Point(4, 613)
        Me.lblVehicleType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVehicleType.Name = "lblVehicleType"
        Me.lblVehicleType.Size = New System.Drawing.Size(536, 20)
        Me.lblVehicleType.TabIndex = 8
        Me.lblVehicleType.Text = "Choose vehicle(s) by checking the box left of the vehicle name"
        '
        'cmdAdd
        '
        Me.cmdAdd.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdAdd.Location = New System.Drawing.Point(321, 653)
        Me.cmdAdd.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(112, 40)
        Me.cmdAdd.TabIndex = 1
        Me.cmdAdd.Text = "OK"
        Me.toolTip.SetToolTip(Me.cmdAdd, "Proceed with selected vehicles.")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(441, 653)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(112, 40)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.toolTip.SetToolTip(Me.cmdCancel, "Cancel vehicle selection.")
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.Controls.Add(Me.grpVehicleFilter, 0, 0)
        Me.tlpMain.Controls.Add(Me.lblVehicleType, 0, 3)
        Me.tlpMain.Controls.Add(Me.chkVehicleType, 0, 1)
        Me.tlpMain.Controls.Add(Me.cmdAdd, 0, 5)
        Me.tlpMain.Controls.Add(Me.cmdCancel, 1, 5)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 6
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.Size = New System.Drawing.Size(557, 698)
        Me.tlpMain.TabIndex = 7
        '
        'grpVehicleFilter
        '
        Me.tlpMain.SetColumnSpan(Me.grpVehicleFilter, 2)
        Me.grpVehicleFilter.Controls.Add(Me.optBoth)
        Me.grpVehicleFilter.Controls.Add(Me.optGround)
        Me.grpVehicleFilter.Controls.Add(Me.optAir)
        Me.grpVehicleFilter.Location = New System.Drawing.Point(4, 5)
        Me.grpVehicleFilter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grpVehicleFilter.Name = "grpVehicleFilter"
        Me.grpVehicleFilter.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grpVehicleFilter.Size = New System.Drawing.Size(549, 75)
        Me.grpVehicleFilter.TabIndex = 9
        Me.grpVehicleFilter.TabStop = False
        Me.grpVehicleFilter.Text = "Vehicle Filter"
        '
        'optBoth
        '
        Me.optBoth.AutoSize = True
        Me.optBoth.Checked = True
        Me.optBoth.Location = New System.Drawing.Point(393, 29)
        Me.optBoth.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optBoth.Name = "optBoth"
        Me.optBoth.Size = New System.Drawing.Size(68, 24)
        Me.optBoth.TabIndex = 5
        Me.optBoth.TabStop = True
        Me.optBoth.Text = "Both"
        Me.optBoth.UseVisualStyleBackColor = True
        '
        'optGround
        '
        Me.optGround.AutoSize = True
        Me.optGround.Location = New System.Drawing.Point(186, 29)
        Me.optGround.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optGround.Name = "optGround"
        Me.optGround.Size = New System.Drawing.Size(88, 24)
        Me.optGround.TabIndex = 4
        Me.optGround.TabStop = True
        Me.optGround.Text = "Ground"
        Me.optGround.UseVisualStyleBackColor = True
        '
        'optAir
        '
        Me.optAir.AutoSize = True
        Me.optAir.Location = New System.Drawing.Point(14, 29)
        Me.optAir.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optAir.Name = "optAir"
        Me.optAir.Size = New System.Drawing.Size(53, 24)
        Me.optAir.TabIndex = 3
        Me.optAir.TabStop = True
        Me.optAir.Text = "Air"
        Me.optAir.UseVisualStyleBackColor = True
        '
        'ChooseVehicles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(557, 698)
        Me.Controls.Add(Me.tlpMain)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ChooseVehicles"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose Vehicles"
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.grpVehicleFilter.ResumeLayout(False)
        Me.grpVehicleFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
