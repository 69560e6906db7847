' Represents one traffic pattern stored as a TrafficPatterns row, reading and writing its columns
' through the base class's typed value accessors and owning a lazily created collection of its
' traffic items. Changing the surface category or the traffic area recomputes the derived load
' transfer and wander width, and the controlling traffic calculations refresh both before they
' hand the pattern to PCASE.TrafficPatterns. Copying a pattern also copies its items and remaps
' the controlling item reference to the new copies. SerializeTraffic and Deserialize convert a
' pattern and its items to and from dataset XML, with an extra "controlling" pseudo-row for the
' controlling vehicle. Load and wander width are stored in metric and have English and user-unit
' views that convert on each access.
Imports SMS04.ApplicationAddIns

Imports SMS04AddIn.ORMapping
Imports pcToolsCore
Imports WelleRia

Namespace DS
Public Class TrafficPattern
    Inherits ORMappingLight.CollectionMemberPCASE(Of IHaveTraffic)
    Implements ITrafficPattern


#Region " AutoGen"

    ''' <summary>
    ''' Each property in this region maps to the column of the same name, except where a getter or
    ''' setter adds its own translation or side effect.
    ''' </summary>
    Public Property UID_SRCpattern As String Implements ITrafficPattern.UID_SRCpattern
        Get
            Return StringValue("UID_SRCpattern")
        End Get
        Set(value As String)
            StringValue("UID_SRCpattern") = value
        End Set
    End Property
    Public Property SYS_AllowChanges As Boolean Implements ITrafficPattern.SYS_AllowChanges
        Get
            Return BooleanValue("SYS_AllowChanges")
        End Get
        Set(value As Boolean)
            BooleanValue("SYS_AllowChanges") = value
        End Set
    End Property
    Public Property SYS_AllowHeaderChanges As Boolean Implements ITrafficPattern.SYS_AllowHeaderChanges
        Get
            Return BooleanValue("SYS_AllowHeaderChanges")
        End Get
        Set(value As Boolean)
            BooleanValue("SYS_AllowHeaderChanges") = value
        End Set
    End Property
    ''' <summary>
    ''' The collection is built on first access and then reused, so every caller of this pattern
    ''' shares the same TrafficItems instance and its in-memory state.
    ''' </summary>
    Public ReadOnly Property TrafficCollection As ICollectItems(Of ITrafficItem) Implements ITrafficPattern.TrafficCollection
        Get
            If mTraffic Is Nothing Then
                mTraffic = New TrafficItems(Me, DataAdapter)
            End If
            Return mTraffic
        End Get
    End Property
    Private mTraffic As TrafficItems = Nothing
    Public Property UID_TPPavementUseCategory As String Implements ITrafficPattern.UID_PavementUseCategory, ITrafficPattern.UID_TPPavementUseCategory
        Get
            ' Coded values are translated to display names on read, so a row that holds "1 - road"
            ' still returns "Roadway/Parking"; any other value passes through unchanged.
            Dim result = StringValue("UID_TPPavementUseCategory")
            Select Case result
                Case "0 - airfield" : Return "Airfield"
                Case "1 - roadway", "1 - road" : Return "Roadway/Parking"
                Case Else : Return result
            End Select
        End Get
        Set(value As String)
            ' The same translation runs on write, so values written through this setter are always
            ' stored in their display form.
            Select Case value
                Case "0 - airfield" : value = "Airfield"
                Case "1 - roadway", "1 - road" : value = "Roadway/Parking"
            End Select
            StringValue("UID_TPPavementUseCategory") = value
        End Set
    End Property
    Public Property UID_TPPavementSurfaceCategory As String Implements ITrafficPattern.UID_TPPavementSurfaceCategory, ITrafficPattern.UID_TPPavementType
        Get
            Dim result = StringValue("UID_TPPavementSurfaceCategory")
            Select Case result
                Case "0 - flexible" : Return "Flexible"
                Case "1 - rigid" : Return "Rigid"
                Case Else : Return result
            End Select
        End Get
        Set(value As String)
            ' The value is normalized before the comparison, but it is compared with the raw
            ' stored text, so a stored "1 - rigid" set to "Rigid" still counts as a change and is
            ' rewritten.
            Select Case value
                Case "0 - flexible" : value = "Flexible"
                Case "1 - rigid" : value = "Rigid"
            End Select
            ' Returning early when nothing changed keeps an unchanged assignment from rerunning
            ' UpdateLoadTransfer and overwriting a LoadTransfer value that was entered by hand.
            If value = StringValue("UID_TPPavementSurfaceCategory") Then Exit Property
            StringValue("UID_TPPavementSurfaceCategory") = value
            UpdateLoadTransfer()
        End Set
    End Property
    Public Property UID_TPPatternType As String Implements ITrafficPattern.UID_PatternType, ITrafficPattern.UID_TPPatternType
        Get
            Return StringValue("UID_TPPatternType")
        End Get
        Set(value As String)
            StringValue("UID_TPPatternType") = value
        End Set
    End Property
    Public Property UID_TPDesignPeriodType As String Implements ITrafficPattern.UID_TPDesignPeriodType
        Get
            Return StringValue("UID_TPDesignPeriodType")
        End Get
        Set(value As String)
            StringValue("UID_TPDesignPeriodType") = value
        End Set
    End Property
    Public Property SYS_UseInDesign As Boolean Implements ITrafficPattern.SYS_UseInDesign
        Get
            Return BooleanValue("SYS_UseInDesign")
        End Get
        Set(value As Boolean)
            BooleanValue("SYS_UseInDesign") = value
        End Set
    End Property
    Public Property SYS_UseInEvaluation As Boolean Implements ITrafficPattern.SYS_UseInEvaluation
        Get
            Return BooleanValue("SYS_UseInEvaluation")
        End Get
        Set(value As Boolean)
            BooleanValue("SYS_UseInEvaluation") = value
        End Set
    End Property
    Public Property UID_TPSubgradeCategory As String Implements ITrafficPattern.UID_TPSubgradeCategory
        Get
            Return StringValue("UID_TPSubgradeCategory")
        End Get
        Set(value As String)
            StringValue("UID_TPSubgradeCategory") = value
        End Set
    End Property
    Public Property UID_TPTrafficArea As String Implements ITrafficPattern.UID_TPTrafficArea
        Get
            Return StringValue("UID_TPTrafficArea")
        End Get
        Set(value As String)
            ' An unchanged value exits early; a real change recomputes both derived values,
            ' because load transfer and wander width each depend on the traffic area.
            If value = StringValue("UID_TPTrafficArea") Then Exit Property
            StringValue("UID_TPTrafficArea") = value
            UpdateLoadTransfer()
            UpdateWanderWidth()
        End Set
    End Property
    Public Property PatternName As String Implements ITrafficPattern.PatternName
        Get
            Return StringValue("PatternName")
        End Get
        Set(value As String)
            StringValue("PatternName") = value
        End Set
    End Property
    Public Property EquivalentPasses As Double Implements ITrafficPattern.EquivalentPasses
        Get
            Return DoubleValue("EquivalentPasses")
        End Get
        Set(value As Double)
            DoubleValue("EquivalentPasses") = value
        End Set
    End Property
    Public Property Load As Double Implements ITrafficPattern.Load
        Get
            Return DoubleValue("Load")
        End Get
        Set(value As Double)
            DoubleValue("Load") = value
        End Set
    End Property
    Public Property UID_VehicleId As String Implements ITrafficPattern.UID_VehicleId
        Get
            Return StringValue("UID_VehicleId")
        End Get
        Set(value As String)
            StringValue("UID_VehicleId") = value
        End Set
    End Property
    Public Property VehicleName As String Implements ITrafficPattern.VehicleName
        Get
            Return StringValue("VehicleName")
        End Get
        Set(value As String)
            ' Names are cut to 35 characters, so a 40-character name keeps only its first 35.
            StringValue("VehicleName") = Left(value, 35)
        End Set
    End Property
    Public Property AutoDetect As Boolean Implements ITrafficPattern.AutoDetect
        Get
            Return BooleanValue("AutoDetect")
        End Get
        Set(value As Boolean)
            BooleanValue("AutoDetect") = value
        End Set
    End Property
    Public Property UID_TPControllingTraffic As String Implements ITrafficPattern.UID_TPControllingTraffic
        Get
            Return StringValue("UID_TPControllingTraffic")
        End Get
        Set(value As String)
            StringValue("UID_TPControllingTraffic") = value
        End Set
    End Property
    Public Property Passes As Double Implements ITrafficPattern.Passes
        Get
            Return DoubleValue("Passes")
        End Get
        Set(value As Double)
            DoubleValue("Passes") = value
        End Set
    End Property
    Public Property DesignPeriods As Integer Implements ITrafficPattern.DesignPeriods
        Get
            Return IntegerValue("DesignPeriods")
        End Get
        Set(value As Integer)
            IntegerValue("DesignPeriods") = value
        End Set
    End Property
    Public Property LoadTransfer As Double Implements ITrafficPattern.LoadTransfer
        Get
            Return DoubleValue("LoadTransfer")
        End Get
        Set(value As Double)
            DoubleValue("LoadTransfer") = value
        End Set
    End Property
    Public Property WanderWidth As Double Implements ITrafficPattern.WanderWidth
        Get
            Return DoubleValue("WanderWidth")
        End Get
        Set(value As Double)
            DoubleValue("WanderWidth") = value
        End Set
    End Property
