<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditVehiclesForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditVehiclesForm))
        Me.gbSelectedVehicle = New System.Windows.Forms.GroupBox()
        Me.flpSelectedVehicle = New System.Windows.Forms.FlowLayoutPanel()
        Me.cboVehicle = New System.Windows.Forms.ComboBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdViewReport = New System.Windows.Forms.Button()
        Me.cmdPassToCoverage = New System.Windows.Forms.Button()
        Me.cmdExport = New System.Windows.Forms.Button()
        Me.cmdDeleteTire = New System.Windows.Forms.Button()
        Me.cmdCaluclateEvaluationPoints = New System.Windows.Forms.Button()
        Me.cmdAddPoint = New System.Windows.Forms.Button()
        Me.cmdDeletePoint = New System.Windows.Forms.Button()
        Me.grdEvaluationPoints2 = New System.Windows.Forms.DataGridView()
        Me.xCoordinate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.yCoordinate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdAddTire = New System.Windows.Forms.Button()
        Me.grdTireLoad2 = New System.Windows.Forms.DataGridView()
        Me.TireNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PercentOfLoad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pressure = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContactArea = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ShapeType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.AspectRatio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UseForStress = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UseForESWL = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UseForACN = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UseForPCR = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UseForLED = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.UseForBeta = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.NoseGear = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.lblStandardLoad = New System.Windows.Forms.Label()
        Me.cboVehicleSubType = New System.Windows.Forms.ComboBox()
        Me.txtStdLoad = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblMinLoad = New System.Windows.Forms.Label()
        Me.lblMaxLoad = New System.Windows.Forms.Label()
        Me.txtMinLoad = New System.Windows.Forms.TextBox()
        Me.txtMaxLoad = New System.Windows.Forms.TextBox()
        Me.C1SplitMain = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.pnlPropertiesGraphPoints = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.C1SplitPropertiesGraphPoints = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.pnlProperties = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.flpProperties = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkUserDefined = New System.Windows.Forms.CheckBox()
        Me.grpVehicleType = New System.Windows.Forms.GroupBox()
        Me.optVehicleTypeGround = New System.Windows.Forms.RadioButton()
        Me.optVehicleTypeAircraft = New System.Windows.Forms.RadioButton()
        Me.lblLoadOnMainGear = New System.Windows.Forms.Label()
        Me.txtLoadOnMainGear = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboSurfaceThickness = New System.Windows.Forms.ComboBox()
        Me.cmdSurfaceThicknessHelp = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboBaseThickness = New System.Windows.Forms.ComboBox()
        Me.cmdBaseThicknessHelp = New System.Windows.Forms.Button()
        Me.cmdVehicleComments = New System.Windows.Forms.Button()
        Me.pnlGraph = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.tlpGraph = New System.Windows.Forms.TableLayoutPanel()
        Me.VehicleChart1 = New SMS04AddIn.UI.VehicleChart()
        Me.flpCalcFlags = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboFlagSelector = New System.Windows.Forms.ComboBox()
        Me.chkNumbers = New System.Windows.Forms.CheckBox()
        Me.chkCalculationPoints = New System.Windows.Forms.CheckBox()
        Me.pnlPoints = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.tlpPoints = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlTires = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.tlpTire = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.chkAutoMirror = New System.Windows.Forms.CheckBox()
        Me.tlpAll = New System.Windows.Forms.TableLayoutPanel()
        Me.flpEditStandard = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkEditStandard = New System.Windows.Forms.CheckBox()
        Me.pbEditStandardVehicles = New System.Windows.Forms.PictureBox()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn4 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn5 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn6 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn7 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pbAddTireInfo = New System.Windows.Forms.PictureBox()
        Me.pbAddEvaluationPointInfo = New System.Windows.Forms.PictureBox()
        Me.gbSelectedVehicle.SuspendLayout()
        Me.flpSelectedVehicle.SuspendLayout()
        CType(Me.grdEvaluationPoints2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTireLoad2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitMain.SuspendLayout()
        Me.pnlPropertiesGraphPoints.SuspendLayout()
        CType(Me.C1SplitPropertiesGraphPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitPropertiesGraphPoints.SuspendLayout()
        Me.pnlProperties.SuspendLayout()
        Me.flpProperties.SuspendLayout()
        Me.grpVehicleType.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlGraph.SuspendLayout()
        Me.tlpGraph.SuspendLayout()
        Me.flpCalcFlags.SuspendLayout()
        Me.pnlPoints.SuspendLayout()
        Me.tlpPoints.SuspendLayout()
        Me.pnlTires.SuspendLayout()
        Me.tlpTire.SuspendLayout()
        Me.tlpAll.SuspendLayout()
        Me.flpEditStandard.SuspendLayout()
        CType(Me.pbEditStandardVehicles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAddTireInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAddEvaluationPointInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbSelectedVehicle
        '
        Me.gbSelectedVehicle.AutoSize = True
        Me.gbSelectedVehicle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbSelectedVehicle.Controls.Add(Me.flpSelectedVehicle)
        Me.gbSelectedVehicle.Location = New System.Drawing.Point(3, 5)
        Me.gbSelectedVehicle.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.gbSelectedVehicle.Name = "gbSelectedVehicle"
        Me.gbSelectedVehicle.Padding = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.gbSelectedVehicle.Size = New System.Drawing.Size(1311, 100)
        Me.gbSelectedVehicle.TabIndex = 101
        Me.gbSelectedVehicle.TabStop = False
        Me.gbSelectedVehicle.Text = "Selected Vehicle"
        '
        'flpSelectedVehicle
        '
        Me.flpSelectedVehicle.AutoSize = True
        Me.flpSelectedVehicle.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpSelectedVehicle.Controls.Add(Me.cboVehicle)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdAdd)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdCopy)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdRename)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdDelete)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdViewReport)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdPassToCoverage)
        Me.flpSelectedVehicle.Controls.Add(Me.cmdExport)
        Me.flpSelectedVehicle.Location = New System.Drawing.Point(15, 28)
        Me.flpSelectedVehicle.Name = "flpSelectedVehicle"
        Me.flpSelectedVehicle.Size = New System.Drawing.Size(1293, 45)
        Me.flpSelectedVehicle.TabIndex = 82
        '
        'cboVehicle
        '
        Me.cboVehicle.DropDownHeight = 424
        Me.cboVehicle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVehicle.FormattingEnabled = True
        Me.cboVehicle.IntegralHeight = False
        Me.cboVehicle.Location = New System.Drawing.Point(3, 5)
        Me.cboVehicle.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cboVehicle.Name = "cboVehicle"
        Me.cboVehicle.Size = New System.Drawing.Size(504, 28)
        Me.cboVehicle.TabIndex = 54
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(513, 5)
        Me.cmdAdd.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(69, 35)
        Me.cmdAdd.TabIndex = 78
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Location = New System.Drawing.Point(588, 5)
        Me.cmdCopy.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(75, 35)
        Me.cmdCopy.TabIndex = 79
        Me.cmdCopy.Text = "Copy"
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdRename
        '
        Me.cmdRename.Location = New System.Drawing.Point(669, 5)
        Me.cmdRename.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(90, 35)
        Me.cmdRename.TabIndex = 83
        Me.cmdRename.Text = "Rename"
        Me.cmdRename.UseVisualStyleBackColor = True
        Me.cmdRename.Visible = False
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(765, 5)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(75, 35)
        Me.cmdDelete.TabIndex = 81
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdViewReport
        '
        Me.cmdViewReport.Enabled = False
        Me.cmdViewReport.Location = New System.Drawing.Point(846, 5)
        Me.cmdViewReport.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdViewReport.Name = "cmdViewReport"
        Me.cmdViewReport.Size = New System.Drawing.Size(82, 35)
        Me.cmdViewReport.TabIndex = 75
        Me.cmdViewReport.Text = "Report"
        Me.cmdViewReport.UseVisualStyleBackColor = True
        '
        'cmdPassToCoverage
        '
        Me.cmdPassToCoverage.Location = New System.Drawing.Point(934, 5)
        Me.cmdPassToCoverage.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdPassToCoverage.Name = "cmdPassToCoverage"
        Me.cmdPassToCoverage.Size = New System.Drawing.Size(146, 35)
        Me.cmdPassToCoverage.TabIndex = 74
        Me.cmdPassToCoverage.Text = "Pass/Coverage"
        Me.cmdPassToCoverage.UseVisualStyleBackColor = True
        '
        'cmdExport
        '
        Me.cmdExport.Location = New System.Drawing.Point(1086, 5)
        Me.cmdExport.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(204, 35)
        Me.cmdExport.TabIndex = 84
        Me.cmdExport.Text = "Export Custom Vehicles"
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'cmdDeleteTire
        '
        Me.cmdDeleteTire.Location = New System.Drawing.Point(160, 174)
        Me.cmdDeleteTire.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdDeleteTire.Name = "cmdDeleteTire"
        Me.cmdDeleteTire.Size = New System.Drawing.Size(111, 35)
        Me.cmdDeleteTire.TabIndex = 98
        Me.cmdDeleteTire.Text = "Delete Tire"
        Me.cmdDeleteTire.UseVisualStyleBackColor = True
        '
        'cmdCaluclateEvaluationPoints
        '
        Me.cmdCaluclateEvaluationPoints.Location = New System.Drawing.Point(181, 586)
        Me.cmdCaluclateEvaluationPoints.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdCaluclateEvaluationPoints.Name = "cmdCaluclateEvaluationPoints"
        Me.cmdCaluclateEvaluationPoints.Size = New System.Drawing.Size(105, 35)
        Me.cmdCaluclateEvaluationPoints.TabIndex = 91
        Me.cmdCaluclateEvaluationPoints.Text = "Calculate"
        Me.cmdCaluclateEvaluationPoints.UseVisualStyleBackColor = True
        '
        'cmdAddPoint
        '
        Me.cmdAddPoint.Location = New System.Drawing.Point(3, 586)
        Me.cmdAddPoint.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdAddPoint.Name = "cmdAddPoint"
        Me.cmdAddPoint.Size = New System.Drawing.Size(57, 35)
        Me.cmdAddPoint.TabIndex = 84
        Me.cmdAddPoint.Text = "Add"
        Me.cmdAddPoint.UseVisualStyleBackColor = True
        '
        'cmdDeletePoint
        '
        Me.cmdDeletePoint.Location = New System.Drawing.Point(106, 586)
        Me.cmdDeletePoint.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdDeletePoint.Name = "cmdDeletePoint"
        Me.cmdDeletePoint.Size = New System.Drawing.Size(69, 35)
        Me.cmdDeletePoint.TabIndex = 86
        Me.cmdDeletePoint.Text = "Delete"
        Me.cmdDeletePoint.UseVisualStyleBackColor = True
        '
        'grdEvaluationPoints2
        '
        Me.grdEvaluationPoints2.AllowUserToAddRows = False
        Me.grdEvaluationPoints2.AllowUserToDeleteRows = False
        Me.grdEvaluationPoints2.AllowUserToResizeRows = False
        Me.grdEvaluationPoints2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEvaluationPoints2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xCoordinate, Me.yCoordinate})
        Me.tlpPoints.SetColumnSpan(Me.grdEvaluationPoints2, 5)
        Me.grdEvaluationPoints2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdEvaluationPoints2.Location = New System.Drawing.Point(3, 5)
        Me.grdEvaluationPoints2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.grdEvaluationPoints2.MultiSelect = False
        Me.grdEvaluationPoints2.Name = "grdEvaluationPoints2"
        Me.grdEvaluationPoints2.RowHeadersVisible = False
        Me.grdEvaluationPoints2.RowHeadersWidth = 62
        Me.grdEvaluationPoints2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdEvaluationPoints2.Size = New System.Drawing.Size(282, 571)
        Me.grdEvaluationPoints2.TabIndex = 85
        '
        'xCoordinate
        '
        DataGridViewCellStyle7.Format = "N2"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.xCoordinate.DefaultCellStyle = DataGridViewCellStyle7
        Me.xCoordinate.HeaderText = "X (in.)"
        Me.xCoordinate.MinimumWidth = 8
        Me.xCoordinate.Name = "xCoordinate"
        Me.xCoordinate.Width = 80
        '
        'yCoordinate
        '
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.yCoordinate.DefaultCellStyle = DataGridViewCellStyle8
        Me.yCoordinate.HeaderText = "Y (in.)"
        Me.yCoordinate.MinimumWidth = 8
        Me.yCoordinate.Name = "yCoordinate"
        Me.yCoordinate.Width = 80
        '
        'cmdAddTire
        '
        Me.cmdAddTire.Location = New System.Drawing.Point(3, 174)
        Me.cmdAddTire.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdAddTire.Name = "cmdAddTire"
        Me.cmdAddTire.Size = New System.Drawing.Size(111, 35)
        Me.cmdAddTire.TabIndex = 97
        Me.cmdAddTire.Text = "Add Tire"
        Me.cmdAddTire.UseVisualStyleBackColor = True
        '
        'grdTireLoad2
        '
        Me.grdTireLoad2.AllowUserToAddRows = False
        Me.grdTireLoad2.AllowUserToDeleteRows = False
        Me.grdTireLoad2.AllowUserToResizeRows = False
        Me.grdTireLoad2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdTireLoad2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TireNumber, Me.X, Me.Y, Me.PercentOfLoad, Me.Pressure, Me.ContactArea, Me.ShapeType, Me.AspectRatio, Me.UseForStress, Me.UseForESWL, Me.UseForACN, Me.UseForPCR, Me.UseForLED, Me.UseForBeta, Me.NoseGear})
        Me.tlpTire.SetColumnSpan(Me.grdTireLoad2, 5)
        Me.grdTireLoad2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTireLoad2.Location = New System.Drawing.Point(3, 5)
        Me.grdTireLoad2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.grdTireLoad2.MultiSelect = False
        Me.grdTireLoad2.Name = "grdTireLoad2"
        Me.grdTireLoad2.RowHeadersVisible = False
        Me.grdTireLoad2.RowHeadersWidth = 62
        Me.grdTireLoad2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdTireLoad2.Size = New System.Drawing.Size(1587, 129)
        Me.grdTireLoad2.TabIndex = 84
        '
        'TireNumber
        '
        Me.TireNumber.HeaderText = ""
        Me.TireNumber.MinimumWidth = 8
        Me.TireNumber.Name = "TireNumber"
        Me.TireNumber.Width = 30
        '
        'X
        '
        DataGridViewCellStyle17.Format = "N1"
        DataGridViewCellStyle17.NullValue = Nothing
        Me.X.DefaultCellStyle = DataGridViewCellStyle17
        Me.X.HeaderText = "X (in.)"
        Me.X.MinimumWidth = 8
        Me.X.Name = "X"
        Me.X.Width = 70
        '
        'Y
        '
        DataGridViewCellStyle37.Format = "N1"
        DataGridViewCellStyle37.NullValue = Nothing
        Me.Y.DefaultCellStyle = DataGridViewCellStyle37
        Me.Y.HeaderText = "Y (in.)"
        Me.Y.MinimumWidth = 8
        Me.Y.Name = "Y"
        Me.Y.Width = 70
        '
        'PercentOfLoad
        '
        DataGridViewCellStyle38.Format = "N2"
        DataGridViewCellStyle38.NullValue = Nothing
        Me.PercentOfLoad.DefaultCellStyle = DataGridViewCellStyle38
        Me.PercentOfLoad.HeaderText = "Load %"
        Me.PercentOfLoad.MinimumWidth = 8
        Me.PercentOfLoad.Name = "PercentOfLoad"
        Me.PercentOfLoad.Width = 70
        '
        'Pressure
        '
        DataGridViewCellStyle50.Format = "N2"
        DataGridViewCellStyle50.NullValue = Nothing
        Me.Pressure.DefaultCellStyle = DataGridViewCellStyle50
        Me.Pressure.HeaderText = "Pressure (psi)"
        Me.Pressure.MinimumWidth = 8
        Me.Pressure.Name = "Pressure"
        Me.Pressure.Width = 70
        '
        'ContactArea
        '
        DataGridViewCellStyle51.Format = "N2"
        DataGridViewCellStyle51.NullValue = Nothing
        Me.ContactArea.DefaultCellStyle = DataGridViewCellStyle51
        Me.ContactArea.HeaderText = "Calculated contact area "
        Me.ContactArea.MinimumWidth = 8
        Me.ContactArea.Name = "ContactArea"
        Me.ContactArea.ReadOnly = True
        Me.ContactArea.Width = 70
        '
        'ShapeType
        '
        Me.ShapeType.HeaderText = "Shape"
        Me.ShapeType.MinimumWidth = 8
        Me.ShapeType.Name = "ShapeType"
        Me.ShapeType.Width = 80
        '
        'AspectRatio
        '
        DataGridViewCellStyle18.Format = "N3"
        DataGridViewCellStyle18.NullValue = Nothing
        Me.AspectRatio.DefaultCellStyle = DataGridViewCellStyle18
        Me.AspectRatio.HeaderText = "Aspect Ratio"
        Me.AspectRatio.MinimumWidth = 8
        Me.AspectRatio.Name = "AspectRatio"
        Me.AspectRatio.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AspectRatio.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.AspectRatio.Width = 75
        '
        'UseForStress
        '
        Me.UseForStress.HeaderText = "PCC"
        Me.UseForStress.MinimumWidth = 8
        Me.UseForStress.Name = "UseForStress"
        Me.UseForStress.Width = 50
        '
        'UseForESWL
        '
        Me.UseForESWL.HeaderText = "ESWL"
        Me.UseForESWL.MinimumWidth = 8
        Me.UseForESWL.Name = "UseForESWL"
        Me.UseForESWL.Width = 50
        '
        'UseForACN
        '
        Me.UseForACN.HeaderText = "ACN"
        Me.UseForACN.MinimumWidth = 8
        Me.UseForACN.Name = "UseForACN"
        Me.UseForACN.Width = 50
        '
        'UseForPCR
        '
        Me.UseForPCR.HeaderText = "PCR"
        Me.UseForPCR.MinimumWidth = 8
        Me.UseForPCR.Name = "UseForPCR"
        Me.UseForPCR.Width = 50
        '
        'UseForLED
        '
        Me.UseForLED.HeaderText = "LED"
        Me.UseForLED.MinimumWidth = 8
        Me.UseForLED.Name = "UseForLED"
        Me.UseForLED.Width = 50
        '
        'UseForBeta
        '
        Me.UseForBeta.HeaderText = "BETA"
        Me.UseForBeta.MinimumWidth = 8
        Me.UseForBeta.Name = "UseForBeta"
        Me.UseForBeta.Width = 50
        '
        'NoseGear
        '
        Me.NoseGear.HeaderText = "Nose Gear"
        Me.NoseGear.MinimumWidth = 8
        Me.NoseGear.Name = "NoseGear"
        Me.NoseGear.Width = 70
        '
        'lblStandardLoad
        '
        Me.lblStandardLoad.AutoSize = True
        Me.lblStandardLoad.Location = New System.Drawing.Point(3, 160)
        Me.lblStandardLoad.Name = "lblStandardLoad"
        Me.lblStandardLoad.Size = New System.Drawing.Size(141, 20)
        Me.lblStandardLoad.TabIndex = 24
        Me.lblStandardLoad.Text = "Standard Load (lb)"
        Me.lblStandardLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboVehicleSubType
        '
        Me.cboVehicleSubType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVehicleSubType.FormattingEnabled = True
        Me.cboVehicleSubType.Location = New System.Drawing.Point(3, 127)
        Me.cboVehicleSubType.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cboVehicleSubType.Name = "cboVehicleSubType"
        Me.cboVehicleSubType.Size = New System.Drawing.Size(127, 28)
        Me.cboVehicleSubType.TabIndex = 69
        Me.cboVehicleSubType.Visible = False
        '
        'txtStdLoad
        '
        Me.txtStdLoad.Location = New System.Drawing.Point(3, 185)
        Me.txtStdLoad.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.txtStdLoad.Name = "txtStdLoad"
        Me.txtStdLoad.Size = New System.Drawing.Size(109, 26)
        Me.txtStdLoad.TabIndex = 11
        Me.txtStdLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 20)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Vehicle Subtype"
        Me.Label5.Visible = False
        '
        'lblMinLoad
        '
        Me.lblMinLoad.AutoSize = True
        Me.lblMinLoad.Location = New System.Drawing.Point(3, 272)
        Me.lblMinLoad.Name = "lblMinLoad"
        Me.lblMinLoad.Size = New System.Drawing.Size(138, 20)
        Me.lblMinLoad.TabIndex = 27
        Me.lblMinLoad.Text = "Minimum Load (lb)"
        Me.lblMinLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaxLoad
        '
        Me.lblMaxLoad.AutoSize = True
        Me.lblMaxLoad.Location = New System.Drawing.Point(3, 216)
        Me.lblMaxLoad.Name = "lblMaxLoad"
        Me.lblMaxLoad.Size = New System.Drawing.Size(142, 20)
        Me.lblMaxLoad.TabIndex = 26
        Me.lblMaxLoad.Text = "Maximum Load (lb)"
        Me.lblMaxLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMinLoad
        '
        Me.txtMinLoad.Location = New System.Drawing.Point(3, 297)
        Me.txtMinLoad.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.txtMinLoad.Name = "txtMinLoad"
        Me.txtMinLoad.Size = New System.Drawing.Size(109, 26)
        Me.txtMinLoad.TabIndex = 15
        Me.txtMinLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxLoad
        '
        Me.txtMaxLoad.Location = New System.Drawing.Point(3, 241)
        Me.txtMaxLoad.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.txtMaxLoad.Name = "txtMaxLoad"
        Me.txtMaxLoad.Size = New System.Drawing.Size(109, 26)
        Me.txtMaxLoad.TabIndex = 14
        Me.txtMaxLoad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'C1SplitMain
        '
        Me.C1SplitMain.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.C1SplitMain.CollapsingCueColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.tlpAll.SetColumnSpan(Me.C1SplitMain, 1)
        Me.C1SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1SplitMain.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.C1SplitMain.Location = New System.Drawing.Point(3, 113)
        Me.C1SplitMain.Name = "C1SplitMain"
        Me.C1SplitMain.Panels.Add(Me.pnlPropertiesGraphPoints)
        Me.C1SplitMain.Panels.Add(Me.pnlTires)
        Me.C1SplitMain.Size = New System.Drawing.Size(1593, 892)
        Me.C1SplitMain.SplitterWidth = 6
        Me.C1SplitMain.TabIndex = 61
        '
        'pnlPropertiesGraphPoints
        '
        Me.pnlPropertiesGraphPoints.Controls.Add(Me.C1SplitPropertiesGraphPoints)
        Me.pnlPropertiesGraphPoints.Height = 651
        Me.pnlPropertiesGraphPoints.Location = New System.Drawing.Point(0, 0)
        Me.pnlPropertiesGraphPoints.MinHeight = 39
        Me.pnlPropertiesGraphPoints.MinWidth = 39
        Me.pnlPropertiesGraphPoints.Name = "pnlPropertiesGraphPoints"
        Me.pnlPropertiesGraphPoints.Size = New System.Drawing.Size(1593, 651)
        Me.pnlPropertiesGraphPoints.SizeRatio = 73.476R
        Me.pnlPropertiesGraphPoints.TabIndex = 0
        Me.pnlPropertiesGraphPoints.Width = 1593
        '
        'C1SplitPropertiesGraphPoints
        '
        Me.C1SplitPropertiesGraphPoints.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitPropertiesGraphPoints.CollapsingCueColor = System.Drawing.Color.FromArgb(CType(CType(133, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.C1SplitPropertiesGraphPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1SplitPropertiesGraphPoints.Location = New System.Drawing.Point(0, 0)
        Me.C1SplitPropertiesGraphPoints.Name = "C1SplitPropertiesGraphPoints"
        Me.C1SplitPropertiesGraphPoints.Panels.Add(Me.pnlProperties)
        Me.C1SplitPropertiesGraphPoints.Panels.Add(Me.pnlGraph)
        Me.C1SplitPropertiesGraphPoints.Panels.Add(Me.pnlPoints)
        Me.C1SplitPropertiesGraphPoints.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.C1SplitPropertiesGraphPoints.Size = New System.Drawing.Size(1593, 651)
        Me.C1SplitPropertiesGraphPoints.SplitterWidth = 6
        Me.C1SplitPropertiesGraphPoints.TabIndex = 0
        '
        'pnlProperties
        '
        Me.pnlProperties.Collapsible = True
        Me.pnlProperties.Controls.Add(Me.flpProperties)
        Me.pnlProperties.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Left
        Me.pnlProperties.Height = 651
        Me.pnlProperties.KeepRelativeSize = False
        Me.pnlProperties.Location = New System.Drawing.Point(0, 21)
        Me.pnlProperties.MinHeight = 39
        Me.pnlProperties.MinWidth = 39
        Me.pnlProperties.Name = "pnlProperties"
        Me.pnlProperties.Size = New System.Drawing.Size(318, 630)
        Me.pnlProperties.SizeRatio = 20.642R
        Me.pnlProperties.TabIndex = 0
        Me.pnlProperties.Text = "Vehicle Properties"
        Me.pnlProperties.Width = 328
        '
        'flpProperties
        '
        Me.flpProperties.Controls.Add(Me.chkUserDefined)
        Me.flpProperties.Controls.Add(Me.grpVehicleType)
        Me.flpProperties.Controls.Add(Me.Label5)
        Me.flpProperties.Controls.Add(Me.cboVehicleSubType)
        Me.flpProperties.Controls.Add(Me.lblStandardLoad)
        Me.flpProperties.Controls.Add(Me.txtStdLoad)
        Me.flpProperties.Controls.Add(Me.lblMaxLoad)
        Me.flpProperties.Controls.Add(Me.txtMaxLoad)
        Me.flpProperties.Controls.Add(Me.lblMinLoad)
        Me.flpProperties.Controls.Add(Me.txtMinLoad)
        Me.flpProperties.Controls.Add(Me.lblLoadOnMainGear)
        Me.flpProperties.Controls.Add(Me.txtLoadOnMainGear)
        Me.flpProperties.Controls.Add(Me.GroupBox1)
        Me.flpProperties.Controls.Add(Me.GroupBox2)
        Me.flpProperties.Controls.Add(Me.cmdVehicleComments)
        Me.flpProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpProperties.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpProperties.Location = New System.Drawing.Point(0, 0)
        Me.flpProperties.Name = "flpProperties"
        Me.flpProperties.Size = New System.Drawing.Size(318, 630)
        Me.flpProperties.TabIndex = 0
        '
        'chkUserDefined
        '
        Me.chkUserDefined.AutoSize = True
        Me.chkUserDefined.Enabled = False
        Me.chkUserDefined.Location = New System.Drawing.Point(3, 5)
        Me.chkUserDefined.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.chkUserDefined.Name = "chkUserDefined"
        Me.chkUserDefined.Size = New System.Drawing.Size(129, 24)
        Me.chkUserDefined.TabIndex = 12
        Me.chkUserDefined.Text = "User Defined"
        Me.chkUserDefined.UseVisualStyleBackColor = True
        '
        'grpVehicleType
        '
        Me.grpVehicleType.Controls.Add(Me.optVehicleTypeGround)
        Me.grpVehicleType.Controls.Add(Me.optVehicleTypeAircraft)
        Me.grpVehicleType.Location = New System.Drawing.Point(3, 39)
        Me.grpVehicleType.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.grpVehicleType.Name = "grpVehicleType"
        Me.grpVehicleType.Padding = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.grpVehicleType.Size = New System.Drawing.Size(243, 58)
        Me.grpVehicleType.TabIndex = 59
        Me.grpVehicleType.TabStop = False
        Me.grpVehicleType.Text = "Vehicle Category"
        '
        'optVehicleTypeGround
        '
        Me.optVehicleTypeGround.AutoSize = True
        Me.optVehicleTypeGround.Location = New System.Drawing.Point(144, 23)
        Me.optVehicleTypeGround.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.optVehicleTypeGround.Name = "optVehicleTypeGround"
        Me.optVehicleTypeGround.Size = New System.Drawing.Size(92, 24)
        Me.optVehicleTypeGround.TabIndex = 1
        Me.optVehicleTypeGround.TabStop = True
        Me.optVehicleTypeGround.Text = "Ground "
        Me.optVehicleTypeGround.UseVisualStyleBackColor = True
        '
        'optVehicleTypeAircraft
        '
        Me.optVehicleTypeAircraft.AutoSize = True
        Me.optVehicleTypeAircraft.Location = New System.Drawing.Point(15, 23)
        Me.optVehicleTypeAircraft.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.optVehicleTypeAircraft.Name = "optVehicleTypeAircraft"
        Me.optVehicleTypeAircraft.Size = New System.Drawing.Size(85, 24)
        Me.optVehicleTypeAircraft.TabIndex = 0
        Me.optVehicleTypeAircraft.TabStop = True
        Me.optVehicleTypeAircraft.Text = "Aircraft"
        Me.optVehicleTypeAircraft.UseVisualStyleBackColor = True
        '
        'lblLoadOnMainGear
        '
        Me.lblLoadOnMainGear.AutoSize = True
        Me.lblLoadOnMainGear.Location = New System.Drawing.Point(3, 328)
        Me.lblLoadOnMainGear.Name = "lblLoadOnMainGear"
        Me.lblLoadOnMainGear.Size = New System.Drawing.Size(204, 20)
        Me.lblLoadOnMainGear.TabIndex = 89
        Me.lblLoadOnMainGear.Text = "Percent Load on Main Gear"
        Me.lblLoadOnMainGear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLoadOnMainGear
        '
        Me.txtLoadOnMainGear.Enabled = False
        Me.txtLoadOnMainGear.Location = New System.Drawing.Point(3, 353)
        Me.txtLoadOnMainGear.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.txtLoadOnMainGear.Name = "txtLoadOnMainGear"
        Me.txtLoadOnMainGear.Size = New System.Drawing.Size(109, 26)
        Me.txtLoadOnMainGear.TabIndex = 90
        Me.txtLoadOnMainGear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboSurfaceThickness)
        Me.GroupBox1.Controls.Add(Me.cmdSurfaceThicknessHelp)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 387)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 92)
        Me.GroupBox1.TabIndex = 91
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Surface Thickness Group #"
        '
        'cboSurfaceThickness
        '
        Me.cboSurfaceThickness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSurfaceThickness.FormattingEnabled = True
        Me.cboSurfaceThickness.Location = New System.Drawing.Point(16, 42)
        Me.cboSurfaceThickness.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cboSurfaceThickness.Name = "cboSurfaceThickness"
        Me.cboSurfaceThickness.Size = New System.Drawing.Size(88, 28)
        Me.cboSurfaceThickness.TabIndex = 84
        '
        'cmdSurfaceThicknessHelp
        '
        Me.cmdSurfaceThicknessHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdSurfaceThicknessHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSurfaceThicknessHelp.Location = New System.Drawing.Point(162, 35)
        Me.cmdSurfaceThicknessHelp.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdSurfaceThicknessHelp.Name = "cmdSurfaceThicknessHelp"
        Me.cmdSurfaceThicknessHelp.Size = New System.Drawing.Size(38, 38)
        Me.cmdSurfaceThicknessHelp.TabIndex = 45
        Me.cmdSurfaceThicknessHelp.Text = "?"
        Me.cmdSurfaceThicknessHelp.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboBaseThickness)
        Me.GroupBox2.Controls.Add(Me.cmdBaseThicknessHelp)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 485)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 92)
        Me.GroupBox2.TabIndex = 92
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Base Thickness Group #"
        '
        'cboBaseThickness
        '
        Me.cboBaseThickness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseThickness.FormattingEnabled = True
        Me.cboBaseThickness.Location = New System.Drawing.Point(16, 42)
        Me.cboBaseThickness.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cboBaseThickness.Name = "cboBaseThickness"
        Me.cboBaseThickness.Size = New System.Drawing.Size(88, 28)
        Me.cboBaseThickness.TabIndex = 84
        '
        'cmdBaseThicknessHelp
        '
        Me.cmdBaseThicknessHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdBaseThicknessHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBaseThicknessHelp.Location = New System.Drawing.Point(162, 35)
        Me.cmdBaseThicknessHelp.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdBaseThicknessHelp.Name = "cmdBaseThicknessHelp"
        Me.cmdBaseThicknessHelp.Size = New System.Drawing.Size(38, 38)
        Me.cmdBaseThicknessHelp.TabIndex = 45
        Me.cmdBaseThicknessHelp.Text = "?"
        Me.cmdBaseThicknessHelp.UseVisualStyleBackColor = True
        '
        'cmdVehicleComments
        '
        Me.cmdVehicleComments.Location = New System.Drawing.Point(4, 585)
        Me.cmdVehicleComments.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdVehicleComments.Name = "cmdVehicleComments"
        Me.cmdVehicleComments.Size = New System.Drawing.Size(135, 32)
        Me.cmdVehicleComments.TabIndex = 93
        Me.cmdVehicleComments.Text = "Comments"
        Me.cmdVehicleComments.UseVisualStyleBackColor = True
        '
        'pnlGraph
        '
        Me.pnlGraph.Controls.Add(Me.tlpGraph)
        Me.pnlGraph.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Left
        Me.pnlGraph.Height = 651
        Me.pnlGraph.Location = New System.Drawing.Point(334, 0)
        Me.pnlGraph.MinHeight = 39
        Me.pnlGraph.MinWidth = 39
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(965, 651)
        Me.pnlGraph.SizeRatio = 77.015R
        Me.pnlGraph.TabIndex = 1
        Me.pnlGraph.Width = 965
        '
        'tlpGraph
        '
        Me.tlpGraph.ColumnCount = 1
        Me.tlpGraph.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpGraph.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpGraph.Controls.Add(Me.VehicleChart1, 0, 0)
        Me.tlpGraph.Controls.Add(Me.flpCalcFlags, 0, 1)
        Me.tlpGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpGraph.Location = New System.Drawing.Point(0, 0)
        Me.tlpGraph.Name = "tlpGraph"
        Me.tlpGraph.RowCount = 2
        Me.tlpGraph.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpGraph.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpGraph.Size = New System.Drawing.Size(965, 651)
        Me.tlpGraph.TabIndex = 0
        '
        'VehicleChart1
        '
        Me.VehicleChart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VehicleChart1.Location = New System.Drawing.Point(9, 9)
        Me.VehicleChart1.Margin = New System.Windows.Forms.Padding(9, 9, 9, 9)
        Me.VehicleChart1.Name = "VehicleChart1"
        Me.VehicleChart1.Size = New System.Drawing.Size(947, 577)
        Me.VehicleChart1.TabIndex = 0
        '
        'flpCalcFlags
        '
        Me.flpCalcFlags.Controls.Add(Me.Label3)
        Me.flpCalcFlags.Controls.Add(Me.cboFlagSelector)
        Me.flpCalcFlags.Controls.Add(Me.chkNumbers)
        Me.flpCalcFlags.Controls.Add(Me.chkCalculationPoints)
        Me.flpCalcFlags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpCalcFlags.Location = New System.Drawing.Point(4, 600)
        Me.flpCalcFlags.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.flpCalcFlags.Name = "flpCalcFlags"
        Me.flpCalcFlags.Size = New System.Drawing.Size(957, 46)
        Me.flpCalcFlags.TabIndex = 105
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(185, 20)
        Me.Label3.TabIndex = 91
        Me.Label3.Text = "Calculation Flag Selector"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFlagSelector
        '
        Me.cboFlagSelector.FormattingEnabled = True
        Me.cboFlagSelector.Location = New System.Drawing.Point(194, 5)
        Me.cboFlagSelector.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cboFlagSelector.Name = "cboFlagSelector"
        Me.cboFlagSelector.Size = New System.Drawing.Size(106, 28)
        Me.cboFlagSelector.TabIndex = 92
        '
        'chkNumbers
        '
        Me.chkNumbers.AutoSize = True
        Me.chkNumbers.Location = New System.Drawing.Point(306, 5)
        Me.chkNumbers.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.chkNumbers.Name = "chkNumbers"
        Me.chkNumbers.Size = New System.Drawing.Size(129, 24)
        Me.chkNumbers.TabIndex = 90
        Me.chkNumbers.Text = "Tire Numbers"
        Me.chkNumbers.UseVisualStyleBackColor = True
        '
        'chkCalculationPoints
        '
        Me.chkCalculationPoints.AutoSize = True
        Me.chkCalculationPoints.Location = New System.Drawing.Point(441, 5)
        Me.chkCalculationPoints.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.chkCalculationPoints.Name = "chkCalculationPoints"
        Me.chkCalculationPoints.Size = New System.Drawing.Size(157, 24)
        Me.chkCalculationPoints.TabIndex = 93
        Me.chkCalculationPoints.Text = "Evaluation Points"
        Me.chkCalculationPoints.UseVisualStyleBackColor = True
        '
        'pnlPoints
        '
        Me.pnlPoints.Collapsible = True
        Me.pnlPoints.Controls.Add(Me.tlpPoints)
        Me.pnlPoints.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Right
        Me.pnlPoints.Height = 651
        Me.pnlPoints.KeepRelativeSize = False
        Me.pnlPoints.Location = New System.Drawing.Point(1305, 21)
        Me.pnlPoints.MinHeight = 39
        Me.pnlPoints.MinWidth = 39
        Me.pnlPoints.Name = "pnlPoints"
        Me.pnlPoints.Size = New System.Drawing.Size(288, 630)
        Me.pnlPoints.SizeRatio = 5.0R
        Me.pnlPoints.TabIndex = 2
        Me.pnlPoints.Text = "Evaluation Points"
        Me.pnlPoints.Width = 288
        '
        'tlpPoints
        '
        Me.tlpPoints.ColumnCount = 5
        Me.tlpPoints.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPoints.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPoints.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPoints.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpPoints.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPoints.Controls.Add(Me.pbAddEvaluationPointInfo, 1, 1)
        Me.tlpPoints.Controls.Add(Me.grdEvaluationPoints2, 0, 0)
        Me.tlpPoints.Controls.Add(Me.cmdCaluclateEvaluationPoints, 3, 1)
        Me.tlpPoints.Controls.Add(Me.cmdAddPoint, 0, 1)
        Me.tlpPoints.Controls.Add(Me.cmdDeletePoint, 2, 1)
        Me.tlpPoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPoints.Location = New System.Drawing.Point(0, 0)
        Me.tlpPoints.Name = "tlpPoints"
        Me.tlpPoints.RowCount = 2
        Me.tlpPoints.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPoints.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 49.0!))
        Me.tlpPoints.Size = New System.Drawing.Size(288, 630)
        Me.tlpPoints.TabIndex = 0
        '
        'pnlTires
        '
        Me.pnlTires.Controls.Add(Me.tlpTire)
        Me.pnlTires.Height = 235
        Me.pnlTires.Location = New System.Drawing.Point(0, 678)
        Me.pnlTires.MinHeight = 39
        Me.pnlTires.MinWidth = 39
        Me.pnlTires.Name = "pnlTires"
        Me.pnlTires.Size = New System.Drawing.Size(1593, 214)
        Me.pnlTires.TabIndex = 1
        Me.pnlTires.Text = "Tires"
        Me.pnlTires.Width = 1593
        '
        'tlpTire
        '
        Me.tlpTire.ColumnCount = 5
        Me.tlpTire.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTire.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTire.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTire.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTire.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpTire.Controls.Add(Me.pbAddTireInfo, 1, 2)
        Me.tlpTire.Controls.Add(Me.cmdClose, 4, 2)
        Me.tlpTire.Controls.Add(Me.grdTireLoad2, 0, 0)
        Me.tlpTire.Controls.Add(Me.cmdDeleteTire, 2, 2)
        Me.tlpTire.Controls.Add(Me.cmdAddTire, 0, 2)
        Me.tlpTire.Controls.Add(Me.chkAutoMirror, 0, 1)
        Me.tlpTire.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTire.Location = New System.Drawing.Point(0, 0)
        Me.tlpTire.Name = "tlpTire"
        Me.tlpTire.RowCount = 3
        Me.tlpTire.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTire.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTire.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTire.Size = New System.Drawing.Size(1593, 214)
        Me.tlpTire.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(1446, 174)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(111, 35)
        Me.cmdClose.TabIndex = 99
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'chkAutoMirror
        '
        Me.chkAutoMirror.AutoSize = True
        Me.tlpTire.SetColumnSpan(Me.chkAutoMirror, 3)
        Me.chkAutoMirror.Location = New System.Drawing.Point(3, 142)
        Me.chkAutoMirror.Name = "chkAutoMirror"
        Me.chkAutoMirror.Size = New System.Drawing.Size(325, 24)
        Me.chkAutoMirror.TabIndex = 100
        Me.chkAutoMirror.Text = "Automatically mirror edits for opposite tire"
        Me.chkAutoMirror.UseVisualStyleBackColor = True
        '
        'tlpAll
        '
        Me.tlpAll.ColumnCount = 2
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAll.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpAll.Controls.Add(Me.C1SplitMain, 0, 1)
        Me.tlpAll.Controls.Add(Me.gbSelectedVehicle, 0, 0)
        Me.tlpAll.Controls.Add(Me.flpEditStandard, 1, 0)
        Me.tlpAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAll.Location = New System.Drawing.Point(0, 0)
        Me.tlpAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tlpAll.Name = "tlpAll"
        Me.tlpAll.RowCount = 2
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpAll.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAll.Size = New System.Drawing.Size(1599, 1008)
        Me.tlpAll.TabIndex = 0
        '
        'flpEditStandard
        '
        Me.flpEditStandard.Controls.Add(Me.chkEditStandard)
        Me.flpEditStandard.Controls.Add(Me.pbEditStandardVehicles)
        Me.flpEditStandard.Location = New System.Drawing.Point(1321, 5)
        Me.flpEditStandard.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.flpEditStandard.Name = "flpEditStandard"
        Me.flpEditStandard.Size = New System.Drawing.Size(274, 98)
        Me.flpEditStandard.TabIndex = 102
        '
        'chkEditStandard
        '
        Me.chkEditStandard.AutoSize = True
        Me.chkEditStandard.Location = New System.Drawing.Point(4, 5)
        Me.chkEditStandard.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkEditStandard.Name = "chkEditStandard"
        Me.chkEditStandard.Size = New System.Drawing.Size(197, 24)
        Me.chkEditStandard.TabIndex = 103
        Me.chkEditStandard.Text = "Edit Standard Vehicles"
        Me.chkEditStandard.UseVisualStyleBackColor = True
        '
        'pbEditStandardVehicles
        '
        Me.pbEditStandardVehicles.Image = Global.pc07.UI.Common.My.Resources.Resources.BlueInfo
        Me.pbEditStandardVehicles.Location = New System.Drawing.Point(209, 5)
        Me.pbEditStandardVehicles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pbEditStandardVehicles.Name = "pbEditStandardVehicles"
        Me.pbEditStandardVehicles.Size = New System.Drawing.Size(27, 28)
        Me.pbEditStandardVehicles.TabIndex = 104
        Me.pbEditStandardVehicles.TabStop = False
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle19.Format = "N1"
        DataGridViewCellStyle19.NullValue = Nothing
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridViewTextBoxColumn1.HeaderText = "X (in.)"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 80
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle20.Format = "N1"
        DataGridViewCellStyle20.NullValue = Nothing
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewTextBoxColumn2.HeaderText = "Y (in.)"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = ""
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 30
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle39.Format = "N1"
        DataGridViewCellStyle39.NullValue = Nothing
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle39
        Me.DataGridViewTextBoxColumn4.HeaderText = "X (in.)"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 70
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle40.Format = "N1"
        DataGridViewCellStyle40.NullValue = Nothing
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle40
        Me.DataGridViewTextBoxColumn5.HeaderText = "Y (in.)"
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 70
        '
        'DataGridViewTextBoxColumn6
        '
        DataGridViewCellStyle41.Format = "N2"
        DataGridViewCellStyle41.NullValue = Nothing
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle41
        Me.DataGridViewTextBoxColumn6.HeaderText = "Load %"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 70
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle42.Format = "N2"
        DataGridViewCellStyle42.NullValue = Nothing
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle42
        Me.DataGridViewTextBoxColumn7.HeaderText = "Pressure (psi)"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Width = 70
        '
        'DataGridViewTextBoxColumn8
        '
        DataGridViewCellStyle43.Format = "N2"
        DataGridViewCellStyle43.NullValue = Nothing
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle43
        Me.DataGridViewTextBoxColumn8.HeaderText = "Contact area (sq. in.)"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Width = 70
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.HeaderText = "Calculated contact area "
        Me.DataGridViewTextBoxColumn9.MinimumWidth = 10
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Width = 200
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.HeaderText = "Shape"
        Me.DataGridViewComboBoxColumn1.MinimumWidth = 8
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Width = 80
        '
        'DataGridViewTextBoxColumn10
        '
        DataGridViewCellStyle52.Format = "N3"
        DataGridViewCellStyle52.NullValue = Nothing
        Me.DataGridViewTextBoxColumn10.DefaultCellStyle = DataGridViewCellStyle52
        Me.DataGridViewTextBoxColumn10.HeaderText = "Aspect Ratio"
        Me.DataGridViewTextBoxColumn10.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn10.Width = 75
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "PCC"
        Me.DataGridViewCheckBoxColumn1.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Width = 50
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.HeaderText = "ESWL"
        Me.DataGridViewCheckBoxColumn2.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Width = 50
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.HeaderText = "ACN"
        Me.DataGridViewCheckBoxColumn3.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Width = 50
        '
        'DataGridViewCheckBoxColumn4
        '
        Me.DataGridViewCheckBoxColumn4.HeaderText = "PCR"
        Me.DataGridViewCheckBoxColumn4.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn4.Name = "DataGridViewCheckBoxColumn4"
        Me.DataGridViewCheckBoxColumn4.Width = 50
        '
        'DataGridViewCheckBoxColumn5
        '
        Me.DataGridViewCheckBoxColumn5.HeaderText = "LED"
        Me.DataGridViewCheckBoxColumn5.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn5.Name = "DataGridViewCheckBoxColumn5"
        Me.DataGridViewCheckBoxColumn5.Width = 50
        '
        'DataGridViewCheckBoxColumn6
        '
        Me.DataGridViewCheckBoxColumn6.HeaderText = "BETA"
        Me.DataGridViewCheckBoxColumn6.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn6.Name = "DataGridViewCheckBoxColumn6"
        Me.DataGridViewCheckBoxColumn6.Width = 50
        '
        'DataGridViewCheckBoxColumn7
        '
        Me.DataGridViewCheckBoxColumn7.HeaderText = "Nose Gear"
        Me.DataGridViewCheckBoxColumn7.MinimumWidth = 8
        Me.DataGridViewCheckBoxColumn7.Name = "DataGridViewCheckBoxColumn7"
        Me.DataGridViewCheckBoxColumn7.Width = 70
        '
        'pbAddTireInfo
        '
        Me.pbAddTireInfo.Image = Global.pc07.UI.Common.My.Resources.Resources.BlueInfo
        Me.pbAddTireInfo.Location = New System.Drawing.Point(121, 174)
        Me.pbAddTireInfo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pbAddTireInfo.Name = "pbAddTireInfo"
        Me.pbAddTireInfo.Size = New System.Drawing.Size(32, 28)
        Me.pbAddTireInfo.TabIndex = 101
        Me.pbAddTireInfo.TabStop = False
        '
        'pbAddEvaluationPointInfo
        '
        Me.pbAddEvaluationPointInfo.Image = Global.pc07.UI.Common.My.Resources.Resources.BlueInfo
        Me.pbAddEvaluationPointInfo.Location = New System.Drawing.Point(67, 586)
        Me.pbAddEvaluationPointInfo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pbAddEvaluationPointInfo.Name = "pbAddEvaluationPointInfo"
        Me.pbAddEvaluationPointInfo.Size = New System.Drawing.Size(32, 28)
        Me.pbAddEvaluationPointInfo.TabIndex = 102
        Me.pbAddEvaluationPointInfo.TabStop = False
        '
        'EditVehiclesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1599, 1008)
        Me.Controls.Add(Me.tlpAll)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Name = "EditVehiclesForm"
        Me.Text = "Edit Vehicles"
        Me.gbSelectedVehicle.ResumeLayout(False)
        Me.gbSelectedVehicle.PerformLayout()
        Me.flpSelectedVehicle.ResumeLayout(False)
        CType(Me.grdEvaluationPoints2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTireLoad2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitMain.ResumeLayout(False)
        Me.pnlPropertiesGraphPoints.ResumeLayout(False)
        CType(Me.C1SplitPropertiesGraphPoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitPropertiesGraphPoints.ResumeLayout(False)
        Me.pnlProperties.ResumeLayout(False)
        Me.flpProperties.ResumeLayout(False)
        Me.flpProperties.PerformLayout()
        Me.grpVehicleType.ResumeLayout(False)
        Me.grpVehicleType.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlGraph.ResumeLayout(False)
        Me.tlpGraph.ResumeLayout(False)
        Me.flpCalcFlags.ResumeLayout(False)
        Me.flpCalcFlags.PerformLayout()
        Me.pnlPoints.ResumeLayout(False)
        Me.tlpPoints.ResumeLayout(False)
        Me.pnlTires.ResumeLayout(False)
        Me.tlpTire.ResumeLayout(False)
        Me.tlpTire.PerformLayout()
        Me.tlpAll.ResumeLayout(False)
        Me.tlpAll.PerformLayout()
        Me.flpEditStandard.ResumeLayout(False)
        Me.flpEditStandard.PerformLayout()
        CType(Me.pbEditStandardVehicles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAddTireInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAddEvaluationPointInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbSelectedVehicle As System.Windows.Forms.GroupBox

    Friend WithEvents cmdDeleteTire As System.Windows.Forms.Button
    Friend WithEvents cmdAddPoint As System.Windows.Forms.Button
    Friend WithEvents cmdDeletePoint As System.Windows.Forms.Button
    Friend WithEvents grdEvaluationPoints2 As System.Windows.Forms.DataGridView
    Friend WithEvents cmdAddTire As System.Windows.Forms.Button
    Friend WithEvents grdTireLoad2 As System.Windows.Forms.DataGridView
    Friend WithEvents lblStandardLoad As System.Windows.Forms.Label
    Friend WithEvents txtStdLoad As System.Windows.Forms.TextBox
    Friend WithEvents lblMinLoad As System.Windows.Forms.Label
    Friend WithEvents lblMaxLoad As System.Windows.Forms.Label
    Friend WithEvents txtMinLoad As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxLoad As System.Windows.Forms.TextBox
    Friend WithEvents grpVehicleType As System.Windows.Forms.GroupBox
    Friend WithEvents tlpAll As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpCalcFlags As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboFlagSelector As System.Windows.Forms.ComboBox
    Friend WithEvents cboVehicleSubType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdCaluclateEvaluationPoints As System.Windows.Forms.Button
    Friend WithEvents C1SplitMain As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents pnlPropertiesGraphPoints As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents pnlTires As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents tlpGraph As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents C1SplitPropertiesGraphPoints As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents pnlProperties As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents pnlGraph As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents pnlPoints As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents tlpPoints As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTire As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpProperties As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpSelectedVehicle As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblLoadOnMainGear As System.Windows.Forms.Label
    Friend WithEvents txtLoadOnMainGear As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSurfaceThickness As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSurfaceThicknessHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboBaseThickness As System.Windows.Forms.ComboBox
    Friend WithEvents cmdBaseThicknessHelp As System.Windows.Forms.Button
    Friend WithEvents VehicleChart1 As SMS04AddIn.UI.VehicleChart
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn5 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn6 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn7 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TireNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PercentOfLoad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pressure As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContactArea As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ShapeType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents AspectRatio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UseForStress As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UseForESWL As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UseForACN As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UseForPCR As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UseForLED As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents UseForBeta As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents NoseGear As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents xCoordinate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents yCoordinate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pbAddTireInfo As System.Windows.Forms.PictureBox
    Friend WithEvents pbAddEvaluationPointInfo As System.Windows.Forms.PictureBox
End Class
