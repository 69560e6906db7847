' Manages a project's APE and LEEP evaluations and answers questions about them for the rest of
' the application. Both evaluation collections are created on first access from the project and
' data adapter given at construction, then cached, so every later lookup, listing, status check,
' add and delete works on the same instance. Queries match evaluations to a location or feature
' record by UID and inspect their layer sets and results. Shared helpers build four pass-level
' report rows from per-vehicle results and update layer sets after frost settings change, while
' ProjectPropertyChanged routes each project property change to the affected layer sets.
Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn

Public Class OR_APE_LEEP_Manager
    Implements IManageAPE_LEEP

#Region " Local Variables "
    ' assigned in New
    Private mProject As IHaveAPE_Leep
    Private mDataAdapter As ORMapping.IUpdateData

    'assigned when collection of evaluations is first requested
    Private mAPEEvaluations As pc07.DS.APEEvaluations = Nothing
    Private mLEEPEvaluations As pc07.DS.LEEPEvaluations = Nothing
#End Region

    ''' <summary>
    ''' Only stores the two references; no evaluation data is loaded here, so constructing a manager
    ''' has no data cost.
    ''' </summary>
    Public Sub New(ByVal Project As IHaveAPE_Leep, ByVal DataAdapter As ORMapping.IUpdateData)
        mProject = Project
        mDataAdapter = DataAdapter
    End Sub

    Private ReadOnly Property DataAdapter() As ORMapping.IUpdateData
        Get
            Return mDataAdapter
        End Get
    End Property
