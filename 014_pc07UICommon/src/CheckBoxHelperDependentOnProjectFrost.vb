''' <summary>
''' Shows the check box only when the controller has a project and that project reports evidence of
''' frost; with no project it is hidden. A frost-setting change re-runs this check only when its
''' project UID matches the controller's, so changes to other projects leave the box alone.
''' </summary>
Public MustInherit Class CheckBoxHelperDependentOnProjectFrost(Of DataContextType As SMS04AddIn.ORMapping.IDataContext, ControllerType As pcFormControllerBase(Of DataContextType), FormType As System.Windows.Forms.Form)
    Inherits SMS04AddIn.UI.CheckBox(Of ControllerType, FormType)

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As System.Windows.Forms.CheckBox, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, ByVal StartsEnabled As Boolean, ByVal parent As SMS04AddIn.UI.BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, parent)
    End Sub

    Public Overrides Sub OnProjectIncludeFrostChanged(projectUniqueID As String)
        If Me.controller.ProjectUID = projectUniqueID Then
            OnEnableAndVisibleCheck()
        End If
    End Sub

    Protected Overrides Sub OnEnableAndVisibleCheck()
        If Me.controller.Project IsNot Nothing Then
            Me.ctl.Visible = Me.controller.Project.EvidenceOfFrost
        Else
            Me.ctl.Visible = False
        End If
    End Sub
End Class
