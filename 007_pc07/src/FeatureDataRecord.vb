' Keeps one feature data record as a set of named fields, read and written through the base
' class's StringValue, DoubleValue, BooleanValue and IntegerValue accessors. Several getters store
' a default when the stored value is empty: the traffic area UID, the use category and the
' structure category. Assigning the record to a section does one of two things. It either copies
' section values from FDRRelevantSectionProperties, or moves an ad hoc record, and every record
' sharing its old location, onto the section. Changes to the traffic area or the surface category
' are passed on to the layer sets of the owner's APE and LEEP evaluations whose UID_EvaluationFDR
' matches this record's UniqueID. AddSectionDifferences compares the record with its section and
' keeps a row in a DataTable only when some value differs.
Imports pc07.DS
Imports pc07.ORMappingLight
Imports pc07DDStaticDataReader
Imports pcStaticLibrary = pcToolsCore.StaticLibraryTypes.pcStaticLibrary
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

''' <summary>
''' Owner is used as the project. It supplies PreventChanges, DefaultDate and FDRs, and it is cast
''' to IHaveAPE_Leep to reach the evaluations.
''' </summary>
Public Class FeatureDataRecord
    Inherits CollectionMemberPCASE(Of pc07.IAmDaldaraProject)
    Implements pcToolsCore.IFeatureDataRecord

#Region "   Properties   "

#Region "    Traffic Types    "

    ''' <summary>
    ''' A rigid surface or UNKNOWN use gives an empty list before the airfield check is
    ''' reached, so a rigid airfield record has no allowed areas. Airfields split into unsurfaced
    ''' and surfaced lists, and every other use gets the road areas.
    ''' </summary>
    Public ReadOnly Property AllowedTrafficArea As IEnumerable(Of pcToolsCore.StaticLibraryTypes.ITrafficAreaType) Implements pcToolsCore.IFeatureDataRecord.AllowedTrafficArea
        Get
            Dim result As IEnumerable(Of pcToolsCore.StaticLibraryTypes.ITrafficAreaType)

            ' A new empty list is built on each read, so rigid or UNKNOWN records get an empty
            ' sequence rather than Nothing.
            Dim NoAllowedTrafficAreas As New List(Of pcToolsCore.StaticLibraryTypes.ITrafficAreaType)

            'Check for no allowed TrafficAreas:
            If SYS_FDRSurfaceCategory = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid _
                                    Or SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.UNKNOWN Then

                result = NoAllowedTrafficAreas

            ElseIf SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield Then

                If SYS_FDRSurfaceCategory = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced Then
                    result = pcStaticLibrary.Types.TrafficAreaTypes.UnsurfacedTrafficAreaTypes

                Else
                    result = pcStaticLibrary.Types.TrafficAreaTypes.AirfieldTrafficAreaTypes

                End If

            Else
                result = pcStaticLibrary.Types.TrafficAreaTypes.RoadAreaTypes

            End If

            Return result

        End Get
    End Property

#End Region

#Region "   Assessment Properties   "

#Region "   Traffic Area Index (APE)   "

#End Region

#Region "    Inspection Results   "

    Public Property PCI As Double Implements pcToolsCore.IFeatureDataRecord.PCI
        Get
            Return Me.DoubleValue("PCI", "PCI")
        End Get
        Set(value As Double)
            ' Writes only when the stored number differs, so assigning the current PCI leaves the
            ' field untouched.
            If Me.DoubleValue("PCI", "PCI") <> value Then
                Me.DoubleValue("PCI", "PCI") = value
            End If
        End Set
    End Property

    Public Property PCICategory As String Implements pcToolsCore.IFeatureDataRecord.PCICategory
        Get
            Return Me.StringValue("PCICategory", "PCICategory")
        End Get
        Set(value As String)
            Me.StringValue("PCICategory", "PCICategory") = value
        End Set
    End Property

    ''' <summary>
    ''' AssignThisFDRToASection fills this from the section's PercentLoad. Like PCI, it is written
    ''' only when the value changes.
    ''' </summary>
    Public Property LoadDistress As Double Implements pcToolsCore.IFeatureDataRecord.LoadDistress
        Get
            Return Me.DoubleValue("LoadDistress", "LoadDistress")
        End Get
        Set(value As Double)
            If Me.DoubleValue("LoadDistress", "LoadDistress") <> value Then
                Me.DoubleValue("LoadDistress", "LoadDistress") = value
            End If
        End Set
    End Property

    Public ReadOnly Property PavementStructureType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs Implements pcToolsCore.IFeatureDataRecord.PavementStructureType
        Get
            ' A new HistoricalLayerModel is built on every read from the adapter, the location UID
            ' and the two surface flags. Nothing is cached, so a changed location or surface
            ' category shows up on the next read.
            Dim layerModel As New HistoricalLayerModel(Me.DataAdapter, Me.UID_LocationUniqueID, Me.IsRigidSurface, Me.IsFlexibleSurface)
            Return layerModel.PavementStructureType
        End Get
    End Property

#End Region

#End Region

    Public ReadOnly Property AllowChanges As Boolean Implements pcToolsCore.IFeatureDataRecord.AllowChanges
        Get
            ' AndAlso short-circuits, so Owner is only consulted for ad hoc records. A record
            ' assigned to a section never allows changes, whatever the owner says.
            Return (Me.AdHoc AndAlso Not Me.Owner.PreventChanges)
        End Get
    End Property

    Public ReadOnly Property IsRigidSurface As Boolean Implements pcToolsCore.IFeatureDataRecord.IsRigidSurface
        Get
            ' Exact text comparison against the stored UID. An empty UID, or any category other
            ' than Rigid and Flexible, makes both this flag and IsFlexibleSurface False.
            Return Me.SYS_FDRSurfaceCategoryUID = "Rigid"
        End Get
    End Property

    Public ReadOnly Property IsFlexibleSurface As Boolean Implements pcToolsCore.IFeatureDataRecord.IsFlexibleSurface
        Get
            Return Me.SYS_FDRSurfaceCategoryUID = "Flexible"
        End Get
    End Property

    Public ReadOnly Property HasOverlay As Boolean Implements pcToolsCore.IFeatureDataRecord.HasOverlay
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Taken from the owner on every read, so all records of one owner report the same date.
    ''' </summary>
    Public ReadOnly Property DefaultDate As DateTime Implements pcToolsCore.IFeatureDataRecord.DefaultDate
        Get
            Return Me.Owner.DefaultDate
        End Get
    End Property

