<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VehicleChart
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
		Dim ElementSize1 As C1.Chart.ElementSize = New C1.Chart.ElementSize()
		Dim Series1 As C1.Win.Chart.Series = New C1.Win.Chart.Series()
		Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
		Me.grpChartControls = New System.Windows.Forms.GroupBox()
		Me.flpChartAccessibilityControls = New System.Windows.Forms.FlowLayoutPanel()
		Me.cmdUp = New System.Windows.Forms.Button()
		Me.cmdDown = New System.Windows.Forms.Button()
		Me.cmdLeft = New System.Windows.Forms.Button()
		Me.cmdRight = New System.Windows.Forms.Button()
		Me.cmdZoomOut = New System.Windows.Forms.Button()
		Me.cmdZoomIn = New System.Windows.Forms.Button()
		Me.cmdReset = New System.Windows.Forms.Button()
		Me.lblMouseExplanation = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.chart = New C1.Win.Chart.FlexChart()
		Me.tlpMain.SuspendLayout()
		Me.grpChartControls.SuspendLayout()
		Me.flpChartAccessibilityControls.SuspendLayout()
		CType(Me.chart, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'tlpMain
		'
		Me.tlpMain.ColumnCount = 2
		Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tlpMain.Controls.Add(Me.grpChartControls, 0, 1)
		Me.tlpMain.Controls.Add(Me.chart, 0, 0)
		Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tlpMain.Location = New System.Drawing.Point(0, 0)
		Me.tlpMain.Name = "tlpMain"
		Me.tlpMain.RowCount = 2
		Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.tlpMain.Size = New System.Drawing.Size(610, 466)
		Me.tlpMain.TabIndex = 0
		'
		'grpChartControls
		'
		Me.grpChartControls.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.grpChartControls.Controls.Add(Me.flpChartAccessibilityControls)
		Me.grpChartControls.Location = New System.Drawing.Point(11, 413)
		Me.grpChartControls.Name = "grpChartControls"
		Me.grpChartControls.Size = New System.Drawing.Size(576, 50)
		Me.grpChartControls.TabIndex = 133
		Me.grpChartControls.TabStop = False
		Me.grpChartControls.Text = "Chart accessibility"
		'
		'flpChartAccessibilityControls
		'
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdUp)
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdDown)
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdLeft)
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdRight)
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdZoomOut)
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdZoomIn)
		Me.flpChartAccessibilityControls.Controls.Add(Me.cmdReset)
		Me.flpChartAccessibilityControls.Controls.Add(Me.lblMouseExplanation)
		Me.flpChartAccessibilityControls.Controls.Add(Me.Label1)
		Me.flpChartAccessibilityControls.Dock = System.Windows.Forms.DockStyle.Fill
		Me.flpChartAccessibilityControls.Location = New System.Drawing.Point(3, 16)
		Me.flpChartAccessibilityControls.Name = "flpChartAccessibilityControls"
		Me.flpChartAccessibilityControls.Size = New System.Drawing.Size(570, 31)
		Me.flpChartAccessibilityControls.TabIndex = 0
		'
		'cmdUp
		'
		Me.cmdUp.Image = My.Resources.Resources.icons8_thick_arrow_pointing_up_16
		Me.cmdUp.Location = New System.Drawing.Point(3, 3)
		Me.cmdUp.Name = "cmdUp"
		Me.cmdUp.Size = New System.Drawing.Size(26, 26)
		Me.cmdUp.TabIndex = 126
		Me.cmdUp.UseVisualStyleBackColor = True
		'
		'cmdDown
		'
		Me.cmdDown.Image = My.Resources.Resources.icons8_thick_arrow_pointing_down_16
		Me.cmdDown.Location = New System.Drawing.Point(35, 3)
		Me.cmdDown.Name = "cmdDown"
		Me.cmdDown.Size = New System.Drawing.Size(26, 26)
		Me.cmdDown.TabIndex = 127
		Me.cmdDown.UseVisualStyleBackColor = True
		'
		'cmdLeft
		'
		Me.cmdLeft.Image = My.Resources.Resources.icons8_arrow_pointing_left_16
		Me.cmdLeft.Location = New System.Drawing.Point(67, 3)
		Me.cmdLeft.Name = "cmdLeft"
		Me.cmdLeft.Size = New System.Drawing.Size(26, 26)
		Me.cmdLeft.TabIndex = 128
		Me.cmdLeft.UseVisualStyleBackColor = True
		'
		'cmdRight
		'
		Me.cmdRight.Image = My.Resources.Resources.icons8_arrow_16
		Me.cmdRight.Location = New System.Drawing.Point(99, 3)
		Me.cmdRight.Name = "cmdRight"
		Me.cmdRight.Size = New System.Drawing.Size(26, 26)
		Me.cmdRight.TabIndex = 129
		Me.cmdRight.UseVisualStyleBackColor = True
		'
		'cmdZoomOut
		'
		Me.cmdZoomOut.Image = My.Resources.Resources.icons8_zoom_out_16
		Me.cmdZoomOut.Location = New System.Drawing.Point(131, 3)
		Me.cmdZoomOut.Name = "cmdZoomOut"
		Me.cmdZoomOut.Size = New System.Drawing.Size(26, 26)
		Me.cmdZoomOut.TabIndex = 125
		Me.cmdZoomOut.UseVisualStyleBackColor = True
		'
		'cmdZoomIn
		'
		Me.cmdZoomIn.Image = My.Resources.Resources.icons8_zoom_in_16
		Me.cmdZoomIn.Location = New System.Drawing.Point(163, 3)
		Me.cmdZoomIn.Name = "cmdZoomIn"
		Me.cmdZoomIn.Size = New System.Drawing.Size(26, 26)
		Me.cmdZoomIn.TabIndex = 124
		Me.cmdZoomIn.UseVisualStyleBackColor = True
		'
		'cmdReset
		'
		Me.cmdReset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdReset.Image = My.Resources.Resources.icons8_zoom_to_extents_16
		Me.cmdReset.Location = New System.Drawing.Point(195, 3)
		Me.cmdReset.Name = "cmdReset"
		Me.cmdReset.Size = New System.Drawing.Size(104, 26)
		Me.cmdReset.TabIndex = 123
		Me.cmdReset.Text = "Reset zoom"
		Me.cmdReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdReset.UseVisualStyleBackColor = True
		'
		'lblMouseExplanation
		'
		Me.lblMouseExplanation.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.lblMouseExplanation.AutoSize = True
		Me.lblMouseExplanation.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMouseExplanation.Location = New System.Drawing.Point(305, 4)
		Me.lblMouseExplanation.Name = "lblMouseExplanation"
		Me.lblMouseExplanation.Size = New System.Drawing.Size(111, 24)
		Me.lblMouseExplanation.TabIndex = 132
		Me.lblMouseExplanation.Text = "Scroll wheel: zoom" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Middle mouse button: pan"
		'
		'Label1
		'
		Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(422, 4)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(111, 24)
		Me.Label1.TabIndex = 133
		Me.Label1.Text = "Left click drag: zoom area" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right mouse button: reset"
		'
		'chart
		'
		Me.chart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.chart.AnimationLoad.Direction = CType(1, C1.Chart.AnimationDirection)
		Me.chart.AnimationLoad.Duration = 400
		Me.chart.AnimationLoad.Easing = C1.Chart.Easing.Linear
		Me.chart.AnimationLoad.Type = C1.Chart.AnimationType.All
		Me.chart.AnimationSettings = C1.Chart.AnimationSettings.None
		Me.chart.AnimationUpdate.Duration = 400
		Me.chart.AnimationUpdate.Easing = C1.Chart.Easing.Linear
		Me.chart.AnimationUpdate.Type = C1.Chart.AnimationType.All
		Me.chart.AxisX.Chart = Me.chart
		Me.chart.AxisX.DataSource = Nothing
		Me.chart.AxisX.GroupProvider = Nothing
		Me.chart.AxisX.GroupSeparator = C1.Chart.AxisGroupSeparator.None
		Me.chart.AxisX.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Auto
		Me.chart.AxisX.GroupVisibilityLevel = 0
		Me.chart.AxisX.LabelMax = False
		Me.chart.AxisX.LabelMin = False
		Me.chart.AxisX.PlotAreaName = Nothing
		Me.chart.AxisX.Position = C1.Chart.Position.Left
		Me.chart.AxisX.TimeUnit = C1.Chart.TimeUnits.Years
		Me.chart.AxisY.AxisLine = False
		Me.chart.AxisY.Chart = Me.chart
		Me.chart.AxisY.DataSource = Nothing
		Me.chart.AxisY.GroupProvider = Nothing
		Me.chart.AxisY.GroupSeparator = C1.Chart.AxisGroupSeparator.None
		Me.chart.AxisY.GroupTitleAlignment = C1.Chart.AxisLabelAlignment.Auto
		Me.chart.AxisY.GroupVisibilityLevel = 0
		Me.chart.AxisY.LabelMax = False
		Me.chart.AxisY.LabelMin = False
		Me.chart.AxisY.MajorGrid = True
		Me.chart.AxisY.MajorTickMarks = C1.Chart.TickMark.None
		Me.chart.AxisY.PlotAreaName = Nothing
		Me.chart.AxisY.Position = C1.Chart.Position.Bottom
		Me.chart.AxisY.TimeUnit = C1.Chart.TimeUnits.Years
		Me.chart.DataLabel.Angle = 0
		Me.chart.DataLabel.Border = False
		Me.chart.DataLabel.ConnectingLine = False
		Me.chart.DataLabel.Content = Nothing
		Me.chart.DataLabel.ContentOptions = CType(2, C1.Chart.ContentOptions)
		Me.chart.DataLabel.MaxAutoLabels = 100
		Me.chart.DataLabel.MaxLines = 0
		Me.chart.DataLabel.MaxWidth = 0
		Me.chart.DataLabel.Offset = 0
		Me.chart.DataLabel.Overlapping = C1.Chart.LabelOverlapping.Default
		Me.chart.DataLabel.OverlappingOptions = CType(2, C1.Chart.LabelOverlappingOptions)
		Me.chart.DataLabel.Position = C1.Chart.LabelPosition.Auto
		Me.chart.Legend.ItemMaxWidth = 0
		Me.chart.Legend.Orientation = C1.Chart.Orientation.Auto
		Me.chart.Legend.Position = C1.Chart.Position.Right
		Me.chart.Legend.Reversed = False
		Me.chart.Legend.ScrollBars = C1.Chart.LegendScrollBars.Auto
		Me.chart.Legend.TextWrapping = C1.Chart.TextWrapping.None
		Me.chart.Legend.Title = Nothing
		Me.chart.Location = New System.Drawing.Point(10, 10)
		Me.chart.Margin = New System.Windows.Forms.Padding(10, 10, 10, 10)
		Me.chart.Name = "chart"
		ElementSize1.SizeType = C1.Chart.ElementSizeType.Percentage
		ElementSize1.Value = 70.0R
		Me.chart.Options.ClusterSize = ElementSize1
		Me.chart.PlotMargin = New System.Windows.Forms.Padding(0)
		Me.chart.SelectedSeries = Nothing
		Me.chart.SelectionStyle.StrokeColor = System.Drawing.Color.Red
		Series1.DataLabel = Nothing
		Series1.Name = "Series 1"
		Series1.StackingGroup = -1
		Series1.Style.StrokeWidth = 2.0!
		Series1.Tooltip = Nothing
		Me.chart.Series.Add(Series1)
		Me.chart.Size = New System.Drawing.Size(570, 390)
		Me.chart.TabIndex = 0
		Me.chart.Text = "FlexChart1"
		Me.chart.ToolTip.Content = ""
		'
		'VehicleChart
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.tlpMain)
		Me.Name = "VehicleChart"
		Me.Size = New System.Drawing.Size(610, 466)
		Me.tlpMain.ResumeLayout(False)
		Me.grpChartControls.ResumeLayout(False)
		Me.flpChartAccessibilityControls.ResumeLayout(False)
		Me.flpChartAccessibilityControls.PerformLayout()
		CType(Me.chart, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

    End Sub
	Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents chart As C1.Win.Chart.FlexChart
	Private WithEvents grpChartControls As GroupBox
	Private WithEvents flpChartAccessibilityControls As FlowLayoutPanel
	Private WithEvents lblMouseExplanation As Label
	Private WithEvents cmdUp As Button
	Private WithEvents cmdDown As Button
	Private WithEvents cmdLeft As Button
	Private WithEvents cmdRight As Button
	Private WithEvents cmdZoomOut As Button
	Private WithEvents cmdZoomIn As Button
	Private WithEvents cmdReset As Button
	Private WithEvents Label1 As Label
End Class
