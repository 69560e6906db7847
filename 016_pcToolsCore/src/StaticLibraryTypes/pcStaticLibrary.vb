' Loads the application's fixed lookup data from a DataSet once and serves it as read-only named
' lists through a single shared instance. A caller runs Initialize with a DataSet whose tables
' have known names. The private constructor then hands each table to a private list class, which
' wraps each row in a small named item object. Some lists are not read from the DataSet at all:
' they come from other static library types, field initializers or hard-coded values, and some of
' these are built lazily on first access. Types stays Nothing until Initialize has run.
Imports SMS04.ApplicationAddIns
Imports EngineeringModule

Namespace pcToolsCore.StaticLibraryTypes
''' <summary>
''' A NotInheritable class whose constructor is Private, so the shared Initialize method is the only
''' way to create an instance.
''' </summary>
Public NotInheritable Class pcStaticLibrary

    ''' <summary>
    ''' Builds every DataSet-backed list at once, so all of them are ready before Types hands out
    ''' the instance. Each table is looked up by name with DataSet.Tables, which returns Nothing for
    ''' an absent name; a list constructor that enumerates tbl.Rows would then throw
    ''' NullReferenceException. Lists such as PavementUseCategories come from field initializers and
    ''' do not depend on ds.
    ''' </summary>
    Private Sub New(ByVal ds As DataSet)
        mBaseThicknessNumbers = New BaseThicknessNumbersList(ds.Tables("BaseThicknessNumbers"))
        mPavementSurfaceCategories = New PavementSurfaceCategoriesList(ds.Tables("PavementSurfaceCategories"))
        mFrostTypes = New FrostTypesAvailable(ds.Tables("FrostTypes"))
        mLayerTypes = New LayerTypesList(ds.Tables("LayerTypes"))
        mModulusCalculationTypes = New ModulusCalculationTypesList(ds.Tables("ModulusCalculationTypes"))
        mShapeTypes = New ShapeTypesList(ds.Tables("ShapeTypes"))
        mSubgradeCategoryTypes = New SubgradeCategoryTypesList(ds.Tables("SubgradeCategoryTypes"))
        mSurfaceThicknessNumbers = New SurfaceThicknessNumbersList(ds.Tables("SurfaceThicknessNumbers"))
        mTrafficPatternTypes = New TrafficPatternTypesList(ds.Tables("TrafficPatternTypes"))
        mDCPHammerTypes = New DCPHammerTypesList(ds.Tables("DCPHammers"))
        mDCPSoilCorrelationTypes = New DCPSoilCorrelationTypesList(ds.Tables("DCPSoilCorrelations"))
    End Sub

#Region "Classes"

#Region "BaseThicknessNumber"
    ''' <summary>
    ''' Holds one BaseThicknessNumber per row of the BaseThicknessNumbers table, kept in row order.
    ''' </summary>
    Private Class BaseThicknessNumbersList
        Inherits DefICollectObjectsWithAReadonlyName(Of IBaseThicknessNumber)
        Implements IListBaseThicknessNumbers
        Public Sub New(ByVal tbl As DataTable)
            For Each row As DataRow In tbl.Rows
                Add(New BaseThicknessNumber(row))
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Keeps only the row's UniqueId as its identifier and the Description as its name; any other
    ''' column is ignored.
    ''' </summary>
    Private Class BaseThicknessNumber
        Inherits DefIHaveAReadonlyName
        Implements IBaseThicknessNumber
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
        End Sub
    End Class
