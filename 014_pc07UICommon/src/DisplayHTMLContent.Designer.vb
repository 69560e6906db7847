<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayHTMLContent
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
        Me.tlpAll = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.browserContent = New System.Windows.Forms.WebBrowser()
        Me.tlpAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpAll
        '
        Me.tlpAll.ColumnCount = 2
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 85.0!))
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpAll.Controls.Add(Me.cmdClose, 1, 1)
        Me.tlpAll.Controls.Add(Me.browserContent, 0, 0)
        Me.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAll.Location = New System.Drawing.Point(0, 0)
        Me.tlpAll.Name = "tlpAll"
        Me.tlpAll.RowCount = 2
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 92.0!))
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 8.0!))
        Me.tlpAll.Size = New System.Drawing.Size(383, 384)
        Me.tlpAll.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(328, 356)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(52, 25)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'browserContent
        '
        Me.tlpAll.SetColumnSpan(Me.browserContent, 2)
        Me.browserContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.browserContent.Location = New System.Drawing.Point(3, 3)
        Me.browserContent.MinimumSize = New System.Drawing.Size(20, 20)
        Me.browserContent.Name = "browserContent"
        Me.browserContent.Size = New System.Drawing.Size(377, 347)
        Me.browserContent.TabIndex = 1
        '
        'DisplayHTMLContent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(383, 384)
        Me.ControlBox = False
        Me.Controls.Add(Me.tlpAll)
        Me.Name = "DisplayHTMLContent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DisplayHTMLContent"
        Me.tlpAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpAll As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents browserContent As System.Windows.Forms.WebBrowser
End Class
