<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectsCopy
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
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtProjName = New System.Windows.Forms.TextBox()
        Me.dtpDefaultDate = New System.Windows.Forms.DateTimePicker()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.grpEvaluations_Tests = New System.Windows.Forms.GroupBox()
        Me.chkLEEP = New System.Windows.Forms.CheckBox()
        Me.chkAPE = New System.Windows.Forms.CheckBox()
        Me.chkDCP = New System.Windows.Forms.CheckBox()
        Me.chkTrafficPatterns = New System.Windows.Forms.CheckBox()
        Me.chkIncludeSections = New System.Windows.Forms.CheckBox()
        Me.chkClimate = New System.Windows.Forms.CheckBox()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblProjName = New System.Windows.Forms.Label()
        Me.chkUpdateSettings = New System.Windows.Forms.CheckBox()
        Me.grpOptions.SuspendLayout()
        Me.grpEvaluations_Tests.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(219, 362)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Ok"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(300, 362)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtProjName
        '
        Me.txtProjName.Location = New System.Drawing.Point(41, 28)
        Me.txtProjName.Name = "txtProjName"
        Me.txtProjName.Size = New System.Drawing.Size(305, 20)
        Me.txtProjName.TabIndex = 6
        '
        'dtpDefaultDate
        '
        Me.dtpDefaultDate.Location = New System.Drawing.Point(41, 70)
        Me.dtpDefaultDate.Name = "dtpDefaultDate"
        Me.dtpDefaultDate.Size = New System.Drawing.Size(241, 20)
        Me.dtpDefaultDate.TabIndex = 7
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.grpEvaluations_Tests)
        Me.grpOptions.Controls.Add(Me.chkTrafficPatterns)
        Me.grpOptions.Controls.Add(Me.chkIncludeSections)
        Me.grpOptions.Controls.Add(Me.chkClimate)
        Me.grpOptions.Location = New System.Drawing.Point(41, 103)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(321, 243)
        Me.grpOptions.TabIndex = 8
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Check items you wish to copy:"
        '
        'grpEvaluations_Tests
        '
        Me.grpEvaluations_Tests.Controls.Add(Me.chkUpdateSettings)
        Me.grpEvaluations_Tests.Controls.Add(Me.chkLEEP)
        Me.grpEvaluations_Tests.Controls.Add(Me.chkAPE)
        Me.grpEvaluations_Tests.Controls.Add(Me.chkDCP)
        Me.grpEvaluations_Tests.Location = New System.Drawing.Point(31, 85)
        Me.grpEvaluations_Tests.Margin = New System.Windows.Forms.Padding(2)
        Me.grpEvaluations_Tests.Name = "grpEvaluations_Tests"
        Me.grpEvaluations_Tests.Padding = New System.Windows.Forms.Padding(2)
        Me.grpEvaluations_Tests.Size = New System.Drawing.Size(274, 154)
        Me.grpEvaluations_Tests.TabIndex = 14
        Me.grpEvaluations_Tests.TabStop = False
        Me.grpEvaluations_Tests.Text = "Evaluations / Tests"
        '
        'chkLEEP
        '
        Me.chkLEEP.AutoSize = True
        Me.chkLEEP.Location = New System.Drawing.Point(13, 58)
        Me.chkLEEP.Name = "chkLEEP"
        Me.chkLEEP.Size = New System.Drawing.Size(111, 17)
        Me.chkLEEP.TabIndex = 7
        Me.chkLEEP.Text = "LEEP Evaluations"
        Me.chkLEEP.UseVisualStyleBackColor = True
        '
        'chkAPE
        '
        Me.chkAPE.AutoSize = True
        Me.chkAPE.Location = New System.Drawing.Point(13, 27)
        Me.chkAPE.Name = "chkAPE"
        Me.chkAPE.Size = New System.Drawing.Size(105, 17)
        Me.chkAPE.TabIndex = 8
        Me.chkAPE.Text = "APE Evaluations"
        Me.chkAPE.UseVisualStyleBackColor = True
        '
        'chkDCP
        '
        Me.chkDCP.AutoSize = True
        Me.chkDCP.Location = New System.Drawing.Point(13, 90)
        Me.chkDCP.Name = "chkDCP"
        Me.chkDCP.Size = New System.Drawing.Size(48, 17)
        Me.chkDCP.TabIndex = 9
        Me.chkDCP.Text = "DCP"
        Me.chkDCP.UseVisualStyleBackColor = True
        Me.chkDCP.Visible = False
        '
        'chkTrafficPatterns
        '
        Me.chkTrafficPatterns.AutoSize = True
        Me.chkTrafficPatterns.Location = New System.Drawing.Point(6, 41)
        Me.chkTrafficPatterns.Name = "chkTrafficPatterns"
        Me.chkTrafficPatterns.Size = New System.Drawing.Size(98, 17)
        Me.chkTrafficPatterns.TabIndex = 13
        Me.chkTrafficPatterns.Text = "Traffic Patterns"
        Me.chkTrafficPatterns.UseVisualStyleBackColor = True
        '
        'chkIncludeSections
        '
        Me.chkIncludeSections.AutoSize = True
        Me.chkIncludeSections.Location = New System.Drawing.Point(5, 63)
        Me.chkIncludeSections.Name = "chkIncludeSections"
        Me.chkIncludeSections.Size = New System.Drawing.Size(105, 17)
        Me.chkIncludeSections.TabIndex = 12
        Me.chkIncludeSections.Text = "Include Sections"
        Me.chkIncludeSections.UseVisualStyleBackColor = True
        '
        'chkClimate
        '
        Me.chkClimate.AutoSize = True
        Me.chkClimate.Location = New System.Drawing.Point(6, 19)
        Me.chkClimate.Name = "chkClimate"
        Me.chkClimate.Size = New System.Drawing.Size(86, 17)
        Me.chkClimate.TabIndex = 6
        Me.chkClimate.Text = "Climate Data"
        Me.chkClimate.UseVisualStyleBackColor = True
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(12, 52)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(105, 13)
        Me.lblDate.TabIndex = 9
        Me.lblDate.Text = "New evaluation date"
        '
        'lblProjName
        '
        Me.lblProjName.AutoSize = True
        Me.lblProjName.Location = New System.Drawing.Point(12, 10)
        Me.lblProjName.Name = "lblProjName"
        Me.lblProjName.Size = New System.Drawing.Size(110, 13)
        Me.lblProjName.TabIndex = 10
        Me.lblProjName.Text = "New evaluation name"
        '
        'chkUpdateSettings
        '
        Me.chkUpdateSettings.AutoSize = True
        Me.chkUpdateSettings.Location = New System.Drawing.Point(13, 132)
        Me.chkUpdateSettings.Name = "chkUpdateSettings"
        Me.chkUpdateSettings.Size = New System.Drawing.Size(251, 17)
        Me.chkUpdateSettings.TabIndex = 11
        Me.chkUpdateSettings.Text = "Update evaluation settings to PCASE 7 defaults"
        Me.chkUpdateSettings.UseVisualStyleBackColor = True
        '
        'ProjectsCopy
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(387, 388)
        Me.Controls.Add(Me.lblProjName)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.dtpDefaultDate)
        Me.Controls.Add(Me.txtProjName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.MinimumSize = New System.Drawing.Size(403, 400)
        Me.Name = "ProjectsCopy"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy a previous evaluation"
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpEvaluations_Tests.ResumeLayout(False)
        Me.grpEvaluations_Tests.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtProjName As System.Windows.Forms.TextBox
    Friend WithEvents dtpDefaultDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkDCP As System.Windows.Forms.CheckBox
    Friend WithEvents chkAPE As System.Windows.Forms.CheckBox
    Friend WithEvents chkLEEP As System.Windows.Forms.CheckBox
    Friend WithEvents chkClimate As System.Windows.Forms.CheckBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblProjName As System.Windows.Forms.Label
    Friend WithEvents chkIncludeSections As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrafficPatterns As System.Windows.Forms.CheckBox
    Friend WithEvents grpEvaluations_Tests As System.Windows.Forms.GroupBox
    Friend WithEvents chkUpdateSettings As System.Windows.Forms.CheckBox

End Class
