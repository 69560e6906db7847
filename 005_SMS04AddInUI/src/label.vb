''' <summary>
''' Provides two label helpers. label only clears its text to empty. UnitsSensitiveLabel recomputes
''' its text on every change notification from a derived-class hook, according to the controller's
''' current unit system, and can also set a companion label to the matching units name. The label
''' constructors pass their Text argument in the position where the other helpers pass tooltip text.
''' </summary>
Public MustInherit Class label(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits BindingHelperBase(Of ControllerType, System.Windows.Forms.Label, Formtype)
    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.Label,
                   ByVal Text As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean,
                   ByVal BindingSource As BindingSource)

        MyBase.New(Controller, ctl, Text, UserVisibleErrorString, StartsEnabled, BindingSource)

    End Sub
    Public Sub New(ByVal Controller As ControllerType,
                   ByVal ctl As System.Windows.Forms.Label,
                   ByVal Text As String,
                   ByVal UserVisibleErrorString As String,
                   ByVal StartsEnabled As Boolean,
                   ByVal BindingBase As BindingBase)

        MyBase.New(Controller, ctl, Text, UserVisibleErrorString, StartsEnabled, BindingBase)

    End Sub

    Protected Overrides Sub ClearUIData()
        ctl.Text = ""
    End Sub

End Class

Public MustInherit Class UnitsSensitiveLabel(Of controllerType As FormControllerBase, formType As Form)
    Inherits SMS04AddIn.UI.BindingHelperBase(Of controllerType, Label, formType)
    ''' <summary>
    ''' Stays Nothing when the short constructor is used, and then only ctl is updated. Both units
    ''' names default to empty strings.
    ''' </summary>
    Private mAssociatedUnitsDisplayLabel As Label = Nothing
    Private mEnglishUnitsName As String = ""
    Private mMetricUntisName As String = ""
    Public Sub New(ByVal controller As controllerType, ByVal ctl As Label, ByVal toolTipText As String, ByVal parent As BindingBase)
        ' Passes an empty error string and starts enabled. No companion label is attached.
        MyBase.New(controller, ctl, toolTipText, "", True, parent)
    End Sub
    Public Sub New(ByVal controller As controllerType, ByVal ctl As Label, ByVal toolTipText As String, ByVal parent As BindingBase, _
      ByVal associatedUnitsDisplayLabel As Label, ByVal englishUnitsName As String, ByVal metricUnitsName As String)
        MyBase.New(controller, ctl, toolTipText, "", True, parent)
        mAssociatedUnitsDisplayLabel = associatedUnitsDisplayLabel
        mEnglishUnitsName = englishUnitsName
        mMetricUntisName = metricUnitsName
    End Sub
    ''' <summary>
    ''' Derived classes return the display text for the changed item in the requested unit system.
    ''' </summary>
    Protected MustOverride Function OnGetUnitsSensitiveValue(ByVal itemChanged As BindingBase, ByVal isEnglishUnits As Boolean) As String
    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
        ' Base handling runs first; then the text is recomputed from
        ' controller.EnglishUnitsSelected as it stands at notification time.
        MyBase.OnNotificationOfChange(ItemChanged)
        ctl.Text = OnGetUnitsSensitiveValue(ItemChanged, controller.EnglishUnitsSelected)
        ' The companion label's name follows the same flag as the value, so the value and its
        ' units always agree after a notification.
        If Not mAssociatedUnitsDisplayLabel Is Nothing Then
            If controller.EnglishUnitsSelected Then
                mAssociatedUnitsDisplayLabel.Text = mEnglishUnitsName
            Else
                mAssociatedUnitsDisplayLabel.Text = mMetricUntisName
            End If
        End If
    End Sub

End Class