#End Region
#Region "Frost"
    ''' <summary>
    ''' Builds one Frost item per FrostTypes row. Each item carries the strength-capping rules used
    ''' by the two FrostStrength methods.
    ''' </summary>
    Private Class FrostTypesAvailable
        Inherits DefICollectObjectsWithAReadonlyName(Of IFrostType)
        Implements IListFrostTypes
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New Frost(Row))
            Next
        End Sub
    End Class

    Private Class Frost
        Inherits DefIHaveAReadonlyName
        Implements IFrostType
        ''' <summary>
        ''' A value of -1 turns the cap off in FlexibleFrostStrength; any value above -1 is an upper
        ''' bound.
        ''' </summary>
        Private mFrostStrength As Double
        ''' <summary>
        ''' A value of -1 makes RigidFrostStrength return the non-frost strength unchanged;
        ''' otherwise it is the intercept of the linear thickness formula.
        ''' </summary>
        Private mConstant As Double
        Private mMultiplier As Double
        Private mDefaultValue As Double

        ''' <summary>
        ''' The numeric columns are read through AllowNull.DoubleValue rather than direct casts, so
        ''' that database nulls reach that helper before any conversion happens.
        ''' </summary>
        Public Sub New(Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
            mFrostStrength = AllowNull.DoubleValue(Row("FrostStrength"))
            mConstant = AllowNull.DoubleValue(Row("Constant"))
            mMultiplier = AllowNull.DoubleValue(Row("Multiplier"))
            mDefaultValue = AllowNull.DoubleValue(Row("DefaultValue"))
        End Sub

        ''' <summary>
        ''' Returns the smaller of the input strength and this type's frost strength, unless the
        ''' frost strength is -1 or below. Example: frost strength 5 with input 8 returns 5; input 3
        ''' returns 3; frost strength -1 returns the input unchanged.
        ''' </summary>
        Public Function FlexibleFrostStrength(pNonFrostStrength As Double) As Double Implements IFrostType.FlexibleFrostStrength
            If mFrostStrength > -1 And pNonFrostStrength > mFrostStrength Then
                Return mFrostStrength
            Else
                Return pNonFrostStrength
            End If
        End Function

        ''' <summary>
        ''' Computes a frost-adjusted strength from the thickness of the material above. Once
        ''' mConstant is not -1, the result no longer depends on pNonFrostStrength.
        ''' </summary>
        Public Function RigidFrostStrength(ByVal pNonFrostStrength As Double, ByVal pThicknessAbove As Double) As Double _
                                    Implements IFrostType.RigidFrostStrength
            If mConstant = -1 Then Return pNonFrostStrength
            ' Example: constant 2, multiplier 0.5 and a thickness above of 10 give 2 + 0.5 × 10 =
            ' 7. A thickness of zero or less skips the formula and returns mDefaultValue.
            If pThicknessAbove > 0 Then
                Return CDbl(mConstant) + CDbl(mMultiplier) * pThicknessAbove
            Else : Return mDefaultValue
            End If
        End Function

    End Class
#End Region
#Region "LayerTypeCategories"
    ''' <summary>
    ''' Copies its items from the shared LayerTypeCategories.LayerTypeCategoryByUID dictionary
    ''' instead of from a table. Item order therefore follows that dictionary's enumeration order.
    ''' </summary>
    Private Class LayerTypeCategoriesList
        Inherits DefICollectObjectsWithAReadonlyName(Of ILayerTypeCategory)
        Implements IListLayerTypeCategories
        Public Sub New()
            For Each item As ILayerTypeCategory In pcToolsCore.StaticLibraryTypes.LayerTypeCategories.LayerTypeCategoryByUID.Values
                Add(item)
            Next
        End Sub
    End Class
#End Region
#Region "LayerTypes"
    ''' <summary>
    ''' The tbl argument is not read. The items are taken from LayerTypes.LayerTypeByUID, so this
    ''' list reflects that dictionary at the moment of construction.
    ''' </summary>
    Private Class LayerTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of LayerType)
        Implements IListLayerTypes
        Public Sub New(tbl As DataTable)
            For Each item As LayerType In pcToolsCore.StaticLibraryTypes.LayerTypes.LayerTypeByUID.Values
                Add(item)
            Next
        End Sub
    End Class
#End Region
    ''' <summary>
    ''' Holds every row of the ModulusCalculationTypes table. It also sorts the rows by UniqueID
    ''' into category lists that are exposed as ListItemMembers properties.
    ''' </summary>
    Private Class ModulusCalculationTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of IModulusCalculationType)
        Implements IListModulusCalculationTypes
        ''' <summary>
        ''' All rows are added first, so that the second loop can walk the finished collection by
        ''' index using Count and Item.
        ''' </summary>
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New ModulusCalculationType(Row))
            Next
            ' The category fields are declared below this constructor, but VB runs their New
            ' initializers before the constructor body does, so the Add calls never see Nothing. A
            ' UniqueID that matches none of the cases stays in the main collection and appears in
            ' no category list.
            For I = 0 To Count - 1
                With Item(I)
                    Select Case .UniqueID
                        Case "Flex"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mPCCModulusCalculationTypes.Add(.UniqueID, .Name)
                        Case "Temp"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusCalculationTypes.Add(.UniqueID, .Name)
                        Case "TempAvg"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusBackcalculationTypes.Add(.UniqueID, .Name)
                        Case "TempPerDrop"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusBackcalculationTypes.Add(.UniqueID, .Name)
                        Case "EN1"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mBaseModulusCalculationTypes.Add(.UniqueID, .Name)
                            mSBaseModulusCalculationTypes.Add(.UniqueID, .Name)
                        ' Manual and BackCalc are placed in the same eleven category lists, so
                        ' they are offered wherever any category list is used.
                        Case "Manual"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusBackcalculationTypes.Add(.UniqueID, .Name)
                            mACModulusCalculationTypesNoTemp.Add(.UniqueID, .Name)
                            mPCCModulusCalculationTypes.Add(.UniqueID, .Name)
                            mBaseModulusCalculationTypes.Add(.UniqueID, .Name)
                            mSBaseModulusCalculationTypes.Add(.UniqueID, .Name)
                            mStabModulusCalculationTypes.Add(.UniqueID, .Name)
                            mSubgModulusCalculationTypes.Add(.UniqueID, .Name)
                            mCSubgModulusCalculationTypes.Add(.UniqueID, .Name)
                            mDefaultModulusCalculationTypes.Add(.UniqueID, .Name)
                        Case "BackCalc"
                            mAllModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusCalculationTypes.Add(.UniqueID, .Name)
                            mACModulusBackcalculationTypes.Add(.UniqueID, .Name)
                            mACModulusCalculationTypesNoTemp.Add(.UniqueID, .Name)
                            mPCCModulusCalculationTypes.Add(.UniqueID, .Name)
                            mBaseModulusCalculationTypes.Add(.UniqueID, .Name)
                            mSBaseModulusCalculationTypes.Add(.UniqueID, .Name)
                            mStabModulusCalculationTypes.Add(.UniqueID, .Name)
                            mSubgModulusCalculationTypes.Add(.UniqueID, .Name)
                            mCSubgModulusCalculationTypes.Add(.UniqueID, .Name)
                            mDefaultModulusCalculationTypes.Add(.UniqueID, .Name)
                    End Select
                End With
            Next
        End Sub
        ''' <summary>
        ''' This field backs ACModulusBackcalculationTypes further down, not the property that
        ''' directly follows it. Each property returns the field that matches its own name.
        ''' </summary>
        Private mACModulusBackcalculationTypes As New ListItemMembers
        Public ReadOnly Property ACModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.ACModulusCalculationTypes
            Get
                Return mACModulusCalculationTypes
            End Get
        End Property

        Private mACModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property ACModulusBackcalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.ACModulusBackcalculationTypes
            Get
                Return mACModulusBackcalculationTypes
            End Get
        End Property

        Private mACModulusCalculationTypesNoTemp As New ListItemMembers
        Public ReadOnly Property ACModulusCalculationTypesNoTemp() As ListItemMembers Implements IListModulusCalculationTypes.ACModulusCalculationTypesNoTemp
            Get
                Return mACModulusCalculationTypesNoTemp
            End Get
        End Property

        Private mAllModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property AllModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.AllModulusCalculationTypes
            Get
                Return mAllModulusCalculationTypes
            End Get
        End Property

        Private mOtherModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property OtherModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.OtherModulusCalculationTypes
            Get
                Return mOtherModulusCalculationTypes
            End Get
        End Property

        Private mPCCModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property PCCModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.PCCModulusCalculationTypes
            Get
                Return mPCCModulusCalculationTypes
            End Get
        End Property

        Private mSubgModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property SubgModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.SubgModulusCalculationTypes
            Get
                Return mSubgModulusCalculationTypes
            End Get
        End Property

        Private mBaseModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property BaseModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.BaseModulusCalculationTypes
            Get
                Return mBaseModulusCalculationTypes
            End Get
        End Property

        Private mCSubgModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property CSubgModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.CSubgModulusCalculationTypes
            Get
                Return mCSubgModulusCalculationTypes
            End Get
        End Property

        Private mSBaseModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property SBaseModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.SBaseModulusCalculationTypes
            Get
                Return mSBaseModulusCalculationTypes
            End Get
        End Property

        Private mStabModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property StabModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.StabModulusCalculationTypes
            Get
                Return mStabModulusCalculationTypes
            End Get
        End Property

        Private mDefaultModulusCalculationTypes As New ListItemMembers
        Public ReadOnly Property DefaultModulusCalculationTypes() As ListItemMembers Implements IListModulusCalculationTypes.DefaultModulusCalculationTypes
            Get
                Return mDefaultModulusCalculationTypes
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Takes its identifier from UniqueId and its name from Description. The category membership of
    ''' each type is decided by ModulusCalculationTypesList, not here.
    ''' </summary>
    Private Class ModulusCalculationType
        Inherits DefIHaveAReadonlyName
        Implements IModulusCalculationType
        Public Sub New(Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
        End Sub
    End Class
    ''' <summary>
    ''' Wraps each PavementSurfaceCategories row. It also maps detailed surface-type strings to one
    ''' of the two broad categories.
    ''' </summary>
    Private Class PavementSurfaceCategoriesList
        Inherits DefICollectObjectsWithAReadonlyName(Of IPavementSurfaceCategory)
        Implements IListPavementSurfaceCategories
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New PavementSurfaceCategory(Row))
            Next
        End Sub

        ''' <summary>
        ''' The input must match one of the six listed strings exactly to map to Flexible. Any other
        ''' value, including Nothing or a spelling variant, falls through to Rigid. Example: "4 -
        ''' unsurfaced" gives Flexible, and "1 - rigid" gives Rigid.
        ''' </summary>
        Public Function PavementSurfaceCategoryFromSurfaceType(SurfaceType As String) As String Implements IListPavementSurfaceCategories.PavementSurfaceCategoryFromSurfaceType
            Select Case SurfaceType
                Case "0 - flexible", "8 - AC overlay Over AC", "5 - mat", "9 - Shoulders Flexible", "4 - unsurfaced", "6 - Unsurfaced Stabilized"
                    Return "Flexible"
                Case Else
                    Return "Rigid"
            End Select

        End Function
    End Class
    Private Class PavementSurfaceCategory
        Inherits DefIHaveAReadonlyName
        Implements IPavementSurfaceCategory
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
        End Sub
    End Class
    ''' <summary>
    ''' Builds one ShapeType per row of the ShapeTypes table, using the same UniqueId and
    ''' Description pattern as the other simple lists.
    ''' </summary>
    Private Class ShapeTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of IShapeType)
        Implements IListShapeTypes
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New ShapeType(Row))
            Next
        End Sub
    End Class
    Private Class ShapeType
        Inherits DefIHaveAReadonlyName
        Implements IShapeType
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
        End Sub
    End Class
    ''' <summary>
    ''' Builds one SubgradeCategoryType per row; unlike the simpler lists, each item also carries
    ''' long and short names.
    ''' </summary>
    Private Class SubgradeCategoryTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of ISubgradeCategoryType)
        Implements IListSubgradeCategoryTypes
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New SubgradeCategoryType(Row))
            Next
        End Sub
    End Class
    Private Class SubgradeCategoryType
        Inherits DefIHaveAReadonlyName
        Implements ISubgradeCategoryType
        ''' <summary>
        ''' The base name is taken from ShortName rather than Description, so Name and ShortName
        ''' hold the same text. LongName is read through AllowNull.StringValue.
        ''' </summary>
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("ShortName").ToString)
            mLongName = AllowNull.StringValue(Row("LongName"))
            mShortName = AllowNull.StringValue(Row("ShortName"))
        End Sub
        Private mLongName As String
        Private mShortName As String
        ''' <summary>
        ''' These are Private yet implement interface members, so they are reachable only through an
        ''' ISubgradeCategoryType reference.
        ''' </summary>
        Private ReadOnly Property LongName As String Implements ISubgradeCategoryType.LongName
            Get
                Return mLongName
            End Get
        End Property
        Private ReadOnly Property ShortName As String Implements ISubgradeCategoryType.ShortName
            Get
                Return mShortName
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Builds one SurfaceThicknessNumber per row of the SurfaceThicknessNumbers table, in row
    ''' order.
    ''' </summary>
    Private Class SurfaceThicknessNumbersList
        Inherits DefICollectObjectsWithAReadonlyName(Of ISurfaceThicknessNumber)
        Implements IListSurfaceThicknessNumbers
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New SurfaceThicknessNumber(Row))
            Next
        End Sub

    End Class
    Private Class SurfaceThicknessNumber
        Inherits DefIHaveAReadonlyName
        Implements ISurfaceThicknessNumber
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
        End Sub
    End Class

    ''' <summary>
    ''' Builds one TrafficPatternType per row of the TrafficPatternTypes table.
    ''' </summary>
    Private Class TrafficPatternTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of ITrafficPatternType)
        Implements IListTrafficPatternTypes
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New TrafficPatternType(Row))
            Next
        End Sub

    End Class
    Private Class TrafficPatternType
        Inherits DefIHaveAReadonlyName
        Implements ITrafficPatternType
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("Description").ToString)
        End Sub
    End Class
    ''' <summary>
    ''' Reads the table named DCPHammers, not DCPHammerTypes.
    ''' </summary>
    Private Class DCPHammerTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of IAmADCPHammerType)
        Implements IListDCPHammerTypes
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New DCPHammerType(Row))
            Next
        End Sub
    End Class
    Private Class DCPHammerType
        Inherits DefIHaveAReadonlyName
        Implements IAmADCPHammerType
        ''' <summary>
        ''' Follows the same ShortName-as-name pattern as SubgradeCategoryType.
        ''' </summary>
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("ShortName").ToString)
            mLongName = AllowNull.StringValue(Row("LongName"))
            mShortName = AllowNull.StringValue(Row("ShortName"))
        End Sub
        Private mLongName As String
        Private mShortName As String
        Private ReadOnly Property LongName As String Implements IAmADCPHammerType.LongName
            Get
                Return mLongName
            End Get
        End Property
        Private ReadOnly Property ShortName As String Implements IAmADCPHammerType.ShortName
            Get
                Return mShortName
            End Get
        End Property
        ''' <summary>
        ''' Re-exposes the base UniqueID under the IAmADCPHammerType interface member, so callers
        ''' holding only that interface can reach the identifier.
        ''' </summary>
        Private ReadOnly Property UniqueID As String Implements IAmADCPHammerType.UniqueID
            Get
                Return MyBase.UniqueID
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Reads the table named DCPSoilCorrelations.
    ''' </summary>
    Private Class DCPSoilCorrelationTypesList
        Inherits DefICollectObjectsWithAReadonlyName(Of IAmADCPSoilCorrelationType)
        Implements IListDCPSoilCorrelationTypes
        Public Sub New(tbl As DataTable)
            For Each Row As DataRow In tbl.Rows
                Add(New DCPSoilCorrelationType(Row))
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Has the same shape as DCPHammerType: ShortName is used as the name, and UniqueID is
    ''' re-exposed through its own interface.
    ''' </summary>
    Private Class DCPSoilCorrelationType
        Inherits DefIHaveAReadonlyName
        Implements IAmADCPSoilCorrelationType
        Public Sub New(ByVal Row As DataRow)
            MyBase.New(Row("UniqueId").ToString, Row("ShortName").ToString)
            mLongName = AllowNull.StringValue(Row("LongName"))
            mShortName = AllowNull.StringValue(Row("ShortName"))
        End Sub
        Private mLongName As String
        Private mShortName As String
        Private ReadOnly Property LongName As String Implements IAmADCPSoilCorrelationType.LongName
            Get
                Return mLongName
            End Get
        End Property
        Private ReadOnly Property ShortName As String Implements IAmADCPSoilCorrelationType.ShortName
            Get
                Return mShortName
            End Get
        End Property
        Private ReadOnly Property UniqueID As String Implements IAmADCPSoilCorrelationType.UniqueID
            Get
                Return MyBase.UniqueID
            End Get
        End Property
    End Class