#Region "   Methods   "

    ''' <summary>
    ''' Does nothing for a record that is no longer ad hoc. Because AssignSUID clears AdHoc before
    ''' anything else, the nested calls below stop at any record that has already been moved. This
    ''' is what keeps the recursion finite.
    ''' </summary>
    Public Sub AssignThisAdHocFeatureToASection(UID_SUniqueID As String) Implements pcToolsCore.IFeatureDataRecord.AssignThisAdHocFeatureToASection

        If Me.AdHoc Then
            ' Must be read before AssignSUID overwrites UID_LocationUniqueID. Otherwise the query
            ' would look for records at the new section instead of the old location.
            Dim UID_OldFDRLocationUniqueID As String = Me.UID_LocationUniqueID

            Me.AssignSUID(UID_SUniqueID)

            ' Single quotes are doubled so the UID stays inside the SQL string literal, for
            ' example A'B becomes A''B.
            Dim SQL As String = "SELECT * FROM FeatureDataRecords WHERE UID_LocationUniqueID = '" & Replace(UID_OldFDRLocationUniqueID, "'", "''") & "'"
            ' Every FeatureDataRecords row that carried the old location is visited, across all
            ' projects, not only this record's owner.
            For Each FDRrow As DataRow In Me.DataAdapter.OpenDataset(SQL).Tables(0).Rows

                Dim UID_Projectuniqeid As String = SMS04.ApplicationAddIns.AllowNull.StringValue(FDRrow("UID_FDRProjectUniqueID"))
                Dim UID_FDRUniqueID As String = SMS04.ApplicationAddIns.AllowNull.StringValue(FDRrow("UID_FDRUniqueID"))

                ' Each row is resolved through its own project's FeatureDataRecords collection, so
                ' records in other projects are reassigned with their own state and save.
                ' Projects_Item needs DataAdapter to be an IAmDaldaraDataContext.
                Dim FDR As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IFeatureDataRecord) = Me.Projects_Item(UID_Projectuniqeid).FeatureDataRecords
                FDR.Item(UID_FDRUniqueID).AssignThisAdHocFeatureToASection(UID_SUniqueID)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds a column-name to value map of the Section row whose UID_SUniqueID equals this
    ''' record's location. The values are the raw DataRow values, so database nulls come back as
    ''' DBNull.Value.
    ''' </summary>
    Public Function AllSectionProperties() As IDictionary(Of String, Object) Implements pcToolsCore.IFeatureDataRecord.AllSectionProperties
        Dim SQL As String = String.Format("Select * From [Section] Where [UID_SUniqueID]='{0}'", Replace(Me.UID_LocationUniqueID, "'", "''"))
        Dim d As New Dictionary(Of String, Object)
        Dim DT As DataTable = Me.DataAdapter.OpenDataset(SQL).Tables(0)
        ' Zero matching rows, or more than one, give an empty dictionary rather than an error.
        If DT.Rows.Count = 1 Then
            Dim R As DataRow = DT.Rows(0)
            For Each C As DataColumn In DT.Columns
                d.Add(C.ColumnName, R(C.ColumnName))
            Next
        End If
        Return d
    End Function

#End Region

#End Region

#Region "    Private and Overrode    "

    Protected ReadOnly Property Projects_Item(ProjectUID As String) As IAmDaldaraProject
        Get
            ' DataAdapter must be an IAmDaldaraDataContext, or DirectCast throws InvalidCastException.
            Return DirectCast(Me.DataAdapter, IAmDaldaraDataContext).Projects.Item(ProjectUID)
        End Get
    End Property

#Region "   Methods   "

    ''' <summary>
    ''' Moves the record onto a section and saves before walking the evaluations, so
    ''' CheckStoreConditions sees the record already at section level.
    ''' </summary>
    Friend Sub AssignSUID(UID_SUniqueID As String)
        Me.UID_LocationUniqueID = UID_SUniqueID
        ' The feature level, AdHoc and the location change together. AdHoc = False is what stops
        ' AssignThisAdHocFeatureToASection from running again for this record.
        Me.SYS_FeatureLevel = "Section"
        Me.AdHoc = False
        Me.SaveChanges()

        ' DirectCast throws InvalidCastException if the owner does not implement IHaveAPE_Leep.
        ' Only APE evaluations are checked here; LEEP evaluations are not.
        For Each APEEvaluation In DirectCast(Me.Owner, pcToolsCore.IHaveAPE_Leep).APE_Leep.APEEvaluations
            If CType(APEEvaluation, SMS04AddIn.ORMapping.IHaveCommonEvaluationFields).UID_EvaluationFDR = Me.UniqueID Then
                Dim UID_Final As String = APEEvaluation.UID_Final
                ' VB treats Nothing as equal to "", so an evaluation with no final layer set UID,
                ' null or empty, is skipped.
                If UID_Final <> "" Then
                    Dim LayerSet = APEEvaluation.LayerSetsCollection.Item(UID_Final)
                    If LayerSet IsNot Nothing Then
                        ' Layer sets flagged SYS_Dirty are left alone. Only clean final layer sets
                        ' are passed to CheckStoreConditions, with the final UID given for both
                        ' UID arguments.
                        If Not LayerSet.SYS_Dirty Then
                            Me.CheckStoreConditions(LayerSet, UID_Final, UID_Final, False, False)
                        End If

                    End If
                End If
            End If
        Next
    End Sub

#End Region

#End Region

#Region "   General   "

    ''' <summary>
    ''' Read by AllowChanges and AssignThisAdHocFeatureToASection. Cleared by AssignSUID and
    ''' AssignThisFDRToASection, and never set to True in this class.
    ''' </summary>
    Public Property AdHoc As Boolean Implements pcToolsCore.IFeatureDataRecord.AdHoc
        Get
            Return Me.BooleanValue("AdHoc", "AdHoc")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("AdHoc", "AdHoc") = value
        End Set
    End Property

    ''' <summary>
    ''' The setter makes the name unique among the owner's other records by adding a two-digit
    ''' suffix. Each candidate is built from the original value, not from the previous candidate.
    ''' Example: value R1 with siblings named R1 and R1 - 02 tries R1, then R1 - 02, then stores R1
    ''' - 03.
    ''' </summary>
    Public Property LocationName As String Implements pcToolsCore.IFeatureDataRecord.LocationName
        Get
            Return Me.StringValue("LocationName", "LocationName")
        End Get
        Set(value As String)
            Dim newLocationName As String = value

            ' now check if the new locationname already exists
            ' (within this contractproject? within other contractprojects? on the LibraryLevel?)
            Dim i As Integer = 1

            ' This record is excluded by reference, so giving it its own current name again keeps
            ' the name unchanged. Only Owner.FDRs is searched.
            While (Me.Owner.FDRs.Where(
                Function(fdrWhere As pcToolsCore.IFeatureDataRecord) fdrWhere IsNot Me
                ).Any(
                Function(fdrAny As pcToolsCore.IFeatureDataRecord) fdrAny.LocationName = newLocationName) = True)

                ' The counter starts at 2, so the first suffix is 02, never 01. Format 00 pads to
                ' two digits but does not cap them, so the hundredth candidate ends in 100.
                i = i + 1
                newLocationName = String.Format("{0} - {1}", value, i.ToString("00"))
            End While
            ' -------

            Me.StringValue("LocationName", "LocationName") = newLocationName
        End Set
    End Property

    ''' <summary>
    ''' Names without :: come back unchanged. Otherwise the last ::-separated part goes first and
    ''' the earlier parts follow in parentheses. Example: Base::TWY::A01 gives A01 (Base::TWY).
    ''' </summary>
    Public ReadOnly Property LocationNameBySectionID As String Implements pcToolsCore.IFeatureDataRecord.LocationNameBySectionID
        Get
            Dim r As String
            If Not Me.LocationName.Contains("::") Then
                r = Me.LocationName
            Else
                ' Empty pieces are dropped, so A::::B gives B (A). A name made only of ::
                ' separators leaves no parts, and parts.Last then throws
                ' InvalidOperationException.
                Dim parts = Me.LocationName.Split(New String() {"::"}, StringSplitOptions.RemoveEmptyEntries)
                r = String.Format("{0} ({1})", parts.Last, String.Join("::", parts.Take(parts.Count - 1)))
            End If
            Return r
        End Get
    End Property

    Public Property SYS_FeatureLevel As String Implements pcToolsCore.IFeatureDataRecord.SYS_FeatureLevel
        Get
            Return Me.StringValue("SYS_FeatureLevel", "SYS_FeatureLevel")
        End Get
        Set(value As String)
            Me.StringValue("SYS_FeatureLevel", "SYS_FeatureLevel") = value
        End Set
    End Property

