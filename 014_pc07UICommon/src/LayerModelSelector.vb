' A modal picker that lets the user choose an existing layer model (ILayerSet) to import for an
' evaluation. GetLayerset creates the form, runs the loader for the chosen LayersetSelectionType,
' and each loader fills the grid from Project.AvailableLayerModels only when the query returns
' rows. If nothing was bound, the form is disposed unshown and an error message is shown instead.
' Otherwise the key columns are hidden and the dialog is shown. SelectedLayerset then turns the
' picked row's UIDs back into an object through mDataContext, and it must be read before the form
' is disposed.
Imports pc07.DS
Imports pcToolsCore
Imports pc07.ORMapping
Imports pc07.ORMappingLight

Public Class LayerModelSelector

    ''' <summary>
    ''' Set only through the object initializer in GetLayerset. SelectedLayerset needs it to resolve
    ''' project UIDs, so a selector built any other way cannot return a result.
    ''' </summary>
    Private mDataContext As IAmDaldaraDataContext


#Region "Private methods"

    ''' <summary>
    ''' Each value picks one loader and one none-found message. The name reads as source kind, then
    ''' the kind of evaluation importing it.
    ''' </summary>
    Public Enum LayersetSelectionType
        APELEEP2APELEEP
        APELEEP2LEEPAPEThisEvaluation
        DCP2APELEEP
        Design2APELEEP
        Design2Design
    End Enum

    Public Shared Function GetLayerset(ByVal Project As IAmDaldaraProject, _
                                       ByVal Evaluation As IAmAnEvaluation, _
                                       ByVal SelectionType As LayersetSelectionType, _
                                       ByVal DataContext As DS.IAmDaldaraDataContext) As ILayerSet
        Dim selector As New LayerModelSelector() With {.mDataContext = DataContext}

        Select Case SelectionType
            Case LayersetSelectionType.APELEEP2APELEEP
                selector.LoadLayerset_APELEEP2APELEEP(Project, Evaluation)
            Case LayersetSelectionType.APELEEP2LEEPAPEThisEvaluation
                selector.LoadLayerset_APELEEP2LEEPAPEThisEvaluation(Project, Evaluation)
            Case LayersetSelectionType.DCP2APELEEP
                selector.LoadLayerset_DCP2APELEEP(Project, Evaluation)
            Case LayersetSelectionType.Design2APELEEP
                selector.LoadLayerset_Design2APELEEP(Project, Evaluation)
            Case LayersetSelectionType.Design2Design
                selector.LoadLayerset_Design2Design(Project, Evaluation)
        End Select

        ' Loaders leave DataSource unset when the query returns zero rows, so an unbound grid is
        ' the "nothing found" signal.
        If selector.grdItems.DataSource IsNot Nothing Then

            With selector.grdItems
                ' The hidden UID and type columns must stay in the bound table, because
                ' SelectedLayerset reads them back from the selected DataRow.
                .Cols("ProjectUID").Visible = False
                .Cols("ProjectName").Caption = "Project Name"
                .Cols("EvaluationUID").Visible = False
                .Cols("EvaluationName").Caption = "Design Name"
                .Cols("LayersetUID").Visible = False
                .Cols("LayersetName").Caption = "Layer Model Name"
                .Cols("UID_TrafficPattern").Visible = False
                .Cols("EvaluationType").Visible = False

                ' GroupDescriptions is only set by the APELEEP2APELEEP, Design2APELEEP and
                ' Design2Design loaders. Those grids are sorted ascending on column 1.
                If Not (.GroupDescriptions Is Nothing) AndAlso .GroupDescriptions.Count > 0 Then .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            End With

            ' For these two cases the project-name column is relabelled "Evaluation Name". In
            ' APELEEP2LEEPAPEThisEvaluation that column is already hidden by its loader, so the
            ' new label is never seen there.
            If SelectionType = LayersetSelectionType.APELEEP2APELEEP Or SelectionType = LayersetSelectionType.APELEEP2LEEPAPEThisEvaluation Then
                selector.grdItems.Cols("ProjectName").Caption = "Evaluation Name"
            End If

            selector.ShowDialog()

            ' SelectedLayerset depends on the grid's current row and on DialogResult, so it is
            ' read before Dispose.
            Dim result As ILayerSet = selector.SelectedLayerset
            selector.Dispose()
            Return result

        Else
            selector.Dispose()
            MessageBox.Show(NoneFoundMessage(SelectionType, Evaluation), "No Layer Models to Import", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Builds text that mirrors each loader's filter. For example, with an APE evaluation and
    ''' APELEEP2LEEPAPEThisEvaluation this gives "No LEEP layer models found for this section in
    ''' this evaluation." Any evaluation type other than "APE" yields "APE".
    ''' </summary>
    Private Shared Function NoneFoundMessage(ByVal SelectionType As LayersetSelectionType, ByVal Evaluation As IAmAnEvaluation) As String
        Select Case SelectionType
            Case LayersetSelectionType.APELEEP2APELEEP
                Return String.Format("No {0} layer models found for this section in other projects.", Evaluation.EvaluationType)
            Case LayersetSelectionType.APELEEP2LEEPAPEThisEvaluation
                Dim type As String
                If Evaluation.EvaluationType = "APE" Then
                    type = "LEEP"
                Else
                    type = "APE"
                End If
                Return String.Format("No {0} layer models found for this section in this evaluation.", type)
            Case LayersetSelectionType.DCP2APELEEP
                Return String.Format("No DCP layer models found for this section in the project.")
            Case LayersetSelectionType.Design2APELEEP
                Dim type As String
                ' Matches the calculation-model filter in LoadLayerset_Design2APELEEP: APE
                ' searches layered-elastic models, and everything else searches CBR and K models.
                If Evaluation.EvaluationType = "APE" Then
                    type = "layered elastic"
                Else
                    type = "CBR/K"
                End If
                Dim EvaluationUseCategoryUID As String
                EvaluationUseCategoryUID = pc07.ORMappingLight.FeatureDataRecordAttributes.UseCategory2UseCategoryUID(Evaluation.FDR.SYS_FDRUseCategory)
                Dim EvaluationSurfaceCategoryUID As String
                EvaluationSurfaceCategoryUID = pc07.ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(Evaluation.FDR.SYS_FDRSurfaceCategory)
                Return String.Format("No {0} design layer models with use category {1} and surface category {2} found.", type, EvaluationUseCategoryUID, EvaluationSurfaceCategoryUID)
            Case LayersetSelectionType.Design2Design
                Dim EvaluationUseCategoryUID As String
                EvaluationUseCategoryUID = pc07.ORMappingLight.FeatureDataRecordAttributes.UseCategory2UseCategoryUID(Evaluation.FDR.SYS_FDRUseCategory)
                Return String.Format("No design layer models with use category {0} found in other projects.", EvaluationUseCategoryUID)
        End Select
        ' Reached only for a value outside the five enum cases, which gives an empty message.
        Return ""
    End Function

    ''' <summary>
    ''' Returns Nothing unless the dialog closed with OK and the current row is past row 0. A row
    ''' whose DataSource is not a DataRowView also yields Nothing.
    ''' </summary>
    Private ReadOnly Property SelectedLayerset() As ILayerSet
        Get
            If grdItems.Row > 0 AndAlso DialogResult = DialogResult.OK Then
                Dim drv As DataRowView = TryCast(grdItems.Rows(grdItems.Row).DataSource, DataRowView)
                If drv Is Nothing Then Return Nothing
                Dim dr As DataRow = drv.Row
                Dim type As String = dr("EvaluationType").ToString
                Dim projuid As String = dr("ProjectUID").ToString
                Dim evluid As String = dr("EvaluationUID").ToString
                Dim layeruid As String = dr("LayersetUID").ToString
                ' The EvaluationType strings match the type names the loaders pass to
                ' AvailableLayerModels. Each type follows its own collection path from the project
                ' down to the layer set, and an unrecognised type yields Nothing.
                Select Case type
                    Case "APE"
                        Return mDataContext.Projects.Item(projuid).APE_Leep.APEEvaluationsCollection.Item(evluid).LayerSetsCollection.Item(layeruid)
                    Case "LEEP"
                        Return mDataContext.Projects.Item(projuid).APE_Leep.LEEPEvaluationsCollection.Item(evluid).LayerSetsCollection.Item(layeruid)
                    Case "DCPLayerSet"
                        ' The project is viewed through IHaveDCP to reach its DCP data, and
                        ' through IHaveDesigns below for design data.
                        Dim aset As IHaveDCP = mDataContext.Projects.Item(projuid)
                        Return aset.DCP.LayerModelEvaluationsCollection.Item(evluid).DCP_LayersetsCollection(layeruid)
                    Case "Design"
                        Dim aset As IHaveDesigns = mDataContext.Projects.Item(projuid)
                        Return aset.Design.DesignsCollection.Item(evluid).LayersetsCollection.Item(layeruid)
                    Case Else
                        Return Nothing
                End Select
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Loads layer sets of the opposite type (APE gives LEEP, anything else gives APE). The search
    ''' is limited to this project and to the evaluation's location UID. Both categories are passed
    ''' as UNKNOWN and no calculation-model list is given.
    ''' </summary>
    Private Sub LoadLayerset_APELEEP2LEEPAPEThisEvaluation(ByVal Project As IAmDaldaraProject, ByVal Evaluation As IAmAnEvaluation)
        Dim ds As DataSet

        Dim EvaluationTypes As IList(Of String)
        If Evaluation.EvaluationType = "APE" Then
            EvaluationTypes = New List(Of String)(New String() {"LEEP"})
        Else
            EvaluationTypes = New List(Of String)(New String() {"APE"})
        End If

        ds = Project.AvailableLayerModels _
            ("", _
             IAmDaldaraProject.ProjectSelection.OnlyThisProject, _
             Evaluation.FDR.UID_LocationUniqueID, _
             (Evaluation.EvaluationType = "APE"), _
             EvaluationTypes, _
             IFeatureDataRecord.PavementUseCategories.UNKNOWN, _
             IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, _
             Nothing)
        grdItems.AutoGenerateColumns = True
        ' Zero rows leave DataSource unbound, which GetLayerset reports as none found. The query
        ' result is expected to contain at least one table.
        If ds.Tables(0).Rows.Count = 0 Then
            'nothing
        Else
            grdItems.DataSource = ds.Tables(0)
            ' These columns stay hidden, because GetLayerset only changes their captions and never
            ' their visibility.
            grdItems.Cols("EvaluationName").Visible = False
            grdItems.Cols("ProjectName").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Loads layer sets of the evaluation's own type from other projects at the same location UID.
    ''' The rows are grouped by project name, so the user can tell which project each one comes
    ''' from.
    ''' </summary>
    Private Sub LoadLayerset_APELEEP2APELEEP(ByVal Project As IAmDaldaraProject, ByVal Evaluation As IAmAnEvaluation)
        Dim ds As DataSet
        ds = Project.AvailableLayerModels _
            ("", _
             IAmDaldaraProject.ProjectSelection.OnlyOtherProjects, _
             Evaluation.FDR.UID_LocationUniqueID, _
             (Evaluation.EvaluationType = "APE"), _
             New List(Of String)(New String() {Evaluation.EvaluationType}), _
             IFeatureDataRecord.PavementUseCategories.UNKNOWN, _
             IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, _
             Nothing)
        grdItems.AutoGenerateColumns = True
        If ds.Tables(0).Rows.Count = 0 Then
            'nothing
        Else
            grdItems.DataSource = ds.Tables(0)
            grdItems.Cols("EvaluationName").Visible = False
            grdItems.GroupDescriptions = New String() {"ProjectName"}
        End If
    End Sub

    ''' <summary>
    ''' Loads "DCPLayerSet" entries from this project at the evaluation's location UID. The project
    ''' and evaluation name columns are hidden.
    ''' </summary>
    Private Sub LoadLayerset_DCP2APELEEP(ByVal Project As IAmDaldaraProject, ByVal Evaluation As IAmAnEvaluation)
        Dim ds As DataSet

        ds = Project.AvailableLayerModels _
            ("", _
             IAmDaldaraProject.ProjectSelection.OnlyThisProject, _
             Evaluation.FDR.UID_LocationUniqueID, _
             (Evaluation.EvaluationType = "APE"), _
             New List(Of String)(New String() {"DCPLayerSet"}), _
             IFeatureDataRecord.PavementUseCategories.UNKNOWN, _
             IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, _
             Nothing)
        grdItems.AutoGenerateColumns = True
        If ds.Tables(0).Rows.Count = 0 Then
            'nothing
        Else
            grdItems.DataSource = ds.Tables(0)
            grdItems.Cols("ProjectName").Visible = False
            grdItems.Cols("EvaluationName").Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Loads design layer models from all projects, with no location filter. The evaluation's use
    ''' and surface categories must match, and the results are restricted to the calculation models
    ''' chosen below. The rows are grouped by project, then by evaluation name.
    ''' </summary>
    Private Sub LoadLayerset_Design2APELEEP(ByVal Project As IAmDaldaraProject, ByVal Evaluation As IAmAnEvaluation)
        Dim ds As DataSet

        Dim anas As New List(Of String)
        If Evaluation.EvaluationType = "APE" Then
            anas.Add("LE_CalculationModel")
        Else
            anas.Add("CBR_CalculationModel")
            anas.Add("K_CalculationModel")
        End If

        ds = Project.AvailableLayerModels _
            ("", _
             IAmDaldaraProject.ProjectSelection.AllProjects, _
             Nothing, _
             (Evaluation.EvaluationType = "APE"), _
             New List(Of String)(New String() {"Design"}), _
             Evaluation.FDR.SYS_FDRUseCategory, _
             Evaluation.FDR.SYS_FDRSurfaceCategory, _
             anas)
        grdItems.AutoGenerateColumns = True
        If ds.Tables(0).Rows.Count = 0 Then
            'nothing
        Else
            grdItems.DataSource = ds.Tables(0)
            grdItems.GroupDescriptions = New String() {"ProjectName", "EvaluationName"}
        End If
    End Sub

    ''' <summary>
    ''' Loads design layer models from other projects that share the evaluation's use category, with
    ''' the surface category left UNKNOWN. The APE flag is passed as True whatever the evaluation
    ''' type.
    ''' </summary>
    Private Sub LoadLayerset_Design2Design(ByVal Project As IAmDaldaraProject, ByVal Evaluation As IAmAnEvaluation)
        Dim ds As DataSet

        ds = Project.AvailableLayerModels _
            ("", _
             IAmDaldaraProject.ProjectSelection.OnlyOtherProjects, _
             Nothing, _
             True, _
             New List(Of String)(New String() {"Design"}), _
             Evaluation.FDR.SYS_FDRUseCategory, _
             IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, _
             Nothing)
        grdItems.AutoGenerateColumns = True
        If ds.Tables(0).Rows.Count = 0 Then
            'nothing
        Else
            grdItems.DataSource = ds.Tables(0)
            grdItems.GroupDescriptions = New String() {"ProjectName", "EvaluationName"}
        End If
    End Sub

#End Region

End Class
