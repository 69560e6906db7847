' Maps one file of NDT/FWD test data, with its sensors, stations and each station's drops, onto
' stored records, and exposes them through the NDT_FWD_Readers raw interfaces. NDTFile is the
' root. It creates its NDTSensors and NDTStations collections on first use, passing itself as
' owner and sharing its DataAdapter. Each NDTStation creates its NDTDrops the same way. NDTFiles
' and NDTStations register extra XML child tags, so reading or writing a file's XML also carries
' its sensors, stations and drops. Several values have plain, eng and u views that all read and
' write one stored field through unit helpers.
Imports pc07.ORMappingLight
Imports pcToolsCore
Imports SMS04AddIn.ORMapping

''' <summary>
''' One NDT/FWD file kept as an Evaluation row. Scalar values go through the base StringValue,
''' DoubleValue and DateValue helpers. Its sensors and stations live in the two child collections
''' below, and a station reaches its sensors back through this file.
''' </summary>
Public Class NDTFile
  Inherits Evaluation(Of IHaveNDTFWD)
  Implements IAmAnNDTFWDFile


  ''' <summary>
  ''' The NDTFWDFile test type's enum name, given to the base Evaluation as its filter name.
  ''' </summary>
  Protected Overrides ReadOnly Property EvaluationFilterName() As String
    Get
      Return Evaluation_Test_Types.NDTFWDFile.ToString
    End Get
  End Property

  Public Overrides Function ToString() As String
    ' File name plus the test date in the current culture's short date form, for example "run1.fwd
    ' (short date)". DisplayName returns this same text.
    Return String.Format("{0} ({1})", FileName, TestDate.ToShortDateString)
  End Function
  Public ReadOnly Property DisplayName As String Implements IAmAnNDTFWDFile.DisplayName
    Get
      Return Me.ToString
    End Get
  End Property

