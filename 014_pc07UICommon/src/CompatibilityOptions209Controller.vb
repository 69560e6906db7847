Imports SMS04AddIn.UI
Imports pcToolsCore
Imports pc07DS
Imports SMS04AddIn.ORMapping


''' <summary>
''' This controller adds form helpers to open the Compatibility dialog for a 2.0.9 project
''' </summary>
Public Class CompatibilityOptions209Controller
    Inherits pcFormControllerBase(Of IDataContext) ' DataContext could also be an IDatabase

    ''' <summary>
    ''' Options for the controller, the mode refers to the analysis tool.
    ''' </summary>
    Public Enum CompatibilityOptionModes
        LEEPMode
        APEModeCBR
        APEModeK
        DesignModeCBR
        DesignModeK
        DesignModeLE
    End Enum

    ''' <summary>
    ''' Results to signal back from the controller for what options were changed on OK.
    ''' </summary>

    Public Enum CompatibilityOptionChangeResults
        NoChange 'OK in one of the modes, but the user actually just chose the same options as were already selected.
        CBROptionChanged
        LEEPOptionChanged
        VehicleOptionChanged
        CBROOptionAndVehicleOptionsChanged
        LEEPOptionAndVehicleOptionChanged
    End Enum


    ''' <summary>
    ''' Called to do the actual work of getting input from the user.  Must be passed a mode (appropriate for the analysis tool we are in) and a layer to get the
    ''' stored options from the user's project.
    ''' </summary>
    ''' <param name="mode">appropriate for what analysis tool we are in</param>
    ''' <param name="layerModel">from the project to get initial options and store the return options</param>
    ''' <returns>an enumerated value telling what options were changed by the user</returns>
    Public Function ShowForm(mode As CompatibilityOptionModes, layerModel As ILayerSet) As CompatibilityOptionChangeResults
        Dim dialogForm As frmCompatibilityOptions209 = New frmCompatibilityOptions209

        'Handle all the form logic through a helper so that we can define the form functionality in a testable way
        'But add the binding to this screen controller's list of things that want to hear about database record refreshes
        Dim helper As New CompatibilityOptions209FormHelper(Me, dialogForm, layerModel)
        AddBinding(helper)
        helper.Initialize(mode)

        ' Any result other than OK, such as Cancel or closing the window, leaves the layer
        ' untouched and returns NoChange.
        If dialogForm.ShowDialog = DialogResult.OK Then
            'If it ever gets to here, it simply means that the user pressed OK - and not that any change occurred.
            Dim returnCode As Byte = 0  'How we'll signal what was changed, this is the sum of the flag values that have been set.
            ' The flags are distinct powers of two, so each set of changes sums to its own
            ' value from 0 to 7. For example, CBR plus vehicle is 1 + 4 = 5, and LE plus
            ' vehicle is 2 + 4 = 6.
            Dim CBROptionChanged As Byte = &H1, LEOptionChanged As Byte = &H2, VehicleOptionChanged As Byte = &H4


            ' These values come from the helper, which copies them from the option bindings
            ' when the form closes.
            If helper.CBROptionSelected <> layerModel.UID_CBRCalculationOption Then
                layerModel.UID_CBRCalculationOption = helper.CBROptionSelected
                returnCode += CBROptionChanged
            End If

            If helper.LEOptionSelected <> layerModel.UID_LECalculationOption Then
                layerModel.UID_LECalculationOption = helper.LEOptionSelected
                returnCode += LEOptionChanged

            End If

            If helper.VehicleOptionSelected <> layerModel.UID_VehicleCalculationOption Then
                layerModel.UID_VehicleCalculationOption = helper.VehicleOptionSelected
                returnCode += VehicleOptionChanged
            End If

            ' The project is saved only when at least one option differs from the stored
            ' value.
            If returnCode > 0 Then layerModel.SaveChanges()

            Select Case returnCode
                Case 0
                    Return CompatibilityOptionChangeResults.NoChange
                Case CBROptionChanged
                    Return CompatibilityOptionChangeResults.CBROptionChanged
                Case LEOptionChanged
                    Return CompatibilityOptionChangeResults.LEEPOptionChanged
                Case VehicleOptionChanged
                    Return CompatibilityOptionChangeResults.VehicleOptionChanged
                Case CBROptionChanged + VehicleOptionChanged
                    Return CompatibilityOptionChangeResults.CBROOptionAndVehicleOptionsChanged
                Case LEOptionChanged + VehicleOptionChanged
                    Return CompatibilityOptionChangeResults.LEEPOptionAndVehicleOptionChanged
                ' Sums 3 (CBR and LE) and 7 (all three) have no matching result of their own,
                ' so the mode decides which result to report.
                Case Else
                    If mode = CompatibilityOptionModes.APEModeCBR Or mode = CompatibilityOptionModes.DesignModeCBR Then
                        Return CompatibilityOptionChangeResults.CBROOptionAndVehicleOptionsChanged
                    ElseIf mode = CompatibilityOptionModes.APEModeK Or mode = CompatibilityOptionModes.DesignModeK Or mode = CompatibilityOptionModes.DesignModeLE Then
                        Return CompatibilityOptionChangeResults.VehicleOptionChanged
                    Else
                        ' LEEPMode, and any mode not listed above, ends up here.
                        Return CompatibilityOptionChangeResults.LEEPOptionAndVehicleOptionChanged
                    End If
            End Select
        End If
        Return CompatibilityOptionChangeResults.NoChange
    End Function
End Class
