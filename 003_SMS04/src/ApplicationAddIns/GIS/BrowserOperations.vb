' Contracts for GIS add-ins that feed a map view. IProvideGISReportData supplies the report
' DataSet, its class and key field, and a list of themes. Each theme carries annotations that pair
' a value range with text and a colour. IDescribeAnEventPoint places one inventory or event item
' at UTM coordinates and carries the fill and point style enumerations used for drawing.
' IManageGISMarkers supplies marker rows, restyles each row through ApplyTheme, and answers a
' clicked point in one of four detail formats chosen by ShowDetailsType.
Namespace ApplicationAddIns.GIS

    'The IAmanAddInMenuItem interface starts of the call chain by being clicked by the user.
    'The connected method is requestmenuitemclick.  The AddIn should then create a view and cause it
    'to be loaded.  How that occure is clearly dependent upon the Apps host and the GUI it uses.
    Public Interface IProvideGISReportData
        Inherits Actions.IAmAddInAction

        ''' <summary>
        ''' Along with the DataSet, the three ByRef arguments let the provider pass back a checksum
        ''' string and two Boolean flags about how the data was supplied, which the caller reads
        ''' after the call returns.
        ''' </summary>
        Function Datasource(ByRef ServerChecksum As String, ByRef DataCopied As Boolean, ByRef InMemoryDataProvided As Boolean) As System.Data.DataSet
        ReadOnly Property ClassUniqueID() As String
        ''' <summary>
        ''' Names the column of the Datasource rows that carries an inventory item UID, tying each
        ''' row to an item of the class in ClassUniqueID.
        ''' </summary>
        ReadOnly Property InventoryItemUIDFieldName() As String
        ''' <summary>
        ''' Each theme can be cloned onto another key field and name, and supplies annotations that
        ''' map a low-to-high value range onto text and a colour.
        ''' </summary>
        Function Themes() As IList(Of IDescribeGISThemeData)
        Sub OnFileOpen()
    End Interface


    ''' <summary>
    ''' Position comes as a UTM X, Y pair of doubles; the item and the event are each identified by
    ''' a class UID plus their own UID, with the item name alongside.
    ''' </summary>
    Public Interface IDescribeAnEventPoint
        ReadOnly Property UTM_X() As Double
        ReadOnly Property UTM_Y() As Double
        ReadOnly Property ItemClassUniqueID() As String
        ReadOnly Property ItemUniqueID() As String
        ReadOnly Property ItemName() As String
        ReadOnly Property EventClassUniqueID() As String
        ReadOnly Property EventUniqueID() As String


        ''' <summary>
        ''' Values run 0 to 10 with no gaps, and None is 0, so an unset variable of this type means
        ''' no fill.
        ''' </summary>
        Enum FillStyles
            None = 0
            Solid = 1
            Horizontal = 2
            Vertical = 3
            UpwardDiagonal = 4
            DownwardDiagonal = 5
            Cross = 6
            DiagonalCross = 7
            LightGray = 8
            Gray = 9
            DarkGray = 10
        End Enum

        'The following are keyed to Microsoft's Webdings font.
        Enum PointStyles
            Circle = 0
            Star = 1
            Rhombus = 2
            Square = 3
            Triangle = 4
            Cross = 5
            CircleWithSmallCenter = 6
            CircleWithLargeCenter = 7
            SquareWithSmallCenter = 8
            SquareWithLargeCenter = 9
            Arrow = 10
            Airport = 222
            Alcohol = 153
            Alpinehut = 100
            Archaeological = 202
            Archery = 181
            ArtGallery = 203
            Atm = 139
            Bakery = 154
            Bank = 140
            Bar = 124
            Baseball = 182
            Battlefield = 204
            Beach = 205
            BedAndBreakfast = 101
            Bench = 107
            Bicycle = 155
            Book = 156
            BoundaryAdministrative = 142
            BusStation = 223
            BusStop = 224
            Butcher = 157
            Cafe = 125
            Camping = 102
            Car = 158
            CaravanPark = 103
            CarRepair = 159
            CarShare = 225
            Casino = 206
            Castle = 207
            Cinema = 208
            Clothes = 160
            Confectionery = 161
            Coniferous = 136
            ConiferousAndDeciduous = 137
            Convienence = 162
            Court = 108
            Cricket = 183
            CurrencyExchange = 141
            Deciduous = 138
            Dentist = 130
            Diving = 184
            Diy = 163
            Doctors = 131
            Drinkingtap = 126
            Embassy = 143
            Estateagent = 164
            Fastfood = 127
            Firestation = 109
            Fish = 165
            Fountain = 209
            Fuel = 226
            GardenCentre = 166
            Gift = 167
            Golf = 185
            Greengrocer = 168
            Gym = 186
            Hairdresser = 169
            Hifi = 170
            Hillclimbing = 187
            HorseRacing = 188
            Hospital = 132
            Hotel = 104
            Iceskating = 189
            Information = 110
            Jetski = 190
            Jewelry = 171
            Laundrette = 172
            LeisureCentre = 191
            Library = 111
            Lighthouse = 227
            Marina = 228
            Memorial = 210
            Mine = 144
            MobilePhone = 173
            Monument = 211
            Motorcycle = 174
            Motorracing = 192
            Museum = 212
            Music = 175
            Nursery = 121
            Opticians = 133
            Parking = 229
            ParkingBicycle = 230
            ParkingCar = 231
            ParkingCarPaid = 232
            Peak = 145
            Pet = 176
            Pharmacy = 134
            Photo = 177
            Picnic = 213
            PlaceCity = 146
            ''' <summary>
            ''' At 240 this is the largest value in the enum, so a table indexed by value needs 241
            ''' entries.
            ''' </summary>
            PlaceOfWorship = 240 'Don't change this number.  
            PlaceTown = 147
            PlaceVillage = 148
            Playground = 193
            PointOfInterest = 149
            Police = 112
            Port = 233
            PostBox = 113
            PostOffice = 114
            Prison = 115
            Pub = 128
            Recycling = 116
            RentalBicycle = 234
            RentalCar = 235
            Restaurant = 129
            Ruin = 214
            Sailing = 194
            School = 122
            Shelter = 105
            Skiing = 195
            Snooker = 196
            Soccer = 197
            SteamTrain = 215
            Supermarket = 178
            SurveyPoint = 117
            SwimmingIndoor = 198
            SwimmingOutdoor = 199
            Tackle = 179
            TaxiRank = 236
            Telephone = 118
            Tennis = 200
            Theatre = 216
            Toilets = 119
            TowerCommunications = 150
            TowerPower = 151
            TowerWater = 152
            TrafficLights = 237
            TrainStation = 238
            TramStop = 239
            University = 123
            Veterinary = 135
            VideoRental = 180
            ViewPoint = 217
            WasteBin = 120
            Waterwheel = 218
            Windmill = 219
            Windsurfing = 201
            Wreck = 220
            YouthHostel = 106
            Zoo = 221
        End Enum

    End Interface

    ''' <summary>
    ''' LowValue and HighValue are strings, so any range test needs the caller to convert them;
    ''' Color is an Integer rather than a Drawing.Color.
    ''' </summary>
    Public Interface IAmAGISReportAnnotation
        ReadOnly Property ItemText() As String
        ReadOnly Property LowValue() As String
        ReadOnly Property HighValue() As String
        ReadOnly Property Color() As Integer
    End Interface

    Public Interface IDescribeGISThemeData
        Enum Types
            ClassRenderer
            PresetRenderer
        End Enum
        ''' <summary>
        ''' Produces a theme bound to the given key field and name from this one.
        ''' </summary>
        Function Clone(ByVal KeyFieldName As String, ByVal Name As String) As IDescribeGISThemeData
        ReadOnly Property Annotations() As IList(Of IAmAGISReportAnnotation)
    End Interface

    Public Interface IManageGISMarkers
        Inherits ApplicationAddIns.Actions.IAmAddInAction
        ''' <summary>
        ''' Hundreds give the main group and the remainder a variant; within a group 20 marks images
        ''' (620, 720, 820, 920), and integer division by 100 gives 6 for each of 600, 620, 680 and
        ''' 685.
        ''' </summary>
        Enum MarkerCategories
            Network_Inventory = 100
            Branch_Inventory = 200
            Section_Inventory = 300
            Sample_Inventory = 400
            Work_SeriesData = 500
            Inspection_SeriesData = 600
            InspectionImages_SeriesData = 620
            Structural_SectionSeriesData = 680
            LoadDefect_SectionSeriesData = 685
            Sample_SeriesData = 700
            SampleImages_SeriesData = 720
            Structural_SanmpleSeriesData = 790
            Distress_SeriesData = 800
            DistressImages_SeriesData = 820
            Structural_GPSOnlySeriesData = 890
            Other = 900
            OtherImages = 920
            Other_GPSOnly = 950
        End Enum

        ''' <summary>
        ''' SubCategoryIndex is Optional and ByRef, so a caller that needs the sub-index passes a
        ''' variable and reads it afterwards, and one that doesn't can omit it.
        ''' </summary>
        Function MarkerCategory(Optional ByRef SubCategoryIndex As Integer = 0) As MarkerCategories
        ReadOnly Property AllowDesktopCache() As Boolean
        Function GetMarkerValues() As DataSet
        ''' <summary>
        ''' Five defaults go in by value and five results come back ByRef in the same order; a
        ''' result the implementation never assigns keeps whatever the caller passed in, so callers
        ''' can seed each result with its default.
        ''' </summary>
        Sub ApplyTheme(ByVal Row As DataRowView, ByVal DefaultFontColor As Drawing.Color, ByVal DefaultFillColor As Drawing.Color, ByVal DefaultSymbolSize As Integer, _
                       ByVal DefaultFontSize As Integer, ByVal DefaultPointStyle As IDescribeAnEventPoint.PointStyles, _
                       ByRef FontColor As Drawing.Color, ByRef FillColor As Drawing.Color, ByRef SymbolSize As Integer, _
                       ByRef FontSize As Integer, ByRef PointStyle As IDescribeAnEventPoint.PointStyles)
        Enum ShowDetailTypes
            HandledInternally
            SimpleText
            HTMLText
            DataTable
        End Enum
        ''' <summary>
        ''' Each member matches by name one of the four methods below, telling the host which one to
        ''' call when a point's details are requested.
        ''' </summary>
        ReadOnly Property ShowDetailsType() As ShowDetailTypes
        Function SimpleText(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) As String
        Function HTMLText(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) As String
        ''' <summary>
        ''' Beside the table, four ByRef values come back: a size or quantity string, a column
        ''' number and two SYS strings.
        ''' </summary>
        Function DataTable(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint, ByRef SizeOrQuantity As String, ByRef ColumnNumber As Integer, ByRef SYS_Number As String, ByRef SYS_Units As String) As System.Data.DataTable
        Sub HandleRequestEventData(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint)
        ReadOnly Property SymbolSize() As Integer
        ReadOnly Property FontSize() As Integer

    End Interface

End Namespace
