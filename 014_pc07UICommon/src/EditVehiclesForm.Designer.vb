Partial Class EditVehiclesForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents chkUserDefined As System.Windows.Forms.CheckBox
    Friend WithEvents optVehicleTypeGround As System.Windows.Forms.RadioButton
    Friend WithEvents gbvehiclecomments As System.Windows.Forms.GroupBox
    Friend WithEvents cmdVehicleComments As System.Windows.Forms.Button
    Friend WithEvents pnlDesignLoads As System.Windows.Forms.Panel
    Friend WithEvents pnlTireGrid As System.Windows.Forms.Panel
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cmdViewReport As System.Windows.Forms.Button
    Friend WithEvents cboVehicle As System.Windows.Forms.ComboBox
    Friend WithEvents optVehicleTypeAircraft As System.Windows.Forms.RadioButton
    Friend WithEvents cmdPassToCoverage As System.Windows.Forms.Button
    Friend WithEvents chkCalculationPoints As System.Windows.Forms.CheckBox
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTire As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpEditStandardVehicles As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pbEditStandardVehicles As System.Windows.Forms.PictureBox
    Friend WithEvents flpEditStandard As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkEditStandard As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoMirror As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents cmdRename As System.Windows.Forms.Button
End Class
