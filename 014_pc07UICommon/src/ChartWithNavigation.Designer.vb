<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartWithNavigation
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
        Dim PaintElement1 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim GradientEffect1 As Infragistics.UltraChart.Resources.Appearance.GradientEffect = New Infragistics.UltraChart.Resources.Appearance.GradientEffect
        Me.cmdRight = New System.Windows.Forms.Button
        Me.cmdZoomOut = New System.Windows.Forms.Button
        Me.cmdLeft = New System.Windows.Forms.Button
        Me.cmdZoomIn = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.ucChart = New Infragistics.Win.UltraWinChart.UltraChart
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel
        CType(Me.ucChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdRight
        '
        Me.cmdRight.Image = My.Resources.Resources.ar32
        Me.cmdRight.Location = New System.Drawing.Point(384, 5)
        Me.cmdRight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdRight.Name = "cmdRight"
        Me.cmdRight.Size = New System.Drawing.Size(34, 33)
        Me.cmdRight.TabIndex = 92
        Me.cmdRight.UseVisualStyleBackColor = True
        '
        'cmdZoomOut
        '
        Me.cmdZoomOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZoomOut.Image = My.Resources.Resources.zoomout32
        Me.cmdZoomOut.Location = New System.Drawing.Point(216, 5)
        Me.cmdZoomOut.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdZoomOut.Name = "cmdZoomOut"
        Me.cmdZoomOut.Size = New System.Drawing.Size(34, 33)
        Me.cmdZoomOut.TabIndex = 94
        Me.cmdZoomOut.UseVisualStyleBackColor = True
        '
        'cmdLeft
        '
        Me.cmdLeft.Image = My.Resources.Resources.al32
        Me.cmdLeft.Location = New System.Drawing.Point(342, 5)
        Me.cmdLeft.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdLeft.Name = "cmdLeft"
        Me.cmdLeft.Size = New System.Drawing.Size(34, 33)
        Me.cmdLeft.TabIndex = 91
        Me.cmdLeft.UseVisualStyleBackColor = True
        '
        'cmdZoomIn
        '
        Me.cmdZoomIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZoomIn.Image = My.Resources.Resources.zoomin32
        Me.cmdZoomIn.Location = New System.Drawing.Point(174, 5)
        Me.cmdZoomIn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdZoomIn.Name = "cmdZoomIn"
        Me.cmdZoomIn.Size = New System.Drawing.Size(34, 33)
        Me.cmdZoomIn.TabIndex = 93
        Me.cmdZoomIn.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Image = My.Resources.Resources.ad32x
        Me.cmdDown.Location = New System.Drawing.Point(300, 5)
        Me.cmdDown.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(34, 33)
        Me.cmdDown.TabIndex = 90
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Image = My.Resources.Resources.au32
        Me.cmdUp.Location = New System.Drawing.Point(258, 5)
        Me.cmdUp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(34, 33)
        Me.cmdUp.TabIndex = 89
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(88, 5)
        Me.Button7.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(78, 33)
        Me.Button7.TabIndex = 88
        Me.Button7.Text = "Redraw"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(4, 5)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(76, 33)
        Me.cmdReset.TabIndex = 87
        Me.cmdReset.Text = "Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'ucChart
        '
        Me.ucChart.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.ScatterChart
        Me.ucChart.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        PaintElement1.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.ucChart.Axis.PE = PaintElement1
        Me.ucChart.Axis.X.Extent = 30
        Me.ucChart.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.X.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.ucChart.Axis.X.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.ucChart.Axis.X.Labels.SeriesLabels.FormatString = ""
        Me.ucChart.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.X.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.X.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.ucChart.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.ucChart.Axis.X.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.X.MajorGridLines.Visible = True
        Me.ucChart.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.ucChart.Axis.X.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.X.MinorGridLines.Visible = False
        Me.ucChart.Axis.X.Visible = True
        Me.ucChart.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.X2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.ucChart.Axis.X2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.X2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.ucChart.Axis.X2.Labels.SeriesLabels.FormatString = ""
        Me.ucChart.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.X2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.X2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.ucChart.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.X2.Labels.Visible = False
        Me.ucChart.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.ucChart.Axis.X2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.X2.MajorGridLines.Visible = True
        Me.ucChart.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.ucChart.Axis.X2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.X2.MinorGridLines.Visible = False
        Me.ucChart.Axis.X2.Visible = False
        Me.ucChart.Axis.Y.Extent = 27
        Me.ucChart.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.ucChart.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.ucChart.Axis.Y.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.ucChart.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.ucChart.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.ucChart.Axis.Y.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Y.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.ucChart.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.ucChart.Axis.Y.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Y.MajorGridLines.Visible = True
        Me.ucChart.Axis.Y.Margin.Far.Value = 7.4074074074074066
        Me.ucChart.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Y.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.ucChart.Axis.Y.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Y.MinorGridLines.Visible = False
        Me.ucChart.Axis.Y.Visible = True
        Me.ucChart.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.ucChart.Axis.Y2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Y2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.ucChart.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.ucChart.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.Y2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Y2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.ucChart.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Y2.Labels.Visible = False
        Me.ucChart.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.ucChart.Axis.Y2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Y2.MajorGridLines.Visible = True
        Me.ucChart.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.ucChart.Axis.Y2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Y2.MinorGridLines.Visible = False
        Me.ucChart.Axis.Y2.Visible = False
        Me.ucChart.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.Z.Labels.ItemFormatString = ""
        Me.ucChart.Axis.Z.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Z.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.ucChart.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.Z.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Z.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.ucChart.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.ucChart.Axis.Z.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Z.MajorGridLines.Visible = True
        Me.ucChart.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.ucChart.Axis.Z.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Z.MinorGridLines.Visible = False
        Me.ucChart.Axis.Z.Visible = False
        Me.ucChart.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.Z2.Labels.ItemFormatString = ""
        Me.ucChart.Axis.Z2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.ucChart.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.ucChart.Axis.Z2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.ucChart.Axis.Z2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.ucChart.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.ucChart.Axis.Z2.Labels.Visible = False
        Me.ucChart.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.ucChart.Axis.Z2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Z2.MajorGridLines.Visible = True
        Me.ucChart.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.ucChart.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.ucChart.Axis.Z2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.ucChart.Axis.Z2.MinorGridLines.Visible = False
        Me.ucChart.Axis.Z2.Visible = False
        Me.ucChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ucChart.ColorModel.AlphaLevel = CType(150, Byte)
        Me.ucChart.ColorModel.ColorBegin = System.Drawing.Color.Pink
        Me.ucChart.ColorModel.ColorEnd = System.Drawing.Color.DarkRed
        Me.ucChart.ColorModel.ModelStyle = Infragistics.UltraChart.Shared.Styles.ColorModels.CustomLinear
        Me.ucChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucChart.Effects.Effects.Add(GradientEffect1)
        Me.ucChart.Location = New System.Drawing.Point(4, 43)
        Me.ucChart.Margin = New System.Windows.Forms.Padding(4, 0, 4, 5)
        Me.ucChart.Name = "ucChart"
        Me.ucChart.Size = New System.Drawing.Size(592, 466)
        Me.ucChart.TabIndex = 78
        Me.ucChart.TitleLeft.Visible = True
        Me.ucChart.Tooltips.HighlightFillColor = System.Drawing.Color.DimGray
        Me.ucChart.Tooltips.HighlightOutlineColor = System.Drawing.Color.DarkGray
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ucChart, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpButtons, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(600, 514)
        Me.TableLayoutPanel1.TabIndex = 80
        '
        'tlpButtons
        '
        Me.tlpButtons.ColumnCount = 9
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Controls.Add(Me.cmdRight, 7, 0)
        Me.tlpButtons.Controls.Add(Me.cmdReset, 0, 0)
        Me.tlpButtons.Controls.Add(Me.cmdLeft, 6, 0)
        Me.tlpButtons.Controls.Add(Me.cmdZoomOut, 3, 0)
        Me.tlpButtons.Controls.Add(Me.cmdDown, 5, 0)
        Me.tlpButtons.Controls.Add(Me.Button7, 1, 0)
        Me.tlpButtons.Controls.Add(Me.cmdUp, 4, 0)
        Me.tlpButtons.Controls.Add(Me.cmdZoomIn, 2, 0)
        Me.tlpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpButtons.Location = New System.Drawing.Point(0, 0)
        Me.tlpButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 1
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(600, 43)
        Me.tlpButtons.TabIndex = 79
        '
        'ChartWithNavigation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ChartWithNavigation"
        Me.Size = New System.Drawing.Size(600, 514)
        CType(Me.ucChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tlpButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
  Private WithEvents ucChart As Infragistics.Win.UltraWinChart.UltraChart
  Friend WithEvents cmdRight As System.Windows.Forms.Button
  Friend WithEvents cmdZoomOut As System.Windows.Forms.Button
  Friend WithEvents cmdLeft As System.Windows.Forms.Button
  Friend WithEvents cmdZoomIn As System.Windows.Forms.Button
  Friend WithEvents cmdDown As System.Windows.Forms.Button
  Friend WithEvents cmdUp As System.Windows.Forms.Button
  Friend WithEvents Button7 As System.Windows.Forms.Button
  Friend WithEvents cmdReset As System.Windows.Forms.Button
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel

End Class
