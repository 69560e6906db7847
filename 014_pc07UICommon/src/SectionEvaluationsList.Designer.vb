<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionEvaluationsList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.grpDisplaySections = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.optWithTests = New System.Windows.Forms.RadioButton()
        Me.optAllSections = New System.Windows.Forms.RadioButton()
        Me.optSubset = New System.Windows.Forms.RadioButton()
        Me.grdSections = New System.Windows.Forms.DataGridView()
        Me.lblWhichSections = New System.Windows.Forms.Label()
        Me.flpAddSections = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAddUsingQueryTool = New System.Windows.Forms.Button()
        Me.cmdAddAllSections = New System.Windows.Forms.Button()
        Me.flpCreateAdhoc = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAdHoc = New System.Windows.Forms.Button()
        Me.cmdEditSection = New System.Windows.Forms.Button()
        Me.lblCheckSections = New System.Windows.Forms.Label()
        Me.flpMarkAll = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAllAPE = New System.Windows.Forms.Button()
        Me.cmdAllLEEP = New System.Windows.Forms.Button()
        Me.cmdAllCoreLog = New System.Windows.Forms.Button()
        Me.cmdAllPPD = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdCloseSectionEval = New System.Windows.Forms.Button()
        Me.tlpMain.SuspendLayout()
        Me.grpDisplaySections.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        CType(Me.grdSections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpAddSections.SuspendLayout()
        Me.flpCreateAdhoc.SuspendLayout()
        Me.flpMarkAll.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.Controls.Add(Me.grpDisplaySections, 1, 2)
        Me.tlpMain.Controls.Add(Me.grdSections, 0, 5)
        Me.tlpMain.Controls.Add(Me.lblWhichSections, 0, 1)
        Me.tlpMain.Controls.Add(Me.flpAddSections, 1, 1)
        Me.tlpMain.Controls.Add(Me.flpCreateAdhoc, 1, 3)
        Me.tlpMain.Controls.Add(Me.lblCheckSections, 0, 4)
        Me.tlpMain.Controls.Add(Me.flpMarkAll, 1, 4)
        Me.tlpMain.Controls.Add(Me.cmdRemove, 1, 6)
        Me.tlpMain.Controls.Add(Me.cmdCloseSectionEval, 2, 6)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 7
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 42.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.Size = New System.Drawing.Size(633, 397)
        Me.tlpMain.TabIndex = 0
        '
        'grpDisplaySections
        '
        Me.grpDisplaySections.Controls.Add(Me.FlowLayoutPanel1)
        Me.grpDisplaySections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDisplaySections.Location = New System.Drawing.Point(157, 92)
        Me.grpDisplaySections.Name = "grpDisplaySections"
        Me.grpDisplaySections.Size = New System.Drawing.Size(347, 14)
        Me.grpDisplaySections.TabIndex = 7
        Me.grpDisplaySections.TabStop = False
        Me.grpDisplaySections.Text = "Display Sections:"
        Me.grpDisplaySections.Visible = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.optWithTests)
        Me.FlowLayoutPanel1.Controls.Add(Me.optAllSections)
        Me.FlowLayoutPanel1.Controls.Add(Me.optSubset)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(341, 0)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'optWithTests
        '
        Me.optWithTests.AutoSize = True
        Me.optWithTests.Checked = True
        Me.optWithTests.Location = New System.Drawing.Point(3, 3)
        Me.optWithTests.Name = "optWithTests"
        Me.optWithTests.Size = New System.Drawing.Size(195, 17)
        Me.optWithTests.TabIndex = 0
        Me.optWithTests.TabStop = True
        Me.optWithTests.Text = "Sections with tests in this evaluation"
        Me.optWithTests.UseVisualStyleBackColor = True
        '
        'optAllSections
        '
        Me.optAllSections.AutoSize = True
        Me.optAllSections.Location = New System.Drawing.Point(204, 3)
        Me.optAllSections.Name = "optAllSections"
        Me.optAllSections.Size = New System.Drawing.Size(80, 17)
        Me.optAllSections.TabIndex = 1
        Me.optAllSections.Text = "All Sections"
        Me.optAllSections.UseVisualStyleBackColor = True
        '
        'optSubset
        '
        Me.optSubset.AutoSize = True
        Me.optSubset.Location = New System.Drawing.Point(3, 26)
        Me.optSubset.Name = "optSubset"
        Me.optSubset.Size = New System.Drawing.Size(58, 17)
        Me.optSubset.TabIndex = 2
        Me.optSubset.Text = "Subset"
        Me.optSubset.UseVisualStyleBackColor = True
        '
        'grdSections
        '
        Me.grdSections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdSections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tlpMain.SetColumnSpan(Me.grdSections, 3)
        Me.grdSections.Location = New System.Drawing.Point(2, 199)
        Me.grdSections.Margin = New System.Windows.Forms.Padding(2)
        Me.grdSections.Name = "grdSections"
        Me.grdSections.RowTemplate.Height = 28
        Me.grdSections.Size = New System.Drawing.Size(629, 155)
        Me.grdSections.TabIndex = 4
        '
        'lblWhichSections
        '
        Me.lblWhichSections.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblWhichSections.AutoSize = True
        Me.lblWhichSections.Location = New System.Drawing.Point(23, 46)
        Me.lblWhichSections.Name = "lblWhichSections"
        Me.lblWhichSections.Size = New System.Drawing.Size(128, 39)
        Me.lblWhichSections.TabIndex = 8
        Me.lblWhichSections.Text = "Select sections from your inventory that are in this evaluation."
        '
        'flpAddSections
        '
        Me.flpAddSections.AutoSize = True
        Me.flpAddSections.Controls.Add(Me.cmdAddUsingQueryTool)
        Me.flpAddSections.Controls.Add(Me.cmdAddAllSections)
        Me.flpAddSections.Location = New System.Drawing.Point(157, 45)
        Me.flpAddSections.Name = "flpAddSections"
        Me.flpAddSections.Size = New System.Drawing.Size(226, 41)
        Me.flpAddSections.TabIndex = 9
        '
        'cmdAddUsingQueryTool
        '
        Me.cmdAddUsingQueryTool.Location = New System.Drawing.Point(3, 3)
        Me.cmdAddUsingQueryTool.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cmdAddUsingQueryTool.Name = "cmdAddUsingQueryTool"
        Me.cmdAddUsingQueryTool.Size = New System.Drawing.Size(100, 35)
        Me.cmdAddUsingQueryTool.TabIndex = 1
        Me.cmdAddUsingQueryTool.Text = "Add sections from query tool"
        Me.cmdAddUsingQueryTool.UseVisualStyleBackColor = True
        '
        'cmdAddAllSections
        '
        Me.cmdAddAllSections.Location = New System.Drawing.Point(116, 3)
        Me.cmdAddAllSections.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cmdAddAllSections.Name = "cmdAddAllSections"
        Me.cmdAddAllSections.Size = New System.Drawing.Size(100, 35)
        Me.cmdAddAllSections.TabIndex = 54
        Me.cmdAddAllSections.Text = "Add all sections in inventory"
        Me.cmdAddAllSections.UseVisualStyleBackColor = True
        '
        'flpCreateAdhoc
        '
        Me.flpCreateAdhoc.AutoSize = True
        Me.flpCreateAdhoc.Controls.Add(Me.cmdAdHoc)
        Me.flpCreateAdhoc.Controls.Add(Me.cmdEditSection)
        Me.flpCreateAdhoc.Location = New System.Drawing.Point(157, 112)
        Me.flpCreateAdhoc.Name = "flpCreateAdhoc"
        Me.flpCreateAdhoc.Size = New System.Drawing.Size(236, 41)
        Me.flpCreateAdhoc.TabIndex = 11
        '
        'cmdAdHoc
        '
        Me.cmdAdHoc.Location = New System.Drawing.Point(3, 3)
        Me.cmdAdHoc.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cmdAdHoc.Name = "cmdAdHoc"
        Me.cmdAdHoc.Size = New System.Drawing.Size(100, 35)
        Me.cmdAdHoc.TabIndex = 6
        Me.cmdAdHoc.Text = "Create ad hoc Section"
        Me.cmdAdHoc.UseVisualStyleBackColor = True
        '
        'cmdEditSection
        '
        Me.cmdEditSection.Location = New System.Drawing.Point(116, 3)
        Me.cmdEditSection.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.cmdEditSection.Name = "cmdEditSection"
        Me.cmdEditSection.Size = New System.Drawing.Size(110, 35)
        Me.cmdEditSection.TabIndex = 55
        Me.cmdEditSection.Text = "Edit selected Section"
        Me.cmdEditSection.UseVisualStyleBackColor = True
        '
        'lblCheckSections
        '
        Me.lblCheckSections.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblCheckSections.AutoSize = True
        Me.lblCheckSections.Location = New System.Drawing.Point(8, 163)
        Me.lblCheckSections.Name = "lblCheckSections"
        Me.lblCheckSections.Size = New System.Drawing.Size(143, 26)
        Me.lblCheckSections.TabIndex = 12
        Me.lblCheckSections.Text = "Mark which sections have data for APE, LEEP, or DCP."
        '
        'flpMarkAll
        '
        Me.flpMarkAll.AutoSize = True
        Me.flpMarkAll.Controls.Add(Me.cmdAllAPE)
        Me.flpMarkAll.Controls.Add(Me.cmdAllLEEP)
        Me.flpMarkAll.Controls.Add(Me.cmdAllCoreLog)
        Me.flpMarkAll.Controls.Add(Me.cmdAllPPD)
        Me.flpMarkAll.Location = New System.Drawing.Point(157, 159)
        Me.flpMarkAll.MinimumSize = New System.Drawing.Size(500, 0)
        Me.flpMarkAll.Name = "flpMarkAll"
        Me.flpMarkAll.Size = New System.Drawing.Size(500, 35)
        Me.flpMarkAll.TabIndex = 13
        '
        'cmdAllAPE
        '
        Me.cmdAllAPE.Location = New System.Drawing.Point(90, 0)
        Me.cmdAllAPE.Margin = New System.Windows.Forms.Padding(90, 0, 0, 0)
        Me.cmdAllAPE.Name = "cmdAllAPE"
        Me.cmdAllAPE.Size = New System.Drawing.Size(60, 35)
        Me.cmdAllAPE.TabIndex = 7
        Me.cmdAllAPE.Text = "APE" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Check all"
        Me.cmdAllAPE.UseVisualStyleBackColor = True
        '
        'cmdAllLEEP
        '
        Me.cmdAllLEEP.Location = New System.Drawing.Point(155, 0)
        Me.cmdAllLEEP.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.cmdAllLEEP.Name = "cmdAllLEEP"
        Me.cmdAllLEEP.Size = New System.Drawing.Size(60, 35)
        Me.cmdAllLEEP.TabIndex = 6
        Me.cmdAllLEEP.Text = "LEEP" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Check all"
        Me.cmdAllLEEP.UseVisualStyleBackColor = True
        '
        'cmdAllCoreLog
        '
        Me.cmdAllCoreLog.Location = New System.Drawing.Point(350, 0)
        Me.cmdAllCoreLog.Margin = New System.Windows.Forms.Padding(135, 0, 0, 0)
        Me.cmdAllCoreLog.Name = "cmdAllCoreLog"
        Me.cmdAllCoreLog.Size = New System.Drawing.Size(60, 35)
        Me.cmdAllCoreLog.TabIndex = 9
        Me.cmdAllCoreLog.Text = "Core Log " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Check all"
        Me.cmdAllCoreLog.UseVisualStyleBackColor = True
        '
        'cmdAllPPD
        '
        Me.cmdAllPPD.Location = New System.Drawing.Point(415, 0)
        Me.cmdAllPPD.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.cmdAllPPD.Name = "cmdAllPPD"
        Me.cmdAllPPD.Size = New System.Drawing.Size(60, 35)
        Me.cmdAllPPD.TabIndex = 10
        Me.cmdAllPPD.Text = "PPD " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Check all"
        Me.cmdAllPPD.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdRemove.Location = New System.Drawing.Point(384, 359)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(120, 35)
        Me.cmdRemove.TabIndex = 7
        Me.cmdRemove.Text = "Remove selected item and related data"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdCloseSectionEval
        '
        Me.cmdCloseSectionEval.Location = New System.Drawing.Point(510, 359)
        Me.cmdCloseSectionEval.Name = "cmdCloseSectionEval"
        Me.cmdCloseSectionEval.Size = New System.Drawing.Size(120, 35)
        Me.cmdCloseSectionEval.TabIndex = 14
        Me.cmdCloseSectionEval.Text = "Close"
        Me.cmdCloseSectionEval.UseVisualStyleBackColor = True
        '
        'SectionEvaluationsList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "SectionEvaluationsList"
        Me.Size = New System.Drawing.Size(633, 397)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.grpDisplaySections.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        CType(Me.grdSections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpAddSections.ResumeLayout(False)
        Me.flpCreateAdhoc.ResumeLayout(False)
        Me.flpMarkAll.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tlpMain As TableLayoutPanel
    Public WithEvents grdSections As DataGridView
    Public WithEvents cmdAddUsingQueryTool As Button
    Public WithEvents cmdAdHoc As Button
    Public WithEvents cmdRemove As Button
    Public WithEvents cmdAllLEEP As Button
    Public WithEvents cmdAllAPE As Button
    Public WithEvents grpDisplaySections As GroupBox
    Public WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Public WithEvents optWithTests As RadioButton
    Public WithEvents optAllSections As RadioButton
    Public WithEvents optSubset As RadioButton
    Friend WithEvents lblWhichSections As Label
    Friend WithEvents flpAddSections As FlowLayoutPanel
    Friend WithEvents flpCreateAdhoc As FlowLayoutPanel
    Friend WithEvents lblCheckSections As Label
    Friend WithEvents flpMarkAll As FlowLayoutPanel
    Public WithEvents cmdEditSection As Button
    Public WithEvents cmdAddAllSections As Button
    Public WithEvents cmdAllCoreLog As Button
    Public WithEvents cmdAllPPD As Button
    Friend WithEvents cmdCloseSectionEval As Button
End Class