#Region "   Assessment Properties   "

#Region "   Traffic   "

    ''' <summary>
    ''' Reading goes through UID_TrafficArea, so the first read of a record with no stored UID
    ''' computes, stores and saves a default.
    ''' </summary>
    Public Property TrafficArea As pcToolsCore.StaticLibraryTypes.ITrafficAreaType Implements pcToolsCore.IHaveTrafficArea.TrafficArea
        Get

            Dim result As pcToolsCore.StaticLibraryTypes.ITrafficAreaType

            Select Case Me.UID_TrafficArea
                Case pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.UniqueID
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA
                Case pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB.UniqueID
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB
                Case pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC.UniqueID
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC
                Case pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD.UniqueID
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD
                Case pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaR.UniqueID
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaR
                Case pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaP.UniqueID
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaP
                ' Any UID that matches none of the six library types falls back to TrafficAreaA.
                ' This includes the literal road and parking strings if they differ from the
                ' library UIDs.
                Case Else
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA
            End Select

            Return result
        End Get
        Set(value As pcToolsCore.StaticLibraryTypes.ITrafficAreaType)
            ' Goes through the UID_TrafficArea setter, so a change also runs the LoadTransfer
            ' update. A Nothing value throws NullReferenceException when UniqueID is read.
            Me.UID_TrafficArea = value.UniqueID
        End Set
    End Property

    ''' <summary>
    ''' Shared and free of instance state, so it can be called before a record exists. The rules are
    ''' tried in order: unsurfaced airfield, the name's letters, then SYS_FDRUseUID, and the first
    ''' that sets result wins.
    ''' </summary>
    Public Shared Function GetTrafficUIDwithDefault(
                           LocationName As String,
                           SYS_FDRUseCategory As pcToolsCore.IFeatureDataRecord.PavementUseCategories,
                           SYS_FDRSurfaceCategory As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories,
                           SYS_FDRUseUID As String
                           ) As String

        Dim result As String = ""
        'ADHOC Unsurfaced
        If SYS_FDRSurfaceCategory = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced And SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield Then
            ' An unsurfaced airfield is always area A, whatever its name or use.
            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.UniqueID
        Else

            Dim strLastChar As String = LocationName
            ' Right returns an empty string for an empty name, so no letter matches and the
            ' use-UID fallback decides.
            strLastChar = Right(strLastChar, 1)

            If SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield Then
                Dim LocationPart As String = Nothing

                ' LastIndexOf finds the final colon, so both Base:RWYB01 and Base::RWYB01 give the
                ' part RWYB01.
                If LocationName.LastIndexOf(":") <> -1 Then
                    LocationPart = LocationName.Substring(LocationName.LastIndexOf(":") + 1)
                End If

                ' Only a part exactly 6 characters long uses its fourth character (index 3).
                ' Example: RWYB01 gives area B. If that character is not A to D, result stays
                ' empty and the last-character rule below is not tried; the use UID decides.
                If Not LocationPart Is Nothing AndAlso LocationPart.Length = 6 Then
                    ' Check type of area ( parking or runway )
                    Select Case LocationPart(3).ToString().ToUpper()
                        Case "A"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.UniqueID
                        Case "B"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB.UniqueID
                        Case "C"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC.UniqueID
                        Case "D"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD.UniqueID
                    End Select
                Else
                    ' Airfield names without a colon, or whose part is not 6 long, use their last
                    ' character. Example: P12D gives area D.
                    Select Case strLastChar.ToUpper
                        Case "A"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.UniqueID
                        Case "B"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB.UniqueID
                        Case "C"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaC.UniqueID
                        Case "D"
                            result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD.UniqueID
                    End Select
                End If
            Else
                ' Roads and other non-airfield uses only recognise a final R or P. Example: Main R
                ' gives the road area.
                Select Case strLastChar.ToUpper
                    Case "R"
                        ' These literal UIDs must stay identical to the strings tested in
                        ' UpdateLoadTransferPercentsOnTrafficAreaChange. Otherwise the
                        ' LoadTransfer update would never fire.
                        result = "0 - area roads"
                    Case "P"
                        result = "1 - area parking"
                End Select
            End If
        End If
        ' Reached when no naming rule matched, either because the name gave no usable letter or
        ' because the airfield part had an unknown fourth character.
        If String.IsNullOrWhiteSpace(result) Then
            ' Matches the use UID text exactly. Unlisted uses fall back on the use category alone:
            ' area A for airfields, roads for everything else.
            Select Case SYS_FDRUseUID
                Case "APRON"
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB.UniqueID
                Case "HELIPAD"
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaB.UniqueID
                Case "OVERRUN"
                    result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaD.UniqueID
                Case "MTRPOOL"
                    result = "1 - area parking"
                Case "PARKING"
                    result = "1 - area parking"
                Case "STORAGE"
                    result = "1 - area parking"
                Case Else
                    If SYS_FDRUseCategory = pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield Then
                        result = pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA.UniqueID
                    Else
                        result = "0 - area roads"
                    End If
            End Select
        End If
        Return result
    End Function

#End Region

    ''' <summary>
    ''' The first read of an empty field computes a default, stores it, adjusts the linked layer
    ''' sets' LoadTransfer and saves. A plain read can therefore write to the database.
    ''' </summary>
    Public Property UID_TrafficArea As String Implements pcToolsCore.IHaveTrafficArea.UID_TrafficArea
        Get
            Dim trafficAreaUID As String = Me.StringValue("UID_TrafficArea", "UID_TrafficArea")
            'If TrafficArea property not defined
            If trafficAreaUID = "" Then
                trafficAreaUID = GetTrafficUIDwithDefault(Me.LocationName, Me.SYS_FDRUseCategory, Me.SYS_FDRSurfaceCategory, Me.SYS_FDRUseUID)
                Me.StringValue("UID_TrafficArea", "UID_TrafficArea") = trafficAreaUID
                Me.UpdateLoadTransferPercentsOnTrafficAreaChange(trafficAreaUID)
                Me.SaveChanges()
            End If
            ' The value is re-read from the field rather than returned from the local variable, so
            ' the caller gets exactly what was stored.
            Return Me.StringValue("UID_TrafficArea", "UID_TrafficArea")

        End Get
        Set(value As String)
            ' Comparing through the getter means an empty field is first defaulted and saved. If
            ' the new value equals that default, nothing more is written. The setter itself does
            ' not save.
            If Me.UID_TrafficArea <> value Then
                Me.StringValue("UID_TrafficArea", "UID_TrafficArea") = value
                Me.UpdateLoadTransferPercentsOnTrafficAreaChange(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Touches only evaluations whose UID_EvaluationFDR equals this record's UniqueID, and then
    ''' every layer set of that evaluation. CType throws InvalidCastException for an evaluation that
    ''' lacks IHaveCommonEvaluationFields.
    ''' </summary>
    Private Sub UpdatePropertyOnLayerSets(Of T)(evaluation As pcToolsCore.IHaveFDR, setter As Action(Of pcToolsCore.ILayerSet, T), newValue As T)
        If CType(evaluation, SMS04AddIn.ORMapping.IHaveCommonEvaluationFields).UID_EvaluationFDR = Me.UniqueID Then
            For Each layerSet As pcToolsCore.ILayerSet In evaluation.Layersets
                setter(layerSet, newValue)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Private, but it implements IFeatureDataRecord.UpdateAssociatedLayersets and is reached
    ''' through that interface. Visits both the APE and LEEP evaluations of the owner. The overload
    ''' above filters them to those linked to this record.
    ''' </summary>
    Private Sub UpdatePropertyOnLayerSets(Of T)(setter As Action(Of pcToolsCore.ILayerSet, T), newValue As T) Implements pcToolsCore.IFeatureDataRecord.UpdateAssociatedLayersets
        ' APE evaluations are visited first, then LEEP evaluations, both taken from the owner cast
        ' to IHaveAPE_Leep.
        For Each APE As pcToolsCore.IAmAnAPEEvaluation In DirectCast(Me.Owner, pcToolsCore.IHaveAPE_Leep).APE_Leep.APEEvaluations
            Me.UpdatePropertyOnLayerSets(APE, setter, newValue)
        Next
        For Each LEEP As pcToolsCore.IAmALEEPEvaluation In DirectCast(Me.Owner, pcToolsCore.IHaveAPE_Leep).APE_Leep.LEEPEvaluations
            Me.UpdatePropertyOnLayerSets(LEEP, setter, newValue)
        Next
    End Sub

    ''' <summary>
    ''' Parking sets LoadTransfer to 25 and roads set it to 0 on every linked layer set. Any other
    ''' area UID, such as A to D, leaves LoadTransfer as it is.
    ''' </summary>
    Private Sub UpdateLoadTransferPercentsOnTrafficAreaChange(trafficAreaUID As String)
        If trafficAreaUID = "1 - area parking" Then
            UpdatePropertyOnLayerSets(Of Double)(Sub(layerset, newValue) layerset.LoadTransfer = newValue, 25.0)
        ElseIf trafficAreaUID = "0 - area roads" Then
            UpdatePropertyOnLayerSets(Of Double)(Sub(layerset, newValue) layerset.LoadTransfer = newValue, 0.0)
        End If
    End Sub

    Public Property UID_SubgradeCategory As String Implements pcToolsCore.IFeatureDataRecord.UID_SubgradeCategory
        Get
            Return Me.StringValue("UID_SubgradeCategory", "UID_SubgradeCategory")
        End Get
        Set(value As String)
            Me.StringValue("UID_SubgradeCategory", "UID_SubgradeCategory") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the section UID once the record is assigned, or the literal UNASSIGNED that
    ''' IsUnassigned tests for. AllSectionProperties, HistoricalLayerModel and the ad hoc
    ''' reassignment query all key on it.
    ''' </summary>
    Public Property UID_LocationUniqueID As String Implements pcToolsCore.IFeatureDataRecord.UID_LocationUniqueID
        Get
            Return Me.StringValue("UID_LocationUniqueID", "UID_LocationUniqueID")
        End Get
        Set(value As String)
            Me.StringValue("UID_LocationUniqueID", "UID_LocationUniqueID") = value
        End Set
    End Property

