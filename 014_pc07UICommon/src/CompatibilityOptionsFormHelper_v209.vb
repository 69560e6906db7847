Imports pc07.UI
Imports pc07DS
Imports SMS04AddIn.UI
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports pc07DSDCP_Data


''' <summary>
''' Handles the screen logic for the Compatibility Options dialog
''' Must be passed a mode appropriate for the analysis tool where the user wants to change the compatibility options
''' Must also be passed the layer for getting initial values and storing the selected options
''' </summary>
Public Class CompatibilityOptions209FormHelper
    Inherits BindingHelperForm(Of CompatibilityOptions209Controller, frmCompatibilityOptions209)
    'Descendant classes handle each of the different option radio buttons.

    Private mLEOptionSelected As String
    Private mCBROptionSelected As String
    Private mVehicleOptionSelected As String


    ''' <summary>
    ''' Order matters here. LEOptionsHelper creates VehicleOptionsHelper as its child, and that
    ''' child reads the LE selection in its own constructor. The LE helper must therefore exist
    ''' before the vehicle rules run.
    ''' </summary>
    Public Sub New(controller As CompatibilityOptions209Controller, form As frmCompatibilityOptions209, layerModel As ILayerSet)
        MyBase.New(controller, form, "", "", form.cmdCancel)
        controller.AddBinding(New LEOptionsHelper(controller, form, Me, layerModel))
        controller.AddBinding(New CBROptionsHelper(controller, form, Me, layerModel))
    End Sub


    ''' <summary>
    ''' The final CBR Option accessed by the calling code after the dialog box is closed
    ''' </summary>
    Friend ReadOnly Property CBROptionSelected() As String
        Get
            Return mCBROptionSelected
        End Get
    End Property

    ''' <summary>
    ''' The final LE Option accessed by the calling code after the dialog box is closed
    ''' </summary>
    Friend ReadOnly Property LEOptionSelected() As String
        Get
            Return mLEOptionSelected
        End Get
    End Property

    ''' <summary>
    ''' The final Vehicle Load selection accessed by the calling code after the dialog box is closed
    ''' </summary>
    Friend ReadOnly Property VehicleOptionSelected() As String
        Get
            Return mVehicleOptionSelected
        End Get
    End Property

    ''' <summary>
    ''' This runs on every close, including Cancel. The controller reads these values only after
    ''' OK.
    ''' </summary>
    Protected Overrides Sub OnClosing(e As ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        'Save off the compatibility options so they can be accessed by the calling code after the dialog box is closed
        mCBROptionSelected = controller.GetBinding(Of CBROptionsHelper).SelectedOptionUID
        mLEOptionSelected = controller.GetBinding(Of LEOptionsHelper).SelectedOptionUID
        mVehicleOptionSelected = controller.GetBinding(Of VehicleOptionsHelper).SelectedOptionUID

    End Sub

    ''' <summary>
    ''' Only the CBR and LE panels are hidden. The tire panel stays visible in every mode. With
    ''' an unlisted mode, all panels stay visible.
    ''' </summary>
    Friend Sub Initialize(mode As CompatibilityOptions209Controller.CompatibilityOptionModes)
        'The form controller will hide the panels that don't apply to the calling mode
        'The calling mode refers to what tool (APE or Design) or what scoring code (LEEP) the user is trying to change the preferences for.
        Select Case mode
            Case CompatibilityOptions209Controller.CompatibilityOptionModes.LEEPMode
                'Can only change the Selected LE Option for the LEEP mode.
                form.panelCBR.Visible = False

            Case CompatibilityOptions209Controller.CompatibilityOptionModes.DesignModeLE
                'Can only change the Vehicle load option in design mode for LE.
                form.panelCBR.Visible = False
                form.panelLE.Visible = False

            Case CompatibilityOptions209Controller.CompatibilityOptionModes.APEModeCBR,
                    CompatibilityOptions209Controller.CompatibilityOptionModes.DesignModeCBR

                'Can't change LE panel versions in APE or design mode for CBR
                form.panelLE.Visible = False

            Case CompatibilityOptions209Controller.CompatibilityOptionModes.APEModeK,
                    CompatibilityOptions209Controller.CompatibilityOptionModes.DesignModeK
                'Can't change LE or CBR versions in APE or Design mode.
                form.panelCBR.Visible = False
                form.panelLE.Visible = False

        End Select

    End Sub

End Class

'Classes to hold the Nominal Value APIs

Friend Class OptionsHelperBase
    Inherits NominalValueRadioButtons(Of CompatibilityOptions209Controller, frmCompatibilityOptions209)
    ''' <summary>
    ''' This is protected so VehicleOptionsHelper can force the value when the LE method locks
    ''' the tire option.
    ''' </summary>
    Protected mSelectedOptionUID As String

    Private mOption1Button As RadioButton, mOption1UID As String
    Private mOption2Button As RadioButton, mOption2UID As String

    Friend ReadOnly Property SelectedOptionUID As String
        Get
            Return mSelectedOptionUID
        End Get
    End Property

    Protected Sub New(controller As CompatibilityOptions209Controller, _
              option1Button As RadioButton, option1UID As String, _
              option2Button As RadioButton, option2UID As String, _
              parent As BindingBase, initialSelectedOptionUID As String)
        MyBase.New(controller, New RadioButton() {option1Button, option2Button}, "", "", True, parent, Nothing)
        mOption1Button = option1Button
        mOption1UID = option1UID
        mOption2Button = option2Button
        mOption2UID = option2UID

        mSelectedOptionUID = initialSelectedOptionUID
        ' Any initial UID other than option1UID, including Nothing or an unknown value, checks
        ' option2. The field still keeps the initial value, so the first click on option2
        ' counts as a change.
        If initialSelectedOptionUID = option1UID Then
            option1Button.Checked = True
        Else
            option2Button.Checked = True
        End If


    End Sub


    ''' <summary>
    ''' Checks to see if the option changed when radio button was clicked.  If not simply returns.
    ''' If so records the change in mSelectedOptionUID.  If a change, the event is relayed out to all interested parties.
    ''' </summary>
    Protected Overrides Sub OnRadioButtonClick(sender As Object, e As EventArgs)


        ' Clicking the button that is already checked leaves the UID unchanged, so no
        ' notification is sent.
        Dim oldSelectedOptionUID As String = mSelectedOptionUID

        If mOption1Button.Checked Then
            mSelectedOptionUID = mOption1UID
        Else
            mSelectedOptionUID = mOption2UID
        End If

        If oldSelectedOptionUID <> mSelectedOptionUID Then

            'Inform all the secondary options of the change.
            NotifyInterestedParties()

        End If
    End Sub

End Class

Friend Class LEOptionsHelper
    Inherits OptionsHelperBase

    Friend Sub New(controller As CompatibilityOptions209Controller, form As frmCompatibilityOptions209, parent As BindingBase, layerModel As ILayerSet)
        MyBase.New(controller, form.optLEYULEA, EMLECalculationOptions.UniqueIDs.YULEAMethod,
              form.optLEWES5, EMLECalculationOptions.UniqueIDs.BELBEVIO5Method, parent, layerModel.UID_LECalculationOption)
        ' The vehicle helper gets this LE helper as its parent. LE changes therefore reach it
        ' through NotifyInterestedParties.
        controller.AddBinding(New VehicleOptionsHelper(controller, form, Me, layerModel))
    End Sub

End Class

Friend Class CBROptionsHelper
    Inherits OptionsHelperBase

    Public Sub New(controller As CompatibilityOptions209Controller, form As frmCompatibilityOptions209, parent As BindingBase, layerModel As ILayerSet)
        MyBase.New(controller, form.optCBRAlpha, EMCBRCalculationOptions.UniqueIDs.AlphaCriteria,
            form.optCBRBeta, EMCBRCalculationOptions.UniqueIDs.HybridCriteria, parent, layerModel.UID_CBRCalculationOption)

    End Sub

End Class

Friend Class VehicleOptionsHelper
    Inherits OptionsHelperBase

    Dim mForm As frmCompatibilityOptions209
    Dim mParent As LEOptionsHelper
    Public Sub New(controller As CompatibilityOptions209Controller, form As frmCompatibilityOptions209, parent As LEOptionsHelper, layerModel As ILayerSet)
        MyBase.New(controller, form.optTireContactPressure, EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactPressure,
              form.optTireContactArea, EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea, parent, layerModel.UID_VehicleCalculationOption)
        mForm = form
        mParent = parent
        ' This runs once at construction, so a project already set to BELBEVIO5 opens with the tire
        ' controls disabled and contact area selected.
        OnEnableAndVisibleCheck()
    End Sub


    ''' <summary>
    ''' If the versions in LE are in one of the new modes, box forced to tire contact area
    ''' </summary>
    Protected Overrides Sub OnEnableAndVisibleCheck()

        MyBase.OnEnableAndVisibleCheck()

        ' BELBEVIO5 allows only constant tire contact area. The panel and both buttons are disabled
        ' so the user cannot pick pressure.
        If mParent.SelectedOptionUID = EMLECalculationOptions.UniqueIDs.BELBEVIO5Method Then
            mForm.panelTire.Enabled = False
            mForm.optTireContactArea.Enabled = False
            mForm.optTireContactPressure.Enabled = False
            mForm.optTireContactArea.Checked = True
            ' The field is set as well so the value copied on closing matches the forced
            ' button.
            mSelectedOptionUID = EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactArea
        Else
            ' Re-enabling the controls leaves the current selection as it is.
            mForm.panelTire.Enabled = True
            mForm.optTireContactArea.Enabled = True
            mForm.optTireContactPressure.Enabled = True
        End If


    End Sub

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        'If the LE option is set to the YULEA method, switch the vehicle option to constant tire contact pressure.

        MyBase.OnNotificationOfChange(ItemChanged)

        ' Only the YULEA case is handled here. It replaces any earlier vehicle choice with
        ' constant tire contact pressure.
        If mParent.SelectedOptionUID = EMLECalculationOptions.UniqueIDs.YULEAMethod Then
            mForm.optTireContactPressure.Checked = True
            mSelectedOptionUID = EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactPressure
        End If

    End Sub

End Class
