' Maps one stored back-calculation record onto the IAmALEEP_NDT interface as a member of a
' layer-set collection. Scalar properties read and write columns through base-class accessors
' keyed by column name. Three child collections (layers, RMSEs, deflections) are created on first
' use over the same DataAdapter. The Drop property follows the stored drop UID through the NDTDrop
' and NDTStation tables to a station file that the owner supplies, then matches the station and
' drop in memory by unique ID. Copying from a source runs the base copy and SaveChanges before
' adding copies of the source's children.
Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.pcAddInSupport.OpenOleDB.OpenOleDB
Imports pc07.NDT_FWD_Readers
Imports SMS04.General
Imports pcToolsCore

Namespace ORMappingLight
    Public Class LEEPNDT
        Inherits CollectionMemberPCASE(Of IAmALEEP_LayerSet)
        Implements IAmALEEP_NDT

        ''' <summary>
        ''' All three backing fields start as Nothing, so each child collection is only built on its
        ''' first access through the matching private *Object property.
        ''' </summary>
        Public Sub New()
            mLEEP_BackCalculationLayers = Nothing
            mLEEP_BackCalculationRMSEs = Nothing
            mLEEP_BackCalculationDefls = Nothing
        End Sub

        Public Property DepthOfBedrock As Double Implements IAmALEEP_NDT.DepthOfBedrock
            Get
                ' The first argument names the column that is read. StationDMI shows this, where
                ' the fallback reads the StationName column while the second argument stays the
                ' property name.
                Return MyBase.DoubleValue("DepthOfBedrock", "DepthOfBedrock")
            End Get
            Set(value As Double)
                MyBase.DoubleValue("DepthOfBedrock", "DepthOfBedrock") = value
            End Set
        End Property

        ''' <summary>
        ''' The order matters here. Base properties are copied and SaveChanges is called before any
        ''' child is added, so the child copies are made against a record that has already gone
        ''' through SaveChanges.
        ''' </summary>
        Protected Overrides Sub CopyPropertiesFromSource(srcDataRow As DataRow, srcObject As IHaveIdentity)
            MyBase.CopyPropertiesFromSource(srcDataRow, srcObject)
            SaveChanges()

            ' The source must be a LEEPNDT; any other IHaveIdentity fails this conversion before
            ' any child is copied.
            Dim srcNDT As LEEPNDT = srcObject
            ' Deflections are read through the Members sequence, while RMSEs and layers are
            ' enumerated from the source collections directly. Each item is copied with an empty
            ' string as the first argument.
            For Each BackCalculationDefl As IAmALEEP_BackCalculationDefl In srcNDT.BackCalculationDefls
                BackCalculationDeflsCollection.CopyAndAddNewItem("", BackCalculationDefl)
            Next
            For Each BackCalculationRMSE As IAmALEEP_BackCalculationRMSE In srcNDT.BackCalculationRMSEsCollection
                BackCalculationRMSEsCollection.CopyAndAddNewItem("", BackCalculationRMSE)
            Next
            For Each Layer As IAmALEEP_BackCalculationLayer In srcNDT.LayersCollection
                LayersCollection.CopyAndAddNewItem("", Layer)
            Next
        End Sub

        ''' <summary>
        ''' Linear search that returns the first station whose UniqueID equals the given UID, or
        ''' Nothing when none matches or the sequence is empty.
        ''' </summary>
        Private Function GetNDTStation(UID_Station As String, Stations As IEnumerable(Of IAmAnNDTFWDStationRaw)) As IAmAnNDTFWDStationRaw
            For Each Station As IAmAnNDTFWDStation In Stations
                If Station.UniqueID = UID_Station Then
                    Return Station
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Same first-match search as GetNDTStation, but over drops. It returns Nothing when no
        ''' UniqueID matches.
        ''' </summary>
        Private Function GetNDTDrop(UID_Drop As String, Drops As IEnumerable(Of IAmAnNDTFWDDropRaw)) As IAmAnNDTFWDDropRaw
            For Each Drop_ As IAmAnNDTFWDDrop In Drops
                If Drop_.UniqueID = UID_Drop Then
                    Return Drop_
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Resolves the drop in three steps. The drop row gives the station UID, and the station
        ''' row gives the file UID. The owner then returns the loaded file, whose stations and drops
        ''' are searched in memory. A missing drop row, file or station yields Nothing.
        ''' </summary>
        Public ReadOnly Property Drop As NDT_FWD_Readers.IAmAnNDTFWDDropRaw Implements IAmALEEP_NDT.Drop
            Get

                Dim UID_Drop As String = UID_NDTDrop
                ' Single quotes in the UID are doubled so the value stays inside the SQL string
                ' literal.
                Dim SQL As String = "SELECT * FROM [NDTDrop] WHERE [UID_DropID] = '" & Replace(UID_Drop, "'", "''") & "'"
                Dim ds As DataSet = DataAdapter.OpenDataset(SQL)
                ' If Tables(0) is Nothing, the null-conditional makes the comparison Nothing,
                ' which If treats as False, so the property returns Nothing.
                If ds.Tables(0)?.Rows.Count > 0 Then
                    Dim dr As DataRow = ds.Tables(0).Rows(0)

                    Dim UID_Station As String = ""
                    UID_Station = ds.Tables(0).Rows(0).Item("UID_StationID").ToString

                    SQL = "SELECT * FROM [NDTStation] WHERE [UID_StationID] = '" & Replace(UID_Station, "'", "''") & "'"
                    ds = DataAdapter.OpenDataset(SQL)

                    ' The station file UID comes from the first row of the station query result.
                    Dim UID_File As String = ds.Tables(0).Rows(0).Item("UID_StationFileUID").ToString
                    ' The file is looked up through the owning layer set, not loaded from the
                    ' database here.
                    Dim NDTFile As IAmAnNDTFWDFile = Owner.GetNDTFile(UID_File)
                    If NDTFile IsNot Nothing Then
                        Dim Station As NDT_FWD_Readers.IAmAnNDTFWDStationRaw = GetNDTStation(UID_Station, NDTFile.Stations)
                        If Station IsNot Nothing Then
                            ' UID_NDTDrop is read again here and is the same value held in
                            ' UID_Drop.
                            Return GetNDTDrop(UID_NDTDrop, Station.Drops)
                        End If
                    End If
                End If

                Return Nothing
            End Get
        End Property

        Public Shadows Property SortIndex As Integer Implements IAmALEEP_NDT.SortIndex
            Get
                Return MyBase.IntegerValue("SortIndex", "SortIndex")
            End Get
            Set(value As Integer)
                MyBase.IntegerValue("SortIndex", "SortIndex") = value
            End Set
        End Property

        ''' <summary>
        ''' Uses the same DepthOfBedrock column as DepthOfBedrock and engDepthOfBedrock, but goes
        ''' through the base uInch2Millimeter accessor under its own property name.
        ''' </summary>
        Public Shadows Property uDepthOfBedrock As Double Implements IAmALEEP_NDT.uDepthOfBedrock
            Get
                Return MyBase.uInch2Millimeter("DepthOfBedrock", "uDepthOfBedrock")
            End Get
            Set(value As Double)
                MyBase.uInch2Millimeter("DepthOfBedrock", "uDepthOfBedrock") = value
            End Set
        End Property

        Public Property UID_LEEPNDT As String Implements IAmALEEP_NDT.UID_LEEPNDT
            Get
                Return MyBase.StringValue("UID_LEEPNDT", "UID_LEEPNDT")
            End Get
            Set(value As String)
                MyBase.StringValue("UID_LEEPNDT", "UID_LEEPNDT") = value
            End Set
        End Property

        Public Shadows Property UID_LEEPNDTLayerset As String Implements IAmALEEP_NDT.UID_LEEPNDTLayerset
            Get
                Return MyBase.StringValue("UID_LEEPNDTLayerset", "UID_LEEPNDTLayerset")
            End Get
            Set(value As String)
                MyBase.StringValue("UID_LEEPNDTLayerset", "UID_LEEPNDTLayerset") = value
            End Set
        End Property

        Public Shadows Property UID_NDTDrop As String Implements IAmALEEP_NDT.UID_NDTDrop
            Get
                Return MyBase.StringValue("UID_NDTDrop", "UID_NDTDrop")
            End Get
            Set(value As String)
                MyBase.StringValue("UID_NDTDrop", "UID_NDTDrop") = value
            End Set
        End Property

