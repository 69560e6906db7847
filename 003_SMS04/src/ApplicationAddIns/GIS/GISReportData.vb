' Base for add-in menu entries that supply report data and theme definitions through
' IProvideGISReportData. An instance built with the AddInBase constructor runs its stored SQL
' through the add-in's data portal to produce the data set. One built with the IAmAnAddin
' constructor returns Nothing from Datasource unless a derived class overrides it. Each request
' for themes builds a new list that the derived class fills, and GISThemeData.Clone copies labels
' and annotations into new objects. GISReportAnnotation holds one labelled low/high range with a
' color value.
Imports SMS04.ApplicationAddIns
Imports AppFramework30
Imports System.Data


Namespace ApplicationAddIns.GIS
Public MustInherit Class GISReportData
Inherits Actions.AddInMenuItemBase
Implements IProvideGISReportData

    ''' <summary>
    ''' This constructor is the only path that sets mSQL and mAddInBase, and it chains to the
    ''' IAmAnAddin constructor for everything else.
    ''' </summary>
    Public Sub New(ByVal UniqueID As String, _
                   ByVal MenuItemText As String, _
                   ByVal SQL As String, _
                   ByVal AddIn As AddInBase, _
             Optional ByVal InventoryItemUIDFieldName As String = "UID_SUniqueID", _
             Optional ByVal ClassUniqueID As String = "Section", _
             Optional ByVal RequiresNetwork As Boolean = False, _
             Optional ByVal RequiresNBS As Boolean = False, _
             Optional ByVal RequiresFullVersion As Boolean = True, _
             Optional ByVal RequiresGeoSpatialData As Boolean = False, _
             Optional ByVal RequiresGeoSpatialSampleData As Boolean = False, _
             Optional ByVal GUICompatibilityMode As Actions.IAmAddInAction.GUICompatibilityModes = Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
             Optional ByVal ToolTipText As String = "", _
             Optional ByVal Icon As System.Drawing.Bitmap = Nothing)

        Me.New(UniqueID, MenuItemText, CType(AddIn, IAmAnAddin), InventoryItemUIDFieldName, ClassUniqueID, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, GUICompatibilityMode, ToolTipText, Icon)
        ' Assigned after Me.New returns, because field initializers run inside the chained
        ' constructor. If these were set earlier, the initializers would overwrite them.
        mSQL = SQL
        mAddInBase = AddIn

    End Sub

    ''' <summary>
    ''' Defaults differ from AddInMenuItemBase: RequiresFullVersion is True, and the key field and
    ''' class ID default to "UID_SUniqueID" and "Section".
    ''' </summary>
    Public Sub New(ByVal UniqueID As String, _
                   ByVal MenuItemText As String, _
                   ByVal AddIn As IAmAnAddin, _
             Optional ByVal InventoryItemUIDFieldName As String = "UID_SUniqueID", _
             Optional ByVal ClassUniqueID As String = "Section", _
             Optional ByVal RequiresNetwork As Boolean = False, _
             Optional ByVal RequiresNBS As Boolean = False, _
             Optional ByVal RequiresFullVersion As Boolean = True, _
             Optional ByVal RequiresGeoSpatialData As Boolean = False, _
             Optional ByVal RequiresGeoSpatialSampleData As Boolean = False, _
             Optional ByVal GUICompatibilityMode As Actions.IAmAddInAction.GUICompatibilityModes = Actions.IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
             Optional ByVal ToolTipText As String = "", _
             Optional ByVal Icon As System.Drawing.Bitmap = Nothing)

        MyBase.New(UniqueID, MenuItemText, AddIn, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, _
        GUICompatibilityMode, ToolTipText, Icon)

        mClassUniqueID = ClassUniqueID
        mInventoryItemUIDFieldName = InventoryItemUIDFieldName

    End Sub

    Private mClassUniqueID As String
    Private ReadOnly Property ClassUniqueID() As String Implements IProvideGISReportData.ClassUniqueID
        Get
            Return mClassUniqueID
        End Get
    End Property

    Private mSQL As String = ""
    Private mAddInBase As AddInBase.IHaveADataPortal = Nothing

    Protected Overridable Function Datasource( _
                                    ByRef ServerChecksum As String, _
                                    ByRef DataCopied As Boolean, _
                                    ByRef InMemoryDataProvided As Boolean) As System.Data.DataSet

        ' The ByRef outputs are set first, so the caller gets defined values even when no data
        ' portal is present. There is no checksum, the data is marked as copied, and no in-memory
        ' data is flagged.
        ServerChecksum = ""
        DataCopied = True
        InMemoryDataProvided = False

        ' Only the AddInBase constructor sets mAddInBase. Objects built the other way return
        ' Nothing here unless a subclass overrides this method.
        If mAddInBase IsNot Nothing Then
            Return mAddInBase.DataPortal.InventoryAndSeriesAddInData.GetData(mSQL)
        Else
            Return Nothing
        End If

    End Function

    Private Function IProvideGISReportData_Datasource(ByRef ServerChecksum As String, _
                 ByRef DataCopied As Boolean, _
                 ByRef InMemoryDataProvided As Boolean) As DataSet Implements IProvideGISReportData.Datasource
        Return Datasource(ServerChecksum, DataCopied, InMemoryDataProvided)
    End Function

    Private mInventoryItemUIDFieldName As String
    Private ReadOnly Property InventoryItemUIDFieldName() As String Implements IProvideGISReportData.InventoryItemUIDFieldName
        Get
            Return mInventoryItemUIDFieldName
        End Get
    End Property

    ''' <summary>
    ''' The interface entry forwards to an overridable hook that does nothing by default. Derived
    ''' classes react to a file being opened only if they override OnFileOpen.
    ''' </summary>
    Private Sub IProvideGISReportData_OnFileOpen() Implements IProvideGISReportData.OnFileOpen
        OnFileOpen()
    End Sub
    Protected Overridable Sub OnFileOpen()

    End Sub

    Protected MustOverride Overloads Sub DefineThemeOrThemes( _
   ByVal Themes As IList(Of IDescribeGISThemeData))

    ''' <summary>
    ''' Builds a fresh empty list on every call and lets the derived class add its themes. Changes a
    ''' caller makes to the returned list are therefore not seen by later calls.
    ''' </summary>
    Private Function Themes() As IList(Of IDescribeGISThemeData) Implements IProvideGISReportData.Themes

        Dim data As IList(Of IDescribeGISThemeData) = Nothing
        data = New List(Of IDescribeGISThemeData)
        DefineThemeOrThemes(data)

        Return data

    End Function

    ''' <summary>
    ''' Sealed and empty, so a click on a report-data entry runs nothing here and derived classes
    ''' cannot attach a click action. Their work is reached through Datasource and Themes instead.
    ''' </summary>
    Protected NotOverridable Overrides Sub OnRequestMenuItemClick()

    End Sub

