' Provides two abstract bases for add-in actions that plug into a GIS host. AddInGISMarkerManager
' stores marker display settings fixed at construction and implements IManageGISMarkers. It
' returns those settings directly and forwards data, text and event requests to MustOverride hooks
' that a subclass fills in. Most forwarding wrappers catch any exception, log it through
' mAddIn.LogError with the menu item text, and return Nothing or a default, so a failing hook does
' not reach the host. AddInGISMenuItem does the same for a map click, passing its X and Y
' coordinates to OnClick. Both hand their availability requirements, compatibility mode, tooltip
' and icon to AddInClickITemBase.
Imports System.Drawing
Imports SMS04.ApplicationAddIns.GIS

Namespace ApplicationAddIns.Actions

''' <summary>
''' A subclass supplies the five On... hooks and may override TextOrPathFieldName, ApplyTheme and
''' ShowDetailsType. The fields below are set only in the constructor and have no setters.
''' </summary>
Public MustInherit Class AddInGISMarkerManager
    Inherits AddInClickITemBase
    Implements GIS.IManageGISMarkers

    Private mAllowDesktopCache As Boolean
    Private mShowDetailsType As IManageGISMarkers.ShowDetailTypes
    Private mMarkerCategory As IManageGISMarkers.MarkerCategories
    ''' <summary>
    ''' Handed back to callers through the ByRef argument of MarkerCategory rather than through a
    ''' property of its own.
    ''' </summary>
    Private mSubCategoryIndex As Integer
    ''' <summary>
    ''' Defaults to "SYS_RelativePath" when the constructor is not given a name.
    ''' </summary>
    Private mTextOrPathFieldName As String
    Private mSymbolSize As Integer
    Private mFontSize As Integer


#Region "Abstract Methods"

    ''' <summary>
    ''' The four ByRef arguments are the same variables the host passed to
    ''' IManageGISMarkers.DataTable. Values the override assigns reach the host even if it later
    ''' throws and the wrapper returns Nothing.
    ''' </summary>
    Protected MustOverride Function OnGetDataTable(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint, ByRef SizeOrQuantity As String, ByRef ColumnNumber As Integer, Byref SYS_Number As String, Byref SYS_Units As String) As DataTable
    Protected MustOverride Function OnGetMarkerValues() As DataSet
    Protected MustOverride Sub OnHandleRequestEventData(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint)
    Protected MustOverride Function OnHTMLText(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) As String
    Protected MustOverride Function OnSimpleText(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) As String