#Region " Object Properties "

        ''' <summary>
        ''' Backing field for the lazily built layer collection. It stays Nothing until
        ''' LEEP_BackCalculationLayersObject is first read.
        ''' </summary>
        Private mLEEP_BackCalculationLayers As LEEPBackCalculationLayers
        Public ReadOnly Property Layers As IEnumerable(Of IAmALEEP_BackCalculationLayer) Implements IAmALEEP_NDT.Layers
            Get
                Return LayersCollection.Members
            End Get
        End Property
        ''' <summary>
        ''' Returns the same cached instance as Layers and the XML accessor, so changes made through
        ''' any of them are visible through the others.
        ''' </summary>
        Public ReadOnly Property LayersCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IAmALEEP_BackCalculationLayer) Implements pcToolsCore.IAmALEEP_NDT.LayersCollection
            Get
                Return LEEP_BackCalculationLayersObject
            End Get
        End Property

        ''' <summary>
        ''' Friend accessor that exposes the same layer collection as IReadWriteXML, so XML read and
        ''' write act on the cached instance.
        ''' </summary>
        Friend ReadOnly Property LEEP_BackcalculationLayersForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
            Get
                Return LEEP_BackCalculationLayersObject
            End Get
        End Property
        ''' <summary>
        ''' Created once with this record as parent and the record's DataAdapter. Later reads reuse
        ''' that instance.
        ''' </summary>
        Private ReadOnly Property LEEP_BackCalculationLayersObject As LEEPBackCalculationLayers
            Get
                If mLEEP_BackCalculationLayers Is Nothing Then
                    mLEEP_BackCalculationLayers = New LEEPBackCalculationLayers(Me, DataAdapter)
                End If
                Return mLEEP_BackCalculationLayers
            End Get
        End Property

        ''' <summary>
        ''' Backing field for the RMSE collection. It follows the same lazy pattern as the layers.
        ''' </summary>
        Private mLEEP_BackCalculationRMSEs As LEEPBackCalculationRMSEs
        Public ReadOnly Property BackCalculationRMSEs As IEnumerable(Of IAmALEEP_BackCalculationRMSE) Implements IAmALEEP_NDT.BackCalculationRMSEs
            Get
                Return BackCalculationRMSEsCollection.Members
            End Get
        End Property
        Public ReadOnly Property BackCalculationRMSEsCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IAmALEEP_BackCalculationRMSE) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationRMSEsCollection
            Get
                Return LEEPBackCalculationRMSEsObject
            End Get
        End Property

        Friend ReadOnly Property LEEP_BackCalculationRMSEsForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
            Get
                Return LEEPBackCalculationRMSEsObject
            End Get
        End Property
        ''' <summary>
        ''' Built on first access with this record as parent, and cached after that.
        ''' </summary>
        Private ReadOnly Property LEEPBackCalculationRMSEsObject As LEEPBackCalculationRMSEs
            Get
                If mLEEP_BackCalculationRMSEs Is Nothing Then
                    mLEEP_BackCalculationRMSEs = New LEEPBackCalculationRMSEs(Me, DataAdapter)
                End If
                Return mLEEP_BackCalculationRMSEs
            End Get
        End Property


        ''' <summary>
        ''' Backing field for the deflection collection, also created lazily.
        ''' </summary>
        Private mLEEP_BackCalculationDefls As LEEPBackCalculationDefls
        Public ReadOnly Property BackCalculationDefls As IEnumerable(Of IAmALEEP_BackCalculationDefl) Implements IAmALEEP_NDT.BackCalculationDefls
            Get
                Return BackCalculationDeflsCollection.Members
            End Get
        End Property
        Public ReadOnly Property BackCalculationDeflsCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IAmALEEP_BackCalculationDefl) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationDeflsCollection
            Get
                Return LEEPBackCalculationDeflsObject
            End Get
        End Property

        Friend ReadOnly Property LEEPBackCalculationDeflsForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML
            Get
                Return LEEPBackCalculationDeflsObject
            End Get
        End Property
        ''' <summary>
        ''' Built on first access with this record as parent, and cached after that.
        ''' BackCalculationDeflsByIteration reads through this instance.
        ''' </summary>
        Private ReadOnly Property LEEPBackCalculationDeflsObject As LEEPBackCalculationDefls
            Get
                If mLEEP_BackCalculationDefls Is Nothing Then
                    mLEEP_BackCalculationDefls = New LEEPBackCalculationDefls(Me, DataAdapter)
                End If
                Return mLEEP_BackCalculationDefls
            End Get
        End Property
#End Region

        Public Shadows Property ActiveBasin As Boolean Implements IAmALEEP_NDT.ActiveBasin
            Get
                Return MyBase.BooleanValue("ActiveBasin", "ActiveBasin")
            End Get
            Set(value As Boolean)
                MyBase.BooleanValue("ActiveBasin", "ActiveBasin") = value
            End Set
        End Property

        Public Shadows Property BasinError As Double Implements IAmALEEP_NDT.BasinError
            Get
                Return MyBase.DoubleValue("BasinError", "BasinError")
            End Get
            Set(value As Double)
                MyBase.DoubleValue("BasinError", "BasinError") = value
            End Set
        End Property

        Public Shadows Property ModulusError As Double Implements IAmALEEP_NDT.ModulusError
            Get
                Return MyBase.DoubleValue("ModulusError", "ModulusError")
            End Get
            Set(value As Double)
                MyBase.DoubleValue("ModulusError", "ModulusError") = value
            End Set
        End Property

        Public Shadows Property RepBasin As Boolean Implements IAmALEEP_NDT.RepBasin
            Get
                Return MyBase.BooleanValue("RepBasin", "RepBasin")
            End Get
            Set(value As Boolean)
                MyBase.BooleanValue("RepBasin", "RepBasin") = value
            End Set
        End Property

        ''' <summary>
        ''' A stored StationDMI of zero or less falls back to the StationName column read as a
        ''' double. For example, if StationDMI gives 0 and StationName gives 1250, the getter
        ''' returns 1250. The setter writes only the StationDMI column.
        ''' </summary>
        Public Shadows Property StationDMI As Double Implements IAmALEEP_NDT.StationDMI
            Get
                Dim res = MyBase.DoubleValue("StationDMI", "StationDMI")
                If res <= 0.0D Then
                    res = MyBase.DoubleValue("StationName", "StationDMI")
                End If
                Return res

            End Get
            Set(value As Double)
                MyBase.DoubleValue("StationDMI", "StationDMI") = value
            End Set
        End Property

        Public Shadows Property TotalIterations As Integer Implements IAmALEEP_NDT.TotalIterations
            Get
                Return MyBase.IntegerValue("TotalIterations", "TotalIterations")
            End Get
            Set(value As Integer)
                MyBase.IntegerValue("TotalIterations", "TotalIterations") = value
            End Set
        End Property

        Public Shadows Property DropNumber As Integer Implements IAmALEEP_NDT.DropNumber
            Get
                Return MyBase.IntegerValue("DropNumber", "DropNumber")
            End Get
            Set(value As Integer)
                MyBase.IntegerValue("DropNumber", "DropNumber") = value
            End Set
        End Property

        Public Shadows Property HitLimit As Boolean Implements IAmALEEP_NDT.HitLimit
            Get
                Return MyBase.BooleanValue("HitLimit", "HitLimit")
            End Get
            Set(value As Boolean)
                MyBase.BooleanValue("HitLimit", "HitLimit") = value
            End Set
        End Property

        ''' <summary>
        ''' DepthOfBedrock holds millimetres. The getter converts to inches (254 mm gives 10 in) and
        ''' the setter converts inches back to millimetres (10 in is stored as 254).
        ''' </summary>
        Public Shadows Property engDepthOfBedrock As Double Implements IAmALEEP_NDT.engDepthOfBedrock
            Get
                Return SMS04.Main.Measurements.Length.Convert(SMS04.pcLengthUnits.Millimeter, SMS04.pcLengthUnits.Inch, DepthOfBedrock)
            End Get
            Set(value As Double)
                DepthOfBedrock = SMS04.Main.Measurements.Length.Convert(SMS04.pcLengthUnits.Inch, SMS04.pcLengthUnits.Millimeter, value)
            End Set
        End Property

        ''' <summary>
        ''' Returns a new list of the deflections whose Iteration equals the argument; it is empty
        ''' when none match. A negative Offset marks a value that was not saved. For such items the
        ''' sensor offset is looked up and assigned to the item itself before it is added, so the
        ''' caller and the collection see the same updated object.
        ''' </summary>
        Public Function BackCalculationDeflsByIteration(iteration As Integer) As IEnumerable(Of IAmALEEP_BackCalculationDefl) Implements IAmALEEP_NDT.BackCalculationDeflsByIteration
            Dim result As New List(Of IAmALEEP_BackCalculationDefl)
            For Each defl As IAmALEEP_BackCalculationDefl In BackCalculationDefls
                If defl.Iteration = iteration Then
                    'Offset was not saved, so look it up from the sensor
                    If defl.Offset < 0 Then
                        defl.Offset = GetOffsetFromLeepDeflUID(defl.UID_NDTDefl)
                    End If
                    result.Add(defl)
                End If
            Next
            Return result
        End Function
        ''' <summary>
        ''' Joins NDTSensor to NDTDropDeflection on the sensor ID and reads XOffset for the given
        ''' deflection UID. It returns 0 when no row is found.
        ''' </summary>
        Private Function GetOffsetFromLeepDeflUID(LEEPDeflUID As String) As Double
            Dim result As Double = 0.0D
            Dim sql As String = "select XOffset from [NDTSensor] inner join [NDTDropDeflection] on NDTSensor.[UID_SensorID] = NDTDropDeflection.[UID_DeflectionSensorID] where NDTDropDeflection.[UID_DeflectionID] = '" & Replace(LEEPDeflUID, "'", "''") & "'"
            Dim ds As DataSet = DataAdapter.OpenDataset(sql)
            ' Only the first column of the first row is used. If the join returns several rows,
            ' the rest are ignored.
            If ds.Tables(0).Rows.Count > 0 Then
                ' TryParse sets result to 0 when the text cannot be parsed, so an empty or
                ' non-numeric XOffset also returns 0.
                Double.TryParse(ds.Tables(0)(0).Item(0).ToString, result)
            End If
            Return result
        End Function
    End Class

End Namespace