End Class

Public Class GISThemeData
    Implements IDescribeGISThemeData

    Private mUniqueID As String
    Private mName As String
    Private mThemeType As IDescribeGISThemeData.Types
    Private mThemeFieldName As String
    Private mSelectionClassUID As String

    ''' <summary>
    ''' Keeps the caller's list reference as passed. Clone is what produces an independent list.
    ''' </summary>
    Private mLableFields As IList(Of String)
    ''' <summary>
    ''' Starts empty; callers add annotations through the Annotations property.
    ''' </summary>
    Private mAnnotations As New List(Of IAmAGISReportAnnotation)

    Public Sub New(ByVal UniqueID As String, _
                   ByVal Name As String, _
                   ByVal ThemeType As IDescribeGISThemeData.Types, _
                   ByVal ThemeFieldName As String, _
                   ByVal SelectionClassUID As String, _
                   ByVal LableFields As IList(Of String))
        mUniqueID = UniqueID
        mName = Name
        mThemeType = ThemeType
        mThemeFieldName = ThemeFieldName
        mSelectionClassUID = SelectionClassUID
        mLableFields = LableFields

    End Sub


    ''' <summary>
    ''' For example, Clone("KeyA", "Theme A") gives a theme whose UniqueID and ThemeFieldName are
    ''' both "KeyA" and whose Name is "Theme A". ThemeType and SelectionClassUID are kept from this
    ''' theme.
    ''' </summary>
    Private Function Clone(ByVal KeyFieldName As String, ByVal Name As String) As IDescribeGISThemeData Implements IDescribeGISThemeData.Clone


        ' A Nothing label list becomes an empty list in the clone. Each string is added to a new
        ' list, so the two themes do not share one.
        Dim LableFields As New List(Of String)
        If Me.LableFields IsNot Nothing Then
            For Each s As String In Me.LableFields
                LableFields.Add(s)
            Next
        End If

        Dim newData As New GISThemeData(KeyFieldName, Name, Me.ThemeType, _
                                        KeyFieldName, Me.SelectionClassUID, LableFields)

        ' Each annotation is rebuilt as a new GISReportAnnotation from its interface values. The
        ' clone's annotation list is therefore independent of this one, whatever class the
        ' original entries are.
        For Each a As IAmAGISReportAnnotation In Me.Annotations()
            newData.Annotations.Add(New GISReportAnnotation(a.ItemText, a.LowValue, a.HighValue, a.Color))
        Next

        Return newData
    End Function


    Protected ReadOnly Property LableFields() As IList(Of String)
        Get
            Return mLableFields
        End Get
    End Property

    Protected ReadOnly Property SelectionClassUID() As String
        Get
            Return mSelectionClassUID
        End Get
    End Property


    Protected ReadOnly Property Annotations() As IList(Of IAmAGISReportAnnotation) Implements IDescribeGISThemeData.Annotations
        Get
            Return mAnnotations
        End Get
    End Property

    Protected Overridable ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    Protected Overridable ReadOnly Property ThemeFieldName() As String
        Get
            Return mThemeFieldName
        End Get
    End Property

    Protected Overridable ReadOnly Property ThemeType() As IDescribeGISThemeData.Types
        Get
            Return mThemeType
        End Get
    End Property

    Protected Overridable ReadOnly Property UniqueID() As String
        Get
            Return mUniqueID
        End Get
    End Property

End Class

Public Class GISReportAnnotation
    Implements IAmAGISReportAnnotation


    ''' <summary>
    ''' Low and high bounds are kept as strings and the color as an Integer; nothing is parsed or
    ''' checked here.
    ''' </summary>
    Dim mItemText As String
    Dim mLowValue As String
    Dim mHighValue As String
    Dim mColor As Integer

    Public Sub New(ByVal ItemText As String, _
           ByVal LowValue As String, _
           ByVal HighValue As String, _
           ByVal Color As Integer)

        mItemText = ItemText
        mLowValue = LowValue
        mHighValue = HighValue
        mColor = Color
    End Sub


    ''' <summary>
    ''' The properties are Private and bound to the interface, so values are read only through
    ''' IAmAGISReportAnnotation, as Clone does.
    ''' </summary>
    Private ReadOnly Property Color() As Integer Implements IAmAGISReportAnnotation.Color
        Get
            Return mColor
        End Get
    End Property


    Private ReadOnly Property ItemText() As String Implements IAmAGISReportAnnotation.ItemText
        Get
            Return mItemText
        End Get
    End Property


    Private ReadOnly Property LowValue() As String Implements IAmAGISReportAnnotation.LowValue
        Get
            Return mLowValue
        End Get
    End Property

    Private ReadOnly Property HighValue() As String Implements IAmAGISReportAnnotation.HighValue
        Get
            Return mHighValue
        End Get
    End Property


End Class
End Namespace
