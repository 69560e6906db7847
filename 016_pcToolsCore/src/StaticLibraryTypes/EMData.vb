' Builds one DataSet on first request that gathers the lookup tables of the static library types,
' so callers can read them together. The shared DataSet property checks the cached field, and if
' it is empty, the eagerly created private instance fills it. Later calls return the same DataSet.
Namespace pcToolsCore.StaticLibraryTypes

    Public NotInheritable Class EMData

        ''' <summary>
        ''' Created on first use of the class. The private constructor keeps this the only instance,
        ''' and it exists so the shared property can call the instance method LoadDataSet.
        ''' </summary>
        Private Shared mLibraryTypes As New EMData
        Private Sub New()
        End Sub

        Private Shared mDataSet As Data.DataSet
        Shared ReadOnly Property DataSet As Data.DataSet
            Get
                If mDataSet Is Nothing Then
                    mLibraryTypes.LoadDataSet()
                End If
                Return mDataSet
            End Get
        End Property
        ''' <summary>
        ''' Each DataTable property builds and caches its own table on first read, so this step also
        ''' triggers those loads. A DataTable can belong to only one DataSet, and table names within
        ''' a DataSet must be distinct. These cached tables therefore must not be added to another
        ''' DataSet, and no two of them may share a name.
        ''' </summary>
        Private Sub LoadDataSet()
            mDataSet = New System.Data.DataSet

            With mDataSet.Tables
                .Add(EMCalculateOverlays.DataTable)
                .Add(EMConditionCategoryTypes.DataTable)
                .Add(EMDesignPavementCalculationModelTypes.DataTable)
                .Add(EMDesignPeriodTypes.DataTable)
                .Add(EMEvaluationAnalysisTypes.DataTable)
                .Add(EMFrostTypes.DataTable)
                .Add(EMLoadReductionConditionTypes.DataTable)
                .Add(EMModulusCalculationTypes.ModulusCalculationTypes.DataTable)
                .Add(EMPavementTypes.DataTable)
                .Add(EMPavementSurfaceCategories.DataTable)
                .Add(EMRigidCriteriaTypes.DataTable)
                .Add(EMSubgradeCategoryTypes.DataTable)
                .Add(EMThawSeasons.DataTable)
                .Add(EMTrafficPatternAnalysisTypes.DataTable)
                .Add(EMUnsurfacedCriteriaTypes.DataTable)
                .Add(EMVehicleTypes.DataTable)

                .Add(EMBaseThicknessNumbers.DataTable)
                .Add(EMSurfaceThicknessNumbers.DataTable)
                .Add(EMGroundVehicleTypes.DataTable)
                .Add(EMFixTypes.DataTable)
                .Add(EMShapeTypes.DataTable)
                .Add(EMPermeabilityOfDrainageMaterials.DataTable)
                .Add(EMEffectivePorositys.DataTable)


                .Add(EMDCPHammerTypes.DataTable)
                .Add(EMDCPSoilCorrelationTypes.DataTable)
                .Add(EMDCPSurfaceTypes.DataTable)
                .Add(EMDCPStrengthTypes.DataTable)
            End With
        End Sub
    End Class

End Namespace
