<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditVehicles_Report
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditVehicles_Report))
    Me.C1FlexViewerVehicles = New C1.Win.FlexViewer.C1FlexViewer()
    Me.C1FlexReportVehicles = New C1.Win.FlexReport.C1FlexReport()
    CType(Me.C1FlexViewerVehicles, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'C1FlexViewerVehicles
    '
    Me.C1FlexViewerVehicles.AutoScrollMargin = New System.Drawing.Size(0, 0)
    Me.C1FlexViewerVehicles.AutoScrollMinSize = New System.Drawing.Size(0, 0)
    Me.C1FlexViewerVehicles.Dock = System.Windows.Forms.DockStyle.Fill
    Me.C1FlexViewerVehicles.Location = New System.Drawing.Point(0, 0)
    Me.C1FlexViewerVehicles.Name = "C1FlexViewerVehicles"
    Me.C1FlexViewerVehicles.Size = New System.Drawing.Size(944, 507)
    Me.C1FlexViewerVehicles.TabIndex = 0
    '
    'C1FlexReportVehicles
    '
    Me.C1FlexReportVehicles.ReportDefinition = resources.GetString("C1FlexReportVehicles.ReportDefinition")
    Me.C1FlexReportVehicles.ReportName = "Vehicle Report"
    '
    'EditVehicles_Report
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(944, 507)
    Me.Controls.Add(Me.C1FlexViewerVehicles)
    Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
    Me.Name = "EditVehicles_Report"
    Me.ShowIcon = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Vehicle Report Viewer"
    CType(Me.C1FlexViewerVehicles, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Private WithEvents C1FlexReportVehicles As C1.Win.FlexReport.C1FlexReport
  Private WithEvents C1FlexViewerVehicles As C1.Win.FlexViewer.C1FlexViewer
End Class
