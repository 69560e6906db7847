<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalcPCI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CalcPCI))
        Me.cmbEvaluationDates = New System.Windows.Forms.ComboBox()
        Me.gbSelectedInspection = New System.Windows.Forms.GroupBox()
        Me.tlpLayersets = New System.Windows.Forms.TableLayoutPanel()
        Me.flpLayersetCommands = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdNewPCI = New System.Windows.Forms.Button()
        Me.cmdDeletePCI = New System.Windows.Forms.Button()
        Me.cmdEditEvaluation = New System.Windows.Forms.Button()
        Me.grdInspections = New SMS04AddIn.UI.C1FlexGridExtended()
        Me.cmdAllFrames = New System.Windows.Forms.Button()
        Me.cmdSelectFrame = New System.Windows.Forms.Button()
        Me.cmdDeleteFrame = New System.Windows.Forms.Button()
        Me.cmdAddFrame = New System.Windows.Forms.Button()
        Me.cmdDeleteDistress = New System.Windows.Forms.Button()
        Me.cmdRepeat = New System.Windows.Forms.Button()
        Me.cmdAddDistress = New System.Windows.Forms.Button()
        Me.grdDistresses = New System.Windows.Forms.DataGridView()
        Me.cmdEditDistress = New System.Windows.Forms.Button()
        Me.cmdCalculatePCI = New System.Windows.Forms.Button()
        Me.lblPCI = New System.Windows.Forms.Label()
        Me.lblCurrentFrame = New System.Windows.Forms.Label()
        Me.lblFrameIDLabel = New System.Windows.Forms.Label()
        Me.lblPCIName = New System.Windows.Forms.Label()
        Me.gbSelectedInspection.SuspendLayout()
        Me.tlpLayersets.SuspendLayout()
        Me.flpLayersetCommands.SuspendLayout()
        CType(Me.grdInspections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdDistresses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbEvaluationDates
        '
        Me.cmbEvaluationDates.AccessibleDescription = "Evaluation date ComboBox"
        Me.cmbEvaluationDates.AccessibleName = "Evaluation Date"
        Me.cmbEvaluationDates.AccessibleRole = System.Windows.Forms.AccessibleRole.ComboBox
        Me.cmbEvaluationDates.FormattingEnabled = True
        Me.cmbEvaluationDates.Location = New System.Drawing.Point(44, 17)
        Me.cmbEvaluationDates.Name = "cmbEvaluationDates"
        Me.cmbEvaluationDates.Size = New System.Drawing.Size(138, 21)
        Me.cmbEvaluationDates.TabIndex = 2
        '
        'gbSelectedInspection
        '
        Me.gbSelectedInspection.Controls.Add(Me.tlpLayersets)
        Me.gbSelectedInspection.Location = New System.Drawing.Point(8, 66)
        Me.gbSelectedInspection.Name = "gbSelectedInspection"
        Me.gbSelectedInspection.Size = New System.Drawing.Size(175, 272)
        Me.gbSelectedInspection.TabIndex = 1003
        Me.gbSelectedInspection.TabStop = False
        Me.gbSelectedInspection.Text = "Selected Contingency PCI:"
        '
        'tlpLayersets
        '
        Me.tlpLayersets.ColumnCount = 1
        Me.tlpLayersets.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLayersets.Controls.Add(Me.flpLayersetCommands, 0, 0)
        Me.tlpLayersets.Controls.Add(Me.grdInspections, 0, 1)
        Me.tlpLayersets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLayersets.Location = New System.Drawing.Point(3, 16)
        Me.tlpLayersets.Name = "tlpLayersets"
        Me.tlpLayersets.RowCount = 3
        Me.tlpLayersets.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpLayersets.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLayersets.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpLayersets.Size = New System.Drawing.Size(169, 253)
        Me.tlpLayersets.TabIndex = 1006
        '
        'flpLayersetCommands
        '
        Me.flpLayersetCommands.AutoSize = True
        Me.flpLayersetCommands.Controls.Add(Me.cmdNewPCI)
        Me.flpLayersetCommands.Controls.Add(Me.cmdDeletePCI)
        Me.flpLayersetCommands.Controls.Add(Me.cmdEditEvaluation)
        Me.flpLayersetCommands.Location = New System.Drawing.Point(3, 3)
        Me.flpLayersetCommands.Name = "flpLayersetCommands"
        Me.flpLayersetCommands.Size = New System.Drawing.Size(162, 29)
        Me.flpLayersetCommands.TabIndex = 39
        '
        'cmdNewPCI
        '
        Me.cmdNewPCI.Location = New System.Drawing.Point(3, 3)
        Me.cmdNewPCI.Name = "cmdNewPCI"
        Me.cmdNewPCI.Size = New System.Drawing.Size(48, 23)
        Me.cmdNewPCI.TabIndex = 5
        Me.cmdNewPCI.Text = "&New"
        Me.cmdNewPCI.UseVisualStyleBackColor = True
        '
        'cmdDeletePCI
        '
        Me.cmdDeletePCI.Location = New System.Drawing.Point(57, 3)
        Me.cmdDeletePCI.Name = "cmdDeletePCI"
        Me.cmdDeletePCI.Size = New System.Drawing.Size(48, 23)
        Me.cmdDeletePCI.TabIndex = 8
        Me.cmdDeletePCI.Text = "&Delete"
        Me.cmdDeletePCI.UseVisualStyleBackColor = True
        '
        'cmdEditEvaluation
        '
        Me.cmdEditEvaluation.Location = New System.Drawing.Point(111, 3)
        Me.cmdEditEvaluation.Name = "cmdEditEvaluation"
        Me.cmdEditEvaluation.Size = New System.Drawing.Size(48, 23)
        Me.cmdEditEvaluation.TabIndex = 9
        Me.cmdEditEvaluation.Text = "&Edit"
        Me.cmdEditEvaluation.UseVisualStyleBackColor = True
        '
        'grdInspections
        '
        Me.grdInspections.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Both
        Me.grdInspections.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Nodes
        Me.grdInspections.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
        Me.grdInspections.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdInspections.AnnounceSelection = True
        Me.grdInspections.ColumnInfo = resources.GetString("grdInspections.ColumnInfo")
        Me.grdInspections.GroupDescriptions = CType(resources.GetObject("grdInspections.GroupDescriptions"), System.Collections.Generic.IEnumerable(Of String))
        Me.grdInspections.GroupHeaderFormat = "{value} ({count} items)"
        Me.grdInspections.HideGroupedColumns = True
        Me.grdInspections.HighlightSelectedNodes = True
        Me.grdInspections.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdInspections.Location = New System.Drawing.Point(3, 38)
        Me.grdInspections.Name = "grdInspections"
        Me.grdInspections.Rows.DefaultSize = 19
        Me.grdInspections.SelectionMode = System.Windows.Forms.SelectionMode.One
        Me.grdInspections.ShowCellLabels = True
        Me.grdInspections.Size = New System.Drawing.Size(163, 212)
        Me.grdInspections.StyleInfo = resources.GetString("grdInspections.StyleInfo")
        Me.grdInspections.TabIndex = 1006
        Me.grdInspections.Tree.Column = 1
        Me.grdInspections.Tree.Indent = 20
        Me.grdInspections.Tree.LineColor = System.Drawing.Color.Black
        Me.grdInspections.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid
        Me.grdInspections.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf
        '
        'cmdAllFrames
        '
        Me.cmdAllFrames.Location = New System.Drawing.Point(209, 101)
        Me.cmdAllFrames.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAllFrames.Name = "cmdAllFrames"
        Me.cmdAllFrames.Size = New System.Drawing.Size(70, 42)
        Me.cmdAllFrames.TabIndex = 1004
        Me.cmdAllFrames.Text = "All Frames"
        Me.cmdAllFrames.UseVisualStyleBackColor = True
        '
        'cmdSelectFrame
        '
        Me.cmdSelectFrame.Location = New System.Drawing.Point(209, 155)
        Me.cmdSelectFrame.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdSelectFrame.Name = "cmdSelectFrame"
        Me.cmdSelectFrame.Size = New System.Drawing.Size(70, 42)
        Me.cmdSelectFrame.TabIndex = 1005
        Me.cmdSelectFrame.Text = "Select Frame"
        Me.cmdSelectFrame.UseVisualStyleBackColor = True
        '
        'cmdDeleteFrame
        '
        Me.cmdDeleteFrame.Location = New System.Drawing.Point(426, 17)
        Me.cmdDeleteFrame.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDeleteFrame.Name = "cmdDeleteFrame"
        Me.cmdDeleteFrame.Size = New System.Drawing.Size(70, 42)
        Me.cmdDeleteFrame.TabIndex = 1006
        Me.cmdDeleteFrame.Text = "Delete Frame"
        Me.cmdDeleteFrame.UseVisualStyleBackColor = True
        '
        'cmdAddFrame
        '
        Me.cmdAddFrame.Location = New System.Drawing.Point(361, 17)
        Me.cmdAddFrame.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAddFrame.Name = "cmdAddFrame"
        Me.cmdAddFrame.Size = New System.Drawing.Size(52, 42)
        Me.cmdAddFrame.TabIndex = 1007
        Me.cmdAddFrame.Text = "Add Frame"
        Me.cmdAddFrame.UseVisualStyleBackColor = True
        '
        'cmdDeleteDistress
        '
        Me.cmdDeleteDistress.Location = New System.Drawing.Point(606, 375)
        Me.cmdDeleteDistress.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdDeleteDistress.Name = "cmdDeleteDistress"
        Me.cmdDeleteDistress.Size = New System.Drawing.Size(70, 42)
        Me.cmdDeleteDistress.TabIndex = 1010
        Me.cmdDeleteDistress.Text = "Delete Distress"
        Me.cmdDeleteDistress.UseVisualStyleBackColor = True
        '
        'cmdRepeat
        '
        Me.cmdRepeat.Location = New System.Drawing.Point(525, 375)
        Me.cmdRepeat.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdRepeat.Name = "cmdRepeat"
        Me.cmdRepeat.Size = New System.Drawing.Size(70, 42)
        Me.cmdRepeat.TabIndex = 1009
        Me.cmdRepeat.Text = "Repeat Distress"
        Me.cmdRepeat.UseVisualStyleBackColor = True
        '
        'cmdAddDistress
        '
        Me.cmdAddDistress.Location = New System.Drawing.Point(224, 375)
        Me.cmdAddDistress.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdAddDistress.Name = "cmdAddDistress"
        Me.cmdAddDistress.Size = New System.Drawing.Size(70, 42)
        Me.cmdAddDistress.TabIndex = 1008
        Me.cmdAddDistress.Text = "Add Distress"
        Me.cmdAddDistress.UseVisualStyleBackColor = True
        '
        'grdDistresses
        '
        Me.grdDistresses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdDistresses.Location = New System.Drawing.Point(295, 77)
        Me.grdDistresses.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.grdDistresses.Name = "grdDistresses"
        Me.grdDistresses.RowTemplate.Height = 33
        Me.grdDistresses.Size = New System.Drawing.Size(428, 270)
        Me.grdDistresses.TabIndex = 1011
        '
        'cmdEditDistress
        '
        Me.cmdEditDistress.Location = New System.Drawing.Point(442, 375)
        Me.cmdEditDistress.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdEditDistress.Name = "cmdEditDistress"
        Me.cmdEditDistress.Size = New System.Drawing.Size(70, 42)
        Me.cmdEditDistress.TabIndex = 1013
        Me.cmdEditDistress.Text = "Edit Distress"
        Me.cmdEditDistress.UseVisualStyleBackColor = True
        '
        'cmdCalculatePCI
        '
        Me.cmdCalculatePCI.Location = New System.Drawing.Point(528, 17)
        Me.cmdCalculatePCI.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.cmdCalculatePCI.Name = "cmdCalculatePCI"
        Me.cmdCalculatePCI.Size = New System.Drawing.Size(97, 42)
        Me.cmdCalculatePCI.TabIndex = 1014
        Me.cmdCalculatePCI.Text = "Calculate Contingency PCI"
        Me.cmdCalculatePCI.UseVisualStyleBackColor = True
        '
        'lblPCI
        '
        Me.lblPCI.AutoSize = True
        Me.lblPCI.Location = New System.Drawing.Point(674, 36)
        Me.lblPCI.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPCI.Name = "lblPCI"
        Me.lblPCI.Size = New System.Drawing.Size(36, 13)
        Me.lblPCI.TabIndex = 1015
        Me.lblPCI.Text = "<PCI>"
        '
        'lblCurrentFrame
        '
        Me.lblCurrentFrame.AutoSize = True
        Me.lblCurrentFrame.Location = New System.Drawing.Point(368, 390)
        Me.lblCurrentFrame.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCurrentFrame.Name = "lblCurrentFrame"
        Me.lblCurrentFrame.Size = New System.Drawing.Size(59, 13)
        Me.lblCurrentFrame.TabIndex = 1016
        Me.lblCurrentFrame.Text = "<FrameID>"
        '
        'lblFrameIDLabel
        '
        Me.lblFrameIDLabel.AutoSize = True
        Me.lblFrameIDLabel.Location = New System.Drawing.Point(306, 390)
        Me.lblFrameIDLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFrameIDLabel.Name = "lblFrameIDLabel"
        Me.lblFrameIDLabel.Size = New System.Drawing.Size(50, 13)
        Me.lblFrameIDLabel.TabIndex = 1017
        Me.lblFrameIDLabel.Text = "FrameID:"
        '
        'lblPCIName
        '
        Me.lblPCIName.AutoSize = True
        Me.lblPCIName.Location = New System.Drawing.Point(636, 36)
        Me.lblPCIName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPCIName.Name = "lblPCIName"
        Me.lblPCIName.Size = New System.Drawing.Size(24, 13)
        Me.lblPCIName.TabIndex = 1018
        Me.lblPCIName.Text = "PCI"
        '
        'CalcPCI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 443)
        Me.Controls.Add(Me.lblPCIName)
        Me.Controls.Add(Me.lblFrameIDLabel)
        Me.Controls.Add(Me.lblCurrentFrame)
        Me.Controls.Add(Me.lblPCI)
        Me.Controls.Add(Me.cmdCalculatePCI)
        Me.Controls.Add(Me.cmdEditDistress)
        Me.Controls.Add(Me.grdDistresses)
        Me.Controls.Add(Me.cmdDeleteDistress)
        Me.Controls.Add(Me.cmdRepeat)
        Me.Controls.Add(Me.cmdAddDistress)
        Me.Controls.Add(Me.cmdAddFrame)
        Me.Controls.Add(Me.cmdDeleteFrame)
        Me.Controls.Add(Me.cmdSelectFrame)
        Me.Controls.Add(Me.cmdAllFrames)
        Me.Controls.Add(Me.gbSelectedInspection)
        Me.Controls.Add(Me.cmbEvaluationDates)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "CalcPCI"
        Me.ShowIcon = False
        Me.Text = "Contingency PCI"
        Me.gbSelectedInspection.ResumeLayout(False)
        Me.tlpLayersets.ResumeLayout(False)
        Me.tlpLayersets.PerformLayout()
        Me.flpLayersetCommands.ResumeLayout(False)
        CType(Me.grdInspections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdDistresses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmbEvaluationDates As ComboBox
    Friend WithEvents gbSelectedInspection As GroupBox
    Private WithEvents tlpLayersets As TableLayoutPanel
    Private WithEvents flpLayersetCommands As FlowLayoutPanel
    Friend WithEvents cmdNewPCI As Button
    Friend WithEvents cmdDeletePCI As Button
    Friend WithEvents cmdAllFrames As Button
    Friend WithEvents cmdSelectFrame As Button
    Friend WithEvents cmdDeleteFrame As Button
    Friend WithEvents cmdAddFrame As Button
    Friend WithEvents cmdDeleteDistress As Button
    Friend WithEvents cmdRepeat As Button
    Friend WithEvents cmdAddDistress As Button
    Friend WithEvents grdDistresses As DataGridView
    Friend WithEvents grdInspections As SMS04AddIn.UI.C1FlexGridExtended
    Friend WithEvents cmdEditDistress As Button
    Friend WithEvents cmdCalculatePCI As Button
    Friend WithEvents lblPCI As Label
    Friend WithEvents lblCurrentFrame As Label
    Friend WithEvents lblFrameIDLabel As Label
    Friend WithEvents lblPCIName As Label
    Friend WithEvents cmdEditEvaluation As Button
End Class