#End Region

#Region "Frequently used lists of static objects"

#Region "BaseThicknessNumbers"
    Private mBaseThicknessNumbers As IListBaseThicknessNumbers
    Public ReadOnly Property BaseThicknessNumbers As IListBaseThicknessNumbers
        Get
            Return mBaseThicknessNumbers
        End Get
    End Property
#End Region

#Region "FrostTypes"
    Private mFrostTypes As IListFrostTypes
    Public ReadOnly Property FrostTypes As IListFrostTypes
        Get
            Return mFrostTypes
        End Get
    End Property
#End Region

    ''' <summary>
    ''' These constant strings serve both as the keys of the ServiceTypes items and as the cases
    ''' matched in ServiceTypeConvert. Changing one of them changes both.
    ''' </summary>
    Public Const AirforceServiceType As String = "0 - Air Force"
    Public Const ArmyServiceType As String = "1 - Army"
    Public Const NavyServiceType As String = "2 - Navy"
    Public Const Roadway As String = "Roadway/Parking"
    Private mServiceTyes As ListItemMembers = Nothing

    ''' <summary>
    ''' Built on first access and cached afterwards, so every later call returns the same instance.
    ''' Changes made by a caller to that instance are therefore seen by all other callers.
    ''' </summary>
    Public ReadOnly Property ServiceTypes As ListItemMembers
        Get
            If mServiceTyes Is Nothing Then
                mServiceTyes = New ListItemMembers
                With mServiceTyes
                    .Add(New ListItem(AirforceServiceType, "Air Force", ""))
                    .Add(New ListItem(ArmyServiceType, "Army", ""))
                    .Add(New ListItem(NavyServiceType, "Navy", ""))
                End With
            End If
            Return mServiceTyes
        End Get
    End Property

    ''' <summary>
    ''' Maps a service-type key to its numeric index: "0 - Air Force" gives 0, "1 - Army" gives 1
    ''' and "2 - Navy" gives 2.
    ''' </summary>
    Public Function ServiceTypeConvert(UID_SurfaceType As String) As Integer
        Select Case UID_SurfaceType
            Case AirforceServiceType
                Return 0
            Case ArmyServiceType
                Return 1
            Case NavyServiceType
                Return 2
            ' Unmatched or Nothing input returns 0, which cannot be told apart from the Air Force
            ' result.
            Case Else
                Return 0
        End Select
    End Function