#End Region

    Public Property SYS_FDRWGS84_X As Double Implements pcToolsCore.IFeatureDataRecord.SYS_FDRWGS84_X
        Get
            Return Me.DoubleValue("SYS_FDRWGS84_X", "SYS_FDRWGS84_X")
        End Get
        Set(value As Double)
            Me.DoubleValue("SYS_FDRWGS84_X", "SYS_FDRWGS84_X") = value
        End Set
    End Property

    Public Property SYS_FDRWGS84_Y As Double Implements pcToolsCore.IFeatureDataRecord.SYS_FDRWGS84_Y
        Get
            Return Me.DoubleValue("SYS_FDRWGS84_Y", "SYS_FDRWGS84_Y")
        End Get
        Set(value As Double)
            Me.DoubleValue("SYS_FDRWGS84_Y", "SYS_FDRWGS84_Y") = value
        End Set
    End Property

    Public Property SYS_FDRExtendedProperties As String Implements pcToolsCore.IFeatureDataRecord.SYS_FDRExtendedProperties
        Get
            Return Me.StringValue("SYS_FDRExtendedProperties", "SYS_FDRExtendedProperties")
        End Get
        Set(value As String)
            Me.StringValue("SYS_FDRExtendedProperties", "SYS_FDRExtendedProperties") = value
        End Set
    End Property

    Public Property SYS_FDRTrueArea As Double Implements pcToolsCore.IFeatureDataRecord.SYS_FDRTrueArea
        Get
            Return Me.DoubleValue("SYS_FDRTrueArea", "SYS_FDRTrueArea")
        End Get
        Set(value As Double)
            Me.DoubleValue("SYS_FDRTrueArea", "SYS_FDRTrueArea") = value
        End Set
    End Property

#End Region

#Region "   SYS field FDR   "

#Region "   Category & Type   "