#Region " IManageAPE_LEEP "

    ''' <summary>
    ''' Scans the evaluations of the requested type in collection order and returns the UniqueID of
    ''' the first one whose feature record sits at the given location; returns an empty string when
    ''' nothing matches or the type is neither APE nor LEEP.
    ''' </summary>
    Public Function EvaluationUID2EvaluationUID(ByVal UID_Location As String, ByVal WhichTypeOut As Evaluation_Test_Types) As String Implements IManageAPE_LEEP.EvaluationUID2EvaluationUID
        Select Case WhichTypeOut
            Case Evaluation_Test_Types.APE
                For Each Eval As IAmAnAPEEvaluation In APEEvaluations
                    If Eval.FDR.UID_LocationUniqueID = UID_Location Then
                        Return Eval.UniqueID
                    End If
                Next
            Case Evaluation_Test_Types.LEEP
                For Each Eval As IAmALEEPEvaluation In LEEPEvaluations
                    If Eval.FDR.UID_LocationUniqueID = UID_Location Then
                        Return Eval.UniqueID
                    End If
                Next
            Case Else

        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Collects every evaluation of the requested type at the location as a UID and display text
    ''' pair, the text being the inspection date in the current culture's short date format; other
    ''' types and unmatched locations give an empty list.
    ''' </summary>
    Public Function EvaluationsList(ByVal WhichOne As Evaluation_Test_Types, ByVal LocationUID As String) As ListItemMembers  Implements IManageAPE_LEEP.EvaluationsList
        Dim li As New ListItemMembers
        Select Case WhichOne
            Case Evaluation_Test_Types.APE
                For Each Eval As IAmAnAPEEvaluation In APEEvaluations
                    If Eval.FDR.UID_LocationUniqueID = LocationUID Then
                        li.Add(Eval.UniqueID, Eval.InspectionDateToUse.ToShortDateString)
                    End If
                Next
            Case Evaluation_Test_Types.LEEP
                For Each Eval As IAmALEEPEvaluation In LEEPEvaluations
                    If Eval.FDR.UID_LocationUniqueID = LocationUID Then
                        li.Add(Eval.UniqueID, Eval.InspectionDateToUse.ToShortDateString)
                    End If
                Next
            Case Else
        End Select
        Return li
    End Function
    ''' <summary>
    ''' Reports the state of the first evaluation tied to this feature record, checked in order: no
    ''' evaluation, no layer sets, no representative layer set, no usable results, has results. The
    ''' null-conditional FDR access keeps evaluations without a feature record from throwing during
    ''' the search.
    ''' </summary>
    Public Function EvaluationsStatus(ByVal WhichOne As Evaluation_Test_Types, ByVal FDR As IFeatureDataRecord) As String Implements IManageAPE_LEEP.EvaluationsStatus
        Select Case WhichOne
            Case Evaluation_Test_Types.APE
                Dim Evaluation As IAmAnAPEEvaluation = Nothing
                Evaluation = APEEvaluations.Where(Function(e) e.FDR?.UniqueID = FDR.UniqueID).FirstOrDefault()
                If Evaluation IsNot Nothing Then
                    If Evaluation.LayerSets.Count = 0 Then
                        Return "no layer sets"
                    Else
                        Dim RepresentativeLayerSet As IAmAnAPE_LayerSet
                        RepresentativeLayerSet = Evaluation.LayerSets.Where(Function(ls) ls.IsRepresentative).FirstOrDefault
                        If RepresentativeLayerSet IsNot Nothing Then
                            ' A dirty representative layer set counts as "no results" even when it
                            ' still holds results, because dirty marks it for re-analysis; Or is
                            ' not short-circuiting, so Results.Count is read in both cases.
                            If RepresentativeLayerSet.SYS_Dirty Or RepresentativeLayerSet.Results.Count = 0 Then
                                Return "no results"
                            Else
                                Return "has results"
                            End If
                        Else
                            Return "no representative"
                        End If
                    End If
                Else
                    Return "no evaluation"
                End If
            Case Evaluation_Test_Types.LEEP
                ' Checked before the lookup, so a feature record that is neither flexible nor
                ' rigid surface gets "not applicable" even if a LEEP evaluation exists for it.
                If Not (FDR.IsFlexibleSurface Or FDR.IsRigidSurface) Then
                    Return "not applicable"
                End If
                Dim Evaluation As IAmALEEPEvaluation = Nothing
                Evaluation = LEEPEvaluations.Where(Function(e) e.FDR?.UniqueID = FDR.UniqueID).FirstOrDefault()
                If Evaluation IsNot Nothing Then
                    If Evaluation.LayerSets.Count = 0 Then
                        Return "no layer sets"
                    Else
                        Dim RepresentativeLayerSet As IAmALEEP_LayerSet
                        RepresentativeLayerSet = Evaluation.LayerSets.Where(Function(ls) ls.IsRepresentative).FirstOrDefault
                        If RepresentativeLayerSet IsNot Nothing Then
                            If RepresentativeLayerSet.SYS_Dirty Or RepresentativeLayerSet.Results.Count = 0 Then
                                Return "no results"
                            Else
                                Return "has results"
                            End If
                        Else
                            Return "no representative"
                        End If
                    End If
                Else
                    Return "no evaluation"
                End If
            Case Else
        End Select
        ' Reached only for types other than APE and LEEP, since every path in those two cases
        ' returns earlier.
        Return "fail status"
    End Function
    ''' <summary>
    ''' Returns the number of layer sets on the first evaluation matching the feature record's
    ''' UniqueID, or 0 when there is no such evaluation or the type is not APE or LEEP.
    ''' </summary>
    Public Function EvaluationsCount(ByVal WhichOne As Evaluation_Test_Types, ByVal FDR As IFeatureDataRecord) As Integer Implements IManageAPE_LEEP.EvaluationsCount
        Select Case WhichOne
        Case Evaluation_Test_Types.APE
                Dim EVAL As IAmAnAPEEvaluation = APEEvaluations.Where(Function(e) e.FDR?.UniqueID = FDR.UniqueID).FirstOrDefault()
                If EVAL Is Nothing Then
                    Return 0
                Else
                    Return EVAL.LayerSets.Count
                End If
        Case Evaluation_Test_Types.LEEP
                Dim EVAL As IAmALEEPEvaluation = LEEPEvaluations.Where(Function(e) e.FDR?.UniqueID = FDR.UniqueID).FirstOrDefault()
                If EVAL Is Nothing Then
                    Return 0
                Else
                    Return EVAL.LayerSets.Count
                End If
            Case Else  ' Evaluation_Test_Types.PCC, Evaluation_Test_Types.PCC_Zone
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Removes the evaluation from the typed collection and clears the feature record's matching
    ''' selection flag so it is no longer marked as having that evaluation; other types are ignored.
    ''' </summary>
    Public Sub DeleteEvaluation(ByVal FDR As IFeatureDataRecord, ByVal WhichType As Evaluation_Test_Types, ByVal Evaluation As IHaveFDR) Implements IManageAPE_LEEP.DeleteEvaluation
        Select Case WhichType
            Case Evaluation_Test_Types.APE
            APEEvaluationsCollection.Delete(Evaluation, True)
            FDR.SYS_FDRAPESelected = False
            Case Evaluation_Test_Types.LEEP
                LEEPEvaluationsCollection.Delete(Evaluation, True)
                FDR.SYS_FDRLEEPSelected = False
        End Select
    End Sub
    ''' <summary>
    ''' Adds a new evaluation to the cached collection, links it to the feature record UID and saves
    ''' it at once, so the returned UniqueID already refers to a stored evaluation; other types
    ''' return an empty string.
    ''' </summary>
    Public Function AddEvaluationOrTestForFDR(ByVal currentProjectUID As String, ByVal whichone As Evaluation_Test_Types, ByVal EvaluationFDR As String) As String Implements IManageAPE_LEEP.AddEvaluationOrTestForFDR
        Select Case whichone
            Case Evaluation_Test_Types.APE
                Dim NewAPE As IAmAnAPEEvaluation = APEEvaluationsCollection.AddNewItem()
                NewAPE.UID_EvaluationFDR = EvaluationFDR
                NewAPE.SaveChanges()
                Return NewAPE.UniqueID
            Case Evaluation_Test_Types.LEEP
                Dim NewLeep As IAmALEEPEvaluation = LEEPEvaluationsCollection.AddNewItem()
                NewLeep.UID_EvaluationFDR = EvaluationFDR
                NewLeep.SaveChanges()
                Return NewLeep.UniqueID
            Case Else
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Looks the evaluation up by UID in the collection for the requested type; any other type
    ''' gives Nothing.
    ''' </summary>
    Public ReadOnly Property Evaluation(ByVal whichone As Evaluation_Test_Types, ByVal EvalUID As String) As IHaveFDR Implements IManageAPE_LEEP.Evaluation
        Get
            Select Case whichone
                Case Evaluation_Test_Types.APE
                    Return APEEvaluationsCollection.Item(EvalUID)
                Case Evaluation_Test_Types.LEEP
                    Return LEEPEvaluationsCollection.Item(EvalUID)
                Case Else
            End Select
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Lazily creates the cached APE collection from the project and data adapter; every APE member
    ''' of this class reaches the data through here.
    ''' </summary>
    Private ReadOnly Property APEEvaluationsCollection() As ORMapping.ICollectItems(Of IAmAnAPEEvaluation) Implements IManageAPE_LEEP.APEEvaluationsCollection
        Get
            If mAPEEvaluations Is Nothing Then
                mAPEEvaluations = New DS.APEEvaluations(mProject, DataAdapter)
            End If
            Return mAPEEvaluations
        End Get
    End Property
    ''' <summary>
    ''' Exposes the members of the cached collection, so reading it creates the collection on first
    ''' use.
    ''' </summary>
    ReadOnly Property APEEvaluations() As System.Collections.Generic.IEnumerable(Of IAmAnAPEEvaluation) Implements IManageAPE_LEEP.APEEvaluations
        Get
            Return APEEvaluationsCollection.Members
        End Get
    End Property
    ''' <summary>
    ''' Same lazy creation as the APE collection, for LEEP evaluations.
    ''' </summary>
    Private ReadOnly Property LEEPEvaluationsCollection() As ORMapping.ICollectItems(Of IAmALEEPEvaluation) Implements IManageAPE_LEEP.LEEPEvaluationsCollection
        Get
            If mLEEPEvaluations Is Nothing Then
                mLEEPEvaluations = New DS.LEEPEvaluations(mProject, DataAdapter)
            End If
            Return mLEEPEvaluations
        End Get
    End Property
    ReadOnly Property LEEPEvaluations() As System.Collections.Generic.IEnumerable(Of IAmALEEPEvaluation) Implements IManageAPE_LEEP.LEEPEvaluations
        Get
            Return LEEPEvaluationsCollection.Members
        End Get
    End Property

    ''' <summary>
    ''' Starts an edit on a detached report row and fills the columns shared by all four pass rows.
    ''' The location name loses everything up to and including the last "::": for "owner::Runway 1"
    ''' the separator is at index 5, so the text from index 7, "Runway 1", is kept. A name without
    ''' "::" is used unchanged.
    ''' </summary>
    Private Shared Sub initializeReportRow(ByVal row As System.Data.DataRow, _
                                            ByVal passIntensityLevel As String, _
                                            ByVal passOrder As Integer, _
                                            ByVal layerModelUID As String, _
                                            ByVal locationName As String)
        row.BeginEdit()
        row("UID_Layerset") = layerModelUID
        row("Pass Intensity Level") = passIntensityLevel

        'strip off the owner for the report
        Dim index As Integer = locationName.LastIndexOf("::")
        Dim reportLocationName As String
        If index >= 0 Then
            reportLocationName = locationName.Substring(index + 2)
        Else
            reportLocationName = locationName
        End If
        row("Location Name") = reportLocationName

        row("PassOrder") = passOrder
    End Sub
    ''' <summary>
    ''' Attaches the row to the table and accepts it, which also ends the edit begun in
    ''' initializeReportRow and leaves the row in the Unchanged state.
    ''' </summary>
    Private Shared Sub finalizeReportRow(ByVal row As System.Data.DataRow, ByVal table As System.Data.DataTable)
        table.Rows.Add(row)
        row.AcceptChanges()
    End Sub

    Friend Shared Sub AddFourteenGroupReportResultRows(ByVal results As System.Collections.Generic.IEnumerable(Of IAmALEEP_or_APE_Result), _
                                                        ByVal layerModelUID As String, _
                                                        ByVal locationName As String, _
                                                        ByVal reportTable As System.Data.DataTable, _
                                                        ByVal groupVehicleToGroupInfo As System.Collections.Generic.IDictionary(Of String, IHaveFourteenGroupReportRowInformation), _
                                                        ByVal frost As Boolean)


        ' Anything but exactly 56 results, for example 55 after one vehicle's result is missing,
        ' adds no rows at all.
        If results.Count() <> 56 Then
            ' only 14 vehicles defined, 4 rows per vehicle
            Return
        End If

        Dim pass1Row As System.Data.DataRow = reportTable.NewRow()
        Dim pass2Row As System.Data.DataRow = reportTable.NewRow()
        Dim pass3Row As System.Data.DataRow = reportTable.NewRow()
        Dim pass4Row As System.Data.DataRow = reportTable.NewRow()

        initializeReportRow(pass1Row, "I", 1, layerModelUID, locationName)
        initializeReportRow(pass2Row, "II", 2, layerModelUID, locationName)
        initializeReportRow(pass3Row, "III", 3, layerModelUID, locationName)
        initializeReportRow(pass4Row, "IV", 4, layerModelUID, locationName)


        For Each result As IAmALEEP_or_APE_Result In results

            Dim vehicleKey As String = result.UID_Vehicle
            Dim passes As Integer = result.EvaluationPasses

            ' Results whose vehicle has no group information are skipped, leaving that group's
            ' columns empty in all four rows.
            If Not groupVehicleToGroupInfo.ContainsKey(vehicleKey) Then
                ' hmm. result with vehicle key that has been removed from the application?
                ' or vehicle not added correctly to the application.
                Continue For
            End If

            Dim vehicleGroup As IHaveFourteenGroupReportRowInformation = groupVehicleToGroupInfo(vehicleKey)
            Dim capacityColumnName As String = vehicleGroup.GroupCapacityColumnName
            Dim ratingColumnName As String = vehicleGroup.GroupRatingColumnName
            Dim redWeight As Double = vehicleGroup.uGroupLowestWeight()
            Dim greenWeight As Double = vehicleGroup.uGroupHighestWeight()
            Dim groupRow As System.Data.DataRow = Nothing
            ' The row is chosen by matching the result's total passes against the group's four
            ' pass levels; a result matching none of them is ignored, and a later result for the
            ' same group and level overwrites an earlier one.
            If result.TotalPasses = vehicleGroup.PassLevelI Then
                groupRow = pass1Row
            ElseIf result.TotalPasses = vehicleGroup.PassLevelII Then
                groupRow = pass2Row
            ElseIf result.TotalPasses = vehicleGroup.PassLevelIII Then
                groupRow = pass3Row
            ElseIf result.TotalPasses = vehicleGroup.PassLevelIV Then
                groupRow = pass4Row
            End If
            If groupRow IsNot Nothing Then
                Dim passWeight As Double
                ' Frost reports use the frost allowable gross load instead of the normal one.
                If frost Then
                    passWeight = result.uFrost_AGL
                Else
                    passWeight = result.uAGL
                End If
                groupRow(capacityColumnName) = passWeight
                ' With a lowest weight of 50 and a highest of 100, a capacity of 50 is RED, 75 is
                ' YELLOW and 120 is GREEN; values equal to a bound fall into the lower band.
                If passWeight <= redWeight Then
                    groupRow(ratingColumnName) = "RED"
                ElseIf passWeight > redWeight And passWeight <= greenWeight Then
                    groupRow(ratingColumnName) = "YELLOW"
                Else
                    groupRow(ratingColumnName) = "GREEN"
                End If
            End If

        Next

        finalizeReportRow(pass1Row, reportTable)
        finalizeReportRow(pass2Row, reportTable)
        finalizeReportRow(pass3Row, reportTable)
        finalizeReportRow(pass4Row, reportTable)

        ' Accepts pending changes for every row in the table, not only the four just added.
        reportTable.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Refreshes the default frost depth after the project frost location changes, but only when
    ''' the user has not entered a depth. An existing location means the depth is looked up again
    ''' from the weather station; without one it becomes 0.0.
    ''' </summary>
    Friend Shared Sub UpdateLayerModelAfterFrostLocationChanged(ByVal layerModel As IAmAnAPE_Or_LEEP_LayerSet, ByVal locationExists As Boolean, ByVal ErrorLoggingKey As Object)


        ' update the Default_Depth_Of_Frost if the user has not overridden this value on the pavement properties
        ' even for new project the airfield Project Frost Location property should have been set when the new project dialog was completed.
        ' it may be changed by the user on the F2:Project Properties.
        ' if changed by the user, the airfield weather information must be re-queried to identify a new default
        ' depth of frost data

        If (Not layerModel.UserDefinedDepthOfFrost) Then
            If (locationExists) Then
                layerModel.DefaultDepthOfFrost = layerModel.DepthOfFrostBasedOnWeatherStation(ErrorLoggingKey)
            Else
                layerModel.DefaultDepthOfFrost = 0.0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Marking the layer set dirty makes EvaluationsStatus report "no results" for it until it is
    ''' analyzed again.
    ''' </summary>
    Friend Shared Sub UpdateLayerModelAfterFrostMonthsChanged(ByVal layerModel As IAmAnAPE_Or_LEEP_LayerSet)


        ' force a re-analysis
        layerModel.SYS_Dirty = True

    End Sub

    ''' <summary>
    ''' Rounds to one decimal, using Math.Round's default round-half-to-even, and raises anything at
    ''' or below 0.1 to 0.1: 0.26 gives 0.3, while 0.04, 0 or any negative value gives 0.1.
    ''' </summary>
    Friend Shared Function RoundedBoundedACNPCNValueForUI(ByVal inputValue As Double) As Double
        ' also must make sure that 0 < ACN/PCN < 0.10 returns 0.10

        Dim roundedValue As Double = System.Math.Round(inputValue, 1)
        If roundedValue <= 0.1 Then
            roundedValue = 0.1
        End If
        Return roundedValue

    End Function


    ' Manage the frost evaluation for project property changes.
    ' inform selected layersets that the project property has changed
    Public Sub ProjectPropertyChanged(ByVal projectUID As String, _
                                        ByVal whichProperty As IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation, _
                                        ByVal locationExists As Boolean, _
                                        ByVal ErrorLoggingKey As Object) Implements IManageAPE_LEEP.ProjectPropertyChanged

        ' Both frost properties go to APE and LEEP layer sets, but only to those whose feature
        ' record shows frost damage; a station change makes the layer set recompute its frost
        ' depth, and a freezing season change marks it for re-analysis.
        Select Case whichProperty
            Case IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FrostStateOrStation, IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FreezingSeason
                For Each eval As IAmAnAPEEvaluation In APEEvaluations
                    For Each ls As IAmAnAPE_LayerSet In eval.LayerSets
                        If ls.FDR IsNot Nothing Then
                            If ls.FDR.EvidenceOfFrostDamage Then
                                If whichProperty = IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FrostStateOrStation Then
                                    ls.ProjectFrostLocationChanged(locationExists, ErrorLoggingKey)
                                Else
                                    ls.ProjectFrostMonthsChanged()
                                End If
                            End If
                        End If
                    Next
                Next
                For Each eval As IAmALEEPEvaluation In LEEPEvaluations
                    For Each ls As IAmALEEP_LayerSet In eval.LayerSets
                        If ls.FDR IsNot Nothing Then
                            If ls.FDR.EvidenceOfFrostDamage Then
                                If whichProperty = IManageAPE_LEEP.ProjectPropertiesAffectingAPELEEPEvaluation.FrostStateOrStation Then
                                    ls.ProjectFrostLocationChanged(locationExists, ErrorLoggingKey)
                                Else
                                    ls.ProjectFrostMonthsChanged()
                                End If
                            End If
                        End If
                    Next
                Next

            ' Any other property is treated as a design air temperature change and reaches only
            ' LEEP layer sets that have a feature record; APE layer sets are not touched.
            Case Else
                For Each eval As IAmALEEPEvaluation In LEEPEvaluations
                    For Each ls As IAmALEEP_LayerSet In eval.LayerSets
                        If ls.FDR IsNot Nothing Then
                            ls.ProjectDesignAirTemperatureChanged()
                        End If
                    Next
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Creates a new report dataset from the project name and the data adapter's unit setting on
    ''' every call; nothing is cached here.
    ''' </summary>
    Public Function CreateLEEPISMReportDataset() As System.Data.DataSet Implements IManageAPE_LEEP.CreateLEEPISMReportDataset
        Return New pc07.DS.LEEP_ISMReportDataSet(mProject.ProjectName, Me.DataAdapter.IsEnglishUnitsUser)
    End Function

#End Region

End Class