#Region "Lists"

#Region "LayerTypeCategories"
    Private mLayerTypeCategories As IListLayerTypeCategories
    ''' <summary>
    ''' Created lazily from the shared category dictionary the first time it is requested, and not
    ''' during construction.
    ''' </summary>
    Public ReadOnly Property LayerTypeCategories As IListLayerTypeCategories
        Get
            If mLayerTypeCategories Is Nothing Then
                mLayerTypeCategories = New LayerTypeCategoriesList
            End If
            Return mLayerTypeCategories
        End Get
    End Property
    ''' <summary>
    ''' Builds a new ListItemMembers on every access from UniqueID and Name. Editing the returned
    ''' list does not affect the cached categories.
    ''' </summary>
    Public ReadOnly Property LayerTypeCategoryNames() As ListItemMembers
        Get
            Dim res As New ListItemMembers
            For Each layer As ILayerTypeCategory In LayerTypeCategories
                With res
                    .Add(New ListItem(layer.UniqueID, layer.Name, ""))
                End With
            Next
            Return res
        End Get
    End Property
#End Region

#Region "LayerTypes"
    Private mLayerTypes As IListLayerTypes
    Public ReadOnly Property LayerTypes As IListLayerTypes
        Get
            Return mLayerTypes
        End Get
    End Property
    ''' <summary>
    ''' Like LayerTypeCategoryNames, this is rebuilt on each access, in the enumeration order of
    ''' LayerTypes.
    ''' </summary>
    Public ReadOnly Property LayerTypeNames() As ListItemMembers
        Get
            Dim res As New ListItemMembers
            For Each layer As LayerType In LayerTypes
                With res
                    .Add(New ListItem(layer.UniqueID, layer.Name, ""))
                End With
            Next
            Return res
        End Get
    End Property
