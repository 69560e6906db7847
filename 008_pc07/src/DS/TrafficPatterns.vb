' Manages a project's traffic patterns, held in the TrafficPatterns table, and their per-vehicle
' rows, held in the Traffic table, through an owner-linked object collection. It builds pick
' lists, creates blank patterns, and copies patterns with their traffic from the standard set,
' from the current database or from a remote one. Each copy follows one path: ReturnPatternCopy
' builds a detached pattern row, AddStandardOrImportedTrafficPattern rekeys and writes it, then
' the source traffic rows are gathered and AddTrafficRows rekeys and writes them under the new
' pattern. All database work goes through DataAdapter, which is also cast to a data-context type
' and an add-in type. Subgrade and coverage lookups are handed straight to external calculation
' routines.
Imports System.Collections.Generic
Imports SMS04AddIn.ORMapping
Imports SMS04.DW.User
Imports SMS04.ApplicationAddIns
Imports WelleRia.pcFORTRAN.RTNs.P7EMTrafficFactors
Imports WelleRia.pcFORTRAN.RTNs
Imports pcToolsCore
Imports pc07.DS

Namespace DS
    ''' <summary>
    ''' Items are TrafficPattern objects and the owner must implement IHaveTraffic;
    ''' PatternsCollection returns this instance, so Patterns and the interface members all read the
    ''' same items.
    ''' </summary>
    Public Class TrafficPatterns
        Inherits SMS04AddIn.ORMapping.ObjectCollectionWithOWner(Of TrafficPattern, TrafficPattern, IHaveTraffic)
        Implements pcToolsCore.ICollectTrafficPatterns

        ''' <summary>
        ''' Binds the collection to the TrafficPatterns table, keyed by UID_PTRNUniqueID and named
        ''' by PatternName; UID_PTRNProjectUniqueID is the column PatternList uses to keep rows to
        ''' the owner's project.
        ''' </summary>
        Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity,
                           ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
            MyBase.New(Owner,
                           DataAdapter,
                           "TrafficPatterns",
                           "UID_PTRNUniqueID",
                           "PatternName",
                              "UID_PTRNProjectUniqueID",
                           "",
                             "")

        End Sub

        ''' <summary>
        ''' Doubles single quotes so a value can sit inside a quoted SQL literal, and turns Nothing
        ''' into an empty string; for example Bob's Mix becomes Bob''s Mix.
        ''' </summary>
        Private Shared Function EscapeSql(ByVal value As String) As String
            Return If(value, "").Replace("'", "''")
        End Function

        ''' <summary>
        ''' Reads rows straight from the database rather than from the loaded items, so the list
        ''' reflects what is stored for the owner's project.
        ''' </summary>
        Function PatternList(Optional LimitToTheseUses As String = "") As SMS04.ApplicationAddIns.ListItemMembers Implements ICollectTrafficPatterns.PatternList
            Dim projectuid As String = Me.Owner.UniqueID
            Dim strSQL As String = String.Format("SELECT * FROM {0}", "TrafficPatterns")
            strSQL = strSQL + String.Format(" where [{0}] = '{1}'", "UID_PTRNProjectUniqueID", EscapeSql(projectuid))
            ' An empty string means no filter; otherwise only rows whose UID_TPPavementUseCategory
            ' equals the given text exactly are listed.
            If LimitToTheseUses <> "" Then
                strSQL = strSQL + String.Format(" and [{0}] ='{1}'", "UID_TPPavementUseCategory", EscapeSql(LimitToTheseUses))
            End If
            Dim ds As DataSet = DataAdapter.OpenDataSet(strSQL)
            Dim retv As New SMS04.ApplicationAddIns.ListItemMembers
            ' The list always starts with a blank entry, so an empty result still holds one item.
            retv.Add("", "")
            With retv
                Dim row As DataRow
                For Each row In ds.Tables(0).Rows
                    .Add(row("UID_PTRNUniqueID").ToString, row("PatternName").ToString)
                Next
            End With
            Return retv
        End Function

        Public ReadOnly Property PatternsCollection As SMS04AddIn.ORMapping.ICollectItems(Of ITrafficPattern) Implements ICollectTrafficPatterns.PatternsCollection
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Maps the stored category text to the enum: only "Airfield" matches AirField and only
        ''' "Roadway/Parking" matches Roadway_Parking, so patterns with any other text never appear.
        ''' Results keep the NamesPartNumberOrder order.
        ''' </summary>
        Function PatternsByUseCategory(ByVal useCategory As IFeatureDataRecord.PavementUseCategories) As IList(Of ListItem) Implements ICollectTrafficPatterns.PatternsByUseCategory
            Dim returnVal As New List(Of ListItem)
            Dim r As ListItem
            For Each r In Me.PatternsCollection.NamesPartNumberOrder
                Dim p As ITrafficPattern = Me(r.UniqueID)
                If p.UID_TPPavementUseCategory = "Airfield" And useCategory = IFeatureDataRecord.PavementUseCategories.AirField Then
                    returnVal.Add(New ListItem(p.UniqueID, p.PatternName, ""))
                ElseIf p.UID_TPPavementUseCategory = "Roadway/Parking" And useCategory = IFeatureDataRecord.PavementUseCategories.Roadway_Parking Then
                    returnVal.Add(New ListItem(p.UniqueID, p.PatternName, ""))
                End If
            Next
            Return returnVal
        End Function

        ''' <summary>
        ''' Enumerates the same members as PatternsCollection, which is this collection.
        ''' </summary>
        Public ReadOnly Property Patterns As IEnumerable(Of ITrafficPattern) Implements ICollectTrafficPatterns.Patterns
            Get
                Return Me.PatternsCollection.Members
            End Get
        End Property

        ''' <summary>
        ''' Used for every SELECT in the copy routines; the same adapter is also cast to pcAddinBase
        ''' by mpcAddin, so it must satisfy both types.
        ''' </summary>
        Private ReadOnly Property DataContext As IAmDaldaraDataContextWithoutProjects
            Get
                ' The data adapter must implement IAmDaldaraDataContextWithoutProjects, or this cast
                ' throws.
                Dim retv As IAmDaldaraDataContextWithoutProjects = CType(Me.DataAdapter, IAmDaldaraDataContextWithoutProjects)
                Return retv
            End Get
        End Property

        ''' <summary>
        ''' The remote database UID is passed as the single RemoteDatabaseUID parameter of the named
        ''' special dataset.
        ''' </summary>
        Public Function PatternsFromRemoteDatabase(ByVal RemoteDatabaseUID As String) As DataSet Implements ICollectTrafficPatterns.PatternsFromRemoteDatabase
            Return mpcAddin.GetSpecialDataset("TrafficPatternsFromRemoteDatabase", "", Me.Parameters("RemoteDatabaseUID", RemoteDatabaseUID))
        End Function

        ''' <summary>
        ''' Merges the whole PCProjects, TrafficPatterns and Traffic tables, not just the owner's
        ''' rows; Open names each table, so DataSet.Merge keeps them apart by name.
        ''' </summary>
        Public Function PatternsDataset() As DataSet Implements ICollectTrafficPatterns.PatternsDataset
            Dim retv As New DataSet
            retv.Merge(Me.Open("PCProjects"))
            retv.Merge(Me.Open("TrafficPatterns"))
            retv.Merge(Me.Open("Traffic"))
            Return retv
        End Function

        Private Function Open(ByVal TableName As String) As DataSet
            Dim ds As DataSet
            ' The first table is renamed so later lookups such as Tables("TrafficPatterns") and
            ' Tables("Traffic") find it.
            ds = Me.DataAdapter.OpenDataSet(" Select * FROM " + TableName)
            ds.Tables(0).TableName = TableName
            Return ds
        End Function


        ''' <summary>
        ''' Fetched anew on every read; ReturnStandardPatternCopy and ReturnStandardTrafficCopy each
        ''' read it, and ReturnPatternCopy and ReturnTrafficCopy expect it to hold tables named
        ''' TrafficPatterns and Traffic.
        ''' </summary>
        Public ReadOnly Property StandardPatterns As DataSet Implements ICollectTrafficPatterns.StandardPatterns
            Get
                Dim retv As DataSet
                retv = Me.mpcAddin.GetSpecialDataset("TrafficStandardPatterns", "", Nothing)
                Return retv

            End Get
        End Property

        ''' <summary>
        ''' Casts the data adapter, so the adapter must also be a pcAddinBase for the special
        ''' datasets and the table updates.
        ''' </summary>
        Private Function mpcAddin() As pcAddinBase
            Return CType(Me.DataAdapter, pcAddinBase)
        End Function

        ''' <summary>
        ''' PavementType is passed ByRef, so any change the external routine makes to it reaches the
        ''' caller's variable.
        ''' </summary>
        Public Function GetStandardSubgradeStrengthCategoryValue(ByRef PavementType As Integer, ByVal SubgradeStrength As Double) As Double Implements ICollectTrafficPatterns.GetStandardSubgradeStrengthCategoryValue
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(PavementType, SubgradeStrength)
        End Function

        ''' <summary>
        ''' Both arguments are ByRef and go to the external routine unchanged; the same
        ''' caller-visible effect applies to each.
        ''' </summary>
        Public Function GetValueStandardSubgradeCategory(ByRef PavementType As Integer, ByRef SubgradeCategory As Integer) As Double Implements ICollectTrafficPatterns.GetValueStandardSubgradeCategory
            Dim retv = WelleRia.pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(PavementType, SubgradeCategory)
            Return retv

        End Function

        ''' <summary>
        ''' Returns whatever the external routine computes for the given pavement use code.
        ''' </summary>
        Public Function GetOffsetStepPassCoverageRatioInches(ByRef inPavementUse As Integer) As Double Implements ICollectTrafficPatterns.GetOffsetStepPassCoverageRatioInches
            Dim retv = WelleRia.pcFORTRAN.RTNs.P7EMOFFSETSTEPPASSCOVERAGERATIO(inPavementUse)
            Return retv
        End Function

        ''' <summary>
        ''' Companion to GetStandardSubgradeStrengthCategoryValue, returning the category number
        ''' rather than its value for the same inputs.
        ''' </summary>
        Public Function GetStandardSubgradeStrengthCategory(ByRef PavementType As Integer, ByVal SubgradeStrength As Double) As Integer Implements ICollectTrafficPatterns.GetStandardSubgradeStrengthCategory
            Return WelleRia.pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(PavementType, SubgradeStrength)
        End Function

        ''' <summary>
        ''' Returns a name of at most 60 characters not in usedPatternNames, matching
        ''' case-sensitively, because the set uses the default comparer; the caller adds the result
        ''' to the set.
        ''' </summary>
        Private Function makePatternNameUniqueInProject(ByVal patternNameBase As String, ByVal usedPatternNames As HashSet(Of String)) As String
            Dim retv As String
            Const maxPatternNameLength As Integer = 60
            If patternNameBase.Length > maxPatternNameLength Then
                patternNameBase = patternNameBase.Substring(0, maxPatternNameLength)
            End If

            ' Counts up from 1 until a free name is found; if Mix-Copy and Mix-Copy-1 are taken,
            ' the result is Mix-Copy-2.
            If usedPatternNames.Contains(patternNameBase) Then
                Dim i As Integer = 0
                Do
                    i = i + 1
                    Dim suffix As String = String.Format("-{0}", i)
                    Dim totalLen As Integer = patternNameBase.Length + suffix.Length
                    ' The base is cut to make room for the suffix: a 60-character base with suffix
                    ' -1 keeps its first 58 characters, then -1.
                    If totalLen > maxPatternNameLength Then
                        retv = patternNameBase.Substring(0, maxPatternNameLength - suffix.Length) & suffix
                    Else
                        retv = String.Format("{0}-{1}", patternNameBase, i)
                    End If
                Loop While usedPatternNames.Contains(retv)
            Else
                retv = patternNameBase 'already unique
            End If
            Return retv
        End Function

        ''' <summary>
        ''' Returns the new pattern UIDs in the order of StandardPatternuids. On any exception the
        ''' error is logged and the list holds only patterns written before the failure, which stay
        ''' in the database.
        ''' </summary>
        Public Function AddStandardTraffic(ByVal CopyMode As ITrafficPattern.StandardCopyModes, ByVal StandardPatternuids As IList(Of String), ByVal ErrorLoggingKey As Object) As List(Of String) Implements ICollectTrafficPatterns.AddStandardTraffic

            Dim retv As New List(Of String)
            Dim projectOwner As IHaveTraffic = Me.Owner
            Dim projectuid As String = Me.Owner.UniqueID

            Try

                Dim allowheaderchanges As Boolean
                Dim allowchanges As Boolean
                Dim copySuffix As String = ""
                ' OnlyTrafficIsReadonly and ReadWriteCopy names get a suffix before being made unique.
                ' ReadOnlyCopy keeps the standard name and allows no changes. Any other
                ' mode also allows no changes and adds no suffix.
                Select Case CopyMode
                    Case ITrafficPattern.StandardCopyModes.OnlyTrafficIsReadonly
                        allowheaderchanges = False
                        allowchanges = True
                        copySuffix = "-Copy"
                    Case ITrafficPattern.StandardCopyModes.ReadOnlyCopy
                        allowheaderchanges = False
                        allowchanges = False
                        copySuffix = ""
                    Case ITrafficPattern.StandardCopyModes.ReadWriteCopy
                        allowheaderchanges = True
                        allowchanges = True
                        copySuffix = "-Editable Copy"
                    Case Else
                        allowheaderchanges = False
                        allowchanges = False
                End Select
                ' Seeded from the owner's current patterns so copies never take an existing name,
                ' and grown per copy so two copies in one call differ too.
                Dim usedPatternNames As New HashSet(Of String)
                For Each pattern As ITrafficPattern In projectOwner.Traffic.Patterns
                    If Not usedPatternNames.Contains(pattern.PatternName) Then
                        usedPatternNames.Add(pattern.PatternName)
                    End If
                Next

                For Each uid As String In StandardPatternuids
                    ' Both design and evaluation use flags are set True on the copied row.
                    Dim drPattern As DataRow = ReturnStandardPatternCopy(projectuid, uid, True, True)
                    Dim drVehicleUid As String = AllowNull.StringValue(drPattern("UID_VehicleId"))
                    Dim PatternName As String = AllowNull.StringValue(drPattern("PatternName"))
                    ' With OnlyTrafficIsReadonly, standard pattern Mix becomes Mix-Copy, or
                    ' Mix-Copy-1 if that name is already used.
                    If copySuffix <> "" Then PatternName = PatternName & copySuffix
                    PatternName = makePatternNameUniqueInProject(PatternName, usedPatternNames)
                    usedPatternNames.Add(PatternName)
                    'create a new pattern in the database and use the uid for that record
                    Dim NewPatternUID As String = AddStandardOrImportedTrafficPattern(projectuid, uid, drPattern, PatternName, allowchanges, allowheaderchanges)
                    retv.Add(NewPatternUID) 'save reference to newly added patterns

                    'use this patten to copy traffic data
                    Dim dsTraffic As DataSet = ReturnStandardTrafficCopy(projectuid, uid)

                    'add the newly created traffic data
                    AddTrafficRows(NewPatternUID, dsTraffic)
                    'open the controlling vehicle to add the data
                    Dim ControllingVehicleOpenStatement As String = String.Format("SELECT * FROM [{0}] WHERE [{1}] ='{2}' AND [{3}] ='{4}' ORDER BY [{5}] DESC",
                          "Traffic",
                          "UID_TRFCPTRNUniqueID",
                          EscapeSql(NewPatternUID),
                          "UID_Vehicle",
                          EscapeSql(drVehicleUid),
                          "TotalPasses")
                    ' Finds traffic rows of the new pattern that use the standard pattern's
                    ' vehicle, most TotalPasses first, so row 0 is the one chosen as controlling
                    ' traffic.
                    Dim vehicleDS As DataSet = Me.DataContext.OpenDataSet(ControllingVehicleOpenStatement)
                    ' When no traffic row uses that vehicle, UID_TPControllingTraffic stays as
                    ' copied.
                    If vehicleDS.Tables(0).Rows.Count > 0 Then
                        'update the pattern for the uid for the control vehicle
                        Dim PatternOpenStatement As String = String.Format("SELECT * FROM [{0}] WHERE [{1}] ='{2}' ", "TrafficPatterns", "UID_PTRNUniqueID", EscapeSql(NewPatternUID))
                        Dim patternDS As DataSet = Me.DataContext.OpenDataSet(PatternOpenStatement)
                        patternDS.Tables(0).Rows(0)("UID_TPControllingTraffic") = AllowNull.StringValue(vehicleDS.Tables(0).Rows(0)("UID_TRFCUniqueID"))
                        Me.mpcAddin.UpdateDataTableForFriends(patternDS, "TrafficPatterns", "UID_PTRNUniqueID", "PatternName")
                    End If
                Next
                ' Refreshes the owner once after all copies so its loaded patterns include the new
                ' ones.
                projectOwner.TrafficPatternsRefresh()
            Catch ex As System.Exception
                ' The error is routed to the user through the data context's SMS object, which
                ' must implement ILogErrorToUser.
                CType(Me.DataContext.SMS, ILogErrorToUser).LogErrorToUser("AddStandardTraffic", ErrorLoggingKey, ex)
            End Try
            Return retv
        End Function


        ''' <summary>
        ''' Copies one standard pattern row for the project with both use flags supplied by the
        ''' caller.
        ''' </summary>
        Protected Function ReturnStandardPatternCopy(ProjectUID As String, UIDToAdd As String, SYS_UseInDesign As Boolean, SYS_UseInEvaluation As Boolean) As DataRow
            Return Me.ReturnPatternCopy(ProjectUID, StandardPatterns, UIDToAdd, SYS_UseInDesign, SYS_UseInEvaluation)
        End Function

        ''' <summary>
        ''' Copies one standard pattern's traffic rows, tagging them with DestTrafficPatternUID.
        ''' </summary>
        Protected Function ReturnStandardTrafficCopy(DestTrafficPatternUID As String, srcTrafficPatternUID As String) As DataSet
            Return Me.ReturnTrafficCopy(DestTrafficPatternUID, StandardPatterns, srcTrafficPatternUID)
        End Function

        ''' <summary>
        ''' dataSetUID "Current" copies from this database, including patterns of other projects;
        ''' any other value is treated as a remote database UID. Names are kept as they are and both
        ''' change flags are True, with no controlling-traffic update.
        ''' </summary>
        Public Function ImportDataFromAnotherDatabase(uids As IList(Of String), dataSetUID As String, ErrorLoggingKey As Object) As List(Of String) Implements ICollectTrafficPatterns.ImportDataFromAnotherDatabase

            Dim projectOwner As IHaveTraffic = Me.Owner
            Dim projectuid As String = Me.Owner.UniqueID
            Dim retv As New List(Of String)
            Try


                For Each uid As String In uids
                    Dim drPattern As DataRow
                    Dim OpenCurrentPatterns As DataSet = Nothing

                    If dataSetUID = "Current" Then

                        ' OpenCurrentPatterns is declared inside the loop, so it is Nothing on
                        ' each pass and all patterns are read again per UID.
                        If OpenCurrentPatterns Is Nothing Then
                            Dim OpenStatement As String = "SELECT TrafficPatterns.* FROM [TrafficPatterns]"
                            OpenCurrentPatterns = DataContext.OpenDataSet(OpenStatement)
                            OpenCurrentPatterns.Tables(0).TableName = "TrafficPatterns"
                        End If
                        drPattern = Me.ReturnPatternCopy(projectuid, OpenCurrentPatterns, uid, True, True)
                    Else
                        Dim dsRemotePatterns As DataSet = Me.PatternsFromRemoteDatabase(dataSetUID)
                        drPattern = Me.ReturnPatternCopy(projectuid, dsRemotePatterns, uid, True, True)
                    End If

                    ' The name is not made unique here.
                    Dim PatternName As String = AllowNull.StringValue(drPattern("PatternName"))
                    'create a new pattern in the database and use the uid for that record
                    Dim NewPatternUID As String = AddStandardOrImportedTrafficPattern(projectuid, uid, drPattern, PatternName, True, True)

                    'use this patten to copy traffic data
                    Dim dsTraffic As DataSet
                    If dataSetUID = "Current" Then
                        ' The rows still carry the source pattern UID; AddTrafficRows replaces it
                        ' with the new one.
                        Dim trafficOpenStatement As String = "SELECT Traffic.* FROM [Traffic] WHERE [UID_TRFCPTRNUniqueID] = '" & EscapeSql(uid) & "' ORDER BY [UID_Vehicle]"
                        dsTraffic = Me.DataAdapter.OpenDataSet(trafficOpenStatement)
                    Else
                        ' drPattern's UID_PTRNUniqueID now holds the new pattern's UID, because
                        ' AddStandardOrImportedTrafficPattern set it on this same row.
                        dsTraffic = Me.ReturnTrafficCopy(drPattern("UID_PTRNUniqueID").ToString, Me.PatternsFromRemoteDatabase(dataSetUID), uid)
                    End If
                    'add the newly created traffic data
                    AddTrafficRows(NewPatternUID, dsTraffic)

                    retv.Add(NewPatternUID)


                Next
                projectOwner.TrafficPatternsRefresh()
            Catch ex As System.Exception
                CType(Me.DataContext.SMS, ILogErrorToUser).LogErrorToUser("ImportDataFromAnotherDatabase", ErrorLoggingKey, ex)
            End Try
            Return retv

        End Function

        ''' <summary>
        ''' Maps the two legacy column names to their current names; every other name passes through
        ''' unchanged.
        ''' </summary>
        Private Function OldTrafficColumnNameToNewColumnName(oldName As String) As String
            Dim retv As String
            Select Case oldName
                Case "UID_TPPavementUse" : retv = "UID_TPPavementUseCategory"
                Case "UID_TPPavementType" : retv = "UID_TPPavementSurfaceCategory"
                Case Else
                    retv = oldName
            End Select
            Return retv
        End Function

        ''' <summary>
        ''' Returns a detached pattern row for UIDToCopy built on the current TrafficPatterns
        ''' schema, or Nothing when the UID is not in the source table. The row is not written here.
        ''' </summary>
        Public Function ReturnPatternCopy(ProjectUID As String, SourceItemsDataset As DataSet, UIDToCopy As String, SYS_UseInDesign As Boolean, SYS_UseInEvaluation As Boolean) As DataRow

            Dim retv As DataRow = Nothing
            Dim DestinationCurrentTrafficPatterns As DataSet
            Dim openTrafficPatternSql As String = String.Format("Select * from {0}", "TrafficPatterns")
            ' Opened only for its schema: Clone copies the columns and none of the rows.
            DestinationCurrentTrafficPatterns = Me.DataContext.OpenDataSet(openTrafficPatternSql)
            Dim SrcTrafficPatternTable As DataTable = SourceItemsDataset.Tables("TrafficPatterns")
            Dim SrcTrafficPatternView As New DataView(SrcTrafficPatternTable)
            ' DataView.FindRows searches on the sort key, so sorting by UID_PTRNUniqueID lets it
            ' look up UIDToCopy; only the first match is used.
            SrcTrafficPatternView.Sort = String.Format("{0} asc", "UID_PTRNUniqueID")
            Dim rows As DataRowView() = SrcTrafficPatternView.FindRows(UIDToCopy)
            If rows.Count > 0 Then
                Dim srcTrafficPattern As DataRowView = rows(0)
                Dim NewPatternUID As String
                NewPatternUID = Utilities.MakeUniqueID
                Dim dsTrafficPatterns As DataSet = DestinationCurrentTrafficPatterns.Clone
                retv = dsTrafficPatterns.Tables(0).NewRow
                ' Applied before copying, so columns the source lacks are left with whatever
                ' PreventNulls puts in them.
                Utilities.PreventNulls(retv)

                For Each col As DataColumn In SrcTrafficPatternView.Table.Columns
                    ' These four columns are never copied from the source.
                    If Not {"PercentOfMix", "AdjustedPasses", "AllowableDamage", "UID_TPFacilityType"}.Contains(col.ColumnName) Then
                        Dim val As Object = srcTrafficPattern(col.ColumnName)
                        retv(OldTrafficColumnNameToNewColumnName(col.ColumnName)) = val
                    End If
                Next
                retv("UID_PTRNUniqueID") = NewPatternUID
                retv("UID_PTRNProjectUniqueID") = ProjectUID
                retv("SYS_UseInDesign") = SYS_UseInDesign
                retv("SYS_UseInEvaluation") = SYS_UseInEvaluation
                ' Adding the row to the cloned table gives it a table and schema;
                ' AddStandardOrImportedTrafficPattern later copies its values into another table.
                dsTrafficPatterns.Tables(0).Rows.Add(retv)
            End If
            Return retv
        End Function

        ''' <summary>
        ''' Returns a dataset of new, unsaved Traffic rows copied from the source pattern's rows,
        ''' each with a fresh UID and DestTrafficPatternUID as its pattern UID.
        ''' </summary>
        Public Function ReturnTrafficCopy(DestTrafficPatternUID As String, SourceItemsDataset As DataSet, srcTrafficPatternUID As String) As DataSet

            Dim SrcTrafficTable As DataTable = SourceItemsDataset.Tables("Traffic")
            ' Keeps only current rows of the source pattern, ordered by traffic UID.
            Dim SrcTrafficView As New DataView(SrcTrafficTable, String.Concat("UID_TRFCPTRNUniqueID", " = '", srcTrafficPatternUID, "'"), "UID_TRFCUniqueID", DataViewRowState.CurrentRows)
            ' Selects rows with an empty traffic UID to get the Traffic schema to build new rows
            ' on.
            Dim dsTraffic As DataSet = Me.DataContext.OpenDataSet(String.Format("SELECT * FROM [{0}] WHERE [{1}] = ''", "Traffic", "UID_TRFCUniqueID"))

            For Each drv As DataRowView In SrcTrafficView
                Dim rowTraffic As DataRow
                rowTraffic = dsTraffic.Tables(0).NewRow
                For Each col As DataColumn In drv.Row.Table.Columns
                    ' Keys, PercentOfMix, AdjustedPasses, AllowableDamage and TrafficName are not
                    ' copied; the two keys are set just below instead.
                    If Not {"UID_TRFCUniqueID", "UID_TRFCPTRNUniqueID", "PercentOfMix", "AdjustedPasses", "AllowableDamage", "TrafficName"}.Contains(col.ColumnName) Then
                        Dim val As Object = drv(col.ColumnName)
                        rowTraffic(col.ColumnName) = val
                    End If
                    rowTraffic("UID_TRFCUniqueID") = Utilities.MakeUniqueID
                    rowTraffic("UID_TRFCPTRNUniqueID") = DestTrafficPatternUID
                Next
                dsTraffic.Tables(0).Rows.Add(rowTraffic)
            Next

            Return dsTraffic
        End Function

        ''' <summary>
        ''' Changes drPattern in place, so the caller sees the new name, flags, keys and
        ''' UID_SRCpattern that records the source UID. Returns the new pattern UID.
        ''' </summary>
        Private Function AddStandardOrImportedTrafficPattern(ProjectUID As String, srcPatternUID As String, drPattern As DataRow, PatternName As String, SYS_AllowChanges As Boolean, SYS_AllowHeaderChanges As Boolean) As String
            Dim dsPatterns As DataSet
            dsPatterns = DataContext.OpenDataSet(String.Format("SELECT * FROM [{0}] WHERE [{1}] = ''", "TrafficPatterns", "UID_PTRNUniqueID"))

            Dim dtPatterns As DataTable = dsPatterns.Tables(0)
            Dim LocalPatternUID As String = Utilities.MakeUniqueID
            drPattern("PatternName") = PatternName
            drPattern("SYS_AllowChanges") = SYS_AllowChanges
            drPattern("SYS_AllowHeaderChanges") = SYS_AllowHeaderChanges

            drPattern("UID_PTRNUniqueID") = LocalPatternUID
            drPattern("UID_PTRNProjectUniqueID") = ProjectUID
            drPattern("UID_SRCpattern") = srcPatternUID

            ' A DataRow can belong to only one table, so its values are copied by position with
            ' ItemArray; the two tables share the TrafficPatterns column order because both come
            ' from that table.
            Utilities.PreventNulls(dtPatterns.Rows.Add(drPattern.ItemArray))

            ' Writes the one new row to the database.
            Me.mpcAddin.UpdateDataTableForFriends(dsPatterns, "TrafficPatterns", "UID_PTRNUniqueID", "PatternName")
            Return LocalPatternUID
        End Function

        ''' <summary>
        ''' Rekeys and writes every row of the dataset's first table under LocalPatternUID in a
        ''' single update, and always returns True.
        ''' </summary>
        Private Function AddTrafficRows(LocalPatternUID As String, datarowsTraffic As DataSet) As Boolean

            Dim dtImportTraffic As DataTable = datarowsTraffic.Tables(0)

            Dim dsTraffic As DataSet = Me.DataContext.OpenDataSet(String.Format("SELECT * FROM [{0}] WHERE [{1}] = ''", "Traffic", "UID_TRFCPTRNUniqueID"))

            Dim dtTraffic As DataTable = dsTraffic.Tables(0)

            ' The incoming rows themselves are modified, so the caller's dataset ends up holding
            ' the new keys.
            For Each rIn As DataRow In dtImportTraffic.Rows()
                Utilities.PreventNulls(rIn)
                rIn("UID_TRFCUniqueID") = Utilities.MakeUniqueID
                rIn("UID_TRFCPTRNUniqueID") = LocalPatternUID
                ' Values are copied by position, so the source rows must have the Traffic table's
                ' column order; both sources here are built from that table.
                dtTraffic.Rows.Add(rIn.ItemArray)
            Next
            mpcAddin.UpdateDataTableForFriends(dsTraffic, "Traffic", "UID_TRFCUniqueID", "")
            Return True

        End Function

        ''' <summary>
        ''' Builds a one-entry parameter list for a special dataset call.
        ''' </summary>
        Protected Function Parameters(UIDName As String, value As String) As IList(Of KeyValuePair(Of String, Object))
            Dim retval = New List(Of KeyValuePair(Of String, Object))
            retval.Add(New KeyValuePair(Of String, Object)(UIDName, value))
            Return retval
        End Function

        ''' <summary>
        ''' Unlike makePatternNameUniqueInProject, this matches names ignoring case and keeps the
        ''' last 60 characters, so a long name loses its start.
        ''' </summary>
        Public Function CopyNameForTrafficPattern(name As String) As String Implements ICollectTrafficPatterns.CopyNameForTrafficPattern
            Dim results As IEnumerable(Of ITrafficPattern) = Me.Owner.Traffic.PatternsCollection.Members.ToList()
            Dim namesCollection As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
            For Each tp As ITrafficPattern In results
                If Not namesCollection.Contains(tp.PatternName) Then
                    namesCollection.Add(tp.PatternName)
                End If
            Next
            Dim aName As String
            ' For name Mix the first try is Mix Copy; if that is taken, Mix Copy 1, then Mix Copy
            ' 2, and so on.
            aName = Right(name + " Copy", 60)
            Dim ndx As Integer = 1
            While namesCollection.Contains(aName)
                aName = Right(name + " Copy " + ndx.ToString, 60)
                ndx += 1
            End While
            Return aName
        End Function

        ''' <summary>
        ''' Creates and saves a pattern with default category, type and area values; controlling
        ''' traffic and vehicle stay empty until traffic rows exist.
        ''' </summary>
        Public Function newTrafficPattern(PatternName As String, UID_TPPavementUseCategory As String) As ITrafficPattern Implements ICollectTrafficPatterns.newTrafficPattern
            Dim retv As ITrafficPattern
            retv = Me.Owner.Traffic.PatternsCollection.AddNewItem("", True)

            With retv
                .PatternName = PatternName
                .UID_TPControllingTraffic = ""
                .UID_TPDesignPeriodType = ""
                .UID_TPPavementUseCategory = UID_TPPavementUseCategory
                .UID_SRCpattern = ""
                .SYS_AllowChanges = True
                .UID_TPPavementSurfaceCategory = "Flexible"
                .UID_TPPatternType = "1 - mixed"
                .UID_TPDesignPeriodType = ""
                .UID_TPSubgradeCategory = "0 - category a"
                ' The traffic area default depends on the use category, and only the exact text
                ' "Airfield" gets the airfield area.
                If .UID_TPPavementUseCategory = "Airfield" Then
                    .UID_TPTrafficArea = "0-A-RunwayEndsPrimaryTaxiways"
                Else
                    .UID_TPTrafficArea = "0 - area roads"
                End If

                .UID_TPControllingTraffic = "" 'don't set cuz don't have uid yet
                'for default case give it something that works
                .UID_VehicleId = "" 'don't have uid yet
                .VehicleName = "" ' don't have vehicle name
            End With
            ' Saves immediately, so the pattern is stored before the caller edits it further.
            Me.SaveChanges()
            Return retv
        End Function

        ''' <summary>
        ''' Copies each pattern of the other collection into this one, keeping its name, and records
        ''' old UID to new UID in the mapping. Dictionary.Add throws if the mapping already holds a
        ''' source UID.
        ''' </summary>
        Public Sub CopyFromOtherCollection(otherCollection As ICollectTrafficPatterns, TrafficPatternUIDMapping As IDictionary(Of String, String)) Implements ICollectTrafficPatterns.CopyFromOtherCollection
            For Each p As ITrafficPattern In otherCollection.Patterns
                Dim newPattern As TrafficPattern
                newPattern = Me.CopyAndAddNewItem(p.PatternName, p)
                newPattern.PatternName = p.PatternName
                newPattern.SaveChanges()
                TrafficPatternUIDMapping.Add(p.UniqueID, newPattern.UniqueID)
            Next
        End Sub
    End Class
End Namespace
