<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEnterOrCalculateValue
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
        Me.cmd1 = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.cmd2 = New System.Windows.Forms.Button()
        Me.cmd3 = New System.Windows.Forms.Button()
        Me.cmd4 = New System.Windows.Forms.Button()
        Me.cmd5 = New System.Windows.Forms.Button()
        Me.cmd6 = New System.Windows.Forms.Button()
        Me.cmd7 = New System.Windows.Forms.Button()
        Me.cmd8 = New System.Windows.Forms.Button()
        Me.cmd9 = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmd0 = New System.Windows.Forms.Button()
        Me.cmdDecimalPoint = New System.Windows.Forms.Button()
        Me.cmdEquals = New System.Windows.Forms.Button()
        Me.cmdDivide = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.cmdPercent = New System.Windows.Forms.Button()
        Me.cmdXSquared = New System.Windows.Forms.Button()
        Me.cmdOneOverX = New System.Windows.Forms.Button()
        Me.cmdBackSpace = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmd1
        '
        Me.cmd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd1.Location = New System.Drawing.Point(23, 236)
        Me.cmd1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd1.Name = "cmd1"
        Me.cmd1.Size = New System.Drawing.Size(58, 47)
        Me.cmd1.TabIndex = 0
        Me.cmd1.Text = "1"
        Me.cmd1.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(74, 16)
        Me.txtValue.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(150, 20)
        Me.txtValue.TabIndex = 1
        '
        'cmd2
        '
        Me.cmd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd2.Location = New System.Drawing.Point(104, 236)
        Me.cmd2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd2.Name = "cmd2"
        Me.cmd2.Size = New System.Drawing.Size(58, 47)
        Me.cmd2.TabIndex = 2
        Me.cmd2.Text = "2"
        Me.cmd2.UseVisualStyleBackColor = True
        '
        'cmd3
        '
        Me.cmd3.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd3.Location = New System.Drawing.Point(180, 236)
        Me.cmd3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd3.Name = "cmd3"
        Me.cmd3.Size = New System.Drawing.Size(58, 47)
        Me.cmd3.TabIndex = 3
        Me.cmd3.Text = "3"
        Me.cmd3.UseVisualStyleBackColor = True
        '
        'cmd4
        '
        Me.cmd4.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd4.Location = New System.Drawing.Point(23, 169)
        Me.cmd4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd4.Name = "cmd4"
        Me.cmd4.Size = New System.Drawing.Size(58, 47)
        Me.cmd4.TabIndex = 4
        Me.cmd4.Text = "4"
        Me.cmd4.UseVisualStyleBackColor = True
        '
        'cmd5
        '
        Me.cmd5.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd5.Location = New System.Drawing.Point(104, 169)
        Me.cmd5.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd5.Name = "cmd5"
        Me.cmd5.Size = New System.Drawing.Size(58, 47)
        Me.cmd5.TabIndex = 5
        Me.cmd5.Text = "5"
        Me.cmd5.UseVisualStyleBackColor = True
        '
        'cmd6
        '
        Me.cmd6.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd6.Location = New System.Drawing.Point(180, 169)
        Me.cmd6.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd6.Name = "cmd6"
        Me.cmd6.Size = New System.Drawing.Size(58, 47)
        Me.cmd6.TabIndex = 6
        Me.cmd6.Text = "6"
        Me.cmd6.UseVisualStyleBackColor = True
        '
        'cmd7
        '
        Me.cmd7.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd7.Location = New System.Drawing.Point(23, 101)
        Me.cmd7.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd7.Name = "cmd7"
        Me.cmd7.Size = New System.Drawing.Size(58, 47)
        Me.cmd7.TabIndex = 7
        Me.cmd7.Text = "7"
        Me.cmd7.UseVisualStyleBackColor = True
        '
        'cmd8
        '
        Me.cmd8.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd8.Location = New System.Drawing.Point(104, 101)
        Me.cmd8.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd8.Name = "cmd8"
        Me.cmd8.Size = New System.Drawing.Size(58, 47)
        Me.cmd8.TabIndex = 8
        Me.cmd8.Text = "8"
        Me.cmd8.UseVisualStyleBackColor = True
        '
        'cmd9
        '
        Me.cmd9.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd9.Location = New System.Drawing.Point(180, 101)
        Me.cmd9.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd9.Name = "cmd9"
        Me.cmd9.Size = New System.Drawing.Size(58, 47)
        Me.cmd9.TabIndex = 9
        Me.cmd9.Text = "9"
        Me.cmd9.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(180, 366)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(58, 47)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(260, 366)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(58, 47)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmd0
        '
        Me.cmd0.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd0.Location = New System.Drawing.Point(104, 302)
        Me.cmd0.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmd0.Name = "cmd0"
        Me.cmd0.Size = New System.Drawing.Size(58, 47)
        Me.cmd0.TabIndex = 12
        Me.cmd0.Text = "0"
        Me.cmd0.UseVisualStyleBackColor = True
        '
        'cmdDecimalPoint
        '
        Me.cmdDecimalPoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDecimalPoint.Location = New System.Drawing.Point(180, 302)
        Me.cmdDecimalPoint.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDecimalPoint.Name = "cmdDecimalPoint"
        Me.cmdDecimalPoint.Size = New System.Drawing.Size(58, 47)
        Me.cmdDecimalPoint.TabIndex = 13
        Me.cmdDecimalPoint.Text = "."
        Me.cmdDecimalPoint.UseVisualStyleBackColor = True
        '
        'cmdEquals
        '
        Me.cmdEquals.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEquals.Location = New System.Drawing.Point(260, 302)
        Me.cmdEquals.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdEquals.Name = "cmdEquals"
        Me.cmdEquals.Size = New System.Drawing.Size(58, 47)
        Me.cmdEquals.TabIndex = 14
        Me.cmdEquals.Text = "="
        Me.cmdEquals.UseVisualStyleBackColor = True
        '
        'cmdDivide
        '
        Me.cmdDivide.Location = New System.Drawing.Point(260, 101)
        Me.cmdDivide.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDivide.Name = "cmdDivide"
        Me.cmdDivide.Size = New System.Drawing.Size(58, 47)
        Me.cmdDivide.TabIndex = 15
        Me.cmdDivide.Text = "div"
        Me.cmdDivide.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(260, 169)
        Me.Button10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(58, 47)
        Me.Button10.TabIndex = 16
        Me.Button10.Text = "x"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'cmdPercent
        '
        Me.cmdPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.875!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPercent.Location = New System.Drawing.Point(23, 42)
        Me.cmdPercent.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdPercent.Name = "cmdPercent"
        Me.cmdPercent.Size = New System.Drawing.Size(58, 47)
        Me.cmdPercent.TabIndex = 17
        Me.cmdPercent.Text = "%"
        Me.cmdPercent.UseVisualStyleBackColor = True
        '
        'cmdXSquared
        '
        Me.cmdXSquared.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdXSquared.Location = New System.Drawing.Point(104, 42)
        Me.cmdXSquared.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdXSquared.Name = "cmdXSquared"
        Me.cmdXSquared.Size = New System.Drawing.Size(58, 47)
        Me.cmdXSquared.TabIndex = 18
        Me.cmdXSquared.Text = "x**2"
        Me.cmdXSquared.UseVisualStyleBackColor = True
        '
        'cmdOneOverX
        '
        Me.cmdOneOverX.Location = New System.Drawing.Point(180, 42)
        Me.cmdOneOverX.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdOneOverX.Name = "cmdOneOverX"
        Me.cmdOneOverX.Size = New System.Drawing.Size(58, 47)
        Me.cmdOneOverX.TabIndex = 19
        Me.cmdOneOverX.Text = "1/X"
        Me.cmdOneOverX.UseVisualStyleBackColor = True
        '
        'cmdBackSpace
        '
        Me.cmdBackSpace.Location = New System.Drawing.Point(260, 42)
        Me.cmdBackSpace.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdBackSpace.Name = "cmdBackSpace"
        Me.cmdBackSpace.Size = New System.Drawing.Size(58, 47)
        Me.cmdBackSpace.TabIndex = 20
        Me.cmdBackSpace.Text = "bspace"
        Me.cmdBackSpace.UseVisualStyleBackColor = True
        '
        'frmEnterOrCalculateValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(338, 426)
        Me.Controls.Add(Me.cmdBackSpace)
        Me.Controls.Add(Me.cmdOneOverX)
        Me.Controls.Add(Me.cmdXSquared)
        Me.Controls.Add(Me.cmdPercent)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.cmdDivide)
        Me.Controls.Add(Me.cmdEquals)
        Me.Controls.Add(Me.cmdDecimalPoint)
        Me.Controls.Add(Me.cmd0)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmd9)
        Me.Controls.Add(Me.cmd8)
        Me.Controls.Add(Me.cmd7)
        Me.Controls.Add(Me.cmd6)
        Me.Controls.Add(Me.cmd5)
        Me.Controls.Add(Me.cmd4)
        Me.Controls.Add(Me.cmd3)
        Me.Controls.Add(Me.cmd2)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.cmd1)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmEnterOrCalculateValue"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enter Or Calculate Value"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmd1 As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cmd2 As System.Windows.Forms.Button
    Friend WithEvents cmd3 As System.Windows.Forms.Button
    Friend WithEvents cmd4 As System.Windows.Forms.Button
    Friend WithEvents cmd5 As System.Windows.Forms.Button
    Friend WithEvents cmd6 As System.Windows.Forms.Button
    Friend WithEvents cmd7 As System.Windows.Forms.Button
    Friend WithEvents cmd8 As System.Windows.Forms.Button
    Friend WithEvents cmd9 As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmd0 As System.Windows.Forms.Button
    Friend WithEvents cmdDecimalPoint As System.Windows.Forms.Button
    Friend WithEvents cmdEquals As System.Windows.Forms.Button
    Friend WithEvents cmdDivide As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents cmdPercent As System.Windows.Forms.Button
    Friend WithEvents cmdXSquared As System.Windows.Forms.Button
    Friend WithEvents cmdOneOverX As System.Windows.Forms.Button
    Friend WithEvents cmdBackSpace As System.Windows.Forms.Button
End Class