#End Region

#Region "MaterialTypes"
    ''' <summary>
    ''' Delegates to MaterialTypes.List() on every access, so nothing is cached in this class.
    ''' </summary>
    Public ReadOnly Property MaterialTypes() As ICollectMaterialTypes
        Get
            Return pcToolsCore.StaticLibraryTypes.MaterialTypes.List()
        End Get
    End Property
    ''' <summary>
    ''' Keeps only the material types whose UniqueID appears in LayerMaterials. The output follows
    ''' the order of MaterialTypes, not of LayerMaterials, and a duplicate ID in LayerMaterials does
    ''' not add a duplicate item. A Nothing LayerMaterials throws once any material type is
    ''' enumerated.
    ''' </summary>
    Public Function MaterialTypeNames(LayerMaterials As List(Of String)) As ListItemMembers
        Dim res As New ListItemMembers
        For Each matt As IMaterialType In MaterialTypes
            If LayerMaterials.Contains(matt.UniqueID) Then
                With res
                    .Add(New ListItem(matt.UniqueID, matt.Name, ""))
                End With
            End If
        Next
        Return res
    End Function
#End Region

#Region "ModulusCalculatorTypes"
    Private mModulusCalculationTypes As IListModulusCalculationTypes
    Public ReadOnly Property ModulusCalculationTypes As IListModulusCalculationTypes
        Get
            Return mModulusCalculationTypes
        End Get
    End Property
#End Region

#Region "PavementUses"
    ''' <summary>
    ''' Filled by a field initializer when the instance is created, independently of the DataSet.
    ''' </summary>
    Private mPavementUseCategories As IListPavementUses = New PavementUseTypes
    Public ReadOnly Property PavementUseCategories As IListPavementUses
        Get
            Return mPavementUseCategories
        End Get
    End Property
    Public ReadOnly Property PavementUseCategoryNames() As ListItemMembers
        Get
            Dim res As New ListItemMembers
            For Each mat As IPavementUseCategory In PavementUseCategories
                With res
                    .Add(New ListItem(mat.UniqueID, mat.Name, ""))
                End With
            Next
            Return res
        End Get
    End Property
