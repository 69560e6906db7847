' Runs a modal dialog that edits one feature data record's properties. The shared EditFDR saves
' any pending changes on the record, loads the record, the project's record collection and the
' project into the form's controller, then shows the form. When the form loads, a helper is bound
' to that controller. On close, the form saves and reports OK only if something changed. After OK,
' the caller's layersets are updated and the parent controller is told that location data changed.
Imports pcToolsCore
Imports SMS04AddIn.ORMapping
<Obsolete("Do not use this any more; replaced by NewFDREditor in obvoVan")>
Public Class Edit_Feature_Data_Record_Properties

    ''' <summary>
    ''' Each form instance gets its own controller. EditFDR fills it before ShowDialog, so the
    ''' helper built in OnLoad sees a populated record.
    ''' </summary>
    Dim EditFeatureDataRecordController As New EditFeatureDataRecordController

    ''' <summary>
    ''' Edits the associated FDR in place using the <see cref="Edit_Feature_Data_Record_Properties">EditFDR form</see>. 
    ''' </summary>
    ''' <param name="FDR">The FDR to be edited.</param>
    ''' <param name="project">The project to which this feature is attached.</param>
    ''' <param name="parentController">The controller that fired the call for this form.</param>
    ''' <returns>True if the form returns DialogResult.OK, false otherwise.</returns>
    <Obsolete("Do not use this any more; replaced by NewFDREditor.EditFDR in obvoVan")>
    Public Shared Function EditFDR(ByVal FDR As IFeatureDataRecord, ByVal project As IAmDaldaraProject, ByVal parentController As SMS04AddIn.UI.FormControllerBase) As Boolean

        Dim EditFDRForm As New Edit_Feature_Data_Record_Properties()

        ' Commits edits made before the dialog opens, so the HasChanges test on close starts from
        ' a saved state.
        If CType(FDR, IManageChanges).HasChanges Then
            CType(FDR, ISaveChanges).SaveChanges()
        End If
        EditFDRForm.EditFeatureDataRecordController.FDR = FDR
        EditFDRForm.EditFeatureDataRecordController.FDRCollection = project.FeatureDataRecords
        EditFDRForm.EditFeatureDataRecordController.Project = project

        ' Captured before the dialog so that a category change made in it can be detected
        ' afterwards.
        Dim oldSurfaceCategory = FDR.SYS_FDRSurfaceCategory
        Dim isOK = EditFDRForm.ShowDialog() = System.Windows.Forms.DialogResult.OK

        If isOK Then
            ' The callback is called per associated layerset with the value True, flagging each
            ' one dirty.
            FDR.UpdateAssociatedLayersets(Of Boolean)(
                Sub(layerset, newValue)
                    layerset.SYS_Dirty = newValue
                End Sub, True)
            If FDR.SYS_FDRSurfaceCategory <> oldSurfaceCategory Then
                Dim surfaceCategoryUID = ""
                ' Maps the category to a library UID. Any other category leaves the string empty,
                ' so the guard below skips the layerset update.
                Select Case FDR.SYS_FDRSurfaceCategory
                    Case Is = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                        surfaceCategoryUID = StaticLibraryTypes.SurfaceCategoryUIDs.FlexSurfaceCategory
                    Case Is = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                        surfaceCategoryUID = StaticLibraryTypes.SurfaceCategoryUIDs.RigidSurfaceCategory
                    Case Is = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
                        surfaceCategoryUID = StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
                End Select
                If Not String.IsNullOrEmpty(surfaceCategoryUID) Then
                    FDR.UpdateAssociatedLayersets(Of String)(
                        Sub(layerset, newSurfaceCategoryUID)
                            CType(layerset, IHaveSurfaceCategory).UID_SurfaceTypeCategory = newSurfaceCategoryUID
                        End Sub, surfaceCategoryUID)
                End If
            End If
            ' One entry, keyed by the location UID, holding the record's UniqueID.
            Dim eventparameters = New Dictionary(Of String, String)
            eventparameters.Add(FDR.UID_LocationUniqueID, CType(FDR, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID)
            parentController.RaiseEventLocationDataChanged(eventparameters)

        End If
        ' False for Cancel or any other result; in that case no layerset is touched and no event
        ' is raised.
        Return isOK

    End Function

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        ' The helper is created after the base load and registered as a binding before Start is
        ' called.
        Dim EditFDRHelper As New EditFDRFormHelper(EditFeatureDataRecordController, Me)
        EditFeatureDataRecordController.AddBinding(EditFDRHelper)
        EditFDRHelper.Start()

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        ' Or evaluates both sides. A refresh with no field edits still saves and returns OK.
        If CType(EditFeatureDataRecordController.FDR, IManageChanges).HasChanges Or EditFeatureDataRecordController.PropertiesRefreshed Then
            CType(EditFeatureDataRecordController.FDR, ISaveChanges).SaveChanges()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub
End Class
