Partial Class pcFrmSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents appName As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pcFrmSplash))
        Me.btnDone = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblName = New System.Windows.Forms.Label()
        Me.appName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(240, 198)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(78, 20)
        Me.btnDone.TabIndex = 0
        Me.btnDone.Text = "&Done"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Location = New System.Drawing.Point(12, 224)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(42, 14)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name:"
        '
        'appName
        '
        Me.appName.BackColor = System.Drawing.Color.Transparent
        Me.appName.Location = New System.Drawing.Point(72, 224)
        Me.appName.Name = "appName"
        Me.appName.Size = New System.Drawing.Size(228, 14)
        Me.appName.TabIndex = 2
        '
        'pcFrmSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(322, 238)
        Me.ControlBox = False
        Me.Controls.Add(Me.appName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.btnDone)
        Me.Name = "pcFrmSplash"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