#End Region

#Region "PavementSurfaceCategories"

    Private mTrafficPavementSurfaceCategories As ListItemMembers = Nothing
    ''' <summary>
    ''' Uses four fixed entries rather than the PavementSurfaceCategories table, and is cached after
    ''' the first call. The cached field is a ListItemMembers, but it is returned as List(Of
    ''' ListItem).
    ''' </summary>
    Public ReadOnly Property TrafficSurfaceCategories() As List(Of ListItem)
        Get
            If mTrafficPavementSurfaceCategories Is Nothing Then
                mTrafficPavementSurfaceCategories = New ListItemMembers
                With mTrafficPavementSurfaceCategories
                    .Add("Flexible", "Flexible")
                    .Add("Rigid", "Rigid")
                    .Add("Unsurfaced", "Unsurfaced")
                    .Add("Mat", "Mat")
                End With
            End If
            Return mTrafficPavementSurfaceCategories
        End Get
    End Property

    Private mPavementSurfaceCategories As IListPavementSurfaceCategories
    Public ReadOnly Property PavementSurfaceCategories As IListPavementSurfaceCategories
        Get
            Return mPavementSurfaceCategories
        End Get
    End Property
#End Region

#Region "ShapeTypes"
    Private mShapeTypes As IListShapeTypes
    Public ReadOnly Property ShapeTypes As IListShapeTypes
        Get
            Return mShapeTypes
        End Get
    End Property
#End Region

#Region "SubgradeCategoryTypes"
    Private mSubgradeCategoryTypes As IListSubgradeCategoryTypes
    Public ReadOnly Property SubgradeCategoryTypes As IListSubgradeCategoryTypes
        Get
            Return mSubgradeCategoryTypes
        End Get
    End Property
#End Region

#Region "SurfaceThicknessNumbers"
    Private mSurfaceThicknessNumbers As IListSurfaceThicknessNumbers
    Public ReadOnly Property SurfaceThicknessNumbers As IListSurfaceThicknessNumbers
        Get
            Return mSurfaceThicknessNumbers
        End Get
    End Property
#End Region

#Region "TrafficAreaTypes"
    ''' <summary>
    ''' Like PavementUseCategories, this is created by a field initializer and not read from the
    ''' DataSet.
    ''' </summary>
    Private mTrafficAreaTypes As IListTrafficAreaTypes = New TrafficAreaTypes
    Public ReadOnly Property TrafficAreaTypes As IListTrafficAreaTypes
        Get
            Return mTrafficAreaTypes
        End Get
    End Property
#End Region
#Region "DepthOfCompactionTypes"
    ''' <summary>
    ''' Also created by a field initializer, independently of the DataSet.
    ''' </summary>
    Private mDepthOfCompactionTypes As IListDepthOfCompactionTypes = New DepthOfCompactionTypes

    Public ReadOnly Property DepthOfCompactionTypes As IListDepthOfCompactionTypes
        Get
            Return mDepthOfCompactionTypes
        End Get
    End Property