#Region " INDTSTNFWD Implementation "

  ''' <summary>
  ''' ContainsUniqueID is checked first, so an unknown UID returns Nothing rather than reaching Item
  ''' with a missing key.
  ''' </summary>
  Function Station(UID As String) As NDT_FWD_Readers.IAmAnNDTFWDStationRaw Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.Station
    If StationsCollection.ContainsUniqueID(UID) Then
      Station = StationsCollection.Item(UID)
    Else
      Station = Nothing
    End If
  End Function
  ''' <summary>
  ''' Unlike Station, there is no existence check here; a missing UID gets whatever Sensors.Item
  ''' does with it. Stations resolve their sensors through this method.
  ''' </summary>
  Function NDTFWDSensor(UID As String) As NDT_FWD_Readers.IAmAnNDTFWDSensorRaw Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.NDTFWDSensor
    NDTFWDSensor = Me.Sensors.Item(UID)
  End Function

  ''' <summary>
  ''' The reader interface's Save maps directly onto the base SaveChanges; ordinary setters below
  ''' only stage values until this is called.
  ''' </summary>
  Sub Save() Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.Save
    Me.SaveChanges()
  End Sub

  ''' <summary>
  ''' The offsets go to XOffset and YOffset, the stored values with no unit conversion. A caller
  ''' holding user-unit values can set uXOffset and uYOffset on the returned sensor instead.
  ''' </summary>
  Function newNDTSensor(xOffset As Double, yOffset As Double) As NDT_FWD_Readers.IAmAnNDTFWDSensorRaw Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.newNDTSensor
    Dim NewItem As IAmAnNDTFWDSensor = Me.Sensors.AddNewItem("", True)
    NewItem.XOffset = xOffset
    NewItem.YOffset = yOffset
    newNDTSensor = NewItem
  End Function
  ''' <summary>
  ''' The new station is linked to this file by writing the file's UniqueID into UID_StationFileUID,
  ''' the field NDTStations was built with as its owner link. Every text field is then set
  ''' explicitly. Numeric fields such as StationDMI and the temperatures are left as AddNewItem
  ''' creates them.
  ''' </summary>
  Function newNDTStation() As NDT_FWD_Readers.IAmAnNDTFWDStationRaw Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.newNDTStation
    Dim NewStation As IAmAnNDTFWDStation = Me.StationsCollection.AddNewItem("", True)
    NewStation.UID_StationFileUID = Me.UniqueID
    NewStation.Condition = ""
    NewStation.Lane = ""
    NewStation.TestDate = ""
    NewStation.TestTime = ""
    NewStation.Longitude = ""
    NewStation.Latitude = ""
    NewStation.Comments = ""
    NewStation.XMLtabularData = ""
    newNDTStation = NewStation
  End Function
  ''' <summary>
  ''' DirectCast throws InvalidCastException if the passed station does not implement IHaveIdentity.
  ''' The True flag matches the one used with AddNewItem above.
  ''' </summary>
  Sub deleteNDTStation(Station As NDT_FWD_Readers.IAmAnNDTFWDStationRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.deleteNDTStation
    Me.StationsCollection.Delete(DirectCast(Station, SMS04.ApplicationAddIns.IHaveIdentity), True)
  End Sub

  ''' <summary>
  ''' Returns the constant -1; no basin count is computed from the stations or drops.
  ''' </summary>
  Function NDTFileAssignedBasins() As Integer Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.NDTFileAssignedBasins
    Return -1
  End Function
  ''' <summary>
  ''' Reads and writes the stored field UID_EvaluationFDR under this property's name. The first
  ''' StringValue argument is the stored field throughout this class, as the three LoadPlateRadius
  ''' views show by sharing "LoadPlateRadius".
  ''' </summary>
  Property UID_NDTFileFDR As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.UID_NDTFileFDR
    Get
      Return Me.StringValue("UID_EvaluationFDR", "UID_NDTFileFDR")
    End Get
    Set(value As String)
      Me.StringValue("UID_EvaluationFDR", "UID_NDTFileFDR") = value
    End Set
  End Property
  Property Comments As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.Comments
    Get
      Return Me.StringValue("Comments", "Comments")
    End Get
    Set(value As String)
      Me.StringValue("Comments", "Comments") = value
    End Set
  End Property
  Property Data As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.Data
    Get
      Return Me.StringValue("Data", "Data")
    End Get
    Set(value As String)
      Me.StringValue("Data", "Data") = value
    End Set
  End Property

  ''' <summary>
  ''' Also the name field handed to the NDTFiles base constructor, and the first part of ToString.
  ''' </summary>
  Public Property FileName As String Implements IAmAnNDTFWDFile.FileName, NDT_FWD_Readers.IAmAnNDTFWDFileRaw.FileName
    Get
      Return Me.StringValue("FileName", "FileName")
    End Get
    Set(value As String)
      Me.StringValue("FileName", "FileName") = value
    End Set
  End Property
  ''' <summary>
  ''' The stored radius with no conversion. engLoadPlateRadius and uLoadPlateRadius read and write
  ''' this same field, so setting any one of the three changes all of them.
  ''' </summary>
  Property LoadPlateRadius As Double Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.LoadPlateRadius
    Get
      Return Me.DoubleValue("LoadPlateRadius", "LoadPlateRadius")
    End Get
    Set(value As Double)
      Me.DoubleValue("LoadPlateRadius", "LoadPlateRadius") = value
    End Set
  End Property
  ''' <summary>
  ''' The sensor collection is enumerated into a new list on every call, so the cost grows with the
  ''' number of sensors.
  ''' </summary>
  Public ReadOnly Property NDTSensors_Count As Integer Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.NDTSensors_Count
    Get
      Return CType(Me.Sensors, System.Collections.Generic.IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDSensorRaw)).ToList.Count
    End Get
  End Property
  ''' <summary>
  ''' The owner link is the UID_EvaluationProject field. It stays private and is exposed through
  ''' UID_NDTFileIDProject.
  ''' </summary>
  Private Property Owner As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
    Get
      Return Me.StringValue("UID_EvaluationProject", "OwnerUID")
    End Get
    Set(value As String)
      Me.StringValue("UID_EvaluationProject", "OwnerUID") = value
    End Set
  End Property

  ''' <summary>
  ''' Private, so code in this assembly uses the typed Sensors collection, while readers see only
  ''' the raw sensor members.
  ''' </summary>
  Private ReadOnly Property RawSensors As IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDSensorRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.Sensors
    Get
      Return Me.Sensors.Members
    End Get
  End Property
  ''' <summary>
  ''' Sensors and SensorsForReadWriteXML return one and the same NDTSensors instance: one typed for
  ''' item access, the other for the XML hooks NDTFiles registers.
  ''' </summary>
  Friend ReadOnly Property Sensors() As SMS04AddIn.ORMapping.ICollectItems(Of IAmAnNDTFWDSensor)
    Get
      Return SensorsCollectionObject
    End Get
  End Property
  Friend ReadOnly Property SensorsForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
    Get
      Return SensorsCollectionObject
    End Get
  End Property
  ''' <summary>
  ''' Backing field for the lazily built sensor collection; it stays Nothing until the first access.
  ''' </summary>
  Private mNDTSensors As NDTSensors = Nothing
  Private ReadOnly Property SensorsCollectionObject As NDTSensors
    Get
      If mNDTSensors Is Nothing Then
        ' Built on first access with this file as owner, so the collection's members link to this
        ' file's identity.
        mNDTSensors = New NDTSensors(Me, Me.DataAdapter)
      End If
      Return mNDTSensors
    End Get
  End Property

  ''' <summary>
  ''' Like Sensors, this and StationsCollectionForReadWriteXML are two typed views of a single
  ''' lazily built NDTStations.
  ''' </summary>
  Friend ReadOnly Property StationsCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmAnNDTFWDStation)
    Get
      Return StationsCollectionObject
    End Get
  End Property
  Friend ReadOnly Property StationsCollectionForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
    Get
      Return StationsCollectionObject
    End Get
  End Property
  Private mNDTStations As NDTStations = Nothing
  Private ReadOnly Property StationsCollectionObject As NDTStations
    Get
      If mNDTStations Is Nothing Then
        mNDTStations = New NDTStations(Me, Me.DataAdapter)
      End If
      Return mNDTStations
    End Get
  End Property

  ''' <summary>
  ''' Enumerates the station collection's members each time; NDTStationByIndex builds its list from
  ''' this.
  ''' </summary>
  Public ReadOnly Property Stations() As System.Collections.Generic.IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDStationRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.Stations
    Get
      Return Me.StationsCollection.Members
    End Get
  End Property
  ''' <summary>
  ''' Counts stations only; sensors are not included in the member count.
  ''' </summary>
  Protected Overrides ReadOnly Property MemberCount As Integer
    Get
      Return Me.StationsCollection.Count
    End Get
  End Property
  Property SYS_TestType As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.SYS_TestType
    Get
      Return Me.StringValue("SYS_TestType", "SYS_TestType")
    End Get
    Set(value As String)
      Me.StringValue("SYS_TestType", "SYS_TestType") = value
    End Set
  End Property

  ''' <summary>
  ''' A Date here, whereas NDTStation.TestDate is free text.
  ''' </summary>
  Public Property TestDate As Date Implements IAmAnNDTFWDFile.TestDate, NDT_FWD_Readers.IAmAnNDTFWDFileRaw.TestDate
    Get
      Return Me.DateValue("TestDate", "TestDate")
    End Get
    Set(value As Date)
      Me.DateValue("TestDate", "TestDate") = value
    End Set
  End Property
  ''' <summary>
  ''' Read-only, taken from the UID_Evaluation field.
  ''' </summary>
  Public ReadOnly Property UID_NDTFileID As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.UID_NDTFileID
    Get
      Return Me.StringValue("UID_Evaluation", "UID_NDTFileID")
    End Get
  End Property
  ''' <summary>
  ''' Reads and writes the private Owner, that is, the UID_EvaluationProject field.
  ''' </summary>
  Public Property UID_NDTFileIDProject As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.UID_NDTFileIDProject
    Get
      Return Me.Owner
    End Get
    Set(value As String)
      Me.Owner = value
    End Set
  End Property
  Property XMLtabularData As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.XMLtabularData
    Get
      Return Me.StringValue("XMLtabularData", "XMLtabularData")
    End Get
    Set(value As String)
      Me.StringValue("XMLtabularData", "XMLtabularData") = value
    End Set
  End Property

  ''' <summary>
  ''' Passes the shared LoadPlateRadius field through the base Inch2Millimeter helper;
  ''' uLoadPlateRadius uses uInch2Millimeter on the same field.
  ''' </summary>
  Public Property engLoadPlateRadius As Double Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.engLoadPlateRadius
    Get
      Return Me.Inch2Millimeter("LoadPlateRadius", "engLoadPlateRadius")
    End Get
    Set(value As Double)
      Me.Inch2Millimeter("LoadPlateRadius", "engLoadPlateRadius") = value
    End Set
  End Property

  Public Property uLoadPlateRadius As Double Implements IAmAnNDTFWDFile.uLoadPlateRadius, NDT_FWD_Readers.IAmAnNDTFWDFileRaw.uLoadPlateRadius
    Get
      Return Me.uInch2Millimeter("LoadPlateRadius", "uLoadPlateRadius")
    End Get
    Set(value As Double)
      Me.uInch2Millimeter("LoadPlateRadius", "uLoadPlateRadius") = value
    End Set
  End Property
  ''' <summary>
  ''' Display label chosen by the DataAdapter's IsEnglishUnitsUser flag: "in" for English-units
  ''' users, otherwise "mm".
  ''' </summary>
  Public ReadOnly Property LoadPlateUnits As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.LoadPlateUnits
    Get
      If Me.DataAdapter.IsEnglishUnitsUser Then
        Return "in"
      Else
        Return "mm"
      End If
    End Get
  End Property

  ''' <summary>
  ''' Zero-based. A fresh list is built on each call, so looping over every index rebuilds it each
  ''' time. An index outside 0 to count minus 1 makes List.Item throw ArgumentOutOfRangeException.
  ''' </summary>
  Function NDTStationByIndex(Index As Integer) As NDT_FWD_Readers.IAmAnNDTFWDStationRaw Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.NDTStationByIndex
    Return Me.Stations.ToList.Item(Index)
  End Function
  ''' <summary>
  ''' Stored in the HiddenDrops field.
  ''' </summary>
  Property HiddenStationsDrops As String Implements NDT_FWD_Readers.IAmAnNDTFWDFileRaw.HiddenStationsDrops
    Get
      Return Me.StringValue("HiddenDrops", "HiddenStationsDrops")
    End Get
    Set(value As String)
      Me.StringValue("HiddenDrops", "HiddenStationsDrops") = value
      ' Unlike every other setter here, this one calls SaveChanges on each assignment rather than
      ' waiting for Save.
      Me.SaveChanges()
    End Set
  End Property
#End Region


End Class
''' <summary>
''' A project's NDT/FWD files: its Evaluation rows of type NDTFWDFile, named by FileName. Each
''' file's sensors and stations travel with it in XML.
''' </summary>
Public Class NDTFiles
  Inherits Evaluations(Of NDTFile, IAmAnNDTFWDFile, IHaveNDTFWD)
  ''' <summary>
  ''' XML element names under which each file's sensors and stations are nested.
  ''' </summary>
  Private Const NDTSensorsTag As String = "NDTSensors"
  Private Const NDTStationsTag As String = "NDTStations"

  Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, _
                 ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
    MyBase.New(Owner, DataAdapter, Evaluation_Test_Types.NDTFWDFile, "FileName")
  End Sub
  Protected Overrides ReadOnly Property XMLChildElementTags As System.Collections.Generic.HashSet(Of String)
    Get
      ' Sensors come first, so the deflections read with the stations find their sensors.
      Dim Result As System.Collections.Generic.HashSet(Of String) = MyBase.XMLChildElementTags
      ' HashSet.Add ignores a tag that is already present, so adding the same name twice leaves
      ' one entry.
      Result.Add(NDTSensorsTag)
      Result.Add(NDTStationsTag)
      Return Result
    End Get
  End Property
  Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction As _
    Dictionary(Of String, Func(Of IAmAnNDTFWDFile, SMS04AddIn.ORMapping.IReadWriteXML))
    Get
      ' Each tag maps to a function that takes a file member, casts it to NDTFile, and returns the
      ' matching collection's XML view. DirectCast throws if a member is some other
      ' IAmAnNDTFWDFile. Dictionary.Add throws ArgumentException if the base already holds either
      ' key.
      Dim Result As Dictionary(Of String, Func(Of IAmAnNDTFWDFile, SMS04AddIn.ORMapping.IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
      Result.Add(NDTSensorsTag, Function(memb) (DirectCast(memb, NDTFile).SensorsForReadWriteXML))
      Result.Add(NDTStationsTag, Function(memb) (DirectCast(memb, NDTFile).StationsCollectionForReadWriteXML))
      Return Result
    End Get
  End Property
End Class
''' <summary>
''' Sensor rows of one file. The constructor names the NDTSensor record, its key field UID_SensorID
''' and its owner link UID_SensorFileID, the same fields NDTSensor reads.
''' </summary>
Public Class NDTSensors
  Inherits ObjectCollectionWithOWner(Of NDTSensor, IAmAnNDTFWDSensor, IAmAnNDTFWDFile)
  Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, _
                 ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
    MyBase.New(Owner, DataAdapter, "NDTSensor", "UID_SensorID", "", _
               "UID_SensorFileID", "", "")
  End Sub
  ''' <summary>
  ''' Returns True for the base XMLDeleteMembersNotRead setting; NDTStations does the same.
  ''' </summary>
  Protected Overrides ReadOnly Property XMLDeleteMembersNotRead As Boolean
    Get
      Return True
    End Get
  End Property
End Class
''' <summary>
''' One sensor position on a file, stored as XOffset and YOffset. The eng and u properties are views
''' of those same two fields through the base unit helpers.
''' </summary>
Public Class NDTSensor
  Inherits CollectionMember(Of IAmAnNDTFWDFile)
  Implements IAmAnNDTFWDSensor

  ''' <summary>
  ''' The length-unit symbol that goes with the u offsets: inch for English-units users, otherwise
  ''' millimetre.
  ''' </summary>
  Public ReadOnly Property DistanceText As String Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.DistanceText
    Get
      If Me.DataAdapter.IsEnglishUnitsUser Then
        Return SMS04.Main.Measurements.Length.Symbol(SMS04.pcLengthUnits.Inch)
      Else
        Return SMS04.Main.Measurements.Length.Symbol(SMS04.pcLengthUnits.Millimeter)
      End If
    End Get
  End Property
  Property engXOffset As Double Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.engXOffset
    Get
      Return Me.Inch2Millimeter("XOffset", "engXOffset")
    End Get
    Set(value As Double)
      Me.Inch2Millimeter("XOffset", "engXOffset") = value
    End Set
  End Property

  Property engYOffset As Double Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.engYOffset
    Get
      Return Me.Inch2Millimeter("YOffset", "engYOffset")
    End Get
    Set(value As Double)
      Me.Inch2Millimeter("YOffset", "engYOffset") = value
    End Set
  End Property

  ''' <summary>
  ''' The owner link is the UID_SensorFileID field, which UID_SensorFileID below reads and writes
  ''' through this property.
  ''' </summary>
  Private Property Owner As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
    Get
      Return Me.StringValue("UID_SensorFileID", "OwnerUID")
    End Get
    Set(value As String)
      Me.StringValue("UID_SensorFileID", "OwnerUID") = value
    End Set
  End Property


  Property UID_SensorFileID As String Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.UID_SensorFileID
    Get
      Return Me.Owner
    End Get
    Set(value As String)
      Me.Owner = value
    End Set
  End Property

  Property UID_SensorID As String Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.UID_SensorID
    Get
      Return Me.StringValue("UID_SensorID", "UID_SensorID")
    End Get
    Set(value As String)
      Me.StringValue("UID_SensorID", "UID_SensorID") = value
    End Set
  End Property

  Property uXOffset As Double Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.uXOffset
    Get
      Return Me.uInch2Millimeter("XOffset", "uXOffset")
    End Get
    Set(value As Double)
      Me.uInch2Millimeter("XOffset", "uXOffset") = value
    End Set
  End Property

  Property uYOffset As Double Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.uYOffset
    Get
      Return Me.uInch2Millimeter("YOffset", "uYOffset")
    End Get
    Set(value As Double)
      Me.uInch2Millimeter("YOffset", "uYOffset") = value
    End Set
  End Property

  Property XOffset As Double Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.XOffset
    Get
      Return Me.DoubleValue("XOffset", "XOffset")
    End Get
    Set(value As Double)
      Me.DoubleValue("XOffset", "XOffset") = value
    End Set
  End Property

  Property YOffset As Double Implements NDT_FWD_Readers.IAmAnNDTFWDSensorRaw.YOffset
    Get
      Return Me.DoubleValue("YOffset", "YOffset")
    End Get
    Set(value As Double)
      Me.DoubleValue("YOffset", "YOffset") = value
    End Set
  End Property
End Class
''' <summary>
''' Station rows of one file, keyed by UID_StationID and linked through UID_StationFileUID, the
''' field newNDTStation fills in. It also nests each station's drops in XML.
''' </summary>
Public Class NDTStations
  Inherits ObjectCollectionWithOWner(Of NDTStation, IAmAnNDTFWDStation, IAmAnNDTFWDFile)
  Private Const NDTStationDropsTag As String = "NDTStationDrops"

  Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, _
                 ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
    MyBase.New(Owner, DataAdapter, "NDTStation", "UID_StationID", "", _
               "UID_StationFileUID", "", "")
  End Sub
  Protected Overrides ReadOnly Property XMLDeleteMembersNotRead As Boolean
    Get
      Return True
    End Get
  End Property
  Protected Overrides ReadOnly Property XMLChildElementTags As System.Collections.Generic.HashSet(Of String)
    Get
      Dim Result As System.Collections.Generic.HashSet(Of String) = MyBase.XMLChildElementTags
      Result.Add(NDTStationDropsTag)
      Return Result
    End Get
  End Property
  Protected Overrides ReadOnly Property XMLChildElementTagToCollectionFunction As _
    Dictionary(Of String, Func(Of pcToolsCore.IAmAnNDTFWDStation, SMS04AddIn.ORMapping.IReadWriteXML))
    Get
      Dim Result As Dictionary(Of String, Func(Of pcToolsCore.IAmAnNDTFWDStation, SMS04AddIn.ORMapping.IReadWriteXML)) = MyBase.XMLChildElementTagToCollectionFunction
      ' The function casts the member to NDTStation and returns its lazily built Drops, so reading
      ' XML creates that collection if needed. DirectCast throws for any other IAmAnNDTFWDStation.
      Result.Add(NDTStationDropsTag, _
                 Function(memb) (DirectCast(memb, NDTStation).Drops))
      Return Result
    End Get
  End Property

End Class
''' <summary>
''' One test station on a file. It owns its drops, holds text and temperature fields, and resolves
''' sensors through its owning file.
''' </summary>
Public Class NDTStation
  Inherits CollectionMember(Of IAmAnNDTFWDFile)
  Implements IAmAnNDTFWDStation

  Friend Function NDTFWDSensor(UID As String) As NDT_FWD_Readers.IAmAnNDTFWDSensorRaw Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.NDTFWDSensor
    ' MyBase.Owner is the base CollectionMember's owner object, the file, and not the private
    ' string Owner property declared below.
    NDTFWDSensor = MyBase.Owner.NDTFWDSensor(UID)
  End Function

  Function newNDTDrop(dropCount As Integer, LoadValue As Double) As NDT_FWD_Readers.IAmAnNDTFWDDropRaw Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.newNDTDrop
    ' The drop is linked to this station by writing the station's UniqueID into UID_StationID. It
    ' then starts with RepresentativeBasin False and the given drop number and load.
    Dim NewItem As IAmAnNDTFWDDrop = Me.Drops.AddNewItem("", True)
    NewItem.UID_StationID = Me.UniqueID
    NewItem.RepresentativeBasin = False
    NewItem.DropNumber = dropCount
    NewItem.LoadValue = LoadValue
    Return NewItem
  End Function

  Sub DeleteNDTDrop(ByVal Drop As NDT_FWD_Readers.IAmAnNDTFWDDropRaw) Implements _
    NDT_FWD_Readers.IAmAnNDTFWDStationRaw.DeleteNDTDrop
    ' DirectCast throws InvalidCastException if the drop does not implement IHaveIdentity.
    Me.Drops.Delete(DirectCast(Drop, SMS04.ApplicationAddIns.IHaveIdentity), True)
  End Sub

  Property Comments As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.Comments
    Get
      Return Me.StringValue("Comments", "Comments")
    End Get
    Set(value As String)
      Me.StringValue("Comments", "Comments") = value
    End Set
  End Property

  Property Condition As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.Condition
    Get
      Return Me.StringValue("Condition", "Condition")
    End Get
    Set(value As String)
      ' Any exception raised while storing the value is caught and discarded, so the caller gets
      ' no error and the field keeps its earlier value. TestTime does the same.
      Try
        Me.StringValue("Condition", "Condition") = value
      Catch ex As Exception
      End Try
    End Set
  End Property


  ''' <summary>
  ''' The raw interface's Drops maps here; code in this assembly uses the typed Friend Drops.
  ''' </summary>
  Public ReadOnly Property DropMembers As System.Collections.Generic.IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDDropRaw) Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.Drops
    Get
      Return Drops.Members
    End Get
  End Property
  Friend ReadOnly Property Drops As NDTDrops
    Get
      ' Built on first access with this station as owner and the station's DataAdapter.
      If mDrops Is Nothing Then
        mDrops = New NDTDrops(Me, Me.DataAdapter)
      End If
      Return mDrops
    End Get
  End Property


  Private mDrops As NDTDrops = Nothing

  Public ReadOnly Property File As NDT_FWD_Readers.IAmAnNDTFWDFileRaw Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.File
    Get
      ' DirectCast throws if the owner object does not implement IAmAnNDTFWDFile.
      Return DirectCast(Me.OwnerObject, IAmAnNDTFWDFile)
    End Get
  End Property

  Property Lane As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.Lane
    Get
      Return Me.StringValue("Lane", "Lane")
    End Get
    Set(value As String)
      Me.StringValue("Lane", "Lane") = value
    End Set
  End Property

  Property Latitude As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.Latitude
    Get
      Return Me.StringValue("Latitude", "Latitude")
    End Get
    Set(value As String)
      Me.StringValue("Latitude", "Latitude") = value
    End Set
  End Property

  Property Longitude As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.Longitude
    Get
      Return Me.StringValue("Longitude", "Longitude")
    End Get
    Set(value As String)
      Me.StringValue("Longitude", "Longitude") = value
    End Set
  End Property
  Public ReadOnly Property NDTDrops_Count As Integer Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.NDTDrops_Count
    Get
      ' Enumerates every drop into a new list on each call just to count them.
      Return CType(Me.DropMembers, System.Collections.Generic.IEnumerable(Of NDT_FWD_Readers.IAmAnNDTFWDDropRaw)).ToList.Count
    End Get
  End Property
  ''' <summary>
  ''' The owner link is the UID_StationFileUID field, exposed through UID_StationFileUID.
  ''' </summary>
  Private Property Owner As String Implements SMS04.ApplicationAddIns.IHaveAnOwner.Owner
    Get
      Return Me.StringValue("UID_StationFileUID", "OwnerUID")
    End Get
    Set(value As String)
      Me.StringValue("UID_StationFileUID", "OwnerUID") = value
    End Set
  End Property
  Property StationDMI As Double Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.StationDMI
    Get
      Dim result As Double = Me.DoubleValue("StationDMI", "StationDMI")
      ' A non-positive StationDMI falls back to the stored Station field. For example, StationDMI
      ' 0 with Station 12.5 reads as 12.5. The setter writes only StationDMI, so writing 0 or a
      ' negative value reads back from Station.
      If result <= 0 Then
        ' Backwards compatible
        result = Me.DoubleValue("Station", "StationDMI")
      End If
      Return result
    End Get
    Set(value As Double)
      Me.DoubleValue("StationDMI", "StationDMI") = value
    End Set
  End Property

  ''' <summary>
  ''' Free text, unlike the file's Date-typed TestDate.
  ''' </summary>
  Property TestDate As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.TestDate
    Get
      Return Me.StringValue("TestDate", "TestDate")
    End Get
    Set(value As String)
      Me.StringValue("TestDate", "TestDate") = value
    End Set
  End Property


  Property TestTime As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.TestTime
    Get
      Return Me.StringValue("TestTime", "TestTime")
    End Get
    Set(value As String)
      Try
        Me.StringValue("TestTime", "TestTime") = value
      Catch ex As Exception
      End Try
    End Set
  End Property

  Property UID_StationFileUID As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.UID_StationFileUID
    Get
      Return Me.Owner
    End Get
    Set(value As String)
      Me.Owner = value
    End Set
  End Property

  Property UID_StationID As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.UID_StationID
    Get
      Return Me.StringValue("UID_StationID", "UID_StationID")
    End Get
    Set(value As String)
      Me.StringValue("UID_StationID", "UID_StationID") = value
    End Set
  End Property

  ''' <summary>
  ''' There are three views of each temperature. The plain view is the stored field, checked in
  ''' Celsius. The eng view goes through engFarenheight2Celsius and is always treated as English
  ''' units. The u view goes through uFarenheight2Celsius and follows IsEnglishUnitsUser. The same
  ''' units flag chooses both the null sentinel when writing and the conversion used for the null
  ''' test when reading.
  ''' </summary>
  Property uPavementTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.uPavementTemp
    Get
      Return ConvertToNullableTemp(Me.uFarenheight2Celsius("PavementTemp", "uPavementTemp"), Me.DataAdapter.IsEnglishUnitsUser)
    End Get
    Set(value As Double?)
      Me.uFarenheight2Celsius("PavementTemp", "uPavementTemp") = ConvertFromNullableTemp(value, Me.DataAdapter.IsEnglishUnitsUser)
    End Set
  End Property
  Property engPavementTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.engPavementTemp
    Get
      Return ConvertToNullableTemp(Me.engFarenheight2Celsius("PavementTemp", "engPavementTemp"), True)
    End Get
    Set(value As Double?)
      Me.engFarenheight2Celsius("PavementTemp", "engPavementTemp") = ConvertFromNullableTemp(value, True)
    End Set
  End Property

  Property PavementTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.PavementTemp
    Get
      ' The stored value is tested as Celsius. The MetricNull sentinel -1766.2 is below -273.15,
      ' so it reads back as Nothing.
      Dim x As Double = Me.DoubleValue("PavementTemp", "PavementTemp")
      Return ConvertToNullableTemp(x, False)
    End Get
    Set(value As Double?)
      Me.DoubleValue("PavementTemp", "PavementTemp") = ConvertFromNullableTemp(value, False)
    End Set
  End Property

  Property uAirTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.uAirTemp
    Get
      Return ConvertToNullableTemp(Me.uFarenheight2Celsius("AirTemp", "uAirTemp"), Me.DataAdapter.IsEnglishUnitsUser)
    End Get
    Set(value As Double?)
      Me.uFarenheight2Celsius("AirTemp", "uAirTemp") = ConvertFromNullableTemp(value, Me.DataAdapter.IsEnglishUnitsUser)
    End Set
  End Property
  Property engAirTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.engAirTemp
    Get
      Return ConvertToNullableTemp(Me.engFarenheight2Celsius("AirTemp", "engAirTemp"), True)
    End Get
    Set(value As Double?)
      Me.engFarenheight2Celsius("AirTemp", "engAirTemp") = ConvertFromNullableTemp(value, True)
    End Set
  End Property

  Property AirTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.AirTemp
    Get
      Return ConvertToNullableTemp(Me.DoubleValue("AirTemp", "AirTemp"), False)
    End Get
    Set(value As Double?)
      Me.DoubleValue("AirTemp", "AirTemp") = ConvertFromNullableTemp(value, False)
    End Set
  End Property

  Property uSurfaceTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.uSurfaceTemp
    Get
      Return ConvertToNullableTemp(Me.uFarenheight2Celsius("SurfaceTemp", "uSurfaceTemp"), Me.DataAdapter.IsEnglishUnitsUser)
    End Get
    Set(value As Double?)
      Me.uFarenheight2Celsius("SurfaceTemp", "uSurfaceTemp") = ConvertFromNullableTemp(value, Me.DataAdapter.IsEnglishUnitsUser)
    End Set
  End Property
  Property engSurfaceTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.engSurfaceTemp
    Get
      Return ConvertToNullableTemp(Me.engFarenheight2Celsius("SurfaceTemp", "engSurfaceTemp"), True)
    End Get
    Set(value As Double?)
      Me.engFarenheight2Celsius("SurfaceTemp", "engSurfaceTemp") = ConvertFromNullableTemp(value, True)
    End Set
  End Property

  Property SurfaceTemp As Double? Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.SurfaceTemp
    Get
      Return ConvertToNullableTemp(Me.DoubleValue("SurfaceTemp", "SurfaceTemp"), False)
    End Get
    Set(value As Double?)
      Me.DoubleValue("SurfaceTemp", "SurfaceTemp") = ConvertFromNullableTemp(value, False)
    End Set
  End Property

  Private Function ConvertFromNullableTemp(ByVal value As Double?, ByVal isEnglish As Boolean) As Double
    ' A real value is passed through unchanged. Nothing becomes the sentinel for the given units:
    ' EngNull -999 for English, MetricNull -1766.2 otherwise. Both read back as Nothing through
    ' ConvertToNullableTemp with the same flag.
    If value.HasValue Then
      Return value.Value
    Else
      If isEnglish Then
        Return NDTStation.EngNull
      Else
        Return NDTStation.MetricNull
      End If
    End If
  End Function
  ''' <summary>
  ''' Converts the value to Celsius only to test it against absolute zero, then returns the
  ''' original, unconverted value. English 50 gives 10, so 50 is returned. English -999 gives about
  ''' -572.8, so the result is Nothing. A real reading below absolute zero also reads as Nothing.
  ''' </summary>
  Private Function ConvertToNullableTemp(ByVal value As Double, ByVal isEnglish As Boolean) As Double?
    Dim metricValue As Double
    If isEnglish Then
      metricValue = (value - 32) / 1.8
    Else
      metricValue = value
    End If
    If metricValue < NDTStation.AbsoluteZero Then
      Return Nothing
    End If
    Return value
  End Function
  ''' <summary>
  ''' Absolute zero in Celsius: any temperature whose Celsius form is below it is treated as
  ''' missing.
  ''' </summary>
  Private Const AbsoluteZero As Double = -273.15
  Private Const EngNull As Double = -999
  Private Const MetricNull As Double = -1766.2

#Region " XML Text Field "
  Public Property XMLtabularData As String Implements NDT_FWD_Readers.IAmAnNDTFWDStationRaw.XMLtabularData
    Get
      Return Me.StringValue("XMLtabularData", "XMLtabularData")
    End Get
    Set(value As String)
      Me.StringValue("XMLtabularData", "XMLtabularData") = value
    End Set
  End Property
#End Region
  ''' <summary>
  ''' Station position followed by the owning file's name, for example "12.5 (run1.fwd)". The number
  ''' is formatted in the current culture, and the file is reached through File, so the owner must
  ''' be an IAmAnNDTFWDFile.
  ''' </summary>
  Public ReadOnly Property StationFilename As String
    Get
      Return String.Format("{0} ({1})", StationDMI, File.FileName)
    End Get
  End Property

End Class