#Region "   Use   "

    ''' <summary>
    ''' Writes only when the text differs. The SYS_FDRUseCategory getter and setter convert between
    ''' this UID and the enum.
    ''' </summary>
    Public Property SYS_FDRUseCategoryUID As String
        Set(value As String)
            If Me.StringValue("SYS_FDRUseCategoryUID", "SYS_FDRUseCategoryUID") <> value Then
                Me.StringValue("SYS_FDRUseCategoryUID", "SYS_FDRUseCategoryUID") = value
            End If
        End Set
        Get
            Return Me.StringValue("SYS_FDRUseCategoryUID", "SYS_FDRUseCategoryUID")
        End Get
    End Property

    Public Property SYS_FDRUseCategory As pcToolsCore.IFeatureDataRecord.PavementUseCategories Implements pcToolsCore.IFeatureDataRecord.SYS_FDRUseCategory
        Get
            ' A read with no stored use category writes the Airfield UID. The default then
            ' becomes stored data, though it is not saved here.
            If Me.SYS_FDRUseCategoryUID = "" Then
                Me.SYS_FDRUseCategoryUID = ORMappingLight.FeatureDataRecordAttributes.UseCategory2UseCategoryUID(pcToolsCore.IFeatureDataRecord.PavementUseCategories.Airfield)
            End If

            Return ORMappingLight.FeatureDataRecordAttributes.UseCategoryUID2UseCategory(Me.SYS_FDRUseCategoryUID)
        End Get
        Set(value As pcToolsCore.IFeatureDataRecord.PavementUseCategories)

            ' The enum is converted back to its UID text. Assigning the current category writes
            ' nothing, because the UID setter compares first.
            Me.SYS_FDRUseCategoryUID = ORMappingLight.FeatureDataRecordAttributes.UseCategory2UseCategoryUID(value)

        End Set
    End Property

    Public Property SYS_FDRSurfaceCategory As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories Implements pcToolsCore.IFeatureDataRecord.SYS_FDRSurfaceCategory
        Get
            Return ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(Me.SYS_FDRSurfaceCategoryUID)
        End Get
        Set(value As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories)
            Me.SYS_FDRSurfaceCategoryUID = ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(value)
        End Set
    End Property

    ''' <summary>
    ''' An empty structure category takes a copy of the surface category UID. Example: surface Rigid
    ''' with structure empty stores Rigid as the structure. The copy is not saved here.
    ''' </summary>
    Public Property SYS_FDRStructureCategory As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories Implements pcToolsCore.IFeatureDataRecord.SYS_FDRStructureCategory
        Get
            If SYS_FDRStructureCategoryUID = "" Then
                SYS_FDRStructureCategoryUID = Me.SYS_FDRSurfaceCategoryUID
            End If

            Return ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(SYS_FDRStructureCategoryUID)
        End Get
        Set(value As pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories)
            SYS_FDRStructureCategoryUID = ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(value)
        End Set
    End Property

    Public Property SYS_FDRUseUID As String Implements pcToolsCore.IFeatureDataRecord.SYS_FDRUseUID
        Set(value As String)
            If Me.StringValue("SYS_FDRBranchUseUID", "SYS_FDRUseUID") <> value Then 'entry field is SYS_FDRBranchUseUID, underlying field is SYS_FDRUseUID
                Me.StringValue("SYS_FDRBranchUseUID", "SYS_FDRUseUID") = value
            End If
        End Set
        Get
            Return Me.StringValue("SYS_FDRBranchUseUID", "SYS_FDRUseUID")
        End Get
    End Property

#End Region

#Region "   Surface Category & Type   "

