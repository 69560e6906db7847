Imports System.IO
Imports C1.C1Zip
Imports SMS04.ApplicationAddIns

Public MustInherit Class VehiclePersistenceXML
    Implements IManageVehicles
    ' the code to manage the vehicle collection is here
    ' there's two pieces to it
    ' 1. the vehicle collection - from the aspects of
    '   - maintaining it - adding, editing or deleting vehicles
    '   - storing it - saving to the DB
    '   - retrieving it from the DB
    '   - final cleanup before program end
    '
    ' The plural reference - Vehicles - is to the collection
    ' The singular reference - Vehicle - is to the individual member of said collection
    '
    ' 2. maintaining the individual
    '   - deleting/edit/creating the Vehicle
    '   - individual member to DB (called by the collection object as appropriate)
    '   - there's also a bit of an issue with the Gear pointing Collection on the
    '     vehicle - basically pointing from one part of the vehicle to another

    Private mVehicleUpdater As IPersistVehicles
    Private Shared mVehiclesSchema As DataSet
    Protected ReadOnly UnitsProfile As IManageUnitsUserSelection

    Public Sub New(vehiclePersistence As IPersistVehicles,
                   Units As IManageUnitsUserSelection)

        mVehicleUpdater = vehiclePersistence
        UnitsProfile = Units
        ' Each instance loads the catalogue of its own persistence, the database open when it
        ' is built. mVehiclesSchema is Shared, and each load takes it again.
        If mVehicleList Is Nothing Then
            ' initialize mVehicleList
            mVehicleList = New Dictionary(Of String, IVehicle)
            ' pull back the standard vehicle list

            Dim standardVehicleTable As DataSet = vehiclePersistence.GetStandardVehicles()
            ' Clone copies the tables and columns without any rows. This empty template backs
            ' Create, VehicleSchemaClone and the export/import files.
            mVehiclesSchema = standardVehicleTable.Clone
            For Each row As DataRow In standardVehicleTable.Tables("Vehicles").Rows
                Dim key As String = AllowNull.StringValue(row.Item("VehicleId"))
                ' If two standard rows share a VehicleId, the first one is kept and the later
                ' one is skipped.
                If Not mVehicleList.ContainsKey(key) Then
                    mVehicleList.Add(key, Me.StandardVehicleCreate(row))
                End If
            Next

            ' now get the customer entered vehicle list
            Dim customerVehicleList As DataSet = vehiclePersistence.GetUserDefinedVehicleUIDs()

            ' User-defined vehicles load after the standard ones. A user-defined UID that
            ' matches a standard VehicleId is skipped, so the standard vehicle wins.
            For Each uidrow As DataRow In customerVehicleList.Tables(0).Rows
                Dim key As String = AllowNull.StringValue(uidrow("VehicleUID"))
                Dim vehicleTable As DataSet = vehiclePersistence.GetUserDefinedVehicle(key)
                ' A UID whose dataset is missing, has no Vehicles table, or has no rows is
                ' skipped. Only the first Vehicles row is used.
                If vehicleTable IsNot Nothing AndAlso
                    vehicleTable.Tables.Contains("Vehicles") AndAlso
                    vehicleTable.Tables("Vehicles").Rows.Count > 0 Then
                    If Not mVehicleList.ContainsKey(key) Then
                        mVehicleList.Add(key, Me.UserDefinedVehicleCreate(vehicleTable.Tables("Vehicles").Rows(0)))
                    End If
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' The vehicle persistence interface
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property VehicleUpdater As IPersistVehicles
        Get
            Return mVehicleUpdater
        End Get
    End Property

    Protected MustOverride Function StandardVehicleCreate(ByVal Row As System.Data.DataRow) As IVehicle

    Protected MustOverride Function UserDefinedVehicleCreate(ByVal Row As System.Data.DataRow) As IVehicle
    Protected MustOverride Sub VehicleCalculateACNSlopeIntercept(Vehicle As IVehicle)
    Protected MustOverride Sub CalculateEvaluationPoints(Vehicle As IVehicle) Implements IManageVehicles.CalculateEvaluationPoints

    ''' <summary>
    ''' Returns the Base Schema without data for Airports into a dataset to ensure valid format
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property P209VehiclesSchema As DataSet
        Get
            Return mVehiclesSchema
        End Get
    End Property

    ' PRIVATE (as the owning vehicle class knows about this stuff)
    Private mVehicleList As Dictionary(Of String, IVehicle) = Nothing

    ''' <summary>
    ''' Signal to the member list members that SaveChanges should be invoked, which will commit any retained data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveChanges()

        ' Each vehicle is cast to ISaveChanges; one that doesn't implement it throws
        ' InvalidCastException.
        For Each item As ISaveChanges In Members
            item.SaveChanges()
        Next

    End Sub

    ''' <summary>
    ''' Create a new instance of a vehicle - Aircraft and Ground are the same
    ''' </summary>
    ''' <remarks></remarks>
    ''' <param name="addDefaultSubstructure">If Customer selects a non-default vehicle, don't add in all the crap - 
    ''' just create the basic container that will be replaced</param>
    Friend Function Create(Optional ByVal addDefaultSubstructure As Boolean = True) As IVehicle Implements IManageVehicles.Create

        ' Each new vehicle gets its own empty dataset. The new row stays in the Added state
        ' and is not put in the dictionary here; that happens only when a custom vehicle goes
        ' through Add/VehicleAdd.
        Dim ds As DataSet = P209VehiclesSchema.Clone

        ' and get a copy of the blank table as defined in this class
        Dim dt As DataTable = ds.Tables("Vehicles")
        Dim row As DataRow = dt.NewRow
        ' create a new unique identifier
        Dim strID As String = Utilities.MakeUniqueID()
        ' assign the ID to the blank row in the table
        row.Item("VehicleID") = strID
        ' and schedule it to be added to the table
        dt.Rows.Add(row)

        Dim veh As IVehicle = Me.UserDefinedVehicleCreate(ds.Tables(0).Rows(0))
        Dim v As IVehicle = veh
        ' The Acftid field would be set up during the Add method
        Utilities.PreventNulls(ds.Tables(0).Rows(0))

        ' add Aircraft specific stuff
        v.Name = "* New vehicle"
        v.IsAircraft = True

        ' this is a new vehicle, so set it up as a Custom one
        v.IsCustom = True
        ' New vehicles start with a minimum load of 5000, and both standard and maximum at
        ' 10000, so standard equals maximum until edited.
        v.MinimumLoadValue = New Mass(5000, True)
        v.StandardLoadValue = New Mass(10000, True)
        v.MaximumLoadValue = New Mass(10000, True)

        ' Copy and MoveStandardVehicleToCustom pass False because CopyFrom supplies the tires
        ' and evaluation points.
        If addDefaultSubstructure Then
            v.AddTire(10, 0, False)
            v.AddEvaluationPointRow()
        End If

        ' now return the assembled version
        Return v
    End Function

    ''' <summary>
    ''' Borrows the dataset of the first vehicle in dictionary order whose InitialCustomState is
    ''' False, and appends the new row to that vehicle's own Vehicles table. It returns Nothing
    ''' when no such vehicle exists or the table is missing.
    ''' </summary>
    Private Function createStandardRow() As DataRow
        Dim temp As DataSet = Nothing
        For Each v In mVehicleList.Values
            If Not v.InitialCustomState Then
                temp = v.DatasetForVehicle
                Exit For
            End If
        Next

        Dim lDataRow As DataRow
        If temp Is Nothing Then
            lDataRow = Nothing
        Else
            If temp.Tables("Vehicles") IsNot Nothing Then
                ' and get a copy of the blank table as defined in this class
                With temp.Tables("Vehicles")
                    lDataRow = .NewRow
                    ' create a new unique identifier
                    Dim strID As String = Utilities.MakeUniqueID()
                    ' assign the ID to the blank row in the table
                    lDataRow.Item("VehicleID") = strID
                    ' and schedule it to be added to the table
                    .Rows.Add(lDataRow)
                    ' AcceptChanges puts the borrowed row in the Unchanged state, so it is not
                    ' pending as an insert in the other vehicle's dataset.
                    lDataRow.AcceptChanges()
                End With
            Else
                lDataRow = Nothing
            End If
        End If

        Return lDataRow

    End Function

    ''' <summary>
    ''' Return a reference to the dictionary of vehicles
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Dictionary() As System.Collections.Generic.IDictionary(Of String, IVehicle) Implements IManageVehicles.Dictionary
        ' This is the live shared dictionary, so changes made by callers affect every
        ' instance.
        Return mVehicleList
    End Function

    ''' <summary>
    ''' Return the requested vehicle from the list of vehicles
    ''' </summary>
    ''' <param name="VehicleUniqueID">The unique id of the required vehicle</param>
    ''' <returns>The requested vehicle, if one exists</returns>
    ''' <remarks></remarks>
    Friend Function Vehicle(ByVal VehicleUniqueID As String) As IVehicle Implements IManageVehicles.Item

        If mVehicleList.ContainsKey(VehicleUniqueID) Then
            Return mVehicleList(VehicleUniqueID)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Create a copy of the passed vehicle  (and add to collection)
    ''' </summary>
    ''' <param name="vehicleToCopy">The vehicle to duplicate</param>
    ''' <returns>The new vehicle</returns>
    ''' <remarks>As this is a copy, there's no need to pump default data into it, as the copy
    ''' will have defaults too, so no need to create the new vehicle with defaults assigned</remarks>
    Friend Function Copy(vehicleToCopy As IVehicle) As IVehicle Implements IManageVehicles.Copy

        Dim newVehicle As IVehicle = Create(False)

        ' now copy the passed carterpillar into the new vehicle
        newVehicle.CopyFrom(vehicleToCopy)

        Return newVehicle

    End Function

    ''' <summary>
    ''' Add the passed vehicle to the list of vehicles
    ''' </summary>
    ''' <param name="newVehicle">The vehicle to add to the list</param>
    ''' <remarks></remarks>
    Friend Function VehicleAdd(ByVal NewVehicle As IVehicle) As IVehicle
        Dim ID As String = NewVehicle.UniqueID

        ' to preserve file size, and prevent the accidental edit which HAS to be done on the underlying file, even
        ' when the edit is on a Derived stored class vehicle,
        ' only generate the ACN Log/Log Slope intercept when there is no data in the tables
        ' developed as a result of a new vehicle or a ACN header change, and save when the
        ' user defined vehicle is being requested to save
        If (NewVehicle.FlexibleACNSlopeIntercepts.Count = 0) Or
           (NewVehicle.RigidACNSlopeIntercepts.Count = 0) Then
            Me.VehicleCalculateACNSlopeIntercept(NewVehicle)
        End If

        ' Non-custom vehicles are neither saved nor put in the dictionary here. The move
        ' methods insert them explicitly for that reason.
        If NewVehicle.IsCustom Then
            Me.SaveCustomVehicle(NewVehicle)
        End If
        Return NewVehicle
    End Function

    Private Function Add(NewVehicle As IVehicle) As String Implements IManageVehicles.Add
        Return VehicleAdd(NewVehicle).UniqueID
    End Function

    ''' <summary>
    ''' Re-compute the log log slope intercepts for this vehicle
    ''' </summary>
    ''' <param name="VehicleToEdit"></param>
    ''' <remarks></remarks>
    Protected Sub UpdateUserDefinedVehicle(VehicleToEdit As IVehicle) Implements IManageVehicles.UpdateUserDefinedVehicle

        ' as there are structural changes, the log-log slopes are invalidated - recalculate them
        Me.VehicleCalculateACNSlopeIntercept(VehicleToEdit)

        If VehicleToEdit.IsCustom Then
            ' make it save itself - by enrolling itself in the save persistence
            ' in the database class - handled automatically
            SaveCustomVehicle(VehicleToEdit)
        End If

    End Sub

    ''' <summary>
    ''' The Item setter adds or replaces the entry under UniqueID, so saving an existing custom
    ''' vehicle overwrites both the dictionary entry and the stored file.
    ''' </summary>
    Protected Sub SaveCustomVehicle(v As IVehicle)

        ' when saving the aircraft to the list, force the List Entry Name to be
        ' same as the Aircraft Name .. it's easier to handle this way when
        ' re-saving the aircraft to the same File name

        mVehicleList.Item(v.UniqueID) = v

        VehicleUpdater.SaveUserDefinedVehicle(v.UniqueID, v.DatasetForVehicle)

    End Sub

    ''' <summary>
    ''' return a list populated with the 'Flexible' all-time design curve aircraft count
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function VehiclesACN() As SMS04.ApplicationAddIns.ListItemMembers Implements IManageVehicles.Aircraft
        Return VehiclesList(True, False)
    End Function

    ''' <summary>
    ''' return a list populated with all aircraft objects
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function VehiclesAll() As SMS04.ApplicationAddIns.ListItemMembers Implements IManageVehicles.All
        Return VehiclesList(True, True)
    End Function

    ''' <summary>
    ''' Return a list of non-aircraft objects
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function VehiclesGround() As SMS04.ApplicationAddIns.ListItemMembers Implements IManageVehicles.Ground
        Return VehiclesList(False, True)
    End Function

    ''' <summary>
    ''' Remove the specified vehicle from the list of vehicles
    ''' </summary>
    ''' <param name="UniqueID">The Unique ID of the vehicle to delete</param>
    ''' <remarks></remarks>
    Friend Sub VehicleDelete(ByVal UniqueID As String) Implements IManageVehicles.Delete

        ' An unknown ID is ignored without error.
        If mVehicleList.ContainsKey(UniqueID) Then

            ' make sure that we cascade the delete to the backing store
            If mVehicleList.Item(UniqueID).IsCustom Then
                ' on our way out, make sure that we tell the persistence
                ' layer to remove the user defined vehicle
                VehicleUpdater.DeleteUserDefinedVechicle(UniqueID)
            Else
                VehicleUpdater.DeleteStandardVehicle(UniqueID)
            End If

            ' The entry is removed only after the persistence call. If that call throws, the
            ' vehicle stays in the dictionary.
            mVehicleList.Remove(UniqueID)

        End If

    End Sub

    ''' <summary>
    ''' Return the requested list of aircraft to the caller (could include Ground as well)
    ''' </summary>
    ''' <param name="AirOK">Which types of objects do you want? - Airborne</param>
    ''' <param name="GroundOK">Which types of objects do you want? - Ground</param>
    ''' <returns></returns>
    ''' <remarks>Returns the list sorted on part number</remarks>
    Private Function VehiclesList(ByVal AirOK As Boolean, _
                                ByVal GroundOK As Boolean) As SMS04.ApplicationAddIns.ListItemMembers

        Dim list As New SMS04.ApplicationAddIns.ListItemMembers
        For Each v In mVehicleList.Values
            ' And/Or evaluate both sides. Aircraft uses (True, False), All uses (True, True),
            ' Ground uses (False, True).
            If (v.IsAircraft And AirOK) Or (Not v.IsAircraft And GroundOK) Then
                list.Add(v.UniqueID, v.Name)
            End If
        Next
        list.PartNumberSort()

        Return list

    End Function

    ''' <summary>
    ''' Import a custom vehicle provided by another party
    ''' </summary>
    ''' <param name="VehicleUID"></param>
    ''' <param name="VehicleDataset"></param>
    ''' <returns>if the import worked</returns>
    ''' <remarks></remarks>
    Public Function ImportCustomVehicle(ByVal VehicleUID As String,
                                        ByVal VehicleDataset As DataSet) As Boolean Implements IManageVehicles.ImportCustomVehicle

        Dim result As Boolean
        ' The duplicate check uses VehicleUID, but SaveCustomVehicle stores the vehicle under
        ' the UniqueID read from the first Vehicles row. A missing or empty Vehicles table
        ' throws here.
        If Not mVehicleList.ContainsKey(VehicleUID) Then
            Dim myNewVehicle As IVehicle = Me.UserDefinedVehicleCreate(VehicleDataset.Tables("Vehicles").Rows(0))
            SaveCustomVehicle(myNewVehicle)
            result = True
        Else
            result = False
        End If

        Return result

    End Function

    Public Sub ExportToCompressed(VehicleUIDs As IList(Of String), FilePath As String) Implements IManageVehicles.ExportToCompressed

        ' Merging into a clone of the shared schema keeps the file's tables and columns
        ' matching what ImportFromCompressed expects. An id not in the dictionary throws
        ' KeyNotFoundException.
        Dim vehicleDataSet As DataSet = Me.VehicleSchemaClone

        For Each id As String In VehicleUIDs
            Dim v As DataSet = mVehicleList(id).DatasetForVehicle
            vehicleDataSet.Merge(v)
        Next

        ' FileMode.Create overwrites any existing file at FilePath.
        Dim fs As New FileStream(FilePath, FileMode.Create)
        Dim zw As New C1.C1Zip.C1ZStreamWriter(fs)

        vehicleDataSet.WriteXml(zw)
        zw.Close()
        fs.Close()

    End Sub

    Public Function ImportFromCompressed(FilePath As String) As DataSet Implements IManageVehicles.ImportFromCompressed

        Dim fs As New FileStream(FilePath, FileMode.Open)
        Try
            Dim zr As New C1.C1Zip.C1ZStreamReader(fs)

            Dim vehicleDataSet As DataSet = Me.VehicleSchemaClone
            ' IgnoreSchema skips any schema written in the file, and data that doesn't fit the
            ' cloned schema is discarded. The result is not added to the dictionary; each vehicle
            ' goes in separately through ImportCustomVehicle.
            vehicleDataSet.ReadXml(zr, XmlReadMode.IgnoreSchema)
            zr.Close()

            Return vehicleDataSet
        Finally
            fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Called when user clicks on the Undo button for a specific vehicle
    ''' </summary>
    ''' <param name="UniqueID">The unique ID of the vehicle to be updated</param>
    ''' <remarks></remarks>
    Public Sub RevertChanges(ByVal UniqueID As String) Implements IManageVehicles.RevertChanges
        If mVehicleList.ContainsKey(UniqueID) Then

            Dim vehicle As IVehicle = mVehicleList(UniqueID)
            ' The branch is chosen by InitialCustomState, not IsCustom, so a vehicle moved
            ' between sets in this session reverts by the kind it was loaded as.
            If vehicle.InitialCustomState Then

                ' Custom Vehicle case
                ' Changes saved in code
                Dim ds As DataSet = mVehicleUpdater.GetUserDefinedVehicle(UniqueID)
                If ds IsNot Nothing Then
                    ' If the stored Vehicles table has no rows, FirstOrDefault passes Nothing
                    ' to UserDefinedVehicleCreate.
                    mVehicleList(UniqueID) = Me.UserDefinedVehicleCreate(ds.Tables("Vehicles").Rows.Cast(Of DataRow).FirstOrDefault)
                End If
            Else
                ' standard vehicle - no changes are ever saved in code - they are consequently lost forever - revert to persisted state
                Dim savedDataSet As DataSet = vehicle.DatasetForVehicle
                ' clean up
                vehicle = Nothing
                ' The entry is removed before the row lookup. If no row matches UniqueID, the
                ' vehicle does not come back into the dictionary.
                mVehicleList.Remove(UniqueID)

                ' Tell the DB to revert the vehicles it knows about
                mVehicleUpdater.RevertStandardVehicle(UniqueID)

                ' revert to persisted standard vehicle (stored 'save' and DB 'save'))
                Dim standardVehicleDataRow As DataRow = Nothing
                For Each row As DataRow In savedDataSet.Tables("Vehicles").Rows
                    If AllowNull.StringValue(row.Item("VehicleId")) = UniqueID Then
                        standardVehicleDataRow = row
                        Exit For
                    End If
                Next
                If standardVehicleDataRow IsNot Nothing Then
                    mVehicleList.Add(UniqueID, Me.StandardVehicleCreate(standardVehicleDataRow))
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Take the current standard vehicle list and save it as the new standards - all are replaced
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub UpdateStandardVehicles() Implements IManageVehicles.UpdateStandardVehicles

        ' retrieve the DB class to update itself
        VehicleUpdater.SaveStandardVehicles()

    End Sub

    ''' <summary>
    ''' Create(False) issues a new unique ID, so the custom copy has a different key from the
    ''' standard vehicle it replaces.
    ''' </summary>
    Protected Overridable Sub MoveStandardVehicleToCustom(movedVehicle As IVehicle) Implements IManageVehicles.MoveStandardVehicleToCustom

        Dim temp As IVehicle = Create(False)

        temp.CopyFrom(movedVehicle)
        temp.Name = movedVehicle.Name
        temp.IsCustom = True
        ' Add saves the copy as a custom vehicle because IsCustom is already True.
        Add(temp)

        If mVehicleList.ContainsKey(temp.UniqueID) Then
            mVehicleList.Item(temp.UniqueID) = temp
        Else
            mVehicleList.Add(temp.UniqueID, temp)
        End If

        ' IsCustom must be False before VehicleDelete so the delete goes to
        ' DeleteStandardVehicle, not the user-defined store.
        movedVehicle.IsCustom = False
        VehicleDelete(movedVehicle.UniqueID)

    End Sub

    Protected Overridable Sub MoveCustomVehicleToStandard(movedVehicle As IVehicle) Implements IManageVehicles.MoveCustomVehicleToStandard

        ' createStandardRow returns Nothing when no standard vehicle is loaded, and that
        ' Nothing is passed straight to StandardVehicleCreate.
        Dim temp As IVehicle = StandardVehicleCreate(createStandardRow())

        temp.CopyFrom(movedVehicle)
        temp.Name = movedVehicle.Name
        temp.IsCustom = False
        ' With IsCustom False, Add neither saves nor inserts the vehicle, so the dictionary
        ' update below is what makes it visible. It is stored as a standard vehicle only
        ' through UpdateStandardVehicles.
        Add(temp)

        If mVehicleList.ContainsKey(temp.UniqueID) Then
            mVehicleList.Item(temp.UniqueID) = temp
        Else
            mVehicleList.Add(temp.UniqueID, temp)
        End If

        ' IsCustom must be True before VehicleDelete so the user-defined copy is removed from
        ' storage.
        movedVehicle.IsCustom = True
        VehicleDelete(movedVehicle.UniqueID)

    End Sub

    Protected ReadOnly Property Members() As IEnumerable(Of IVehicle)
        Get

            ' Returns a snapshot list, so later changes to the dictionary don't affect a loop
            ' over Members that is already running.
            Dim veh As New List(Of IVehicle)

            For Each thisItem As IVehicle In mVehicleList.Values
                veh.Add(thisItem)
            Next

            Return veh

        End Get
    End Property

    Public ReadOnly Property VehicleSchemaClone As DataSet Implements IManageVehicles.VehicleSchemaClone
        Get
            ' Each call returns a fresh empty dataset, so filling it leaves the shared
            ' template unchanged.
            Return mVehiclesSchema.Clone
        End Get
    End Property

    Public ReadOnly Property UserCanEditStandardVehicles As Boolean Implements IManageVehicles.UserCanEditStandardVehicles
        Get
            Return Me.VehicleUpdater.UserCanEditStandardVehicles
        End Get
    End Property


