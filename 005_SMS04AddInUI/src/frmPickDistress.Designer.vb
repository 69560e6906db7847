<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPickDistress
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
        Me.txtDistress = New System.Windows.Forms.TextBox()
        Me.cmdDist01 = New System.Windows.Forms.Button()
        Me.cmdDist04 = New System.Windows.Forms.Button()
        Me.cmdDist03 = New System.Windows.Forms.Button()
        Me.cmdDist02 = New System.Windows.Forms.Button()
        Me.cmdDist05 = New System.Windows.Forms.Button()
        Me.cmdDist10 = New System.Windows.Forms.Button()
        Me.cmdDist07 = New System.Windows.Forms.Button()
        Me.cmdDist08 = New System.Windows.Forms.Button()
        Me.cmdDist09 = New System.Windows.Forms.Button()
        Me.cmdDist06 = New System.Windows.Forms.Button()
        Me.cmdDist15 = New System.Windows.Forms.Button()
        Me.cmdDist12 = New System.Windows.Forms.Button()
        Me.cmdDist13 = New System.Windows.Forms.Button()
        Me.cmdDist14 = New System.Windows.Forms.Button()
        Me.cmdDist11 = New System.Windows.Forms.Button()
        Me.cmdDist20 = New System.Windows.Forms.Button()
        Me.cmdDist17 = New System.Windows.Forms.Button()
        Me.cmdDist18 = New System.Windows.Forms.Button()
        Me.cmdDist19 = New System.Windows.Forms.Button()
        Me.cmdDist16 = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtDistress
        '
        Me.txtDistress.Location = New System.Drawing.Point(198, 16)
        Me.txtDistress.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txtDistress.Name = "txtDistress"
        Me.txtDistress.Size = New System.Drawing.Size(180, 20)
        Me.txtDistress.TabIndex = 0
        '
        'cmdDist01
        '
        Me.cmdDist01.Location = New System.Drawing.Point(6, 53)
        Me.cmdDist01.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist01.Name = "cmdDist01"
        Me.cmdDist01.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist01.TabIndex = 1
        Me.cmdDist01.Text = "01"
        Me.cmdDist01.UseVisualStyleBackColor = True
        '
        'cmdDist04
        '
        Me.cmdDist04.Location = New System.Drawing.Point(339, 53)
        Me.cmdDist04.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist04.Name = "cmdDist04"
        Me.cmdDist04.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist04.TabIndex = 2
        Me.cmdDist04.Text = "04"
        Me.cmdDist04.UseVisualStyleBackColor = True
        '
        'cmdDist03
        '
        Me.cmdDist03.Location = New System.Drawing.Point(228, 53)
        Me.cmdDist03.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist03.Name = "cmdDist03"
        Me.cmdDist03.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist03.TabIndex = 3
        Me.cmdDist03.Text = "03"
        Me.cmdDist03.UseVisualStyleBackColor = True
        '
        'cmdDist02
        '
        Me.cmdDist02.Location = New System.Drawing.Point(118, 53)
        Me.cmdDist02.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist02.Name = "cmdDist02"
        Me.cmdDist02.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist02.TabIndex = 4
        Me.cmdDist02.Text = "02"
        Me.cmdDist02.UseVisualStyleBackColor = True
        '
        'cmdDist05
        '
        Me.cmdDist05.Location = New System.Drawing.Point(451, 53)
        Me.cmdDist05.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist05.Name = "cmdDist05"
        Me.cmdDist05.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist05.TabIndex = 5
        Me.cmdDist05.Text = "05"
        Me.cmdDist05.UseVisualStyleBackColor = True
        '
        'cmdDist10
        '
        Me.cmdDist10.Location = New System.Drawing.Point(451, 135)
        Me.cmdDist10.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist10.Name = "cmdDist10"
        Me.cmdDist10.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist10.TabIndex = 10
        Me.cmdDist10.Text = "10"
        Me.cmdDist10.UseVisualStyleBackColor = True
        '
        'cmdDist07
        '
        Me.cmdDist07.Location = New System.Drawing.Point(118, 135)
        Me.cmdDist07.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist07.Name = "cmdDist07"
        Me.cmdDist07.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist07.TabIndex = 9
        Me.cmdDist07.Text = "07"
        Me.cmdDist07.UseVisualStyleBackColor = True
        '
        'cmdDist08
        '
        Me.cmdDist08.Location = New System.Drawing.Point(228, 135)
        Me.cmdDist08.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist08.Name = "cmdDist08"
        Me.cmdDist08.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist08.TabIndex = 8
        Me.cmdDist08.Text = "08"
        Me.cmdDist08.UseVisualStyleBackColor = True
        '
        'cmdDist09
        '
        Me.cmdDist09.Location = New System.Drawing.Point(339, 135)
        Me.cmdDist09.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist09.Name = "cmdDist09"
        Me.cmdDist09.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist09.TabIndex = 7
        Me.cmdDist09.Text = "09"
        Me.cmdDist09.UseVisualStyleBackColor = True
        '
        'cmdDist06
        '
        Me.cmdDist06.Location = New System.Drawing.Point(6, 135)
        Me.cmdDist06.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist06.Name = "cmdDist06"
        Me.cmdDist06.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist06.TabIndex = 6
        Me.cmdDist06.Text = "06"
        Me.cmdDist06.UseVisualStyleBackColor = True
        '
        'cmdDist15
        '
        Me.cmdDist15.Location = New System.Drawing.Point(451, 211)
        Me.cmdDist15.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist15.Name = "cmdDist15"
        Me.cmdDist15.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist15.TabIndex = 15
        Me.cmdDist15.Text = "15"
        Me.cmdDist15.UseVisualStyleBackColor = True
        '
        'cmdDist12
        '
        Me.cmdDist12.Location = New System.Drawing.Point(118, 211)
        Me.cmdDist12.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist12.Name = "cmdDist12"
        Me.cmdDist12.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist12.TabIndex = 14
        Me.cmdDist12.Text = "12"
        Me.cmdDist12.UseVisualStyleBackColor = True
        '
        'cmdDist13
        '
        Me.cmdDist13.Location = New System.Drawing.Point(228, 211)
        Me.cmdDist13.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist13.Name = "cmdDist13"
        Me.cmdDist13.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist13.TabIndex = 13
        Me.cmdDist13.Text = "13"
        Me.cmdDist13.UseVisualStyleBackColor = True
        '
        'cmdDist14
        '
        Me.cmdDist14.Location = New System.Drawing.Point(339, 211)
        Me.cmdDist14.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist14.Name = "cmdDist14"
        Me.cmdDist14.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist14.TabIndex = 12
        Me.cmdDist14.Text = "14"
        Me.cmdDist14.UseVisualStyleBackColor = True
        '
        'cmdDist11
        '
        Me.cmdDist11.Location = New System.Drawing.Point(6, 211)
        Me.cmdDist11.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist11.Name = "cmdDist11"
        Me.cmdDist11.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist11.TabIndex = 11
        Me.cmdDist11.Text = "11"
        Me.cmdDist11.UseVisualStyleBackColor = True
        '
        'cmdDist20
        '
        Me.cmdDist20.Location = New System.Drawing.Point(451, 290)
        Me.cmdDist20.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist20.Name = "cmdDist20"
        Me.cmdDist20.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist20.TabIndex = 20
        Me.cmdDist20.Text = "20"
        Me.cmdDist20.UseVisualStyleBackColor = True
        '
        'cmdDist17
        '
        Me.cmdDist17.Location = New System.Drawing.Point(118, 290)
        Me.cmdDist17.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist17.Name = "cmdDist17"
        Me.cmdDist17.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist17.TabIndex = 19
        Me.cmdDist17.Text = "17"
        Me.cmdDist17.UseVisualStyleBackColor = True
        '
        'cmdDist18
        '
        Me.cmdDist18.Location = New System.Drawing.Point(228, 290)
        Me.cmdDist18.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist18.Name = "cmdDist18"
        Me.cmdDist18.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist18.TabIndex = 18
        Me.cmdDist18.Text = "18"
        Me.cmdDist18.UseVisualStyleBackColor = True
        '
        'cmdDist19
        '
        Me.cmdDist19.Location = New System.Drawing.Point(339, 290)
        Me.cmdDist19.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist19.Name = "cmdDist19"
        Me.cmdDist19.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist19.TabIndex = 17
        Me.cmdDist19.Text = "19"
        Me.cmdDist19.UseVisualStyleBackColor = True
        '
        'cmdDist16
        '
        Me.cmdDist16.Location = New System.Drawing.Point(6, 290)
        Me.cmdDist16.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDist16.Name = "cmdDist16"
        Me.cmdDist16.Size = New System.Drawing.Size(94, 65)
        Me.cmdDist16.TabIndex = 16
        Me.cmdDist16.Text = "16"
        Me.cmdDist16.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(300, 379)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 35)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(428, 379)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 35)
        Me.cmdOK.TabIndex = 22
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmPickDistress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(558, 431)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDist20)
        Me.Controls.Add(Me.cmdDist17)
        Me.Controls.Add(Me.cmdDist18)
        Me.Controls.Add(Me.cmdDist19)
        Me.Controls.Add(Me.cmdDist16)
        Me.Controls.Add(Me.cmdDist15)
        Me.Controls.Add(Me.cmdDist12)
        Me.Controls.Add(Me.cmdDist13)
        Me.Controls.Add(Me.cmdDist14)
        Me.Controls.Add(Me.cmdDist11)
        Me.Controls.Add(Me.cmdDist10)
        Me.Controls.Add(Me.cmdDist07)
        Me.Controls.Add(Me.cmdDist08)
        Me.Controls.Add(Me.cmdDist09)
        Me.Controls.Add(Me.cmdDist06)
        Me.Controls.Add(Me.cmdDist05)
        Me.Controls.Add(Me.cmdDist02)
        Me.Controls.Add(Me.cmdDist03)
        Me.Controls.Add(Me.cmdDist04)
        Me.Controls.Add(Me.cmdDist01)
        Me.Controls.Add(Me.txtDistress)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmPickDistress"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pick Distress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDistress As System.Windows.Forms.TextBox
    Friend WithEvents cmdDist01 As System.Windows.Forms.Button
    Friend WithEvents cmdDist04 As System.Windows.Forms.Button
    Friend WithEvents cmdDist03 As System.Windows.Forms.Button
    Friend WithEvents cmdDist02 As System.Windows.Forms.Button
    Friend WithEvents cmdDist05 As System.Windows.Forms.Button
    Friend WithEvents cmdDist10 As System.Windows.Forms.Button
    Friend WithEvents cmdDist07 As System.Windows.Forms.Button
    Friend WithEvents cmdDist08 As System.Windows.Forms.Button
    Friend WithEvents cmdDist09 As System.Windows.Forms.Button
    Friend WithEvents cmdDist06 As System.Windows.Forms.Button
    Friend WithEvents cmdDist15 As System.Windows.Forms.Button
    Friend WithEvents cmdDist12 As System.Windows.Forms.Button
    Friend WithEvents cmdDist13 As System.Windows.Forms.Button
    Friend WithEvents cmdDist14 As System.Windows.Forms.Button
    Friend WithEvents cmdDist11 As System.Windows.Forms.Button
    Friend WithEvents cmdDist20 As System.Windows.Forms.Button
    Friend WithEvents cmdDist17 As System.Windows.Forms.Button
    Friend WithEvents cmdDist18 As System.Windows.Forms.Button
    Friend WithEvents cmdDist19 As System.Windows.Forms.Button
    Friend WithEvents cmdDist16 As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
