' Serves as the program's data context add-in on top of pcAddInBase, answering lookup lists,
' project access, PCI calculation and data import for the rest of the program. Lookup lists run
' SQL through OpenDataset and turn each row into a ListItemMembers entry, while the PCI
' calculation builds a prepared copy of the evaluation and hands it to the host through
' PerformAction. The project collection is created lazily and kept in FileOpenState, and the
' import routine clears it so the next read builds a new one. SectionCount is the only code here
' that updates mNumSections, which RespondToDesktopSelectionsAllowed reads in conditional mode, so
' a section count must be taken before that answer reflects the database. SectionSelection is a
' separate read-only holder for one project UID and one section UID.
Imports pcToolsCore
Imports pc07.DS
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Data.OleDb
Imports System.Linq
Imports pc07.Import209
Imports System.Collections.Generic
Imports SMS04
Imports SMS04.ApplicationAddIns

Namespace DS
    Public Class pcAddIn
        Inherits pcAddInBase
        Implements IAmDaldaraDataContext

        Public Sub New()
            MyBase.New()
            ' Creates the persistence object with this add-in passed to it, so it exists before
            ' any property or method here opens data.
            mPersistence = New SQLPCASEData(Me)
        End Sub

        ''' <summary>
        ''' The program's own add-in is registered selected, so the desktop creates it without an add-in library screen.
        ''' </summary>
        Protected Overrides ReadOnly Property AutomaticallySelectMe As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Builds the PCI input as one fixed sample and returns the first result the host supplies.
        ''' If the results list is empty it returns 0.0. For example, a first result value of "73.5"
        ''' is converted through AllowNull.DoubleValue.
        ''' </summary>
        Public Function CalculateContingencyPCI(ByVal PCIEvaluation As DataSet) As Double Implements IAmDaldaraDataContext.CalculateContingencyPCI

            Dim PCIcalcProperties As New List(Of KeyValuePair(Of String, String))
            Dim PCIcalcResults As IList(Of KeyValuePair(Of String, String)) = New List(Of KeyValuePair(Of String, String))

            'Simulate what pc06PCI originally did when calculating the PCI from PCIEvaluation
            'Initializes action  - CalculateContingencyPCI
            'Pass latest data
            '  Properties for number of slabs, and slabs per section
            '  Data has SampleType for each distress, section area, and distress data from PCIEvaluation

            Dim CalcData As DataSet = PCIEvaluation.Copy
            ' The input must contain a "Distresses" table; otherwise dt is Nothing and the column
            ' additions throw. Because the work is done on a copy, the caller's DataSet never gets
            ' these columns. The copy still fails if the input already has a column with one of
            ' these names.
            Dim dt As DataTable = CalcData.Tables("Distresses")

            With dt.Columns
                ' Columns added without a type are string columns; only the sample size is typed
                ' as Double.
                .Add("SampleNR")
                .Add("SampleType")
                .Add("SYS_SampleSize", GetType(Double))
            End With

            'sampleNr must be 01

            Dim SampleSize As Double = 200
            Dim SampleNr As String = "01"
            Dim SampleType As String = "R"

            ' Every distress row gets the same values, so the calculation treats all distresses as
            ' belonging to sample "01" of type "R" with size 200.
            For Each row As DataRow In dt.Rows
                row("SampleNR") = SampleNr
                row("SampleType") = SampleType
                row("SYS_SampleSize") = SampleSize
            Next

            Dim aMetricTrueSectionArea As Double = 200.0#
            Dim aSlabs As Integer = 44

            ' Properties travel as strings, so the area of 200.0 is sent as its ToString text, and
            ' 44 is sent as "44".
            PCIcalcProperties.Add(New KeyValuePair(Of String, String)("MetricTrueSectionArea", aMetricTrueSectionArea.ToString))
            PCIcalcProperties.Add(New KeyValuePair(Of String, String)("SlabsInSection", aSlabs.ToString))

            ' PCIcalcResults is read after this call, so the handler registered for this action
            ' name is expected to add its output to that list.
            Me.Host.PerformAction("CalculateContingencyPCI", PCIcalcProperties, PCIcalcResults, CalcData)

            'Pick up results
            'This is the MSAD PCI
            If PCIcalcResults.Count > 0 Then
                Return AllowNull.DoubleValue(PCIcalcResults(0).Value)
            Else
                Return 0.0
            End If

        End Function

        ''' <summary>
        ''' Maps the category to a fixed use text and returns rows from [Branch Use] keyed by
        ''' UID_USEUniqueID. Each display name is the Use text, plus " - " and the Description when
        ''' AddDescription is set. For example, Use "Apron" with Description "Main" gives "Apron -
        ''' Main".
        ''' </summary>
        Public ReadOnly Property PavementUseNames(ByVal Category As IFeatureDataRecord.PavementUseCategories, _
                                                  Optional ByVal AddDescription As Boolean = False) As ApplicationAddIns.ListItemMembers Implements IAmDaldaraDataContext.PavementUseNames

            Get
                Dim Use As String
                Dim sql As String

                Select Case Category
                    Case IFeatureDataRecord.PavementUseCategories.Airfield
                        Use = "Airfield"
                    Case IFeatureDataRecord.PavementUseCategories.Roadway_Parking
                        Use = "Roadway/Parking"
                    Case Else
                        Use = ""
                End Select

                sql = "SELECT * FROM [Branch Use] "

                ' Any category other than the two mapped ones leaves Use empty, so no WHERE clause
                ' is added and every branch use row is returned.
                If Use <> "" Then
                    sql = sql & " WHERE UID_UseUCUniqueID ='" & Use & "'"
                End If

                Dim mItems As New ApplicationAddIns.ListItemMembers

                Dim ds As DataSet = Me.OpenDataset(sql)

                For Each row As DataRow In ds.Tables(0).Rows

                    Dim Name As String = AllowNull.StringValue(row("Use"))
                    If AddDescription Then
                        Name = Name & " - " & AllowNull.StringValue(row("Description"))
                    End If

                    mItems.Add(AllowNull.StringValue(row("UID_USEUniqueID")), Name)
                Next

                Return mItems
            End Get

        End Property

        ''' <summary>
        ''' Built from the static pcToolsCore load-frequency members, not from the database, keyed
        ''' by each member's UniqueID.
        ''' </summary>
        Public ReadOnly Property AnalysisLoadFrequencyNames() As ApplicationAddIns.ListItemMembers Implements IAmDaldaraDataContext.AnalysisLoadFrequencyNames

            Get
                Dim mItems As New ApplicationAddIns.ListItemMembers

                For Each mem As pcToolsCore.StaticLibraryTypes.IAmAnAnalysisLoadFrequency In pcToolsCore.StaticLibraryTypes.AnalysisLoadFrequencies.Members
                    mItems.Add(mem.UniqueID, mem.Name)
                Next

                Return mItems

            End Get

        End Property

        ''' <summary>
        ''' The defaults differ from PavementUseNames: with no arguments the category is UNKNOWN, so
        ''' no filter is applied, and descriptions are appended.
        ''' </summary>
        Public ReadOnly Property PavementSurfaceTypeNames(Optional ByVal Category As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN, _
                                                          Optional ByVal AddDescription As Boolean = True) As ApplicationAddIns.ListItemMembers Implements IAmDaldaraDataContext.PavementSurfaceTypeNames

            Get
                Dim Surface_Cat As String
                Dim sql As String

                Select Case Category

                    Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible
                        Surface_Cat = "Flexible"
                    Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid
                        Surface_Cat = "Rigid"
                    Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced
                        Surface_Cat = "Unsurfaced"
                    Case pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.[Structure]
                        Surface_Cat = "NONE YET"

                    Case Else
                        Surface_Cat = ""

                End Select

                sql = "SELECT * FROM [Surface Type] "

                ' The filter value is always one of the fixed literals above, so only the [Surface
                ' Category] column decides which rows are listed.
                If Surface_Cat <> "" Then
                    sql = sql & " WHERE [Surface Category] ='" & Surface_Cat & "'"
                End If


                Dim mItems As New ApplicationAddIns.ListItemMembers

                Dim ds As DataSet = Me.OpenDataset(sql)

                For Each row As DataRow In ds.Tables(0).Rows

                    Dim Name As String = AllowNull.StringValue(row("Surface"))
                    If AddDescription Then
                        Name = Name & " - " & AllowNull.StringValue(row("DESCRIBE"))
                    End If

                    mItems.Add(AllowNull.StringValue(row("UID_SurfaceUniqueID")), Name)
                Next

                Return mItems
            End Get

        End Property

        ''' <summary>
        ''' Unknown contingency modes fall through to True. In conditional mode the result depends
        ''' on mNumSections, which stays 0 and so answers False until SectionCount has run.
        ''' </summary>
        Public ReadOnly Property RespondToDesktopSelectionsAllowed As Boolean Implements IAmDaldaraDataContext.RespondToDesktopSelectionsAllowed

            Get

                Select Case Me.ContingencyMode
                    Case SMS04AddIn.ORMapping.IDataContext.ContingencyModes.AlwaysInventory
                        Return True
                    Case SMS04AddIn.ORMapping.IDataContext.ContingencyModes.ConditionalInventory
                        Return mNumSections > 0
                    Case SMS04AddIn.ORMapping.IDataContext.ContingencyModes.NoInventory
                        Return False
                    Case Else
                        Return True
                End Select

            End Get

        End Property

        ''' <summary>
        ''' Starts as an empty string, so the first assignment of any non-empty UID counts as a
        ''' change.
        ''' </summary>
        Private mSelectedFDRUID As String = ""
        Private mNumSections As Integer

        Public Property SelectedFDRUID As String Implements IAmDaldaraDataContext.SelectedFDRUID

            Get
                Return mSelectedFDRUID
            End Get

            Set(ByVal value As String)

                ' The comparison is ordinal and case-sensitive, and Nothing is not equal to "", so
                ' resetting to Nothing still fires. The order matters: the new value is stored
                ' before listening starts and before the focus-changed event is raised, so
                ' handlers read the new UID.
                If Not String.Equals(value, mSelectedFDRUID) Then

                    mSelectedFDRUID = value
                    StartListeningToSelections()
                    RaiseEventOnUserFocusChanged("FeatureDataRecord", value, "")

                End If

            End Set

        End Property

        ''' <summary>
        ''' A Count query returns one row. A DBNull value or a missing row is treated as zero
        ''' sections. The result is stored in mNumSections for RespondToDesktopSelectionsAllowed to
        ''' use as well as being returned.
        ''' </summary>
        Public Function SectionCount() As Integer
            Dim ds As DataSet = OpenDataset("SELECT Count(UID_SUniqueID) FROM [Section]")
            If ds.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(0).Rows(0)(0)) Then
                mNumSections = CInt(ds.Tables(0).Rows(0)(0))
            Else
                mNumSections = 0
            End If
            Return mNumSections
        End Function

        ''' <summary>
        ''' Casts through Object, so a caller asking for a type the stored project does not have
        ''' gets an InvalidCastException at run time.
        ''' </summary>
        Public Function Project(Of ProjectType As IHaveProjectProperties)(ByVal ProjectUID As String) As ProjectType Implements IAmDaldaraDataContext.Project
            Return CType(CObj(Projects(ProjectUID)), ProjectType)
        End Function

        ''' <summary>
        ''' src must also implement IHaveIdentity, or the inner cast throws. The new copy is added
        ''' to the collection and returned as the caller's type.
        ''' </summary>
        Public Function CopyProject(Of ProjectType As IHaveProjectProperties)(ByVal src As ProjectType) As ProjectType Implements IAmDaldaraDataContext.CopyProject
            Return CType(CObj(Projects.CopyAndAddNewItem("", CType(CObj(src), ApplicationAddIns.IHaveIdentity))), ProjectType)
        End Function

        Public ReadOnly Property Projects() As ICollectpcProjects Implements IAmDaldaraDataContext.Projects

            Get
                ' The collection lives in FileOpenState rather than in a field here, and
                ' ImportP208209Data sets it back to Nothing to force a rebuild.
                With Me.FileOpenState

                    If .mPrjectItems Is Nothing Then
                        .mPrjectItems = New pcProjects(Me, Me)
                    End If

                    Return CType(.mPrjectItems, ICollectpcProjects)

                End With

            End Get

        End Property

        ''' <summary>
        ''' Unlike the projects collection, this cache is held on the add-in itself, so the import
        ''' does not reset it.
        ''' </summary>
        Private mReportDefs As PPDReportDefinitionCollection = Nothing

        Public ReadOnly Property PPDReportDefinitions As PPDReportDefinitionCollection Implements IAmDaldaraDataContext.PPDReportDefinitions

            Get

                If mReportDefs Is Nothing Then
                    mReportDefs = New PPDReportDefinitionCollection(Me, Me)
                End If

                Return mReportDefs

            End Get

        End Property

        ''' <summary>
        ''' Runs the preprocess step before the import, reporting progress at 30, 50 and 100. The
        ''' settings are copied from UserProfile into a dictionary whose keys ignore case.
        ''' </summary>
        Public Sub ImportP208209Data(ByVal DS As DataSet, ByVal StemName As String, Optional ByVal Progress As IProgress(Of Tuple(Of String, Integer)) = Nothing)

            Dim Settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Settings("MaxIterations") = UserProfile.MaxIterations.ToString
            Settings("RMSEModulus") = UserProfile.RMSEModulus.ToString
            Settings("RMSEBasin") = UserProfile.RMSEBasin.ToString
            Settings("RMSELimits") = UserProfile.RMSELimits.ToString

            Dim Import As IAmAnImportContextProcessor = New ImportContext(CType(CObj(Projects), IManageDestinationDatabaseData), DS, New ImportDatabaseMappings(), StemName, Settings, Progress)

            If Not Progress Is Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Preprocess Tables", 30))
            End If
            Import.PreProcessTables()

            If Not Progress Is Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Import Data", 50))
            End If

            Import.ImportData(Progress)

            If Not Progress Is Nothing Then
                Progress.Report(New Tuple(Of String, Integer)("Complete", 100))
            End If

            ' Drops the cached project collection so the next Projects access constructs a new
            ' pcProjects that includes the imported data.
            FileOpenState.mPrjectItems = Nothing

        End Sub

        Public Function evaluationProjectCount() As Integer

            ' Enumerates the whole ProjectsForEvaluation sequence just to count it.
            Return Projects.ProjectsForEvaluation.ToList.Count

        End Function

        ''' <summary>
        ''' Dispatches on the test type to the project's matching sub-collection and returns its
        ''' result. Each DirectCast throws if the project does not implement the needed interface.
        ''' Any type not listed returns an empty string.
        ''' </summary>
        Public Function AddEvaluationOrTestForFDR(ByVal currentProjectUID As String, ByVal whichone As Evaluation_Test_Types, ByVal EvaluationFDR As String) As String

            Dim proj As IAmDaldaraProject = Projects(currentProjectUID)
            Select Case whichone
                Case Evaluation_Test_Types.APE, Evaluation_Test_Types.LEEP
                    Return DirectCast(proj, IHaveAPE_Leep).APE_Leep.AddEvaluationOrTestForFDR(currentProjectUID, whichone, EvaluationFDR)
                Case Evaluation_Test_Types.DCPTest, Evaluation_Test_Types.DCPLayerSet
                    Return DirectCast(proj, IHaveDCP).DCP.AddEvaluationOrTestForFDR(currentProjectUID, whichone, EvaluationFDR)
                Case Evaluation_Test_Types.CoreLog
                    Return DirectCast(proj, IHaveCoreLog).CoreLogs.AddEvaluationOrTestForFDR(currentProjectUID, EvaluationFDR)
                Case Evaluation_Test_Types.PPD
                    Return DirectCast(proj, IHaveCoreLog).CoreLogs.AddEvaluationOrTestForFDR(currentProjectUID, EvaluationFDR)
                Case Else
                    Return ""
            End Select


        End Function

        Public Event BeforeFeatureDataRecordDeleted As IAmDaldaraDataContext.BeforeFeatureDataRecordDeletedEventHandler Implements IAmDaldaraDataContext.BeforeFeatureDataRecordDeleted

        ''' <summary>
        ''' Handlers run synchronously inside this call, so callers must raise it before they delete
        ''' the record. With no subscribers nothing happens.
        ''' </summary>
        Public Sub RaiseBeforeFeatureDataRecordDeleted(ByVal deleletedFDRUID As String) Implements IAmDaldaraDataContext.RaiseBeforeFeatureDataRecordDeleted

            RaiseEvent BeforeFeatureDataRecordDeleted(deleletedFDRUID)

        End Sub

    End Class

    ''' <summary>
    ''' An immutable pair of project and section UIDs; both values are fixed by the constructor and
    ''' only exposed through read-only properties.
    ''' </summary>
    Public Class SectionSelection

        Private _SelectedProjectUID As String
        Private _SelectedSectionUID As String

        Public ReadOnly Property SelectedProjectUID As String
            Get
                Return _SelectedProjectUID
            End Get
        End Property

        Public ReadOnly Property SelectedSectionUID As String
            Get
                Return _SelectedSectionUID
            End Get
        End Property

        Public Sub New(ByVal projectUID As String, ByVal sectionUID As String)
            _SelectedProjectUID = projectUID
            _SelectedSectionUID = sectionUID
        End Sub

    End Class

End Namespace