End Class

''' <summary>
''' These are table and column names used in the vehicle datasets. OwnerField and VehicleId have
''' the same value, "VehicleId".
''' </summary>
Public Class VehicleSchema
    ''' <summary>
    ''' Defines a structure for bogies
    ''' </summary>
    Public Class GearTires
        Public Const TableName As String = "GearTires"
        Public Const OwnerField As String = "VehicleId"
        Public Const UID_Bogie As String = "UID_Bogie"
        Public Const Number As String = "Number"
        Public Const VehicleId As String = "VehicleId"
        Public Const TireId As String = "UID_GTUniqueID"
        Public Const PercentOfLoad As String = "PercentOfLoad"
        Public Const xCoordinate As String = "xCoordinate"
        Public Const yCoordinate As String = "yCoordinate"
        Public Const Pressure As String = "Pressure"
        Public Const ContactArea As String = "ContactArea"
        Public Const Shape As String = "Shape"
        Public Const ShapeType As String = "ShapeType"
        Public Const UseForStress As String = "UseForStress"
        Public Const UseForEswl As String = "UseForEswl"
        Public Const UseForPcr As String = "UseForPcr"
        Public Const UseForAcn As String = "UseForAcn"
        Public Const UseForLed As String = "UseForLed"
        Public Const UseForBeta As String = "UseForBeta"
        Public Const NoseGearTire As String = "NoseGearTire"
        Public Const FixPressure As String = "FixPressure"
        Public Const DateTimeUpdated As String = "DateTimeUpdated"
    End Class

    Public Class SlopeIntercepts
        Public Const TableName As String = "SlopeIntercepts"
        Public Const OwnerField As String = "VehicleId"
        Public Const FlexibleField As String = "Flexible"
    End Class

    Public Class EvaluationPoints
        Public Const TableName As String = "EvaluationPoints"
        Public Const OwnerField As String = "VehicleId"
        Public Const xCoordinate As String = "xCoordinate"
        Public Const yCoordinate As String = "yCoordinate"
        Public Const zCoordinate As String = "zCoordinate"
    End Class

    Public Class Bogies
        Public Const TableName As String = "Bogies"
        Public Const OwnerField As String = "VehicleId"
    End Class
End Class