#End Region

    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        ' Base defaults are applied first, so a new pattern always starts with header changes
        ' allowed.
        MyBase.InitializeCreateNewItemDefaultProperties()
        SYS_AllowHeaderChanges = True
    End Sub

    Protected Overrides Sub CopyPropertiesFromSource(srcDataRow As Data.DataRow, srcObject As IHaveIdentity)
        MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
        ' The copied header is saved before any traffic items are copied into the pattern.
        SaveChanges()
        Dim srcPattern = DirectCast(srcObject, ITrafficPattern)

        ' Keys are source item IDs and values are the IDs of their new copies; a duplicate source
        ' ID would make Add throw.
        Dim UIDmap As New Dictionary(Of String, String)
        For Each srcItem In srcPattern.TrafficCollection
            Dim newitem = TrafficCollection.CopyAndAddNewItem("", srcItem)
            UIDmap.Add(srcItem.UniqueID, newitem.UniqueID)
        Next
        ' The controlling item is remapped only when the source pointed at one of its own items;
        ' otherwise the value copied by the base class is kept.
        If UIDmap.ContainsKey(srcPattern.UID_TPControllingTraffic) Then UID_TPControllingTraffic = UIDmap(srcPattern.UID_TPControllingTraffic)
    End Sub

#Region "Non-auto"
    ''' <summary>
    ''' Delegates to PCASE.TrafficPatterns together with the vehicle lookup; the optional subgrade
    ''' and traffic area arguments are passed through unchanged.
    ''' </summary>
    Public Function CalculateControllingTrafficForDesignLayerSet(D As IDesign, L As IDesignLayerset,
                                                                 Optional UID_TPSubgradeCategory As String = "",
                                                                 Optional UID_TPTrafficArea As String = "") As OnTheFlyTrafficPatternResults Implements ITrafficPattern.CalculateControllingTrafficForDesignLayerSet
        Return PCASE.TrafficPatterns.CalculateControllingForDesignLayerSet(D, L, Me, Vehicles, UID_TPSubgradeCategory, UID_TPTrafficArea)
    End Function
    Public Function CalculateControllingTraffic() As Double Implements ITrafficPattern.CalculateControllingTraffic
        ' Both derived values are recomputed from the current surface, use and traffic area, so a
        ' wander width typed in earlier is replaced before the calculation runs.
        UpdateLoadTransfer()  'This property is usually set only when switch between rigid and flexible
        UpdateWanderWidth() 'Initialize
        Return PCASE.TrafficPatterns.CalculateControllingForTrafficPatternEdit(Me, Vehicles)
    End Function

    ''' <summary>
    ''' Lists each vehicle used by this pattern's stored traffic rows, sorted by name, whatever the
    ''' pattern type. The data comes from the database through DataAdapter and not from the
    ''' in-memory TrafficCollection.
    ''' </summary>
    Function GetVehiclesForChooseControlling() As List(Of pcToolsCore.VehicleListItems) Implements ITrafficPattern.GetVehiclesForChooseControlling
        Dim myUID = UniqueID
        Dim dictVehicles = Vehicles()


        Dim list As New List(Of pcToolsCore.VehicleListItems)
        Dim sumNames As New HashSet(Of String)

        ' Apostrophes in the ID are doubled so that the value stays inside its SQL string literal.
        Dim sqlPattern = "SELECT TrafficPatterns.* " &
                         "FROM [TrafficPatterns] " &
                         "WHERE [UID_PTRNUniqueID] = '" & Replace(myUID, "'", "''") & "'"
        Dim sqlTraffic = "SELECT Traffic.* " &
                         "FROM [Traffic] " &
                         "WHERE [UID_TRFCPTRNUniqueID] = '" & Replace(myUID, "'", "''") & "' ORDER BY [UID_Vehicle]"

        Dim dsPattern = DataAdapter.OpenDataset(sqlPattern)
        Dim dsTraffic = DataAdapter.OpenDataset(sqlTraffic)


        Dim lastVehicle As String = ""

        For Each drPattern As DataRow In dsPattern.Tables(0).Rows
            'For Group and Pavement Type
            For Each drTraffic As DataRow In dsTraffic.Tables(0).Rows
                Dim UID_Vehicle = AllowNull.StringValue(drTraffic("UID_Vehicle"))
                ' Rows whose vehicle is not in the lookup are skipped, so an item that points at
                ' an unknown vehicle adds nothing.
                If Not dictVehicles.ContainsKey(UID_Vehicle) Then Continue For
                If sumNames.Contains(UID_Vehicle) Then Continue For
                ' Only neighbouring duplicates are removed: rows A, A, B give A then B, which
                ' works because the rows are sorted by vehicle.
                If lastVehicle = UID_Vehicle Then Continue For

                Dim v = dictVehicles(UID_Vehicle)
                lastVehicle = UID_Vehicle
                list.Add(New pcToolsCore.VehicleListItems(v.UniqueID, v.Name, myUID))
            Next
        Next

        Return (From x In list
                Order By x.name).ToList


    End Function


    ''' <summary>
    ''' Builds the same kind of sorted list as GetVehiclesForChooseControlling, but for a pattern
    ''' that is not of type individual it keeps only the controlling vehicle.
    ''' </summary>
    Function GetVehicleListItems() As List(Of pcToolsCore.VehicleListItems) Implements ITrafficPattern.GetVehicleListItems
        Dim myUID = UniqueID


        Dim dictVehicles = Vehicles()


        Dim list As New List(Of pcToolsCore.VehicleListItems)
        Dim sumNames As New HashSet(Of String)

        Dim sqlPattern = "SELECT TrafficPatterns.* " &
                         "FROM [TrafficPatterns] " &
                         "WHERE [UID_PTRNUniqueID] = '" & Replace(myUID, "'", "''") & "'"
        Dim sqlTraffic = "SELECT Traffic.* " &
                         "FROM [Traffic] " &
                         "WHERE [UID_TRFCPTRNUniqueID] = '" & Replace(myUID, "'", "''") & "' ORDER BY [UID_Vehicle]"

        Dim dsPattern = DataAdapter.OpenDataset(sqlPattern)
        Dim dsTraffic = DataAdapter.OpenDataset(sqlTraffic)


        Dim lastVehicle As String = ""

        For Each drPattern As DataRow In dsPattern.Tables(0).Rows

            ' For "0 - individual" every distinct known vehicle is listed, in the same way as
            ' GetVehiclesForChooseControlling.
            If AllowNull.StringValue(drPattern.Item("UID_TPPatternType")) = "0 - individual" Then
                'For Group and Pavement Type
                For Each drTraffic As DataRow In dsTraffic.Tables(0).Rows
                    Dim UID_Vehicle = AllowNull.StringValue(drTraffic("UID_Vehicle"))
                    If Not dictVehicles.ContainsKey(UID_Vehicle) Then Continue For
                    If sumNames.Contains(UID_Vehicle) Then Continue For
                    If lastVehicle = UID_Vehicle Then Continue For

                    Dim v = dictVehicles(UID_Vehicle)
                    lastVehicle = UID_Vehicle
                    list.Add(New pcToolsCore.VehicleListItems(v.UniqueID, v.Name, myUID))
                Next

            Else
                'For Section
                Dim controlling = AllowNull.StringValue(drPattern.Item("UID_TPControllingTraffic"))
                For Each drTraffic As DataRow In dsTraffic.Tables(0).Rows
                    Dim UID_Traffic = AllowNull.StringValue(drTraffic("UID_TRFCUniqueID"))
                    Dim UID_Vehicle As String = ""
                    ' Rows that are not the controlling row leave UID_Vehicle empty, and the
                    ' lookup below then decides whether anything is added.
                    If UID_Traffic = controlling Then
                        UID_Vehicle = AllowNull.StringValue(drTraffic("UID_Vehicle"))
                    End If
                    If dictVehicles.ContainsKey(UID_Vehicle) AndAlso
                        (Not sumNames.Contains(UID_Vehicle)) Then
                        Dim v = dictVehicles(UID_Vehicle)
                        list.Add(New pcToolsCore.VehicleListItems(v.UniqueID, v.Name, myUID))
                    End If
                Next
            End If


        Next

        Return (From x In list
                Order By x.name).ToList
    End Function

    ''' <summary>
    ''' The standard width is assigned through engWanderWidth, so the result of
    ''' GetStandardWanderWidth is taken as inches and stored as WanderWidth after the conversion to
    ''' millimetres divided by ten.
    ''' </summary>
    Private Sub UpdateWanderWidth()
        Dim PavementUse = PCASE.Enumerations.GetPavementUseCategoryEnumeration(Me.UID_TPPavementUseCategory)
        Dim TrafficArea = PCASE.Enumerations.GetTrafficAreaEnumeration(Me.UID_TPTrafficArea)

        Me.engWanderWidth = Fortran.Flexible.GetStandardWanderWidth(PavementUse, TrafficArea)


    End Sub
    ''' <summary>
    ''' The getter used here already normalizes "1 - rigid" to "Rigid", so coded rows are treated as
    ''' rigid too.
    ''' </summary>
    Private Sub UpdateLoadTransfer()
        If Me.UID_TPPavementSurfaceCategory = "Rigid" Then
            Dim PavementUse = PCASE.Enumerations.GetPavementUseCategoryEnumeration(Me.UID_TPPavementUseCategory)
            Dim TrafficArea = PCASE.Enumerations.GetTrafficAreaEnumeration(Me.UID_TPTrafficArea)
            ' Rigid pavement gets the standard percent load transfer for its use and traffic area;
            ' every other surface category gets zero.
            Me.LoadTransfer = Fortran.Rigid.GetStandardPercentLoadTransfer(PavementUse, TrafficArea)

        Else
            Me.LoadTransfer = 0
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds a memory-only item with the source item's traffic fields copied across; unlike
    ''' newTrafficItem, the clone is not added to the collection here.
    ''' </summary>
    Public Function UnboundClone(patternTraffic As ITrafficItem) As ITrafficItem Implements ITrafficPattern.UnboundClone
        Dim i As ITrafficItem = TrafficCollection.NewItemInMemoryOnly("", Nothing, 50, "")
        i.UID_Vehicle = patternTraffic.UID_Vehicle
        i.ApplyInPeriod = patternTraffic.ApplyInPeriod
        i.GrowthRate = patternTraffic.GrowthRate
        i.Load = patternTraffic.Load
        i.Passes = patternTraffic.Passes
        i.StartInPeriod = patternTraffic.StartInPeriod
        i.StopInPeriod = patternTraffic.StopInPeriod
        i.TotalPasses = patternTraffic.TotalPasses
        i.EquivalentPasses = patternTraffic.EquivalentPasses
        Return i
    End Function