#End Region

    ''' <summary>
    ''' Defaults: symbol and font size 12, desktop cache allowed, WindowsOnly mode, subcategory 0.
    ''' Called with only the first five arguments, a marker reports MarkerCategory plus subcategory
    ''' 0 and sizes 12/12.
    ''' </summary>
    Public Sub New(ByVal UniqueID As String,
                                     ByVal MenuItemName As String,
                                     ByVal AddIn As IAmAnAddin, _
                                     ByVal ShowDetailsType As IManageGISMarkers.ShowDetailTypes,
                                     ByVal MarkerCategory As IManageGISMarkers.MarkerCategories,
                                     Optional ByVal SymbolSize As Integer = 12,
                                     Optional ByVal FontSize As Integer = 12,
                                     Optional ByVal RequiresNetwork As Boolean = False,
                                     Optional ByVal RequiresNBS As Boolean = False,
                                     Optional ByVal RequiresFullVersion As Boolean = False,
                                     Optional ByVal AllowDesktopCache As Boolean = True,
                                     Optional ByVal RequiresGeoSpatialData As Boolean = False,
                                     Optional ByVal RequiresGeoSpatialSampleData As Boolean = False,
                                     Optional ByVal GUICompatibilityMode As IAmAddInAction.GUICompatibilityModes = IAmAddInAction.GUICompatibilityModes.WindowsOnly,
                                     Optional ByVal SubCategoryIndex As Integer = 0,
                                     Optional ByVal TextOrPathFieldName As String = "SYS_RelativePath",
                                     Optional ByVal ToolTipText As String = "",
                                     Optional ByVal Icon As System.Drawing.Bitmap = Nothing)

        ' ShowDetailsType, MarkerCategory, AllowDesktopCache, the sizes, SubCategoryIndex and
        ' TextOrPathFieldName are not forwarded to the base; they are kept in the fields set
        ' below.
        MyBase.New(UniqueID,
                   MenuItemName,
                   AddIn,
                   RequiresNetwork,
                   RequiresNBS,
                   RequiresFullVersion,
                   RequiresGeoSpatialData,
                   RequiresGeoSpatialSampleData,
                   GUICompatibilityMode,
                   ToolTipText,
                   Icon)

        mAllowDesktopCache = AllowDesktopCache
        mShowDetailsType = ShowDetailsType
        mMarkerCategory = MarkerCategory
        mTextOrPathFieldName = TextOrPathFieldName
        mSymbolSize = SymbolSize
        mFontSize = FontSize
        mSubCategoryIndex = SubCategoryIndex

    End Sub

#Region "GIS.IManageGISMarkerScheme Implementation"


    ''' <summary>
    ''' Overwrites whatever the caller passed in SubCategoryIndex. A manager constructed with
    ''' SubCategoryIndex 2 returns its category and leaves 2 in the caller's variable.
    ''' </summary>
    Private Function IManageGISMarkers_MarkerCategory(Optional ByRef SubCategoryIndex As Integer = 0) As IManageGISMarkers.MarkerCategories Implements IManageGISMarkers.MarkerCategory
        SubCategoryIndex = mSubCategoryIndex
        Return mMarkerCategory
    End Function

    Private ReadOnly Property IManageGISMarkers_SymbolSize As Integer Implements IManageGISMarkers.SymbolSize
        Get
            Return mSymbolSize
        End Get
    End Property

    Private ReadOnly Property IManageGISMarkers_FontSize As Integer Implements IManageGISMarkers.FontSize
        Get
            Return mFontSize
        End Get
    End Property

    ''' <summary>
    ''' Base behaviour returns the constructor value by assigning to the property name. Overriding
    ''' lets a subclass name the field from which marker text or path is read.
    ''' </summary>
    Protected Overridable ReadOnly Property TextOrPathFieldName() As String
        Get
            TextOrPathFieldName = mTextOrPathFieldName
        End Get
    End Property

    Private ReadOnly Property IManageGISMarkers_AllowDesktopCache As Boolean Implements IManageGISMarkers.AllowDesktopCache
        Get
            Return mAllowDesktopCache
        End Get
    End Property

    Private Function IManageGISMarkers_DataTable(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint, _
                                                Byref SizeOrQuantity as String, _
                                                Byref ColumnNumber as Integer, _
                                                Byref SYS_Number as String,
                                                Byref SYS_Units as String) As DataTable Implements IManageGISMarkers.DataTable
        ' On any exception from the override, the error is logged as "AddInGISMarkerManager
        ' DataTable: " plus the menu text, and Nothing is returned. The host must cope with a
        ' missing table.
        Try
            Return OnGetDataTable(SelectionClassUniqueID, GISEvent, SizeOrQuantity, ColumnNumber, SYS_Number, SYS_Units)
        Catch ex As Exception
            mAddIn.LogError("AddInGISMarkerManager DataTable: " & MenuItemText, ex)
            Return Nothing
        End Try
    End Function

    Private Function IManageGISMarkers_GetMarkerValues() As DataSet Implements IManageGISMarkers.GetMarkerValues
        ' Same pattern as DataTable: a failing OnGetMarkerValues yields Nothing instead of an
        ' exception.
        Try
            Return OnGetMarkerValues()
        Catch ex As Exception
            mAddIn.LogError("AddInGISMarkerManager GetMarkerValues: " & MenuItemText, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The default theme ignores Row and copies every default into the matching ByRef output, so
    ''' all markers look alike. An override can read Row to vary colour, size or style per record.
    ''' </summary>
    Protected Overridable Overloads Sub ApplyTheme( _
            ByVal Row As DataRowView, ByVal DefaultFontColor As Color, ByVal DefaultFillColor As Color, ByVal DefaultSymbolSize As Integer, _
            ByVal DefaultFontSize As Integer, ByVal DefaultPointStyle As IDescribeAnEventPoint.PointStyles, _
            ByRef FontColor As Color, ByRef FillColor As Color, ByRef SymbolSize As Integer, ByRef FontSize As Integer, _
            ByRef PointStyle As IDescribeAnEventPoint.PointStyles)

        FontColor = DefaultFontColor
        FillColor = DefaultFillColor
        SymbolSize = DefaultSymbolSize
        FontSize = DefaultFontSize
        PointStyle = DefaultPointStyle

    End Sub

    Private Overloads Sub IManageGISMarkers_ApplyTheme( _
            ByVal Row As DataRowView, ByVal DefaultFontColor As Color, ByVal DefaultFillColor As Color, ByVal DefaultSymbolSize As Integer, _
            ByVal DefaultFontSize As Integer, ByVal DefaultPointStyle As IDescribeAnEventPoint.PointStyles, _
            ByRef FontColor As Color, ByRef FillColor As Color, ByRef SymbolSize As Integer, ByRef FontSize As Integer, _
            ByRef PointStyle As IDescribeAnEventPoint.PointStyles) Implements IManageGISMarkers.ApplyTheme


        ' Routes the interface call through the overridable ApplyTheme so a subclass override
        ' takes effect. There is no Try here, so an exception from that override propagates to the
        ' caller.
        ApplyTheme(Row, DefaultFontColor, DefaultFillColor, DefaultSymbolSize,
                   DefaultFontSize, DefaultPointStyle, FontColor, FillColor,
                   SymbolSize, FontSize, PointStyle)

    End Sub

    Private Sub IManageGISMarkers_HandleRequestEventData(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) Implements IManageGISMarkers.HandleRequestEventData
        ' Returns nothing to the host, so after logging a failure the request simply ends.
        Try
            OnHandleRequestEventData(SelectionClassUniqueID, GISEvent)
        Catch ex As Exception
            mAddIn.LogError("AddInGISMarkerManager HandleRequestEventData: " & MenuItemText, ex)
        End Try
    End Sub

    Private Function IManageGISMarkers_HTMLText(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) As String Implements IManageGISMarkers.HTMLText
        Try
            Return OnHTMLText(SelectionClassUniqueID, GISEvent)
        Catch ex As Exception
            mAddIn.LogError("AddInGISMarkerManager HTMLText: " & MenuItemText, ex)
            Return Nothing
        End Try

    End Function

    Private ReadOnly Property IManageGISMarkers_ShowDetailsType As IManageGISMarkers.ShowDetailTypes Implements IManageGISMarkers.ShowDetailsType
        Get
            ' The Try guards an overridden ShowDetailsType getter. If it throws, the host receives
            ' HandledInternally rather than an exception.
            Try
                Return ShowDetailsType
            Catch ex As Exception
                mAddIn.LogError("AddInGISMarkerManager ShowDetailsType: " & MenuItemText, ex)
                Return IManageGISMarkers.ShowDetailTypes.HandledInternally
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Base behaviour reports the constructor value; a subclass can override it to decide the
    ''' detail type at run time.
    ''' </summary>
    Protected Overridable Readonly Property ShowDetailsType As IManageGISMarkers.ShowDetailTypes
        Get
                Return mShowDetailsType
        End Get
    End Property

    Private Function IManageGISMarkers_SimpleText(ByVal SelectionClassUniqueID As String, ByVal GISEvent As IDescribeAnEventPoint) As String Implements IManageGISMarkers.SimpleText
        ' A failing OnSimpleText is logged and yields Nothing, matching HTMLText.
        Try
            Return OnSimpleText(SelectionClassUniqueID, GISEvent)
        Catch ex As Exception
            mAddIn.LogError("AddInGISMarkerManager SimpleText: " & MenuItemText, ex)
            Return Nothing
        End Try
    End Function

#End Region

End Class

''' <summary>
''' A map click action: the host calls the click member with a location, and the subclass acts on it
''' in OnClick.
''' </summary>
Public MustInherit Class AddInGISMenuItem
    Inherits AddInClickITemBase
    Implements GIS.IAmAGISClickAction

#Region "Abstract Methods"

    Protected MustOverride Sub OnClick(ByVal X As Double, ByVal Y As Double)

#End Region

    Public Sub New(ByVal UniqueID As String,
                                     ByVal MenuItemName As String,
                                     ByVal AddIn As IAmAnAddin, _
                                     Optional ByVal RequiresNetwork As Boolean = False,
                                     Optional ByVal RequiresNBS As Boolean = False,
                                     Optional ByVal RequiresFullVersion As Boolean = False,
                                     Optional ByVal RequiresGeoSpatialData As Boolean = False,
                                     Optional ByVal RequiresGeoSpatialSampleData As Boolean = False,
                                     Optional ByVal GUICompatibilityMode As IAmAddInAction.GUICompatibilityModes = IAmAddInAction.GUICompatibilityModes.WindowsOnly,
                                     Optional ByVal ToolTipText As String = "",
                                     Optional ByVal Icon As System.Drawing.Bitmap = Nothing)


        ' Every constructor argument goes to the base. This class keeps no state of its own.
        MyBase.New(UniqueID, MenuItemName, AddIn, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, GUICompatibilityMode, ToolTipText, Icon)

    End Sub

    Private Sub GISMenuItem_Click(ByVal X As Double, ByVal Y As Double) Implements IAmAGISClickAction.click
        ' Exceptions from OnClick are logged with "GISMenuItem Click: " plus the menu text and not
        ' rethrown, so the host sees the click complete normally.
        Try
            OnClick(X, Y)

        Catch ex As Exception
            mAddIn.LogError("GISMenuItem Click: " & MenuItemText, ex)
        End Try

    End Sub

End Class

End Namespace
