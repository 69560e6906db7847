' Combo box binding that shows and edits the analysis load frequency of the controller's feature
' data record. On each change notification it reloads the frequency names. If NeedsRecalc is set,
' it first derives the frequency from the feature's use, and then it reselects the stored value.
' The box is enabled only when the record's surface category is known. Picking an item writes that
' item's UniqueID back to the record. NeedsRecalc is set from outside, and RecalculateLoadFromUse
' clears it after it runs, so each request recalculates only once.
Imports SMS04.pcAppCommand
Imports pcToolsCore
Imports SMS04AddIn.UI

Public Class AnalysisLoadFrequency
    Inherits ComboBox(Of EditFeatureDataRecordController, Edit_Feature_Data_Record_Properties)

    ''' <summary>
    ''' When True, the next change notification overwrites the record's frequency from its use;
    ''' RecalculateLoadFromUse then resets it to False.
    ''' </summary>
    Private _needsRecalc As Boolean = False

    Friend Sub New(ByVal c As EditFeatureDataRecordController, ByVal form As Edit_Feature_Data_Record_Properties, ByVal Parent As PavementUses)
        MyBase.New(c, form.cmbAnalysisLoadFreq, "Analysis Load Frequency", "Load Freqency", Parent)
        ' Registers for change notifications from RefreshPropertiesButtonHelper bindings; they
        ' arrive in OnNotificationOfChange.
        controller.RequestNotificationOnChangeWithPending(Of RefreshPropertiesButtonHelper)(Me)
    End Sub

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        ' The list is reloaded before the selection is restored, so SelectedValue can match an
        ' item in the fresh list.
        LoadComboBox("Name", "UniqueID", controller.DataContext.AnalysisLoadFrequencyNames)
        ' Recalculation runs before the selection step so the newly derived value is the one
        ' selected.
        If NeedsRecalc Then RecalculateLoadFromUse()

        ' An empty stored frequency leaves the combo's current selection as it is.
        If DirectCast(controller.FDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency <> "" Then ctl.SelectedValue = DirectCast(controller.FDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency

        If controller.FDR.SYS_FDRSurfaceCategory <> IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN Then
            ctl.Enabled = True
        Else
            ctl.Enabled = False
        End If

    End Sub

    Protected Overrides Sub OnSelectedIndexChanged()
        ' Stores the ListItem's UniqueID rather than its display name; this assumes the selected
        ' item is a ListItem.
        DirectCast(controller.FDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency = DirectCast(ctl.SelectedItem, SMS04.ApplicationAddIns.ListItem).UniqueID
    End Sub

    Friend Property NeedsRecalc As Boolean
        Get
            Return _needsRecalc
        End Get
        Set(value As Boolean)
            _needsRecalc = value
        End Set
    End Property

    ' Recalculates the correct load frequency from the feature use.
    Private Sub RecalculateLoadFromUse()
        Dim use As String = controller.FDR.SYS_FDRUseUID
        Dim ret As String
        ' Ordinal, case-insensitive matching: "RUNWAY" gives "10 - Runways", "taxiway" gives "2 -
        ' Overruns, Taxi, and Aprons", and any other use, including an empty one, gives "2 -
        ' Everything Else".
        If use.Equals("Runway", StringComparison.OrdinalIgnoreCase) Then
            ret = "10 - Runways"
        ElseIf {"Apron", "Taxiway", "Overrun"}.Any(Function(use2) use.Equals(use2, StringComparison.OrdinalIgnoreCase)) Then
            ret = "2 - Overruns, Taxi, and Aprons"
        Else
            ret = "2 - Everything Else"
        End If

        ' The record is written only when the derived value differs from the stored one.
        If ret <> DirectCast(controller.FDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency Then
            DirectCast(controller.FDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency = ret
        End If

        NeedsRecalc = False
    End Sub

End Class
