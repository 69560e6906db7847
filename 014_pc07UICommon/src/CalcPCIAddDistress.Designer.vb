<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalcPCIAddDistress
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
        Me.cmdDistress = New System.Windows.Forms.Button()
        Me.cmdQuantity = New System.Windows.Forms.Button()
        Me.cmdSeverity = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdDistress
        '
        Me.cmdDistress.Location = New System.Drawing.Point(30, 50)
        Me.cmdDistress.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdDistress.Name = "cmdDistress"
        Me.cmdDistress.Size = New System.Drawing.Size(92, 44)
        Me.cmdDistress.TabIndex = 0
        Me.cmdDistress.Text = "Distress"
        Me.cmdDistress.UseVisualStyleBackColor = True
        '
        'cmdQuantity
        '
        Me.cmdQuantity.Location = New System.Drawing.Point(185, 51)
        Me.cmdQuantity.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdQuantity.Name = "cmdQuantity"
        Me.cmdQuantity.Size = New System.Drawing.Size(92, 44)
        Me.cmdQuantity.TabIndex = 1
        Me.cmdQuantity.Text = "Quantity"
        Me.cmdQuantity.UseVisualStyleBackColor = True
        '
        'cmdSeverity
        '
        Me.cmdSeverity.Location = New System.Drawing.Point(336, 50)
        Me.cmdSeverity.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdSeverity.Name = "cmdSeverity"
        Me.cmdSeverity.Size = New System.Drawing.Size(92, 44)
        Me.cmdSeverity.TabIndex = 2
        Me.cmdSeverity.Text = "Severity"
        Me.cmdSeverity.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(379, 121)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 35)
        Me.cmdOK.TabIndex = 24
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(251, 121)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 35)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'CalcPCIAddDistress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 168)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSeverity)
        Me.Controls.Add(Me.cmdQuantity)
        Me.Controls.Add(Me.cmdDistress)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "CalcPCIAddDistress"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Distress"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdDistress As System.Windows.Forms.Button
    Friend WithEvents cmdQuantity As System.Windows.Forms.Button
    Friend WithEvents cmdSeverity As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button

End Class
