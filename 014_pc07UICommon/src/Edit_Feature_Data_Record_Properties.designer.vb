<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Edit_Feature_Data_Record_Properties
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
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblUse = New System.Windows.Forms.Label()
        Me.cmbUse = New System.Windows.Forms.ComboBox()
        Me.cmbSurfaceType = New System.Windows.Forms.ComboBox()
        Me.lblSurfaceType = New System.Windows.Forms.Label()
        Me.txtPCI = New System.Windows.Forms.TextBox()
        Me.lblConditionPCI = New System.Windows.Forms.Label()
        Me.cmbTrafficArea = New System.Windows.Forms.ComboBox()
        Me.lblTrafficArea = New System.Windows.Forms.Label()
        Me.cmbSubgradeCategory = New System.Windows.Forms.ComboBox()
        Me.lblSubgradeCategory = New System.Windows.Forms.Label()
        Me.txtPercentLoad = New System.Windows.Forms.TextBox()
        Me.lblPercentLoad = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.grpInventory = New System.Windows.Forms.GroupBox()
        Me.cmdRefreshSectionProperties = New System.Windows.Forms.Button()
        Me.grpName = New System.Windows.Forms.GroupBox()
        Me.tlpName = New System.Windows.Forms.TableLayoutPanel()
        Me.grpPavementUse = New System.Windows.Forms.GroupBox()
        Me.tlpUse = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpUseSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.flpUseCategory = New System.Windows.Forms.FlowLayoutPanel()
        Me.optAirfield = New System.Windows.Forms.RadioButton()
        Me.optRoadway = New System.Windows.Forms.RadioButton()
        Me.grpSurfaceType = New System.Windows.Forms.GroupBox()
        Me.tlpSurface = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpSurfaceSelection = New System.Windows.Forms.TableLayoutPanel()
        Me.flpSurfaceCategory = New System.Windows.Forms.FlowLayoutPanel()
        Me.optFlexibleSurface = New System.Windows.Forms.RadioButton()
        Me.optRigidSurface = New System.Windows.Forms.RadioButton()
        Me.optUnsurfaced = New System.Windows.Forms.RadioButton()
        Me.grpInspection = New System.Windows.Forms.GroupBox()
        Me.tlpInspectionData = New System.Windows.Forms.TableLayoutPanel()
        Me.flpCondition = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpSCI = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdCalculateSCICbCr = New System.Windows.Forms.Button()
        Me.label5 = New System.Windows.Forms.Label()
        Me.txtSCI = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.txtCB = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.txtCR = New System.Windows.Forms.TextBox()
        Me.grpAnalysisData = New System.Windows.Forms.GroupBox()
        Me.tlpStructure = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpLoadFrequency = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLoadFrequency = New System.Windows.Forms.Label()
        Me.cmbAnalysisLoadFreq = New System.Windows.Forms.ComboBox()
        Me.chkEvidenceOfFrost = New System.Windows.Forms.CheckBox()
        Me.tlpTrafficArea = New System.Windows.Forms.TableLayoutPanel()
        Me.flpStructureCategory = New System.Windows.Forms.FlowLayoutPanel()
        Me.optRigidStructure = New System.Windows.Forms.RadioButton()
        Me.optFlexibleStructure = New System.Windows.Forms.RadioButton()
        Me.optUnsurfacedStructure = New System.Windows.Forms.RadioButton()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.flpMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.grpInventory.SuspendLayout()
        Me.grpName.SuspendLayout()
        Me.tlpName.SuspendLayout()
        Me.grpPavementUse.SuspendLayout()
        Me.tlpUse.SuspendLayout()
        Me.tlpUseSelection.SuspendLayout()
        Me.flpUseCategory.SuspendLayout()
        Me.grpSurfaceType.SuspendLayout()
        Me.tlpSurface.SuspendLayout()
        Me.tlpSurfaceSelection.SuspendLayout()
        Me.flpSurfaceCategory.SuspendLayout()
        Me.grpInspection.SuspendLayout()
        Me.tlpInspectionData.SuspendLayout()
        Me.flpCondition.SuspendLayout()
        Me.flpSCI.SuspendLayout()
        Me.grpAnalysisData.SuspendLayout()
        Me.tlpStructure.SuspendLayout()
        Me.tlpLoadFrequency.SuspendLayout()
        Me.tlpTrafficArea.SuspendLayout()
        Me.flpStructureCategory.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.flpMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(2, 3)
        Me.txtName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(225, 20)
        Me.txtName.TabIndex = 1
        '
        'lblUse
        '
        Me.lblUse.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUse.AutoSize = True
        Me.lblUse.Location = New System.Drawing.Point(2, 6)
        Me.lblUse.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUse.Name = "lblUse"
        Me.lblUse.Size = New System.Drawing.Size(63, 13)
        Me.lblUse.TabIndex = 2
        Me.lblUse.Text = "Branch Use"
        '
        'cmbUse
        '
        Me.cmbUse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUse.FormattingEnabled = True
        Me.cmbUse.Location = New System.Drawing.Point(69, 2)
        Me.cmbUse.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbUse.Name = "cmbUse"
        Me.cmbUse.Size = New System.Drawing.Size(168, 21)
        Me.cmbUse.TabIndex = 3
        '
        'cmbSurfaceType
        '
        Me.cmbSurfaceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSurfaceType.FormattingEnabled = True
        Me.cmbSurfaceType.Location = New System.Drawing.Point(73, 2)
        Me.cmbSurfaceType.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbSurfaceType.Name = "cmbSurfaceType"
        Me.cmbSurfaceType.Size = New System.Drawing.Size(223, 21)
        Me.cmbSurfaceType.TabIndex = 5
        '
        'lblSurfaceType
        '
        Me.lblSurfaceType.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblSurfaceType.AutoSize = True
        Me.lblSurfaceType.Location = New System.Drawing.Point(2, 6)
        Me.lblSurfaceType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSurfaceType.Name = "lblSurfaceType"
        Me.lblSurfaceType.Size = New System.Drawing.Size(67, 13)
        Me.lblSurfaceType.TabIndex = 4
        Me.lblSurfaceType.Text = "Surface type"
        '
        'txtPCI
        '
        Me.txtPCI.Location = New System.Drawing.Point(30, 2)
        Me.txtPCI.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPCI.Name = "txtPCI"
        Me.txtPCI.Size = New System.Drawing.Size(40, 20)
        Me.txtPCI.TabIndex = 9
        '
        'lblConditionPCI
        '
        Me.lblConditionPCI.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblConditionPCI.AutoSize = True
        Me.lblConditionPCI.Location = New System.Drawing.Point(2, 5)
        Me.lblConditionPCI.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblConditionPCI.Name = "lblConditionPCI"
        Me.lblConditionPCI.Size = New System.Drawing.Size(24, 13)
        Me.lblConditionPCI.TabIndex = 8
        Me.lblConditionPCI.Text = "PCI"
        '
        'cmbTrafficArea
        '
        Me.cmbTrafficArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrafficArea.FormattingEnabled = True
        Me.cmbTrafficArea.Location = New System.Drawing.Point(102, 2)
        Me.cmbTrafficArea.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbTrafficArea.Name = "cmbTrafficArea"
        Me.cmbTrafficArea.Size = New System.Drawing.Size(146, 21)
        Me.cmbTrafficArea.TabIndex = 11
        '
        'lblTrafficArea
        '
        Me.lblTrafficArea.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblTrafficArea.AutoSize = True
        Me.lblTrafficArea.Location = New System.Drawing.Point(37, 6)
        Me.lblTrafficArea.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTrafficArea.Name = "lblTrafficArea"
        Me.lblTrafficArea.Size = New System.Drawing.Size(61, 13)
        Me.lblTrafficArea.TabIndex = 10
        Me.lblTrafficArea.Text = "Traffic area"
        '
        'cmbSubgradeCategory
        '
        Me.cmbSubgradeCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubgradeCategory.FormattingEnabled = True
        Me.cmbSubgradeCategory.Location = New System.Drawing.Point(2, 485)
        Me.cmbSubgradeCategory.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbSubgradeCategory.Name = "cmbSubgradeCategory"
        Me.cmbSubgradeCategory.Size = New System.Drawing.Size(118, 21)
        Me.cmbSubgradeCategory.TabIndex = 13
        '
        'lblSubgradeCategory
        '
        Me.lblSubgradeCategory.AutoSize = True
        Me.lblSubgradeCategory.Location = New System.Drawing.Point(2, 508)
        Me.lblSubgradeCategory.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSubgradeCategory.Name = "lblSubgradeCategory"
        Me.lblSubgradeCategory.Size = New System.Drawing.Size(101, 13)
        Me.lblSubgradeCategory.TabIndex = 12
        Me.lblSubgradeCategory.Text = "Subgrade Category:"
        '
        'txtPercentLoad
        '
        Me.txtPercentLoad.Location = New System.Drawing.Point(195, 2)
        Me.txtPercentLoad.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPercentLoad.Name = "txtPercentLoad"
        Me.txtPercentLoad.Size = New System.Drawing.Size(40, 20)
        Me.txtPercentLoad.TabIndex = 15
        '
        'lblPercentLoad
        '
        Me.lblPercentLoad.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPercentLoad.AutoSize = True
        Me.lblPercentLoad.Location = New System.Drawing.Point(74, 5)
        Me.lblPercentLoad.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPercentLoad.Name = "lblPercentLoad"
        Me.lblPercentLoad.Size = New System.Drawing.Size(117, 13)
        Me.lblPercentLoad.TabIndex = 14
        Me.lblPercentLoad.Text = "% Load-related Distress"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(252, 545)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 26)
        Me.cmdClose.TabIndex = 16
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdRename
        '
        Me.cmdRename.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdRename.Location = New System.Drawing.Point(231, 2)
        Me.cmdRename.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(65, 23)
        Me.cmdRename.TabIndex = 17
        Me.cmdRename.Text = "&Rename"
        Me.cmdRename.UseVisualStyleBackColor = True
        Me.cmdRename.Visible = False
        '
        'grpInventory
        '
        Me.grpInventory.Controls.Add(Me.cmdRefreshSectionProperties)
        Me.grpInventory.Controls.Add(Me.grpName)
        Me.grpInventory.Controls.Add(Me.grpPavementUse)
        Me.grpInventory.Controls.Add(Me.grpSurfaceType)
        Me.grpInventory.Location = New System.Drawing.Point(2, 2)
        Me.grpInventory.Margin = New System.Windows.Forms.Padding(2)
        Me.grpInventory.Name = "grpInventory"
        Me.grpInventory.Padding = New System.Windows.Forms.Padding(2)
        Me.grpInventory.Size = New System.Drawing.Size(323, 253)
        Me.grpInventory.TabIndex = 18
        Me.grpInventory.TabStop = False
        Me.grpInventory.Text = "Inventory Properties"
        '
        'cmdRefreshSectionProperties
        '
        Me.cmdRefreshSectionProperties.Location = New System.Drawing.Point(7, 229)
        Me.cmdRefreshSectionProperties.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdRefreshSectionProperties.Name = "cmdRefreshSectionProperties"
        Me.cmdRefreshSectionProperties.Size = New System.Drawing.Size(217, 22)
        Me.cmdRefreshSectionProperties.TabIndex = 24
        Me.cmdRefreshSectionProperties.Text = "Refresh Properties from PAVER Section"
        Me.cmdRefreshSectionProperties.UseVisualStyleBackColor = True
        '
        'grpName
        '
        Me.grpName.AutoSize = True
        Me.grpName.Controls.Add(Me.tlpName)
        Me.grpName.Location = New System.Drawing.Point(10, 18)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(304, 46)
        Me.grpName.TabIndex = 23
        Me.grpName.TabStop = False
        Me.grpName.Text = "Name"
        '
        'tlpName
        '
        Me.tlpName.AutoSize = True
        Me.tlpName.ColumnCount = 2
        Me.tlpName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpName.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpName.Controls.Add(Me.cmdRename, 1, 0)
        Me.tlpName.Controls.Add(Me.txtName, 0, 0)
        Me.tlpName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpName.Location = New System.Drawing.Point(3, 16)
        Me.tlpName.Name = "tlpName"
        Me.tlpName.RowCount = 1
        Me.tlpName.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpName.Size = New System.Drawing.Size(298, 27)
        Me.tlpName.TabIndex = 23
        '
        'grpPavementUse
        '
        Me.grpPavementUse.AutoSize = True
        Me.grpPavementUse.Controls.Add(Me.tlpUse)
        Me.grpPavementUse.Location = New System.Drawing.Point(7, 66)
        Me.grpPavementUse.Margin = New System.Windows.Forms.Padding(2)
        Me.grpPavementUse.Name = "grpPavementUse"
        Me.grpPavementUse.Padding = New System.Windows.Forms.Padding(2)
        Me.grpPavementUse.Size = New System.Drawing.Size(308, 75)
        Me.grpPavementUse.TabIndex = 21
        Me.grpPavementUse.TabStop = False
        Me.grpPavementUse.Text = "Pavement Use"
        '
        'tlpUse
        '
        Me.tlpUse.AutoSize = True
        Me.tlpUse.ColumnCount = 1
        Me.tlpUse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUse.Controls.Add(Me.tlpUseSelection, 0, 1)
        Me.tlpUse.Controls.Add(Me.flpUseCategory, 0, 0)
        Me.tlpUse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpUse.Location = New System.Drawing.Point(2, 15)
        Me.tlpUse.Name = "tlpUse"
        Me.tlpUse.RowCount = 2
        Me.tlpUse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpUse.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpUse.Size = New System.Drawing.Size(304, 58)
        Me.tlpUse.TabIndex = 23
        '
        'tlpUseSelection
        '
        Me.tlpUseSelection.AutoSize = True
        Me.tlpUseSelection.ColumnCount = 2
        Me.tlpUseSelection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpUseSelection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUseSelection.Controls.Add(Me.cmbUse, 1, 0)
        Me.tlpUseSelection.Controls.Add(Me.lblUse, 0, 0)
        Me.tlpUseSelection.Location = New System.Drawing.Point(3, 30)
        Me.tlpUseSelection.Name = "tlpUseSelection"
        Me.tlpUseSelection.RowCount = 1
        Me.tlpUseSelection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpUseSelection.Size = New System.Drawing.Size(239, 25)
        Me.tlpUseSelection.TabIndex = 24
        '
        'flpUseCategory
        '
        Me.flpUseCategory.AutoSize = True
        Me.flpUseCategory.Controls.Add(Me.optAirfield)
        Me.flpUseCategory.Controls.Add(Me.optRoadway)
        Me.flpUseCategory.Location = New System.Drawing.Point(3, 3)
        Me.flpUseCategory.Name = "flpUseCategory"
        Me.flpUseCategory.Size = New System.Drawing.Size(134, 21)
        Me.flpUseCategory.TabIndex = 22
        '
        'optAirfield
        '
        Me.optAirfield.AutoSize = True
        Me.optAirfield.Location = New System.Drawing.Point(2, 2)
        Me.optAirfield.Margin = New System.Windows.Forms.Padding(2)
        Me.optAirfield.Name = "optAirfield"
        Me.optAirfield.Size = New System.Drawing.Size(56, 17)
        Me.optAirfield.TabIndex = 20
        Me.optAirfield.TabStop = True
        Me.optAirfield.Text = "Airfield"
        Me.optAirfield.UseVisualStyleBackColor = True
        '
        'optRoadway
        '
        Me.optRoadway.AutoSize = True
        Me.optRoadway.Location = New System.Drawing.Point(62, 2)
        Me.optRoadway.Margin = New System.Windows.Forms.Padding(2)
        Me.optRoadway.Name = "optRoadway"
        Me.optRoadway.Size = New System.Drawing.Size(70, 17)
        Me.optRoadway.TabIndex = 21
        Me.optRoadway.TabStop = True
        Me.optRoadway.Text = "Roadway"
        Me.optRoadway.UseVisualStyleBackColor = True
        '
        'grpSurfaceType
        '
        Me.grpSurfaceType.AutoSize = True
        Me.grpSurfaceType.Controls.Add(Me.tlpSurface)
        Me.grpSurfaceType.Location = New System.Drawing.Point(7, 150)
        Me.grpSurfaceType.Margin = New System.Windows.Forms.Padding(2)
        Me.grpSurfaceType.Name = "grpSurfaceType"
        Me.grpSurfaceType.Padding = New System.Windows.Forms.Padding(2)
        Me.grpSurfaceType.Size = New System.Drawing.Size(308, 75)
        Me.grpSurfaceType.TabIndex = 21
        Me.grpSurfaceType.TabStop = False
        Me.grpSurfaceType.Text = "Pavement Surface "
        '
        'tlpSurface
        '
        Me.tlpSurface.AutoSize = True
        Me.tlpSurface.ColumnCount = 1
        Me.tlpSurface.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSurface.Controls.Add(Me.tlpSurfaceSelection, 0, 1)
        Me.tlpSurface.Controls.Add(Me.flpSurfaceCategory, 0, 0)
        Me.tlpSurface.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSurface.Location = New System.Drawing.Point(2, 15)
        Me.tlpSurface.Name = "tlpSurface"
        Me.tlpSurface.RowCount = 2
        Me.tlpSurface.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpSurface.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpSurface.Size = New System.Drawing.Size(304, 58)
        Me.tlpSurface.TabIndex = 23
        '
        'tlpSurfaceSelection
        '
        Me.tlpSurfaceSelection.AutoSize = True
        Me.tlpSurfaceSelection.ColumnCount = 2
        Me.tlpSurfaceSelection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpSurfaceSelection.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSurfaceSelection.Controls.Add(Me.lblSurfaceType, 0, 0)
        Me.tlpSurfaceSelection.Controls.Add(Me.cmbSurfaceType, 1, 0)
        Me.tlpSurfaceSelection.Location = New System.Drawing.Point(3, 30)
        Me.tlpSurfaceSelection.Name = "tlpSurfaceSelection"
        Me.tlpSurfaceSelection.RowCount = 1
        Me.tlpSurfaceSelection.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSurfaceSelection.Size = New System.Drawing.Size(298, 25)
        Me.tlpSurfaceSelection.TabIndex = 24
        '
        'flpSurfaceCategory
        '
        Me.flpSurfaceCategory.AutoSize = True
        Me.flpSurfaceCategory.Controls.Add(Me.optFlexibleSurface)
        Me.flpSurfaceCategory.Controls.Add(Me.optRigidSurface)
        Me.flpSurfaceCategory.Controls.Add(Me.optUnsurfaced)
        Me.flpSurfaceCategory.Location = New System.Drawing.Point(3, 3)
        Me.flpSurfaceCategory.Name = "flpSurfaceCategory"
        Me.flpSurfaceCategory.Size = New System.Drawing.Size(281, 21)
        Me.flpSurfaceCategory.TabIndex = 22
        '
        'optFlexibleSurface
        '
        Me.optFlexibleSurface.AutoSize = True
        Me.optFlexibleSurface.Location = New System.Drawing.Point(2, 2)
        Me.optFlexibleSurface.Margin = New System.Windows.Forms.Padding(2)
        Me.optFlexibleSurface.Name = "optFlexibleSurface"
        Me.optFlexibleSurface.Size = New System.Drawing.Size(100, 17)
        Me.optFlexibleSurface.TabIndex = 18
        Me.optFlexibleSurface.TabStop = True
        Me.optFlexibleSurface.Text = "Flexible Surface"
        Me.optFlexibleSurface.UseVisualStyleBackColor = True
        '
        'optRigidSurface
        '
        Me.optRigidSurface.AutoSize = True
        Me.optRigidSurface.Location = New System.Drawing.Point(106, 2)
        Me.optRigidSurface.Margin = New System.Windows.Forms.Padding(2)
        Me.optRigidSurface.Name = "optRigidSurface"
        Me.optRigidSurface.Size = New System.Drawing.Size(89, 17)
        Me.optRigidSurface.TabIndex = 19
        Me.optRigidSurface.TabStop = True
        Me.optRigidSurface.Text = "Rigid Surface"
        Me.optRigidSurface.UseVisualStyleBackColor = True
        '
        'optUnsurfaced
        '
        Me.optUnsurfaced.AutoSize = True
        Me.optUnsurfaced.Location = New System.Drawing.Point(199, 2)
        Me.optUnsurfaced.Margin = New System.Windows.Forms.Padding(2)
        Me.optUnsurfaced.Name = "optUnsurfaced"
        Me.optUnsurfaced.Size = New System.Drawing.Size(80, 17)
        Me.optUnsurfaced.TabIndex = 20
        Me.optUnsurfaced.TabStop = True
        Me.optUnsurfaced.Text = "Unsurfaced"
        Me.optUnsurfaced.UseVisualStyleBackColor = True
        '
        'grpInspection
        '
        Me.grpInspection.Controls.Add(Me.tlpInspectionData)
        Me.grpInspection.Location = New System.Drawing.Point(2, 259)
        Me.grpInspection.Margin = New System.Windows.Forms.Padding(2)
        Me.grpInspection.Name = "grpInspection"
        Me.grpInspection.Padding = New System.Windows.Forms.Padding(2)
        Me.grpInspection.Size = New System.Drawing.Size(323, 81)
        Me.grpInspection.TabIndex = 19
        Me.grpInspection.TabStop = False
        Me.grpInspection.Text = "Inspection Data"
        '
        'tlpInspectionData
        '
        Me.tlpInspectionData.AutoSize = True
        Me.tlpInspectionData.ColumnCount = 1
        Me.tlpInspectionData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInspectionData.Controls.Add(Me.flpCondition, 0, 0)
        Me.tlpInspectionData.Controls.Add(Me.flpSCI, 0, 1)
        Me.tlpInspectionData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInspectionData.Location = New System.Drawing.Point(2, 15)
        Me.tlpInspectionData.Name = "tlpInspectionData"
        Me.tlpInspectionData.RowCount = 2
        Me.tlpInspectionData.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpInspectionData.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpInspectionData.Size = New System.Drawing.Size(319, 64)
        Me.tlpInspectionData.TabIndex = 23
        '
        'flpCondition
        '
        Me.flpCondition.AutoSize = True
        Me.flpCondition.Controls.Add(Me.lblConditionPCI)
        Me.flpCondition.Controls.Add(Me.txtPCI)
        Me.flpCondition.Controls.Add(Me.lblPercentLoad)
        Me.flpCondition.Controls.Add(Me.txtPercentLoad)
        Me.flpCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpCondition.Location = New System.Drawing.Point(3, 3)
        Me.flpCondition.Name = "flpCondition"
        Me.flpCondition.Size = New System.Drawing.Size(313, 24)
        Me.flpCondition.TabIndex = 22
        '
        'flpSCI
        '
        Me.flpSCI.AutoSize = True
        Me.flpSCI.Controls.Add(Me.cmdCalculateSCICbCr)
        Me.flpSCI.Controls.Add(Me.label5)
        Me.flpSCI.Controls.Add(Me.txtSCI)
        Me.flpSCI.Controls.Add(Me.label6)
        Me.flpSCI.Controls.Add(Me.txtCB)
        Me.flpSCI.Controls.Add(Me.label7)
        Me.flpSCI.Controls.Add(Me.txtCR)
        Me.flpSCI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpSCI.Location = New System.Drawing.Point(3, 33)
        Me.flpSCI.Name = "flpSCI"
        Me.flpSCI.Size = New System.Drawing.Size(313, 28)
        Me.flpSCI.TabIndex = 22
        '
        'cmdCalculateSCICbCr
        '
        Me.cmdCalculateSCICbCr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdCalculateSCICbCr.Location = New System.Drawing.Point(2, 2)
        Me.cmdCalculateSCICbCr.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdCalculateSCICbCr.Name = "cmdCalculateSCICbCr"
        Me.cmdCalculateSCICbCr.Size = New System.Drawing.Size(66, 21)
        Me.cmdCalculateSCICbCr.TabIndex = 22
        Me.cmdCalculateSCICbCr.Text = "Calculate"
        Me.cmdCalculateSCICbCr.UseVisualStyleBackColor = True
        '
        'label5
        '
        Me.label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(73, 6)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(24, 13)
        Me.label5.TabIndex = 17
        Me.label5.Text = "SCI"
        '
        'txtSCI
        '
        Me.txtSCI.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSCI.Enabled = False
        Me.txtSCI.Location = New System.Drawing.Point(103, 3)
        Me.txtSCI.Name = "txtSCI"
        Me.txtSCI.Size = New System.Drawing.Size(50, 20)
        Me.txtSCI.TabIndex = 16
        Me.txtSCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label6
        '
        Me.label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(159, 6)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(20, 13)
        Me.label6.TabIndex = 18
        Me.label6.Text = "Cb"
        '
        'txtCB
        '
        Me.txtCB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCB.Location = New System.Drawing.Point(185, 3)
        Me.txtCB.Name = "txtCB"
        Me.txtCB.Size = New System.Drawing.Size(40, 20)
        Me.txtCB.TabIndex = 19
        Me.txtCB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label7
        '
        Me.label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(231, 6)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(17, 13)
        Me.label7.TabIndex = 23
        Me.label7.Text = "Cr"
        '
        'txtCR
        '
        Me.txtCR.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCR.Location = New System.Drawing.Point(254, 3)
        Me.txtCR.Name = "txtCR"
        Me.txtCR.Size = New System.Drawing.Size(40, 20)
        Me.txtCR.TabIndex = 24
        Me.txtCR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpAnalysisData
        '
        Me.grpAnalysisData.Controls.Add(Me.tlpStructure)
        Me.grpAnalysisData.Location = New System.Drawing.Point(2, 344)
        Me.grpAnalysisData.Margin = New System.Windows.Forms.Padding(2)
        Me.grpAnalysisData.Name = "grpAnalysisData"
        Me.grpAnalysisData.Padding = New System.Windows.Forms.Padding(2)
        Me.grpAnalysisData.Size = New System.Drawing.Size(321, 137)
        Me.grpAnalysisData.TabIndex = 20
        Me.grpAnalysisData.TabStop = False
        Me.grpAnalysisData.Text = "Analysis Structure Parameters"
        '
        'tlpStructure
        '
        Me.tlpStructure.ColumnCount = 1
        Me.tlpStructure.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpStructure.Controls.Add(Me.tlpLoadFrequency, 0, 2)
        Me.tlpStructure.Controls.Add(Me.chkEvidenceOfFrost, 0, 3)
        Me.tlpStructure.Controls.Add(Me.tlpTrafficArea, 0, 1)
        Me.tlpStructure.Controls.Add(Me.flpStructureCategory, 0, 0)
        Me.tlpStructure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpStructure.Location = New System.Drawing.Point(2, 15)
        Me.tlpStructure.Name = "tlpStructure"
        Me.tlpStructure.RowCount = 4
        Me.tlpStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpStructure.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpStructure.Size = New System.Drawing.Size(317, 120)
        Me.tlpStructure.TabIndex = 23
        '
        'tlpLoadFrequency
        '
        Me.tlpLoadFrequency.AutoSize = True
        Me.tlpLoadFrequency.ColumnCount = 3
        Me.tlpLoadFrequency.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpLoadFrequency.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpLoadFrequency.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpLoadFrequency.Controls.Add(Me.lblLoadFrequency, 0, 0)
        Me.tlpLoadFrequency.Controls.Add(Me.cmbAnalysisLoadFreq, 1, 0)
        Me.tlpLoadFrequency.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLoadFrequency.Location = New System.Drawing.Point(3, 61)
        Me.tlpLoadFrequency.Name = "tlpLoadFrequency"
        Me.tlpLoadFrequency.RowCount = 1
        Me.tlpLoadFrequency.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLoadFrequency.Size = New System.Drawing.Size(311, 27)
        Me.tlpLoadFrequency.TabIndex = 23
        '
        'lblLoadFrequency
        '
        Me.lblLoadFrequency.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblLoadFrequency.AutoSize = True
        Me.lblLoadFrequency.Location = New System.Drawing.Point(16, 7)
        Me.lblLoadFrequency.Name = "lblLoadFrequency"
        Me.lblLoadFrequency.Size = New System.Drawing.Size(81, 13)
        Me.lblLoadFrequency.TabIndex = 26
        Me.lblLoadFrequency.Text = "Load frequency"
        Me.lblLoadFrequency.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbAnalysisLoadFreq
        '
        Me.cmbAnalysisLoadFreq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalysisLoadFreq.FormattingEnabled = True
        Me.cmbAnalysisLoadFreq.Location = New System.Drawing.Point(103, 3)
        Me.cmbAnalysisLoadFreq.Name = "cmbAnalysisLoadFreq"
        Me.cmbAnalysisLoadFreq.Size = New System.Drawing.Size(200, 21)
        Me.cmbAnalysisLoadFreq.TabIndex = 25
        '
        'chkEvidenceOfFrost
        '
        Me.chkEvidenceOfFrost.AutoSize = True
        Me.chkEvidenceOfFrost.Location = New System.Drawing.Point(8, 99)
        Me.chkEvidenceOfFrost.Margin = New System.Windows.Forms.Padding(8)
        Me.chkEvidenceOfFrost.Name = "chkEvidenceOfFrost"
        Me.chkEvidenceOfFrost.Size = New System.Drawing.Size(152, 17)
        Me.chkEvidenceOfFrost.TabIndex = 24
        Me.chkEvidenceOfFrost.Text = "Evidence of Frost Damage"
        Me.chkEvidenceOfFrost.UseVisualStyleBackColor = True
        '
        'tlpTrafficArea
        '
        Me.tlpTrafficArea.AutoSize = True
        Me.tlpTrafficArea.ColumnCount = 2
        Me.tlpTrafficArea.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpTrafficArea.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTrafficArea.Controls.Add(Me.cmbTrafficArea, 1, 0)
        Me.tlpTrafficArea.Controls.Add(Me.lblTrafficArea, 0, 0)
        Me.tlpTrafficArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTrafficArea.Location = New System.Drawing.Point(3, 30)
        Me.tlpTrafficArea.Name = "tlpTrafficArea"
        Me.tlpTrafficArea.RowCount = 1
        Me.tlpTrafficArea.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTrafficArea.Size = New System.Drawing.Size(311, 25)
        Me.tlpTrafficArea.TabIndex = 22
        '
        'flpStructureCategory
        '
        Me.flpStructureCategory.AutoSize = True
        Me.flpStructureCategory.Controls.Add(Me.optRigidStructure)
        Me.flpStructureCategory.Controls.Add(Me.optFlexibleStructure)
        Me.flpStructureCategory.Controls.Add(Me.optUnsurfacedStructure)
        Me.flpStructureCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpStructureCategory.Location = New System.Drawing.Point(3, 3)
        Me.flpStructureCategory.Name = "flpStructureCategory"
        Me.flpStructureCategory.Size = New System.Drawing.Size(311, 21)
        Me.flpStructureCategory.TabIndex = 21
        '
        'optRigidStructure
        '
        Me.optRigidStructure.AutoSize = True
        Me.optRigidStructure.Location = New System.Drawing.Point(2, 2)
        Me.optRigidStructure.Margin = New System.Windows.Forms.Padding(2)
        Me.optRigidStructure.Name = "optRigidStructure"
        Me.optRigidStructure.Size = New System.Drawing.Size(95, 17)
        Me.optRigidStructure.TabIndex = 22
        Me.optRigidStructure.TabStop = True
        Me.optRigidStructure.Text = "Rigid Structure"
        Me.optRigidStructure.UseVisualStyleBackColor = True
        '
        'optFlexibleStructure
        '
        Me.optFlexibleStructure.AutoSize = True
        Me.optFlexibleStructure.Location = New System.Drawing.Point(101, 2)
        Me.optFlexibleStructure.Margin = New System.Windows.Forms.Padding(2)
        Me.optFlexibleStructure.Name = "optFlexibleStructure"
        Me.optFlexibleStructure.Size = New System.Drawing.Size(106, 17)
        Me.optFlexibleStructure.TabIndex = 21
        Me.optFlexibleStructure.TabStop = True
        Me.optFlexibleStructure.Text = "Flexible Structure"
        Me.optFlexibleStructure.UseVisualStyleBackColor = True
        '
        'optUnsurfacedStructure
        '
        Me.optUnsurfacedStructure.AutoSize = True
        Me.optUnsurfacedStructure.Location = New System.Drawing.Point(211, 2)
        Me.optUnsurfacedStructure.Margin = New System.Windows.Forms.Padding(2)
        Me.optUnsurfacedStructure.Name = "optUnsurfacedStructure"
        Me.optUnsurfacedStructure.Size = New System.Drawing.Size(80, 17)
        Me.optUnsurfacedStructure.TabIndex = 23
        Me.optUnsurfacedStructure.TabStop = True
        Me.optUnsurfacedStructure.Text = "Unsurfaced"
        Me.optUnsurfacedStructure.UseVisualStyleBackColor = True
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Controls.Add(Me.flpMain, 0, 0)
        Me.tlpMain.Controls.Add(Me.cmdClose, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpMain.Size = New System.Drawing.Size(334, 573)
        Me.tlpMain.TabIndex = 23
        '
        'flpMain
        '
        Me.flpMain.Controls.Add(Me.grpInventory)
        Me.flpMain.Controls.Add(Me.grpInspection)
        Me.flpMain.Controls.Add(Me.grpAnalysisData)
        Me.flpMain.Controls.Add(Me.cmbSubgradeCategory)
        Me.flpMain.Controls.Add(Me.lblSubgradeCategory)
        Me.flpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpMain.Location = New System.Drawing.Point(3, 3)
        Me.flpMain.Name = "flpMain"
        Me.flpMain.Size = New System.Drawing.Size(328, 535)
        Me.flpMain.TabIndex = 24
        '
        'Edit_Feature_Data_Record_Properties
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 573)
        Me.Controls.Add(Me.tlpMain)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(348, 542)
        Me.Name = "Edit_Feature_Data_Record_Properties"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Section (or Ad Hoc) Properties"
        Me.grpInventory.ResumeLayout(False)
        Me.grpInventory.PerformLayout()
        Me.grpName.ResumeLayout(False)
        Me.grpName.PerformLayout()
        Me.tlpName.ResumeLayout(False)
        Me.tlpName.PerformLayout()
        Me.grpPavementUse.ResumeLayout(False)
        Me.grpPavementUse.PerformLayout()
        Me.tlpUse.ResumeLayout(False)
        Me.tlpUse.PerformLayout()
        Me.tlpUseSelection.ResumeLayout(False)
        Me.tlpUseSelection.PerformLayout()
        Me.flpUseCategory.ResumeLayout(False)
        Me.flpUseCategory.PerformLayout()
        Me.grpSurfaceType.ResumeLayout(False)
        Me.grpSurfaceType.PerformLayout()
        Me.tlpSurface.ResumeLayout(False)
        Me.tlpSurface.PerformLayout()
        Me.tlpSurfaceSelection.ResumeLayout(False)
        Me.tlpSurfaceSelection.PerformLayout()
        Me.flpSurfaceCategory.ResumeLayout(False)
        Me.flpSurfaceCategory.PerformLayout()
        Me.grpInspection.ResumeLayout(False)
        Me.grpInspection.PerformLayout()
        Me.tlpInspectionData.ResumeLayout(False)
        Me.tlpInspectionData.PerformLayout()
        Me.flpCondition.ResumeLayout(False)
        Me.flpCondition.PerformLayout()
        Me.flpSCI.ResumeLayout(False)
        Me.flpSCI.PerformLayout()
        Me.grpAnalysisData.ResumeLayout(False)
        Me.tlpStructure.ResumeLayout(False)
        Me.tlpStructure.PerformLayout()
        Me.tlpLoadFrequency.ResumeLayout(False)
        Me.tlpLoadFrequency.PerformLayout()
        Me.tlpTrafficArea.ResumeLayout(False)
        Me.tlpTrafficArea.PerformLayout()
        Me.flpStructureCategory.ResumeLayout(False)
        Me.flpStructureCategory.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.flpMain.ResumeLayout(False)
        Me.flpMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblUse As System.Windows.Forms.Label
    Friend WithEvents cmbUse As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSurfaceType As System.Windows.Forms.ComboBox
    Friend WithEvents lblSurfaceType As System.Windows.Forms.Label
    Friend WithEvents txtPCI As System.Windows.Forms.TextBox
    Friend WithEvents lblConditionPCI As System.Windows.Forms.Label
    Friend WithEvents cmbTrafficArea As System.Windows.Forms.ComboBox
    Friend WithEvents lblTrafficArea As System.Windows.Forms.Label
    Friend WithEvents cmbSubgradeCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblSubgradeCategory As System.Windows.Forms.Label
    Friend WithEvents txtPercentLoad As System.Windows.Forms.TextBox
    Friend WithEvents lblPercentLoad As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents grpInventory As System.Windows.Forms.GroupBox
    Friend WithEvents grpInspection As System.Windows.Forms.GroupBox
    Friend WithEvents grpAnalysisData As System.Windows.Forms.GroupBox
    Friend WithEvents optUnsurfaced As System.Windows.Forms.RadioButton
    Friend WithEvents optRigidSurface As System.Windows.Forms.RadioButton
    Friend WithEvents optFlexibleSurface As System.Windows.Forms.RadioButton
    Friend WithEvents grpPavementUse As System.Windows.Forms.GroupBox
    Friend WithEvents optRoadway As System.Windows.Forms.RadioButton
    Friend WithEvents optAirfield As System.Windows.Forms.RadioButton
    Friend WithEvents grpSurfaceType As System.Windows.Forms.GroupBox
    Friend WithEvents optUnsurfacedStructure As System.Windows.Forms.RadioButton
    Friend WithEvents optRigidStructure As System.Windows.Forms.RadioButton
    Friend WithEvents optFlexibleStructure As System.Windows.Forms.RadioButton
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents txtCB As System.Windows.Forms.TextBox
    Friend WithEvents txtSCI As System.Windows.Forms.TextBox
    Friend WithEvents chkEvidenceOfFrost As System.Windows.Forms.CheckBox
    Friend WithEvents lblLoadFrequency As System.Windows.Forms.Label
    Friend WithEvents cmbAnalysisLoadFreq As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCalculateSCICbCr As System.Windows.Forms.Button
    Friend WithEvents flpStructureCategory As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpTrafficArea As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpName As System.Windows.Forms.GroupBox
    Friend WithEvents tlpName As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpUseCategory As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpUse As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpUseSelection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpSurfaceCategory As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpSurface As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpSurfaceSelection As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpCondition As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpSCI As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tlpInspectionData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpStructure As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpLoadFrequency As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents flpMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents txtCR As System.Windows.Forms.TextBox
    Friend WithEvents cmdRefreshSectionProperties As System.Windows.Forms.Button
End Class