#Region "   Category   "

    ''' <summary>
    ''' IsRigidSurface and IsFlexibleSurface compare this text directly.
    ''' UpdatePropertiesFromChangeSet also copies it to the layer sets when it arrives in a change
    ''' set.
    ''' </summary>
    Public Property SYS_FDRSurfaceCategoryUID As String
        Get
            Return Me.StringValue("SYS_FDRSurfaceCategoryUID", "SYS_FDRSurfaceCategoryUID")
        End Get
        Set(value As String)
            If Me.StringValue("SYS_FDRSurfaceCategoryUID", "SYS_FDRSurfaceCategoryUID") <> value Then
                Me.StringValue("SYS_FDRSurfaceCategoryUID", "SYS_FDRSurfaceCategoryUID") = value
            End If
        End Set
    End Property


#End Region

#Region "   Type   "

    Public Property SYS_FDRSurfaceTypeUID As String Implements pcToolsCore.IFeatureDataRecord.SYS_FDRSurfaceTypeUID
        Get
            Return Me.StringValue("SYS_FDRSurfaceTypeUID", "SYS_FDRSurfaceTypeUID")
        End Get
        Set(value As String)
            Me.StringValue("SYS_FDRSurfaceTypeUID", "SYS_FDRSurfaceTypeUID") = value
        End Set
    End Property

    Public Property SurfaceTypeName As String Implements pcToolsCore.IFeatureDataRecord.SurfaceTypeName
        Get
            ' With no stored name, the surface type UID is shown instead, the same fallback
            ' BranchUseName uses.
            Dim result As String = Me.StringValue("SurfaceTypeName", "SurfaceTypeName")
            If result = "" Then
                result = Me.SYS_FDRSurfaceTypeUID
            End If
            Return result
        End Get
        Set(value As String)
            ' Names longer than 50 characters are cut to their first 50, for example a
            ' 62-character name loses its last 12. A Nothing value throws NullReferenceException
            ' on Length.
            If value.Length > 50 Then value = value.Substring(0, 50)
            Me.StringValue("SurfaceTypeName", "SurfaceTypeName") = value
        End Set
    End Property

#End Region

#End Region

#Region "   Structure   "

#Region "   Category   "
#End Region

#Region "   Type   "

#End Region

#End Region

#End Region

    Public Property BranchUseName As String Implements pcToolsCore.IFeatureDataRecord.BranchUseName
        Get
            'Since BranchUseNames in the libraries can be changed it's
            'possible that the the UID has a value but the BranchUseName (property) is "" (when UID is changed by the user)
            'This isn't supported, so therefore we can return the BranchUseUID in case there is no BranchUseName value
            Dim result As String = Me.StringValue("BranchUseName", "BranchUseName")
            If result = "" Then
                result = Me.SYS_FDRUseUID
            End If
            Return result
        End Get
        Set(value As String)
            Me.StringValue("BranchUseName", "BranchUseName") = value
        End Set
    End Property

    ''' <summary>
    ''' ThreadState is exactly Background on a running background thread, such as a thread-pool
    ''' thread, so notifications are raised only from foreground threads. Listeners then re-read
    ''' LEEPStatus and LEEPCount, which query the owner.
    ''' </summary>
    Protected Sub RaiseLeepStatusChanged()
        If System.Threading.Thread.CurrentThread.ThreadState <> Threading.ThreadState.Background Then
            Me.RaisePropertyChanged("LEEPStatus")
            Me.RaisePropertyChanged("LEEPCount")
        End If
    End Sub

    ''' <summary>
    ''' Private implementation of IFeatureDataRecord.RaiseLEEPStatusChanged. Callers reach it
    ''' only through the interface.
    ''' </summary>
    Private Sub RaiseLeepStatusChanged_Old() Implements pcToolsCore.IFeatureDataRecord.RaiseLEEPStatusChanged
        RaiseLeepStatusChanged()
    End Sub

    ''' <summary>
    ''' The same thread rule as the LEEP variant applies, here for APEStatus and APECount.
    ''' </summary>
    Protected Sub RaiseApeStatusChanged()
        If System.Threading.Thread.CurrentThread.ThreadState <> Threading.ThreadState.Background Then
            Me.RaisePropertyChanged("APEStatus")
            Me.RaisePropertyChanged("APECount")
        End If
    End Sub

    ''' <summary>
    ''' Private implementation of IFeatureDataRecord.RaiseAPEStatusChanged. Callers reach it only
    ''' through the interface.
    ''' </summary>
    Private Sub RaiseApeStatusChanged_Old() Implements pcToolsCore.IFeatureDataRecord.RaiseAPEStatusChanged
        RaiseApeStatusChanged()
    End Sub

    ''' <summary>
    ''' Keys are field names written straight through StringValue or DoubleValue. Setter logic such
    ''' as the LoadTransfer update in UID_TrafficArea does not run for them, and one SaveChanges
    ''' follows at the end.
    ''' </summary>
    Public Sub UpdatePropertiesFromChangeSet(changedProperties As Dictionary(Of String, String)) Implements pcToolsCore.IFeatureDataRecord.UpdatePropertiesFromChangeSet
        Dim sValue As String = ""
        If changedProperties.TryGetValue("LocationName", sValue) Then
            ' Property LocationName is a special case
            LocationName = sValue
            ' LocationName goes through its setter so the duplicate-name suffix applies. It is
            ' removed from the caller's dictionary before the loop, so the loop cannot overwrite
            ' it with the raw text.
            changedProperties.Remove("LocationName")
        End If
        Dim dValue As Double
        For Each propertyName In changedProperties.Keys
            sValue = changedProperties.Item(propertyName)
            ' try to convert to double
            If Double.TryParse(sValue, dValue) Then
                Me.DoubleValue(propertyName, "UpdatePropertiesFromChangeSet") = dValue
            Else
                Me.StringValue(propertyName, "UpdatePropertiesFromChangeSet") = sValue

                ' The surface category only passes through here when its text does not parse as a
                ' number. It is then copied into UID_SurfaceTypeCategory of every linked APE and
                ' LEEP layer set.
                If propertyName = "SYS_FDRSurfaceCategoryUID" Then
                    'SYS_FDRSurfaceCategoryUID is special case
                    ' Update the UID_SurfaceTypeCategory for each Layerset in the FDR_Item.APE and FDR_Item.LEEP

                    UpdatePropertyOnLayerSets(Of String)(Sub(layerset, newSurfaceCategoryUID) layerset.UID_SurfaceTypeCategory = newSurfaceCategoryUID, sValue)
                End If
            End If
        Next

        Me.SaveChanges()
    End Sub

    ''' <summary>
    ''' Copies section values onto the record and clears AdHoc. With save False, the caller must
    ''' call SaveChanges itself.
    ''' </summary>
    Public Sub AssignThisFDRToASection(SectionUniqueID As String, newLocationName As String, Optional save As Boolean = True) Implements pcToolsCore.IFeatureDataRecord.AssignThisFDRToASection
        Dim SectionProperties As New FDRRelevantSectionProperties(Me.DataAdapter, SectionUniqueID)

        Me.AdHoc = False
        If newLocationName = "" Then
            ' An empty newLocationName falls back to the section's PID. Either way the
            ' LocationName setter may add a - 02 style suffix if another record of the owner
            ' already uses the name.
            Me.LocationName = SectionProperties.PID
        Else
            Me.LocationName = newLocationName
        End If
        Me.UID_LocationUniqueID = SectionUniqueID
        ' The section's UID is converted to the enum and back to a UID by the setter, so a UID
        ' that the mapping does not know is stored as whatever UID its enum maps to.
        Me.SYS_FDRSurfaceCategory = ORMappingLight.FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(SectionProperties.SYS_FDRSurfaceCategoryUID)
        Me.SYS_FDRUseCategory = ORMappingLight.FeatureDataRecordAttributes.UseCategoryUID2UseCategory(SectionProperties.SYS_FDRUseCategoryUID)
        Me.SYS_FDRTrueArea = SectionProperties.SYS_FDRTrueArea
        Me.SYS_FDRSurfaceTypeUID = SectionProperties.SYS_FDRSurfaceTypeUID
        Me.SurfaceTypeName = SectionProperties.SurfaceTypeName
        Me.SYS_FDRUseUID = SectionProperties.SYS_FDRBranchUseUID
        'ADHOC
        Me.PCI = SectionProperties.PCI
        Me.PercentLoad = SectionProperties.PercentLoad
        'ADHOC
        Me.LoadDistress = SectionProperties.PercentLoad
        ' test if there are overlays, if not set Cb and Cr to default
        Dim Cb, Cr, sci As Double
        ' Cb, Cr and SCI are calculated when PCI lies strictly between 0 and 100, or when the
        ' section has load distress. Example: PCI 72.4 with load 0 is calculated. PCI 100 or 0
        ' with load 0 takes the fixed defaults.
        If (Me.PCI < 100.0 And Me.PCI > 0.0) Or SectionProperties.PercentLoad > 0 Then
            'ADHOC
            Me.InspectionConditions.CalculateCbCrSCI(Me.PCI, Me.PercentLoad, Cb, Cr, sci)
            Me.Cb = Math.Round(Cb, 2)
            Me.Cr = Math.Round(Cr, 2)
            ' Math.Round without a mode rounds halves to even, so an SCI of 2.5 is stored as 2. In
            ' the else branch SCIOverlay keeps its previous value.
            Me.SCIOverlay = Math.Round(sci, 0)
        Else
            Me.Cr = 0.75
            Me.Cb = 0.88
        End If
        Me.BranchUseName = SectionProperties.BranchUseName
        SectionProperties = Nothing

        ' The change-notification and save order is up to the caller when save is False. Nothing
        ' here is persisted until SaveChanges runs.
        If save Then
            Me.SaveChanges()
        End If
    End Sub

    Private ReadOnly Property LEEPApplicable As Boolean
        Get
            ' LEEP counts as not applicable only for the exact surface type UIDs GR, ST and MAT.
            ' Empty or other UIDs count as applicable.
            Return Not ({"GR", "ST", "MAT"}).Any(Function(st) Me.SYS_FDRSurfaceTypeUID = st)
        End Get
    End Property

    Public ReadOnly Property APEStatus As String Implements pcToolsCore.IFeatureDataRecord.APEStatus
        Get
            ' Status and count are worked out by the owner's APE_Leep from the test type and this
            ' record; nothing is stored on the record itself.
            Dim result As String = Me.Owner.APE_Leep.EvaluationsStatus(Evaluation_Test_Types.APE, Me)
            Return result
        End Get
    End Property

    Public ReadOnly Property APECount As Integer Implements pcToolsCore.IFeatureDataRecord.APECount
        Get
            Return Me.Owner.APE_Leep.EvaluationsCount(Evaluation_Test_Types.APE, Me)
        End Get
    End Property

    Public ReadOnly Property LEEPStatus As String Implements pcToolsCore.IFeatureDataRecord.LEEPStatus
        Get
            Return Me.Owner.APE_Leep.EvaluationsStatus(Evaluation_Test_Types.LEEP, Me)
        End Get
    End Property

    Public ReadOnly Property LEEPCount As Integer Implements pcToolsCore.IFeatureDataRecord.LEEPCount
        Get
            Return Me.Owner.APE_Leep.EvaluationsCount(Evaluation_Test_Types.LEEP, Me)
        End Get
    End Property

    '-----------------
    Public Property SYS_FDRCoreLogSelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRCoreLogSelected
        Get
            Return Me.BooleanValue("SYS_FDRCoreLogSelected", "SYS_FDRCoreLogSelected")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("SYS_FDRCoreLogSelected", "SYS_FDRCoreLogSelected") = value
        End Set
    End Property

    Public Property SYS_FDRPPDSelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRPPDSelected
        Get
            Return Me.BooleanValue("SYS_FDRPPDSelected", "SYS_FDRPPDSelected")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("SYS_FDRPPDSelected", "SYS_FDRPPDSelected") = value
        End Set
    End Property

    Public Property SYS_FDRAPESelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRAPESelected
        Get
            Return Me.BooleanValue("SYS_FDRAPESelected", "SYS_FDRAPESelected")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("SYS_FDRAPESelected", "SYS_FDRAPESelected") = value
        End Set
    End Property

    Public Property SYS_FDRLEEPSelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRLEEPSelected
        Get
            Return Me.BooleanValue("SYS_FDRLEEPSelected", "SYS_FDRLEEPSelected")
        End Get
        Set(value As Boolean)
            ' Unsurfaced (Unsurfaced) records can never have LEEP selected. A True value is stored
            ' as False without any error.
            If (SYS_FDRSurfaceCategory = pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced) Then
                value = False

            End If
            Me.BooleanValue("SYS_FDRLEEPSelected", "SYS_FDRLEEPSelected") = value
        End Set
    End Property

    Public Property SYS_FDRDCPTestSelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRDCPTestSelected
        Get
            Return Me.BooleanValue("SYS_FDRDCPTestSelected", "SYS_FDRDCPTestSelected")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("SYS_FDRDCPTestSelected", "SYS_FDRDCPTestSelected") = value
        End Set
    End Property

    Public Property SYS_FDRDCPLayerModelSelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRDCPLayerModelSelected
        Get
            Return Me.BooleanValue("SYS_FDRDCPLayerModelSelected", "SYS_FDRDCPLayerModelSelected")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("SYS_FDRDCPLayerModelSelected", "SYS_FDRDCPLayerModelSelected") = value
        End Set
    End Property

    Public Property SYS_FDRNDTFWDSelected As Boolean Implements pcToolsCore.IFeatureDataRecord.SYS_FDRNDTFWDSelected
        Get
            Return Me.BooleanValue("SYS_FDRNDTFWDSelected", "SYS_FDRNDTFWDSelected")
        End Get
        Set(value As Boolean)
            Me.BooleanValue("SYS_FDRNDTFWDSelected", "SYS_FDRNDTFWDSelected") = value
        End Set
    End Property

    Public Property SYS_FDROtherTestsSelected As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_FDROtherTestsSelected
        Get
            Return Me.IntegerValue("SYS_FDROtherTestsSelected", "SYS_FDROtherTestsSelected")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_FDROtherTestsSelected", "SYS_FDROtherTestsSelected") = value
        End Set
    End Property

    '--------------
    Public Property SYS_FDRInspectionUID As String Implements pcToolsCore.IFeatureDataRecord.SYS_FDRInspectionUID
        Get
            Return Me.StringValue("SYS_FDRInspectionUID", "SYS_FDRInspectionUID")
        End Get
        Set(value As String)
            Me.StringValue("SYS_FDRInspectionUID", "SYS_FDRInspectionUID") = value
        End Set
    End Property

    Public Property ConditionValue As Double Implements pcToolsCore.IFeatureDataRecord.ConditionValue
        Get
            Return Me.DoubleValue("ConditionValue", "ConditionValue")
        End Get
        Set(value As Double)
            Me.DoubleValue("ConditionValue", "ConditionValue") = value
        End Set
    End Property

    ' mag niet op Inspectiedata gezet worden, net als PercentLoad...
    Public Property PercentLoad As Double Implements pcToolsCore.IFeatureDataRecord.PercentLoad
        Get
            Return Me.DoubleValue("PercentLoad", "PercentLoad")
        End Get
        Set(value As Double)
            Me.DoubleValue("PercentLoad", "PercentLoad") = value
        End Set
    End Property

    Public Property Area As Double Implements pcToolsCore.IFeatureDataRecord.Area
        Get
            Return Me.DoubleValue("Area", "Area")
        End Get
        Set(value As Double)
            Me.DoubleValue("Area", "Area") = value
        End Set
    End Property

    Public Property Length As Double Implements pcToolsCore.IFeatureDataRecord.Length
        Get
            Return Me.DoubleValue("Length", "Length")
        End Get
        Set(value As Double)
            Me.DoubleValue("Length", "Length") = value
        End Set
    End Property

    Public Property Width As Double Implements pcToolsCore.IFeatureDataRecord.Width
        Get
            Return Me.DoubleValue("Width", "Width")
        End Get
        Set(value As Double)
            Me.DoubleValue("Width", "Width") = value
        End Set
    End Property

    Public Property uArea As Double Implements pcToolsCore.IFeatureDataRecord.uArea
        Get
            Return MyBase.uArea("Area")
        End Get
        Set(value As Double)
            MyBase.uArea("Area") = value
        End Set
    End Property

    Private Property uLength As Double Implements pcToolsCore.IFeatureDataRecord.uLength
        Get
            Return MyBase.uLength("Length")
        End Get
        Set(value As Double)
            MyBase.uLength("Length") = value
        End Set
    End Property

    Public Property uWidth As Double Implements pcToolsCore.IFeatureDataRecord.uWidth
        Get
            Return MyBase.uLength("Width")
        End Get
        Set(value As Double)
            MyBase.uLength("Width") = value
        End Set
    End Property

    Public Property SYS_WorkFlowStep1 As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_WorkFlowStep1
        Get
            Return Me.IntegerValue("SYS_WorkFlowStep1", "SYS_WorkFlowStep1")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_WorkFlowStep1", "SYS_WorkFlowStep1") = value
        End Set
    End Property


    Public Property SYS_WorkFlowStep2 As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_WorkFlowStep2
        Get
            Return Me.IntegerValue("SYS_WorkFlowStep2", "SYS_WorkFlowStep2")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_WorkFlowStep2", "SYS_WorkFlowStep2") = value
        End Set
    End Property

    Public Property SYS_WorkFlowStep3 As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_WorkFlowStep3
        Get
            Return Me.IntegerValue("SYS_WorkFlowStep3", "SYS_WorkFlowStep3")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_WorkFlowStep3", "SYS_WorkFlowStep3") = value
        End Set
    End Property

    Public Property SYS_WorkFlowStep4 As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_WorkFlowStep4
        Get
            Return Me.IntegerValue("SYS_WorkFlowStep4", "SYS_WorkFlowStep4")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_WorkFlowStep4", "SYS_WorkFlowStep4") = value
        End Set
    End Property

    Public Property SYS_WorkFlowStep5 As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_WorkFlowStep5
        Get
            Return Me.IntegerValue("SYS_WorkFlowStep5", "SYS_WorkFlowStep5")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_WorkFlowStep5", "SYS_WorkFlowStep5") = value
        End Set
    End Property

    Public Property SYS_WorkFlowStep6 As Integer Implements pcToolsCore.IFeatureDataRecord.SYS_WorkFlowStep6
        Get
            Return Me.IntegerValue("SYS_WorkFlowStep6", "SYS_WorkFlowStep6")
        End Get
        Set(value As Integer)
            Me.IntegerValue("SYS_WorkFlowStep6", "SYS_WorkFlowStep6") = value
        End Set
    End Property


    Public Property SYS_FDRPCIConditionData As String Implements pcToolsCore.IFeatureDataRecord.SYS_FDRPCIConditionData
        Get
            Return Me.StringValue("SYS_FDRPCIConditionData", "SYS_FDRPCIConditionData")
        End Get
        Set(value As String)
            Me.StringValue("SYS_FDRPCIConditionData", "SYS_FDRPCIConditionData") = value
        End Set
    End Property

    Public Property SYS_FDRStructureCategoryUID As String
        Get
            Return Me.StringValue("SYS_FDRStructureCategoryUID", "SYS_FDRStructureCategoryUID")
        End Get
        Set(value As String)
            Me.StringValue("SYS_FDRStructureCategoryUID", "SYS_FDRStructureCategoryUID") = value

        End Set
    End Property

    ''' <summary>
    ''' Exact, case-sensitive match on the literal UNASSIGNED. An empty location is not counted as
    ''' unassigned.
    ''' </summary>
    Public ReadOnly Property IsUnassigned As Boolean Implements pcToolsCore.IFeatureDataRecord.IsUnassigned
        Get
            Return (Me.UID_LocationUniqueID = "UNASSIGNED")
        End Get
    End Property

    ''' <summary>
    ''' Writes each record value next to its section value and ORs a 0 or 1 flag per pair. It
    ''' returns True if any pair differs. The row must have every named column, or DataRow.Item
    ''' throws ArgumentException.
    ''' </summary>
    Private Function FillDifferencesRow(differencesRow As DataRow, sectionProperties As FDRRelevantSectionProperties) As Boolean

        Dim relevantSection As FDRRelevantSectionProperties = sectionProperties

        differencesRow.Item("FDR_LocationName") = Me.LocationName
        differencesRow.Item("Section_LocationName") = relevantSection.PID
        ' Starting from 0 Or keeps each step the same bitwise-Or pattern. A single mismatch
        ' anywhere leaves the result non-zero.
        Dim hasDifferences As Integer = 0 Or (If(Me.LocationName <> relevantSection.PID, 1, 0))

        differencesRow.Item("FDR_PCI") = Me.PCI
        differencesRow.Item("Section_PCI") = relevantSection.PCI
        hasDifferences = hasDifferences Or (If(relevantSection.PCI <> Me.PCI, 1, 0))

        differencesRow.Item("FDR_PercentLoad") = Me.PercentLoad
        differencesRow.Item("FDR_LoadDistress") = Me.LoadDistress
        differencesRow.Item("Section_PercentLoad") = relevantSection.PercentLoad
        ' The section supplies only PercentLoad. It fills the section load-distress column too and
        ' is compared against both record fields, matching AssignThisFDRToASection, which copies
        ' it into both.
        differencesRow.Item("Section_LoadDistress") = relevantSection.PercentLoad
        hasDifferences = hasDifferences Or (If(relevantSection.PercentLoad <> Me.PercentLoad, 1, 0)) Or (If(relevantSection.PercentLoad <> Me.LoadDistress, 1, 0))

        differencesRow.Item("FDR_SurfaceTypeName") = Me.SurfaceTypeName
        differencesRow.Item("Section_SurfaceTypeName") = relevantSection.SurfaceTypeName
        hasDifferences = hasDifferences Or (If(relevantSection.SurfaceTypeName <> Me.SurfaceTypeName, 1, 0))

        differencesRow.Item("FDR_SYS_FDRSurfaceCategoryUID") = Me.SYS_FDRSurfaceCategoryUID
        differencesRow.Item("Section_SYS_FDRSurfaceCategoryUID") = relevantSection.SYS_FDRSurfaceCategoryUID
        hasDifferences = hasDifferences Or (If(Me.SYS_FDRSurfaceCategoryUID <> relevantSection.SYS_FDRSurfaceCategoryUID, 1, 0))

        differencesRow.Item("FDR_SYS_FDRUseCategoryUID") = Me.SYS_FDRUseCategoryUID
        differencesRow.Item("Section_SYS_FDRUseCategoryUID") = relevantSection.SYS_FDRUseCategoryUID
        hasDifferences = hasDifferences Or (If(Me.SYS_FDRUseCategoryUID <> relevantSection.SYS_FDRUseCategoryUID, 1, 0))

        differencesRow.Item("FDR_SYS_FDRTrueArea") = Me.SYS_FDRTrueArea
        differencesRow.Item("Section_SYS_FDRTrueArea") = relevantSection.SYS_FDRTrueArea
        ' True areas are compared after rounding to three decimals. Example: 120.0004 and 120.0001
        ' both become 120.000 and count as equal.
        hasDifferences = hasDifferences Or (If(Math.Round(relevantSection.SYS_FDRTrueArea, 3) <> Math.Round(Me.SYS_FDRTrueArea, 3), 1, 0))

        differencesRow.Item("FDR_SYS_FDRSurfaceTypeUID") = Me.SYS_FDRSurfaceTypeUID
        differencesRow.Item("Section_SYS_FDRSurfaceTypeUID") = relevantSection.SYS_FDRSurfaceTypeUID
        hasDifferences = hasDifferences Or (If(relevantSection.SYS_FDRSurfaceTypeUID <> Me.SYS_FDRSurfaceTypeUID, 1, 0))

        relevantSection = Nothing

        Return hasDifferences <> 0
    End Function

    ''' <summary>
    ''' Adds one row per call and keeps it only when the record differs from its section. The table
    ''' therefore ends up listing only records that need attention. The table must contain
    ''' UID_FDRUniqueID and all the columns FillDifferencesRow writes.
    ''' </summary>
    Friend Sub AddSectionDifferences(differencesTable As DataTable, sectionProperties As FDRRelevantSectionProperties)

        ' Rows.Add with no values creates and appends a row with column defaults, so it is already
        ' in the table before being filled.
        Dim fdrRow As DataRow = differencesTable.Rows.Add()

        With fdrRow
            .BeginEdit()
            .SetField(Of String)(differencesTable.Columns("UID_FDRUniqueID"), Me.UniqueID)
            If FillDifferencesRow(fdrRow, sectionProperties) Then
                ' AcceptChanges ends the edit and marks the kept row Unchanged.
                .AcceptChanges()
            Else
                ' A row with no differences is removed again, so a matching record leaves the
                ' table as it was.
                differencesTable.Rows.Remove(fdrRow)
            End If
        End With

    End Sub

#End Region

End Class