#Region "Deserialize pattern"
    ''' <summary>
    ''' Creates a traffic item for one vehicle. With Save it is added through AddNewItem and then
    ''' saved; otherwise it is built in memory and added without saving. Any exception is logged
    ''' against ErrorLoggingKey and Nothing is returned.
    ''' </summary>
    Function newTrafficItem(UID_Vehicle As String,
                            Save As Boolean,
                            ErrorLoggingKey As Object) As ITrafficItem Implements ITrafficPattern.newTrafficItem
        Try
            Dim i As ITrafficItem

            If Save Then
                i = TrafficCollection.AddNewItem("", True)
            Else
                i = TrafficCollection.NewItemInMemoryOnly("", Nothing, 50, "")
            End If
            With i
                ' A placeholder load is written before the vehicle is assigned, so that the
                ' vehicle assignment sees a load that differs from its own and updates it.
                .engLoad = 99999  'Need something to force an update
                .UID_Vehicle = UID_Vehicle
                If Save Then
                    i.SaveChanges()
                Else
                    TrafficCollection.AddItem(i, False)
                End If
            End With
            Return i

        Catch ex As Exception
            Me.SMS.LogErrorToUser("newTrafficItem", ErrorLoggingKey, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Every Traffic row is loaded as an item, including the pseudo-row with ID "controlling"
    ''' written by SerializeTraffic. Only the first TrafficPatterns row is used. The pattern table
    ''' must be present and hold a row; a missing Traffic table gives a pattern without items.
    ''' Nothing is saved, because items are added with False.
    ''' </summary>
    Shared Function Deserialize(xml As String, DataAdapter As IUpdateData) As ITrafficPattern
        ' An empty string returns Nothing; any other input must parse as a dataset containing a
        ' TrafficPatterns table.
        If xml = "" Then
            Return Nothing
        End If

        'Assume no recursive patterns
        Dim DSU = New UnitsOnlyDataAdapter(DataAdapter)
        Dim ds = SerializableDatasetData.GetDataset(xml)
        Dim dt = ds.Tables("TrafficPatterns")
        Dim tp As New TrafficPattern

        ' The pattern has no parent, and its first row becomes its object row with
        ' UID_PTRNUniqueID as the key and PatternName as the name column.
        CType(tp, InstanceInterfaceTypeWithInitialize).Initialize(Nothing, DSU,
                      dt.Rows(0),
                      "TrafficPatterns", "UID_PTRNUniqueID", "PatternName", False, "")

        dt = ds.Tables("Traffic")
        ' A pattern without traffic items writes no Traffic rows, so the table is then missing.
        If dt IsNot Nothing Then
            For Each r As DataRow In dt.Rows
                Dim ti As New TrafficItem
                ' Each item is initialized with the new pattern as its parent, so it resolves its
                ' owner through tp.
                CType(ti, InstanceInterfaceTypeWithInitialize).Initialize(tp, DSU,
                              r,
                              "Traffic", "UID_TRFCUniqueID", "", False, "")
                tp.TrafficCollection.AddItem(ti, False)
            Next
        End If

        Return tp

    End Function
#End Region

    ''' <summary>
    ''' Writes one pattern row and its traffic rows to XML. The pattern row names the controlling
    ''' vehicle from Results, and each traffic row carries its equivalent passes from Results.
    ''' </summary>
    Function SerializeTraffic(Results As OnTheFlyTrafficPatternResults) As String Implements ITrafficPattern.SerializeTraffic
        Dim ds = New DataSet
        ' Cloning copies only the table schema, so the column MaxLength used below matches the
        ' live table.
        Dim dtPattern = ObjectRow.Table.Clone
        Dim Equiv = Results.EquivalentPassesByTrafficUID
        dtPattern.TableName = CollectionTableName
        Dim drPattern = dtPattern.Rows.Add(ObjectRow.ItemArray)

        'Change this to just the controlling vehicle...
        drPattern.BeginEdit()
        drPattern("UID_VehicleId") = Results.UID_VehicleId
        ' The name is cut to the column's MaxLength so that the row fits the column; a name that
        ' is already shorter is kept as it is.
        drPattern("VehicleName") = Left(Results.VehicleName, dtPattern.Columns("VehicleName").MaxLength)
        ' AcceptChanges ends the edit and marks the row as unchanged.
        drPattern.AcceptChanges()

        ds.Tables.Add(dtPattern)

        Dim dtTraffic As DataTable = Nothing
        For Each t As TrafficItem In TrafficCollection.Members
            ' The Traffic table is created from the first item's schema, so a pattern with no
            ' items writes no Traffic table, which Deserialize accepts.
            If Not ds.Tables.Contains("Traffic") Then
                dtTraffic = CType(t, IHaveADataRow).ObjectRow.Table.Clone
                dtTraffic.TableName = "Traffic"
                ds.Tables.Add(dtTraffic)
            End If
            Dim drTraffic = CType(t, IHaveADataRow).ObjectRow
            If Equiv.ContainsKey(t.UniqueID) Then
                ' The value is written into the item's own live row before it is copied, so the
                ' in-memory items keep these equivalent passes after serialization; items missing
                ' from Results get zero.
                drTraffic("EquivalentPasses") = Equiv(t.UniqueID)
            Else
                drTraffic("EquivalentPasses") = 0
            End If
            dtTraffic.Rows.Add(drTraffic.ItemArray)
        Next

        'Add single pseudo-row for the controlling traffic for
        'this pattern / section

        If dtTraffic IsNot Nothing Then
            ' The pseudo-row is added only when there is at least one item; with three items the
            ' Traffic table ends up holding four rows.
            Dim dr = dtTraffic.NewRow
            ' Null columns are filled first, so that only the fields set below carry
            ' controlling-traffic data.
            Utilities.PreventNulls(dr)
            dr("UID_TRFCUniqueID") = "controlling"
            dr("UID_TRFCPTRNUniqueID") = "controlling"
            dr("Load") = Results.Load
            dr("UID_Vehicle") = Results.UID_VehicleId
            ' The pseudo-row takes the pattern's own EquivalentPasses, while its load and vehicle
            ' come from Results.
            dr("EquivalentPasses") = EquivalentPasses
            dtTraffic.Rows.Add(dr)
        End If

        Return SerializableDatasetData.SerializeTrafficDataset(ds)

    End Function

#Region "Interface-required methods"
    Public ReadOnly Property ControllingTraffic As ITrafficItem Implements ITrafficPattern.ControllingTraffic
        Get
            If UID_TPControllingTraffic <> "" Then
                ' The collection is indexed by the stored item ID; an empty ID returns Nothing
                ' without a lookup.
                Return TrafficCollection(UID_TPControllingTraffic)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property uLoad As Double Implements ITrafficPattern.uLoad
        Get
            ' The unit choice here comes from EnglishUnitsSelected, while uWanderWidth and
            ' uLoadText use DataAdapter.IsEnglishUnitsUser.
            If EnglishUnitsSelected Then Return engLoad
            Return Load
        End Get
        Set(value As Double)
            If EnglishUnitsSelected Then
                engLoad = value
            Else
                Load = value
            End If
        End Set
    End Property

    Public Property engLoad As Double Implements ITrafficPattern.engLoad
        Get
            ' Load is kept in kilograms; the pound view is rounded to two decimals, so 1000 kg
            ' reads as about 2204.62.
            Return Math.Round(SMS04.Main.Measurements().Mass.Convert(SMS04.pcMassUnits.Kilogram, SMS04.pcMassUnits.PoundAvoirdupois, Load), 2)
        End Get
        Set(value As Double)
            ' Pounds are converted back to kilograms without rounding, so the stored Load keeps
            ' full precision.
            Load = SMS04.Main.Measurements().Mass.Convert(SMS04.pcMassUnits.PoundAvoirdupois, SMS04.pcMassUnits.Kilogram, value)
        End Set
    End Property

    Public Property Owner As String Implements ITrafficPattern.Owner
        Get
            Return StringValue("UID_PTRNProjectUniqueID", "OwnerString")
        End Get
        Set(value As String)
            StringValue("UID_PTRNProjectUniqueID", "OwnerString") = value
        End Set
    End Property

    Public Property engWanderWidth As Double Implements ITrafficPattern.engWanderWidth
        Get
            ' WanderWidth times ten gives millimetres, so a stored 100 becomes 1000 mm, about
            ' 39.37 inches.
            Return SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Millimeter, SMS04.pcLengthUnits.Inch, WanderWidth * 10)
        End Get
        Set(value As Double)
            ' Inches go to millimetres and are then divided by ten, which reverses the getter;
            ' 39.37 inches stores about 100.
            WanderWidth = SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Inch, SMS04.pcLengthUnits.Millimeter, value) / 10
        End Set
    End Property

    Public Property uWanderWidth As Double Implements ITrafficPattern.uWanderWidth
        Get
            If DataAdapter.IsEnglishUnitsUser Then
                Return Math.Round(SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Millimeter, SMS04.pcLengthUnits.Inch, WanderWidth * 10), 2)
            Else
                ' Metric users see the stored value rounded to a whole number, while English users
                ' see inches rounded to two decimals.
                Return Math.Round(WanderWidth, 0)
            End If
        End Get
        Set(value As Double)
            If DataAdapter.IsEnglishUnitsUser Then
                ' Metric input is stored directly, and English input goes through the same inch
                ' conversion as engWanderWidth.
                WanderWidth = SMS04.Main.Measurements().Length.Convert(SMS04.pcLengthUnits.Inch, SMS04.pcLengthUnits.Millimeter, value) / 10
            Else
                WanderWidth = value
            End If
        End Set
    End Property

    Public ReadOnly Property uLoadText As String Implements ITrafficPattern.uLoadText
        Get
            ' Returns the unit symbol that matches the user's unit choice, pounds or kilograms,
            ' for display next to the load.
            If DataAdapter.IsEnglishUnitsUser Then
                Return SMS04.Main.Measurements().Mass.Symbol(SMS04.pcMassUnits.PoundAvoirdupois)
            Else
                Return SMS04.Main.Measurements().Mass.Symbol(SMS04.pcMassUnits.Kilogram)
            End If
        End Get
    End Property


#End Region


End Class


End Namespace
