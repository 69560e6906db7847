' Maps one kind of field test, its station links, and each station's drops and per-sensor drop
' deflections onto database tables through the ORM base classes, and exposes them to the reader
' code through the Raw interfaces. Each collection is bound to its table by a key column and an
' owner column, and each member writes the owner's UniqueID into that owner column, which is how
' children are loaded back under their parent. Child collections are created lazily on first
' access, with the parent as owner and the parent's DataAdapter shared. They are also registered
' under XML element tags so that XML reading and writing can reach them. NDTDrop also computes an
' estimated subgrade modulus from its load and from the deflection at the sensor whose offset is
' nearest 72.
Option Strict On
Imports SMS04AddIn.ORMapping
Imports pcToolsCore
Imports pc07.ORMappingLight


''' <summary>
''' Collection of drops read from the NDTDrop table, keyed by UID_DropID and tied to the owning
''' station through the UID_StationID column; there is no name or filter column, so every row for
''' the owner belongs to it.
''' </summary>
Public Class NDTDrops
    Inherits ObjectCollectionWithOWner(Of NDTDrop, IAmAnNDTFWDDrop, IAmAnNDTFWDStation)
    Public Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As IUpdateData)
        MyBase.New(Owner, DataAdapter, _
                CollectionTableName:="NDTDrop", UID_FieldName:="UID_DropID", NameFieldName:="", _
                OwnerFieldName:="UID_StationID", FilterFieldName:="", FilterFieldValue:="")
    End Sub

    ''' <summary>
    ''' The same constant is used as the set entry and as the dictionary key below, so both
    ''' overrides must keep this one string for the deflections to be found by tag.
    ''' </summary>
    Const DropDeflectionsTag As String = "DropDeflections"


    ''' <summary>
    ''' Adds the deflections tag to the set the base class builds, so XML handling treats a
    ''' DropDeflections element under a drop as a child collection; HashSet.Add ignores an entry
    ''' that is already present.
    ''' </summary>
    Protected Overrides ReadOnly Property XMLChildElementTags() As System.Collections.Generic.HashSet(Of String)
        Get
            Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
            result.Add(NDTDrops.DropDeflectionsTag)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Pairs the tag with a function that gives the drop's deflection collection. The cast to
    ''' NDTDrop is needed because DropDeflections is a Friend member of the concrete class, not part
    ''' of the interface, so any member passed in must be an NDTDrop. Dictionary.Add needs the base
    ''' result not to contain this tag already.
    ''' </summary>
    Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction() As Dictionary(Of String, Func(Of IAmAnNDTFWDDrop, IReadWriteXML))
        Get
            Dim result As Dictionary(Of String, Func(Of IAmAnNDTFWDDrop, IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
            result.Add(NDTDrops.DropDeflectionsTag, Function(memb As IAmAnNDTFWDDrop) CType(memb, NDTDrop).DropDeflections)
            Return result
        End Get
    End Property

End Class

''' <summary>
''' One drop row: each scalar property reads and writes a column through the base typed accessors,
''' where WhichOne is the column and PropertyName the name passed along with it.
''' </summary>
Public Class NDTDrop
    Inherits CollectionMember(Of IAmAnNDTFWDStation)
    Implements IAmAnNDTFWDDrop
    Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw

    ''' <summary>
    ''' Stays Nothing until DropDeflections is first read, so a drop whose deflections are never
    ''' touched does not build that collection.
    ''' </summary>
    Private mDropDeflections As NDTDropDeflections = Nothing

    ''' <summary>
    ''' Sensor lookup is delegated to the owning station, which must implement the raw station
    ''' interface. NDTDropDeflection.Sensor reaches sensors through this method.
    ''' </summary>
    Private Function NDTFWDSensor(UID As String) As NDT_FWD_Readers.IAmAnNDTFWDSensorRaw Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.NDTFWDSensor
        Return CType(MyBase.Owner, NDT_FWD_Readers.IAmAnNDTFWDStationRaw).NDTFWDSensor(UID)
    End Function

    Private ReadOnly Property DropDeflectionsAsDefl() As IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.DropDeflections
        Get
            Return Me.DropDeflections.Members
        End Get
    End Property

    ''' <summary>
    ''' Creates a deflection row in this drop's collection, then sets its owner column to this
    ''' drop's UniqueID so that it is loaded back under this drop. It also copies in the sensor UID,
    ''' value and number given by the reader.
    ''' </summary>
    Private Function newNDTFWDDropDeflection(UID_DeflectionSensorID As String, DeflValue As Double, DeflNumber As Integer) As NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.newNDTFWDDropDeflection
        Dim result As IAmAnNDTFWDDropDeflection = Me.DropDeflections.AddNewItem("", True)
        CType(result, NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw).UID_DeflectionDropID = Me.UniqueID
        CType(result, NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw).UID_DeflectionSensorID = UID_DeflectionSensorID
        CType(result, NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw).DeflValue = DeflValue
        CType(result, NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw).DeflNumber = DeflNumber
        Return result
    End Function


    ''' <summary>
    ''' Lazily builds the deflection collection with this drop as owner; later calls return the same
    ''' instance, so anything added through it stays visible to DropDeflectionsAsDefl and to the
    ''' modulus calculation.
    ''' </summary>
    Friend ReadOnly Property DropDeflections() As NDTDropDeflections
        Get
            If mDropDeflections Is Nothing Then
                mDropDeflections = New NDTDropDeflections(Me, Me.DataAdapter)
            End If
            Return mDropDeflections
        End Get
    End Property

    Private Property DropNumber() As Integer Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.DropNumber
        Get
            Return Me.IntegerValue(WhichOne:="DropNumber", PropertyName:="DropNumber")
        End Get
        Set(value As Integer)
            Me.IntegerValue(WhichOne:="DropNumber", PropertyName:="DropNumber") = value
        End Set
    End Property

    Private Property LoadValue() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.LoadValue
        Get
            Return Me.DoubleValue(WhichOne:="LoadValue", PropertyName:="LoadValue")
        End Get
        Set(value As Double)
            Me.DoubleValue(WhichOne:="LoadValue", PropertyName:="LoadValue") = value
        End Set
    End Property

    ''' <summary>
    ''' The owner UID lives in the UID_StationID column, the same column NDTDrops uses as its owner
    ''' field; UID_StationID below is only an alias for this property.
    ''' </summary>
    Private Property Owner() As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
        Get
            Return Me.StringValue(WhichOne:="UID_StationID", PropertyName:="OwnerUID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_StationID", PropertyName:="OwnerUID") = value
        End Set
    End Property

    Private Property RepresentativeBasin() As Boolean Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.RepresentativeBasin
        Get
            Return Me.BooleanValue(WhichOne:="RepresentativeBasin", PropertyName:="RepresentativeBasin")
        End Get
        Set(value As Boolean)
            Me.BooleanValue(WhichOne:="RepresentativeBasin", PropertyName:="RepresentativeBasin") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the owner object cast to the raw station interface; CType raises
    ''' InvalidCastException if the owner does not implement it.
    ''' </summary>
    Public ReadOnly Property Station() As NDT_FWD_Readers.IAmAnNDTFWDStationRaw Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.Station
        Get
            Return CType(Me.OwnerObject, NDT_FWD_Readers.IAmAnNDTFWDStationRaw)
        End Get
    End Property

    Private Property UID_DropID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.UID_DropID
        Get
            Return Me.StringValue(WhichOne:="UID_DropID", PropertyName:="UID_DropID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_DropID", PropertyName:="UID_DropID") = value
        End Set
    End Property
    Private Property UID_StationID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.UID_StationID
        Get
            Return Me.Owner
        End Get
        Set(value As String)
            Me.Owner = value
        End Set
    End Property

    ''' <summary>
    ''' LoadValue, uLoadValue and engLoadValue all read and write the single LoadValue column
    ''' through different base accessors, so setting any one of them changes what the other two
    ''' return.
    ''' </summary>
    Private Property uLoadValue() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.uLoadValue
        Get
            Return Me.uPoundForce2KiloNewton(WhichOne:="LoadValue", PropertyName:="uLoadValue")
        End Get
        Set(value As Double)
            Me.uPoundForce2KiloNewton(WhichOne:="LoadValue", PropertyName:="uLoadValue") = value
        End Set
    End Property

    Public Property engLoadValue() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDDropRaw.engLoadValue
        Get
            Return Me.engPoundForce2KiloNewton(WhichOne:="LoadValue", PropertyName:="engLoadValue")
        End Get
        Set(value As Double)
            Me.engPoundForce2KiloNewton(WhichOne:="LoadValue", PropertyName:="engLoadValue") = value
        End Set
    End Property


    ''' <summary>
    ''' Recomputed on every read; nothing is cached, so later changes to the load or deflections
    ''' show up at once.
    ''' </summary>
    Public ReadOnly Property engEstimatedSubgradeModulus() As Double Implements IAmAnNDTFWDDrop.engEstimatedSubgradeModulus
        Get
            Return EstimatedSubgradeModulusEngCalculation()
        End Get
    End Property

    ''' <summary>
    ''' Picks the English-unit result or the kPa result from the user's unit choice, which is read
    ''' from the DataAdapter; the adapter must implement IManageUnitsUserSelection or the cast
    ''' throws.
    ''' </summary>
    Public ReadOnly Property uEstimatedSubgradeModulus() As Double Implements IAmAnNDTFWDDrop.uEstimatedSubgradeModulus
        Get
            Dim result As Double
            If CType(Me.DataAdapter, IManageUnitsUserSelection).IsEnglishUnitsUser Then
                result = engEstimatedSubgradeModulus
            Else
                result = Me.EstimatedSubgradeModulus
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Runs the same calculation and converts the result from pounds-force per square inch to
    ''' kilopascals. A calculation that returned 0 for a missing sensor or deflection still gives 0
    ''' after conversion.
    ''' </summary>
    Public ReadOnly Property EstimatedSubgradeModulus() As Double Implements IAmAnNDTFWDDrop.EstimatedSubgradeModulus
        Get
            Dim resultEng As Double = EstimatedSubgradeModulusEngCalculation()
            Dim result As Double
            result = SMS04AddIn.ORMapping.Units.Measurements.Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.KiloPascal, resultEng)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Picks the station file's sensor with the smallest absolute difference between engXOffset and
    ''' 72. LINQ ordering is stable, so on a tie the sensor listed first wins. It then takes this
    ''' drop's deflection for that sensor and applies a power law to the deflection scaled to a
    ''' 25000 load.
    ''' </summary>
    Private Function EstimatedSubgradeModulusEngCalculation() As Double
        'Choose the sensor whose offset is closest to 72 inches
        Dim Sensor1 As NDT_FWD_Readers.IAmAnNDTFWDSensorRaw = (From s In Me.Station.File.Sensors Order By Math.Abs(s.engXOffset - 72) Ascending).FirstOrDefault()
        ' A file with no sensors gives no candidate, and the result is 0 instead of an exception.
        If Sensor1 Is Nothing Then Return 0

        Dim engLoad As Double = engLoadValue
        ' The match uses reference identity (Is), so it only works if the station's NDTFWDSensor
        ' lookup returns the same sensor instances that are listed in File.Sensors.
        Dim Defl1 As IAmAnNDTFWDDropDeflection = (From defl In DropDeflections Where CType(defl, NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw).Sensor Is Sensor1).FirstOrDefault()
        ' If the drop recorded no deflection for the chosen sensor, the result is 0.
        If Defl1 Is Nothing Then Return 0
        Dim engDeflMicrons1 As Double = CType(Defl1, NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw).engDeflValue

        ' The expression evaluates left to right as (25000 / load) * deflection. For example, load
        ' 9000 and deflection 10 give 27.78; 27.78 ^ -0.98737 is about 0.03755, and multiplied by
        ' 59304.82 that is about 2227. A load of 0 makes the base Infinity, and the result is then
        ' 0.
        Return 59304.82 * (25000 / engLoad * engDeflMicrons1) ^ -0.98737


    End Function

End Class

''' <summary>
''' Collection of deflections read from the NDTDropDeflection table, keyed by UID_DeflectionID and
''' tied to the owning drop through UID_DeflectionDropID.
''' </summary>
Public Class NDTDropDeflections
    Inherits ObjectCollectionWithOWner(Of NDTDropDeflection, IAmAnNDTFWDDropDeflection, IAmAnNDTFWDDrop)
    Public Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As IUpdateData)
        MyBase.New(Owner, DataAdapter, _
                CollectionTableName:="NDTDropDeflection", UID_FieldName:="UID_DeflectionID", NameFieldName:="", _
                OwnerFieldName:="UID_DeflectionDropID", FilterFieldName:="", FilterFieldValue:="")
    End Sub

End Class

''' <summary>
''' One deflection row: a value and a number for one sensor within one drop.
''' </summary>
Public Class NDTDropDeflection
    Inherits CollectionMember(Of IAmAnNDTFWDDrop)
    Implements IAmAnNDTFWDDropDeflection
    Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw

    ''' <summary>
    ''' Resolves the sensor on every read by passing the stored sensor UID to the owning drop, which
    ''' asks its station, so the owner must implement the raw drop interface.
    ''' </summary>
    Private ReadOnly Property Sensor() As NDT_FWD_Readers.IAmAnNDTFWDSensorRaw Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.Sensor
        Get
            Return CType(MyBase.Owner, NDT_FWD_Readers.IAmAnNDTFWDDropRaw).NDTFWDSensor(Me.UID_DeflectionSensorID)
        End Get
    End Property
    Private Property DeflNumber() As Integer Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.DeflNumber
        Get
            Return Me.IntegerValue(WhichOne:="DeflNumber", PropertyName:="DeflNumber")
        End Get
        Set(value As Integer)
            Me.IntegerValue(WhichOne:="DeflNumber", PropertyName:="DeflNumber") = value
        End Set
    End Property
    Private Property DeflValue() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.DeflValue
        Get
            Return Me.DoubleValue(WhichOne:="DeflValue", PropertyName:="DeflValue")
        End Get
        Set(value As Double)
            Me.DoubleValue(WhichOne:="DeflValue", PropertyName:="DeflValue") = value
        End Set
    End Property

    ''' <summary>
    ''' DeflValue, engDeflValue and uDeflValue all share the single DeflValue column through
    ''' different base accessors; writing one changes the other two.
    ''' </summary>
    Private Property engDeflValue() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.engDeflValue
        Get
            Return Me.engMil2Micrometer(WhichOne:="DeflValue", PropertyName:="engDeflValue")
        End Get
        Set(value As Double)
            Me.engMil2Micrometer(WhichOne:="DeflValue", PropertyName:="engDeflValue") = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in UID_DeflectionDropID, the collection's owner column; UID_DeflectionDropID below is
    ''' an alias, and newNDTFWDDropDeflection sets it to the drop's UniqueID.
    ''' </summary>
    Private Property Owner() As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
        Get
            Return Me.StringValue(WhichOne:="UID_DeflectionDropID", PropertyName:="OwnerUID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_DeflectionDropID", PropertyName:="OwnerUID") = value
        End Set
    End Property

    Private Property uDeflValue() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.uDeflValue
        Get
            Return Me.uMil2Micrometer(WhichOne:="DeflValue", PropertyName:="uDeflValue")
        End Get
        Set(value As Double)
            Me.uMil2Micrometer(WhichOne:="DeflValue", PropertyName:="uDeflValue") = value
        End Set
    End Property

    Private Property UID_DeflectionDropID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.UID_DeflectionDropID
        Get
            Return Me.Owner
        End Get
        Set(value As String)
            Me.Owner = value
        End Set
    End Property

    Private Property UID_DeflectionID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.UID_DeflectionID
        Get
            Return Me.StringValue(WhichOne:="UID_DeflectionID", PropertyName:="UID_DeflectionID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_DeflectionID", PropertyName:="UID_DeflectionID") = value
        End Set
    End Property


    Private Property UID_DeflectionSensorID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDDropDeflectionRaw.UID_DeflectionSensorID
        Get
            Return Me.StringValue(WhichOne:="UID_DeflectionSensorID", PropertyName:="UID_DeflectionSensorID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_DeflectionSensorID", PropertyName:="UID_DeflectionSensorID") = value
        End Set
    End Property

End Class

''' <summary>
''' Collection of evaluations restricted to the NDTFWDTest type, with TestName as the name column.
''' </summary>
Public Class NDTTests
    Inherits Evaluations(Of NDTTest, IAmAnNDTFWDTest, IHaveNDTFWD)
    Public Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As IUpdateData)
        MyBase.New(Owner, DataAdapter, TestType:=Evaluation_Test_Types.NDTFWDTest, NameFieldName:="TestName")
    End Sub

    ''' <summary>
    ''' Used during XML import. A row is skipped when a member with the same evaluation type and FDR
    ''' UID already exists, and a result is logged under the same group either way. The message
    ''' names the section when the existing member's FDR resolves, and says the section is missing
    ''' when it does not. Returning True makes the base skip the row.
    ''' </summary>
    Protected Overrides Function XMLReadEntityRowShouldBeSkipped(ByVal entityRow As System.Data.DataRow, resultsCollection As SMS04AddIn.ORMapping.ICollectXMLReadResults) As Boolean

        ' One FDR can have only one NDTTest assigned to it
        Const group As String = "NDT File Assignment"
        Dim obj As IAmAnNDTFWDTest = Me.MemberWithMatchingEvaluationTypeAndFDRUID(entityRow, Evaluation_Test_Types.NDTFWDTest)
        If obj IsNot Nothing Then
            Dim fdr As IFeatureDataRecord = CType(obj, IHaveAnFDR).FDR
            If fdr Is Nothing Then
                resultsCollection.AddResult(group, "Missing section", "Not imported because an NDT file assignment for this section already exists in this database")
            Else
                resultsCollection.AddResult(group, $"Section {fdr.LocationName}", "Not imported because a NDT file assignment for this section already exists in this database")
            End If
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' The return is always False. A message saying the assignments were not imported is logged
    ''' only for members whose FDR exists and is not unassigned.
    ''' </summary>
    Protected Overrides Function XMLReadConsiderChildCollections(member As IAmAnNDTFWDTest, resultCollection As ICollectXMLReadResults) As Boolean
        'never read child collections
        If CType(member, IHaveAnFDR).FDR IsNot Nothing AndAlso CType(member, IHaveAnFDR).FDR.IsUnassigned = False Then
            resultCollection.AddResult("NDT File Assignment", $"Section {CType(member, IHaveAnFDR).FDR.LocationName}", "Assignments not imported because they already exist in this database")
        End If

        Return False

    End Function

    ''' <summary>
    ''' The base handling runs first; after that, success is logged only for imported tests tied to
    ''' an assigned FDR, so unassigned imports add no result line.
    ''' </summary>
    Protected Overrides Sub XMLReadOnNewItemImported(newItem As IAmAnNDTFWDTest, resultCollection As ICollectXMLReadResults)
        MyBase.XMLReadOnNewItemImported(newItem, resultCollection)
        If CType(newItem, IHaveAnFDR).FDR IsNot Nothing AndAlso CType(newItem, IHaveAnFDR).FDR.IsUnassigned = False Then
            resultCollection.AddResult("NDT File Assignment", $"Section {CType(newItem, IHaveAnFDR).FDR.LocationName}", "Successfully imported")
        End If
    End Sub

    ''' <summary>
    ''' Tag used both in the tag set and in the tag-to-collection dictionary below; the two must
    ''' match.
    ''' </summary>
    Const NDTTestStationsTag As String = "NDTTestStations"

    Protected Overrides ReadOnly Property XMLChildElementTags() As HashSet(Of String)
        Get
            Dim result As HashSet(Of String) = MyBase.XMLChildElementTags
            result.Add(NDTTests.NDTTestStationsTag)
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Maps the tag to the test's station-link collection. The cast requires the member to be an
    ''' NDTTest, because TestStationsForReadWriteXML is Friend on the concrete class.
    ''' </summary>
    Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction() As Dictionary(Of String, Func(Of IAmAnNDTFWDTest, IReadWriteXML))
        Get
            Dim result As Dictionary(Of String, Func(Of IAmAnNDTFWDTest, IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
            result.Add(NDTTests.NDTTestStationsTag, Function(memb As IAmAnNDTFWDTest) CType(memb, NDTTest).TestStationsForReadWriteXML)
            Return result
        End Get
    End Property


End Class
''' <summary>
''' One test row in the Evaluation table: scalar properties map to its columns, station links come
''' from a lazily built NDTTestStations, and stations are resolved through the owner's files.
''' </summary>
Public Class NDTTest
    Inherits Evaluation(Of IHaveNDTFWD)
    Implements IAmAnNDTFWDTest
    Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw

    ''' <summary>
    ''' The filter name is the enum member's name as text, which ties this class to the same
    ''' evaluation type that NDTTests passes as TestType.
    ''' </summary>
    Protected Overrides ReadOnly Property EvaluationFilterName() As String
        Get
            Return Evaluation_Test_Types.NDTFWDTest.ToString()
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return Me.TestName
    End Function

    ''' <summary>
    ''' Save is the raw interface's way to persist; it just calls SaveChanges, so the reader decides
    ''' when pending edits are written.
    ''' </summary>
    Public Sub Save() Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.Save
        Me.SaveChanges()
    End Sub

    ''' <summary>
    ''' Returns True when at least one station link of this test joins to an existing NDTStation
    ''' row. The inner joins drop links whose station is missing. Single quotes in the UID are
    ''' doubled so that it stays inside the SQL string literal.
    ''' </summary>
    Public Function hasLEEP_NDTFWD() As Boolean Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.hasLEEP_NDTFWD

        Dim sqlSelect As String = "SELECT Evaluation.UID_Evaluation FROM"
        sqlSelect &= "((Evaluation INNER JOIN NDTTestStation on Evaluation.UID_Evaluation = UID_TestStationTestID)"
        sqlSelect &= "INNER JOIN NDTStation on NDTTestSTation.UID_TestStationStationID = NDTStation.UID_StationID)"
        sqlSelect &= "WHERE " & "UID_Evaluation = '" & Replace(Me.UID_NDTTestID, "'", "''") & "'"


        Dim ts As DataTable
        ts = Me.DataAdapter.OpenDataset(sqlSelect).Tables(0)

        Return ts.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Builds the link item in memory first, then adds it to the collection. It then writes the
    ''' station UID and sets Owner to this test's UniqueID, so the link is stored in
    ''' UID_TestStationTestID and reloads under this test.
    ''' </summary>
    Public Function newNDTTestStation(stationUID As String) As NDT_FWD_Readers.IAmAnNDTFWDTestStationRaw Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.newNDTTestStation

        Dim result As IAmAnNDTFWDTestStation = Me.TestStations.AddItem(CType(Me.TestStations.NewItemInMemoryOnly("", Nothing, 50, ""), SMS04.ApplicationAddIns.IHaveIdentity), True)
        CType(result, NDT_FWD_Readers.IAmAnNDTFWDTestStationRaw).UID_TestStationStationID = stationUID
        CType(result, SMS04.ApplicationAddIns.IHaveAnOwner).Owner = Me.UniqueID
        Return result

    End Function

    ''' <summary>
    ''' Searches the owner's files in order and returns the first station with that UID; if no file
    ''' has it, the result is Nothing, not an exception.
    ''' </summary>
    Public Function Station(UID_TestStationStationID As String) As NDT_FWD_Readers.IAmAnNDTFWDStationRaw Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.Station

        For Each fileIAm As IAmAnNDTFWDFile In MyBase.Owner.NDTFWD.Files
            Dim result As NDT_FWD_Readers.IAmAnNDTFWDStationRaw = CType(fileIAm, NDT_FWD_Readers.IAmAnNDTFWDFileRaw).Station(UID_TestStationStationID)
            If result IsNot Nothing Then Return result
        Next
        Return Nothing
    End Function

    Private Property Comments() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.Comments
        Get
            Return Me.StringValue(WhichOne:="Comments", PropertyName:="Comments")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="Comments", PropertyName:="Comments") = value
        End Set
    End Property
    ''' <summary>
    ''' Stations are listed once per link, so a station linked twice appears twice, and the order
    ''' follows TestStationsRaw, not the files.
    ''' </summary>
    Private ReadOnly Property NDTStations() As IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDStationRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.NDTStations
        Get
            'First make a dictionary from station unique ID to station
            Dim stationsDictionary As New Dictionary(Of String, NDT_FWD_Readers.IAmAnNDTFWDStationRaw)
            ' Dictionary.Add throws on a repeated key, so station UniqueIDs must be unique across
            ' all of the owner's files.
            For Each f As NDTFile In MyBase.Owner.NDTFWD.FilesCollection.Members
                For Each s As NDTStation In f.Stations
                    stationsDictionary.Add(s.UniqueID, CType(s, NDT_FWD_Readers.IAmAnNDTFWDStationRaw))
                Next
            Next

            'Now make a list of stations preserving the sort order of the TestStationTests.  For now ignore any TestStationTests 
            'which have a station id which is not in the dictionary.  The user can edit them later.
            Dim result As New List(Of NDT_FWD_Readers.IAmAnNDTFWDStationRaw)
            For Each stn As NDT_FWD_Readers.IAmAnNDTFWDTestStationRaw In Me.TestStationsRaw
                If stationsDictionary.ContainsKey(stn.UID_TestStationStationID) Then
                    result.Add(stationsDictionary(stn.UID_TestStationStationID))
                End If
            Next

            Return result

        End Get
    End Property

    Protected Overrides ReadOnly Property MemberCount() As Integer
        Get
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' The owner is stored in UID_EvaluationProject, the same column UID_NDTTestProjectUID uses, so
    ''' both properties always hold the same value.
    ''' </summary>
    Private Property Owner() As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
        Get
            Return Me.StringValue(WhichOne:="UID_EvaluationProject", PropertyName:="OwnerString")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_EvaluationProject", PropertyName:="OwnerString") = value
        End Set
    End Property

    Private Property SoftwareVersion() As Double Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.SoftwareVersion
        Get
            Return Me.DoubleValue(WhichOne:="SoftwareVersion", PropertyName:="SoftwareVersion")
        End Get
        Set(value As Double)
            Me.DoubleValue(WhichOne:="SoftwareVersion", PropertyName:="SoftwareVersion") = value
        End Set
    End Property

    Private Property TestDate() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.TestDate
        Get
            Return Me.StringValue(WhichOne:="TestDate", PropertyName:="TestDate")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="TestDate", PropertyName:="TestDate") = value
        End Set
    End Property

    Private Property TestName() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.TestName, IAmAnNDTFWDTest.TestName
        Get
            Return Me.StringValue(WhichOne:="TestName", PropertyName:="TestName")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="TestName", PropertyName:="TestName") = value
        End Set
    End Property

    ''' <summary>
    ''' TestStationsRaw, TestStations and TestStationsForReadWriteXML are three views of one lazily
    ''' built collection, so items added through one show up in the others.
    ''' </summary>
    Private ReadOnly Property TestStationsRaw() As IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDTestStationRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.TestStations
        Get
            Return Me.TestStationsObject().Members
        End Get
    End Property
    Friend ReadOnly Property TestStations() As ICollectItems(Of IAmAnNDTFWDTestStation)
        Get
            Return Me.TestStationsObject
        End Get
    End Property

    Friend ReadOnly Property TestStationsForReadWriteXML() As IReadWriteXML
        Get
            Return Me.TestStationsObject
        End Get
    End Property

    ''' <summary>
    ''' Built on first use with this test as owner and its DataAdapter. The field is declared just
    ''' below and stays Nothing until then.
    ''' </summary>
    Private ReadOnly Property TestStationsObject() As NDTTestStations
        Get
            If mNDTTestStations Is Nothing Then
                mNDTTestStations = New NDTTestStations(Me, Me.DataAdapter)

            End If
            Return mNDTTestStations
        End Get
    End Property
    Private mNDTTestStations As NDTTestStations = Nothing

    Private Property TestType() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.TestType
        Get
            Return Me.StringValue(WhichOne:="TestType", PropertyName:="TestType")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="TestType", PropertyName:="TestType") = value
        End Set
    End Property

    ''' <summary>
    ''' This is the column that links the test to its FDR; the import override in NDTTests compares
    ''' the FDR UID when it looks for duplicates.
    ''' </summary>
    Private Property UID_NDTTestFDRUniqueID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.UID_NDTTestFDRUniqueID
        Get
            Return Me.StringValue(WhichOne:="UID_EvaluationFDR", PropertyName:="UID_NDTTestFDRUniqueID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_EvaluationFDR", PropertyName:="UID_NDTTestFDRUniqueID") = value
        End Set
    End Property


    ''' <summary>
    ''' Shows "  -- Unassigned --" when there is no FDR or its location UID is empty or
    ''' "UNASSIGNED". Otherwise it shows the FDR's location name, with " Adhoc " in front for ad hoc
    ''' records; a location "Main" that is ad hoc shows as " Adhoc Main".
    ''' </summary>
    Private ReadOnly Property LocationName() As String Implements IAmAnNDTFWDTest.LocationName
        Get

            If Me.FDR Is Nothing OrElse (Me.FDR.UID_LocationUniqueID = "" Or Me.FDR.UID_LocationUniqueID = "UNASSIGNED") Then
                Return "  -- Unassigned --"
            Else
                Dim result As String = Me.FDR.LocationName
                If Me.FDR.AdHoc Then result = String.Format(" Adhoc {0}", result)
                Return result
            End If
        End Get
    End Property


    Private Property UID_NDTTestID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.UID_NDTTestID
        Get
            Return Me.StringValue(WhichOne:="UID_Evaluation", PropertyName:="UID_NDTTestID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_Evaluation", PropertyName:="UID_NDTTestID") = value
        End Set
    End Property

    Private Property UID_NDTTestProjectUID() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.UID_NDTTestProjectUID
        Get
            Return Me.StringValue(WhichOne:="UID_EvaluationProject", PropertyName:="UID_NDTTestProjectUID")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="UID_EvaluationProject", PropertyName:="UID_NDTTestProjectUID") = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one calls SaveChanges at once, so changing the hidden drops
    ''' also writes any other pending edits on this test.
    ''' </summary>
    Private Property HiddenStationsDrops() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.HiddenStationsDrops
        Get
            Return Me.StringValue(WhichOne:="HiddenDrops", PropertyName:="HiddenStationsDrops")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="HiddenDrops", PropertyName:="HiddenStationsDrops") = value
            Me.SaveChanges()
        End Set
    End Property

    Private Property XMLtabularData() As String Implements NDT_FWD_Readers.IAmAnNDTFWDTestRaw.XMLtabularData
        Get
            Return Me.StringValue(WhichOne:="XMLtabularData", PropertyName:="XMLtabularData")
        End Get
        Set(value As String)
            Me.StringValue(WhichOne:="XMLtabularData", PropertyName:="XMLtabularData") = value
        End Set
    End Property

End Class
''' <summary>
''' Collection of test-to-station links read from the NDTTestStation table, keyed by
''' UID_TestStationID and tied to the test through UID_TestStationTestID.
''' </summary>
Public Class NDTTestStations
    Inherits ObjectCollectionWithOWner(Of NDTTestStation, IAmAnNDTFWDTestStation, IAmAnNDTFWDTest)
    Public Sub New(Owner As SMS04.ApplicationAddIns.IHaveIdentity, DataAdapter As IUpdateData)
        MyBase.New(Owner, DataAdapter, _
                CollectionTableName:="NDTTestStation", UID_FieldName:="UID_TestStationID", NameFieldName:="", _
                OwnerFieldName:="UID_TestStationTestID", FilterFieldName:="", FilterFieldValue:="")
    End Sub

    ''' <summary>
    ''' Returns True for the base's XMLDeleteMembersNotRead setting; the other collections here keep
    ''' the base default.
    ''' </summary>
    Protected Overrides ReadOnly Property XMLDeleteMembersNotRead() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