#End Region

#Region "TrafficPatternTypes"
    Private mTrafficPatternTypes As IListTrafficPatternTypes
    Public ReadOnly Property TrafficPatternTypes As IListTrafficPatternTypes
        Get
            Return mTrafficPatternTypes
        End Get
    End Property
#End Region
#Region "DCPHammerTypes"
    Private mDCPHammerTypes As IListDCPHammerTypes
    Public ReadOnly Property DCPHammerTypes() As IListDCPHammerTypes
        Get
            Return mDCPHammerTypes
        End Get
    End Property
#End Region
#Region "DCPSoilCorrelationTypes"
    Private mDCPSoilCorrelationTypes As IListDCPSoilCorrelationTypes
    Public ReadOnly Property DCPSoilCorrelationTypes() As IListDCPSoilCorrelationTypes
        Get
            Return mDCPSoilCorrelationTypes
        End Get
    End Property
#End Region

#End Region
#End Region
#Region "Initialise and hold this class as a Singleton"
    ''' <summary>
    ''' The single shared instance. It remains Nothing until Initialize runs.
    ''' </summary>
    Private Shared mStaticLibrary As pcStaticLibrary = Nothing
    ''' <summary>
    ''' Returns Nothing before Initialize is called, so any access to a member through Types fails
    ''' with NullReferenceException until then.
    ''' </summary>
    Public Shared ReadOnly Property Types() As pcStaticLibrary
        Get
            Return mStaticLibrary
        End Get
    End Property

    ''' <summary>
    ''' Every call builds a new instance from ds and replaces the previous one. References already
    ''' obtained from Types keep the old data.
    ''' </summary>
    Public Shared Sub Initialize(ByVal ds As DataSet)
        mStaticLibrary = New pcStaticLibrary(ds)
    End Sub

    ''' <summary>
    ''' Stays True only until the first Initialize. Callers can check it to avoid rebuilding the
    ''' library with a repeated call.
    ''' </summary>
    Public Shared ReadOnly Property InitializationRequired As Boolean
    Get
        Return mStaticLibrary Is Nothing
    End Get
    End Property
#End Region
End Class
End Namespace
