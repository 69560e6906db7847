' Builds the fixed collection of traffic area types: four airfield areas, A to D, and two road
' areas, Roads and Parking. Each is a private subclass that carries its names and default wander
' width. The Friend constructor adds them in the order A, B, C, D, P, R and keeps a field for
' each, so the named properties return the same instances. It then sorts them into airfield and
' road subcollections by UniqueID. Every type shares a minimum wander width of 0 and a maximum of
' 140.
Namespace pcToolsCore.StaticLibraryTypes
    Public NotInheritable Class TrafficAreaTypes
        Inherits DefICollectObjectsWithAReadonlyName(Of ITrafficAreaType)
        Implements IListTrafficAreaTypes

        ''' <summary>
        ''' Parking is added before Roads, so RoadAreaTypes lists Parking first and Roads second.
        ''' </summary>
        Friend Sub New()
            mAreaA = New AreaA
            Add(mAreaA)

            mAreaB = New AreaB
            Add(mAreaB)

            mAreaC = New AreaC
            Add(mAreaC)

            mAreaD = New AreaD
            Add(mAreaD)

            mAreaP = New AreaP
            Add(mAreaP)

            mAreaR = New AreaR
            Add(mAreaR)

            ' now load the subcollections
            mAirfieldTrafficAreaTypes = New List(Of ITrafficAreaType)
            mRoadTrafficAreaTypes = New List(Of ITrafficAreaType)
            ' Routing depends on these literal IDs matching the strings passed in the Area
            ' constructors. A type whose ID matches neither case falls through to Case Else and
            ' joins no subcollection, although it stays in the main collection.
            For Each trafficAreaType In Me
                Select Case trafficAreaType.UniqueID
                    Case "0-A-RunwayEndsPrimaryTaxiways", "1-B-ParkingAreasAprons", "2-C-RnyInsideScndTaxiHanger", "3-D-RnwyEdgesOverruns"
                        mAirfieldTrafficAreaTypes.Add(trafficAreaType)
                    Case "0 - area roads", "1 - area parking"
                        mRoadTrafficAreaTypes.Add(trafficAreaType)
                    Case Else
                End Select
            Next
        End Sub

        ''' <summary>
        ''' R and P reuse the values of A and B (0 and 1), so Enumeration alone cannot tell Roads
        ''' from Area A or Parking from Area B. UniqueID or the subcollections can.
        ''' </summary>
        Public Enum IDs
            A
            B
            C
            D
            R = A
            P = B
        End Enum

        Public MustInherit Class EMTrafficAreaType
            Inherits DefCommon
            Implements ITrafficAreaType
            ''' <summary>
            ''' Name, inherited from DefCommon, returns LongName, while ToString returns ShortName;
            ''' for AreaA these are "Traffic Area A" and "Area A". The minimum and maximum wander
            ''' widths are set here for every type, and only the default comes from the subclass.
            ''' </summary>
            Public Sub New(UniqueID As String, LongName As String, ShortName As String, DefWanderWidth As Double, Enumeration As IDs)
                MyBase.New(UniqueID, LongName, CInt(Enumeration))
                mLongName = LongName
                mShortName = ShortName
                mMinWanderWidth = 0
                mDefWanderWidth = DefWanderWidth
                mMaxWanderWidth = 140
            End Sub
            ''' <summary>
            ''' Overloads hides DefCommon's Integer Enumeration with a typed one. The stored value
            ''' is CInt(Enumeration), so AreaP stores 1 and reads back as IDs value 1, the same as
            ''' IDs.B.
            ''' </summary>
            Public Overloads ReadOnly Property Enumeration As IDs Implements ITrafficAreaType.Enumeration
                Get
                    Return CType(MyBase.Enumeration, IDs)
                End Get
            End Property
            Public Overrides Function ToString() As String
                Return ShortName
            End Function
            ReadOnly Property LongName As String Implements ITrafficAreaType.LongName
                Get
                    Return mLongName
                End Get
            End Property
            ReadOnly Property ShortName As String Implements ITrafficAreaType.ShortName
                Get
                    Return mShortName
                End Get
            End Property
            ReadOnly Property MinWanderWidth As Double Implements ITrafficAreaType.MinWanderWidth
                Get
                    Return mMinWanderWidth
                End Get
            End Property
            ReadOnly Property DefWanderWidth As Double Implements ITrafficAreaType.DefWanderWidth
                Get
                    Return mDefWanderWidth
                End Get
            End Property
            ReadOnly Property MaxWanderWidth As Double Implements ITrafficAreaType.MaxWanderWidth
                Get
                    Return mMaxWanderWidth
                End Get
            End Property

            Private mLongName As String
            Private mShortName As String
            Private mMinWanderWidth As Double
            Private mDefWanderWidth As Double
            Private mMaxWanderWidth As Double
        End Class

        Private Class AreaA
            Inherits EMTrafficAreaType
            Public Sub New()
                ' Area A has a default wander width of 70, half the maximum of 140 that B, C and D
                ' use as their default.
                MyBase.New("0-A-RunwayEndsPrimaryTaxiways", "Traffic Area A", "Area A", 70.0, IDs.A)
            End Sub
        End Class

        Private Class AreaB
            Inherits EMTrafficAreaType
            Public Sub New()
                MyBase.New("1-B-ParkingAreasAprons", "Traffic Area B", "Area B", 140.0, IDs.B)
            End Sub
        End Class

        Private Class AreaC
            Inherits EMTrafficAreaType
            Public Sub New()
                MyBase.New("2-C-RnyInsideScndTaxiHanger", "Traffic Area C", "Area C", 140.0, IDs.C)
            End Sub
        End Class

        Private Class AreaD
            Inherits EMTrafficAreaType
            Public Sub New()
                MyBase.New("3-D-RnwyEdgesOverruns", "Traffic Area D", "Area D", 140.0, IDs.D)
            End Sub
        End Class

        Private Class AreaR
            Inherits EMTrafficAreaType
            Public Sub New()
                ' Roads and Parking share a default of 33.35, within the 0 to 140 range set in the
                ' base constructor.
                MyBase.New("0 - area roads", "Road Areas", "Roads", 33.35, IDs.R)
            End Sub
        End Class

        Private Class AreaP
            Inherits EMTrafficAreaType
            Public Sub New()
                MyBase.New("1 - area parking", "Parking Areas", "Parking", 33.35, IDs.P)
            End Sub
        End Class

        ''' <summary>
        ''' Builds a new single-item list on every read. Its item comes from
        ''' pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA rather than from this instance's
        ''' mAreaA.
        ''' </summary>
        ReadOnly Property UnsurfacedTrafficAreaTypes As IEnumerable(Of ITrafficAreaType) Implements IListTrafficAreaTypes.UnsurfacedTrafficAreaTypes
            Get
                Return New List(Of ITrafficAreaType) From {pcStaticLibrary.Types.TrafficAreaTypes.TrafficAreaA}
            End Get
        End Property
        ReadOnly Property TrafficAreaA As ITrafficAreaType Implements IListTrafficAreaTypes.TrafficAreaA
            Get
                Return mAreaA
            End Get
        End Property
        ReadOnly Property TrafficAreaB As ITrafficAreaType Implements IListTrafficAreaTypes.TrafficAreaB
            Get
                Return mAreaB
            End Get
        End Property
        ReadOnly Property TrafficAreaC As ITrafficAreaType Implements IListTrafficAreaTypes.TrafficAreaC
            Get
                Return mAreaC
            End Get
        End Property
        ReadOnly Property TrafficAreaD As ITrafficAreaType Implements IListTrafficAreaTypes.TrafficAreaD
            Get
                Return mAreaD
            End Get
        End Property
        ReadOnly Property TrafficAreaR As ITrafficAreaType Implements IListTrafficAreaTypes.TrafficAreaR
            Get
                Return mAreaR
            End Get
        End Property
        ReadOnly Property TrafficAreaP As ITrafficAreaType Implements IListTrafficAreaTypes.TrafficAreaP
            Get
                Return mAreaP
            End Get
        End Property

        ''' <summary>
        ''' Returns the list built in the constructor, not a copy, holding A, B, C and D in that
        ''' order.
        ''' </summary>
        ReadOnly Property AirfieldTrafficAreaTypes As IEnumerable(Of ITrafficAreaType) Implements IListTrafficAreaTypes.AirfieldTrafficAreaTypes
            Get
                Return mAirfieldTrafficAreaTypes
            End Get
        End Property
        ReadOnly Property RoadAreaTypes As IEnumerable(Of ITrafficAreaType) Implements IListTrafficAreaTypes.RoadAreaTypes
            Get
                Return mRoadTrafficAreaTypes
            End Get
        End Property

        ''' <summary>
        ''' Filled once by the constructor; no shown code changes it afterwards.
        ''' </summary>
        Private mAirfieldTrafficAreaTypes As List(Of ITrafficAreaType)
        Private mRoadTrafficAreaTypes As List(Of ITrafficAreaType)

        ''' <summary>
        ''' Each field holds the same object that was added to the collection, so a named property
        ''' and enumeration give identical instances.
        ''' </summary>
        Private mAreaA As ITrafficAreaType
        Private mAreaB As ITrafficAreaType
        Private mAreaC As ITrafficAreaType
        Private mAreaD As ITrafficAreaType
        Private mAreaR As ITrafficAreaType
        Private mAreaP As ITrafficAreaType
    End Class
End Namespace
