' Shows a modal dialog that gathers ad hoc location rows, then turns each row into a new feature
' data record on a project. Both public shared entry points pass the project's current location
' names into the dialog and read back the rows held by the dialog's controller. They then hand
' those rows to a shared builder that creates, sets up and saves one record per row. Only
' AddEvaluationForNewAdHocSection also asks the project to add an evaluation or test for each new
' record.
Imports pcToolsCore
Imports SMS04.ApplicationAddIns

Public Class AddEvaluationToProject
    ''' <summary>
    ''' Created in the constructor and the only holder of the rows read back once the dialog closes.
    ''' </summary>
    Dim controller As AddEvaluationToProjectController

    ''' <summary>
    ''' Private, so the form is built only through GetResults; InitializeComponent runs first
    ''' because the controller is handed this form.
    ''' </summary>
    Private Sub New(ByVal DataContext As pc07.DS.IAmDaldaraDataContext, ByVal AllowUnsurfaced As Boolean, ByVal FDRNames As IEnumerable(Of String))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        controller = New AddEvaluationToProjectController(Me,
                                                          DataContext,
                                                          AllowUnsurfaced,
                                                          FDRNames)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Shared Function GetResults(ByVal DataContext As pc07.DS.IAmDaldaraDataContext, ByVal AllowUnsurfaced As Boolean, ByVal FDRNames As IEnumerable(Of String)) As IEnumerable(Of AddEvaluationToProjectGridRowData)
        ' Rows are read inside the Using block, before disposal; the ShowDialog result is not
        ' checked, so the controller's rows are returned however the dialog was closed.
        Using ui As New AddEvaluationToProject(DataContext, AllowUnsurfaced, FDRNames)
            ui.ShowDialog()
            Return ui.controller.Rows
        End Using
    End Function
    Public Shared Function AddAdHocLocationToProject(ProjectToModify As IAmDaldaraProject, DataContext As pc07.DS.IAmDaldaraDataContext, AllowUnsurfaced As Boolean) As List(Of IFeatureDataRecord)
        ' The project's existing location names are passed to the dialog alongside the data
        ' context.
        Dim rowData = GetResults(DataContext, AllowUnsurfaced, ProjectToModify.FDRs.Select(Function(fdrSelect As IFeatureDataRecord) fdrSelect.LocationName))
        ' Builds records with test type NONE, APE and LEEP off, and no evaluation added.
        Return buildFDRsFromRowData(ProjectToModify, rowData, Evaluation_Test_Types.NONE, False, False, False)
    End Function
    Private Shared Function buildFDRsFromRowData(ProjectToModify As IAmDaldaraProject, rowData As IEnumerable(Of AddEvaluationToProjectGridRowData),
                                                 whichType As Evaluation_Test_Types, selectAPE As Boolean, selectLEEP As Boolean,
                                                 addEvaluationForNewFDR As Boolean) As List(Of IFeatureDataRecord)
        Dim retVal As New List(Of IFeatureDataRecord)
        ' An empty row set yields an empty list and changes nothing on the project.
        For Each adhocFDR As AddEvaluationToProjectGridRowData In rowData
            Dim newFDR As IFeatureDataRecord = ProjectToModify.FeatureDataRecords.AddNewAdHocFeatureDataRecord(whichType,
                                                                                                                  adhocFDR.PID,
                                                                                                                  adhocFDR.UseCategory,
                                                                                                                  adhocFDR.PavementUse.UniqueID,
                                                                                                                  adhocFDR.SurfaceCategory,
                                                                                                                  adhocFDR.SurfaceType.UniqueID,
                                                                                                                  adhocFDR.SurfaceType.Name,
                                                                                                                  adhocFDR.PavementUse.Name)


            ' Each new record copies the project's frost setting.
            CType(newFDR, IHaveEvidenceOfFrost).EvidenceOfFrostDamage = CType(ProjectToModify, IHaveProjectProperties).EvidenceOfFrost
            ' The structure category comes from the surface category, converted to its UID and
            ' back through two lookups.
            newFDR.SYS_FDRStructureCategory = pc07.ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(pc07.ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(newFDR.SYS_FDRSurfaceCategory))

            ' Exact, case-sensitive match, so a use named "Runway" gets the overruns/taxi
            ' frequency.
            If adhocFDR.PavementUse.Name = "RUNWAY" Then
                CType(newFDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency = "10 - Runways"
            Else
                CType(newFDR, IHaveAnalysisLoadFrequency).AnalysisLoadFrequency = "2 - Overruns, Taxi, and Aprons"
            End If

            newFDR.SYS_FDRAPESelected = selectAPE
            ' LEEP stays off for unsurfaced rows even when requested: leepSelected True with an
            ' unsurfaced category gives False.
            newFDR.SYS_FDRLEEPSelected = selectLEEP AndAlso adhocFDR.SurfaceCategory <> pcToolsCore.StaticLibraryTypes.SurfaceCategoryUIDs.UnsurfacedSurfaceCategory
            ' Saved before the evaluation is added, which refers to the record by its UniqueID.
            newFDR.SaveChanges()

            If addEvaluationForNewFDR Then
                CType(ProjectToModify, IHaveCalcPCIData).AddEvaluationOrTestForFDR(newFDR.UniqueID)
            End If
            retVal.Add(newFDR)
        Next

        Return retVal
    End Function
    Public Shared Function AddEvaluationForNewAdHocSection(ProjectToModify As IAmDaldaraProject, DataContext As pc07.DS.IAmDaldaraDataContext, WhichType As Evaluation_Test_Types,
                                                           AllowUnsurfaced As Boolean, Optional apeSelected As Boolean = False, Optional leepSelected As Boolean = False) As List(Of IFeatureDataRecord)

        Dim selections = GetResults(DataContext, AllowUnsurfaced,
                                    (From fdr As IFeatureDataRecord In ProjectToModify.FDRs Select fdr.LocationName))
        ' When the dialog yields Nothing, the caller gets Nothing rather than an empty list.
        If selections Is Nothing Then Return Nothing
        Return buildFDRsFromRowData(ProjectToModify, selections, WhichType, apeSelected, leepSelected, True)

    End Function
End Class
''' <summary>
''' One dialog row; the builder reads each list item's UniqueID and Name plus the two category
''' strings and the PID.
''' </summary>
Friend Class AddEvaluationToProjectGridRowData

    Public Property PID As String

    Public Property SurfaceType As ListItem

    Public Property PavementUse As ListItem


    Public Property SurfaceCategory As String

    Public Property UseCategory As String


End Class
