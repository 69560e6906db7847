Public MustInherit Class AddIn
    Inherits SMS04.DW.User.SMSAddInBaseExended
    Implements IHaveSharedTools, IUpdateData, IDataContext

    Public Const UnAssignedLocationUID As String = "UNASSIGNED"

    Protected MustOverride ReadOnly Property Vehicles As IManageVehicles Implements IDataContext.Vehicles

    Public Sub New(addInUniqueID As String, Optional menuItemName As String = "", Optional addToMenu As Boolean = False)
        MyBase.New(addInUniqueID, menuItemName, addToMenu)
    End Sub

    Public Sub RaiseEventOnUserFocusChanged(classUniqueID As String, itemUniqueID As String, userText As String) Implements IDataContext.RaiseEventOnUserFocusChanged
        RaiseOnUserFocusChange(classUniqueID, itemUniqueID, userText)
    End Sub


#Region "Data Context Events"
    ''' <summary>
    ''' Event that caller can subscribe to in orde to know when location data has changed.  
    ''' </summary>
    ''' <remarks> 
    ''' NOTES:
    ''' - Subscriber should pass handler of the following type:
    '''   Sub LocationDataChangedHandler(Locations As Dictionary(Of String, String))
    ''' - Although this is an update from the database handler must anticipate that data
    '''   may have been pending an applied before this event is triggered. 
    ''' - Handler should use the dictionary passed as the new list of location data that
    '''   should be rendered by the data handling addin. 
    ''' </remarks>
    Public Event LocationDataChanged(Locations As Dictionary(Of String, String)) Implements IDataContext.LocationDataChanged
    ''' <summary>
    ''' Handlers run synchronously in subscription order on the raising thread. With no
    ''' subscribers the raise does nothing, and a handler exception propagates to the caller.
    ''' </summary>
    Public Sub RaiseEventLocationDataChanged(Locations As Dictionary(Of String, String)) Implements IDataContext.RaiseEventLocationDataChanged
        RaiseEvent LocationDataChanged(Locations)
    End Sub

    ''' <summary>
    ''' Event that caller can subscribe to in order to know when project data has changed.  
    ''' </summary>
    ''' <remarks> 
    ''' NOTES:
    ''' - Subscriber should pass handler of the following type:
    '''   Sub ProjectsListChangedHandler(ReloadList As Boolean, ProjectsModified As Boolean)
    ''' - Although this is an update from the database handler must anticipate that data
    '''   may have been pending an applied before this event is triggered. 
    ''' - Boolean ReloadList should be set to true if projects have been added/removed
    '''   in which case, handler should respond by reloading the list of projects from the data.. 
    ''' - Boolean ProjectsModified should be set to true if data for any existing project
    '''   has changed, but list of projects itself (not associated data) has not changed.
    ''' - Handler should respond by ensuring that any view of the data that is impacted is
    '''   kept up to date.
    ''' </remarks>
    Public Event ProjectsListChanged(ReloadList As Boolean, ProjectsModified As Boolean) Implements IDataContext.ProjectsListChanged
    Public Sub RaiseEventProjectsListChanged(ReloadList As Boolean, ProjectsModified As Boolean) Implements IDataContext.RaiseEventProjectsListChanged
        RaiseEvent ProjectsListChanged(ReloadList, ProjectsModified)
    End Sub

    ''' <summary>
    ''' Indicates that list of layer models has changed for a given project.
    ''' </summary>
    Public Event LayerModelListChanged(
        projectUID As String,
        evaluationUID As String
    ) Implements IDataContext.LayerModelListChanged
    Public Sub RaiseEventLayerModelListChanged(
        projectUID As String,
        evaluationUID As String
    ) Implements IDataContext.RaiseEventLayerModelListChanged
        RaiseEvent LayerModelListChanged(projectUID, evaluationUID)
    End Sub

    ''' <summary>
    ''' Event that caller can subscribe to in order to know when traffic pattern data has changed.  
    ''' </summary>
    ''' <remarks> 
    ''' NOTES:
    ''' - Subscriber should pass handler of the following type:
    '''   Sub TrafficPatternsListChangedHandler(ProjectUniqueID As String)
    ''' - Although this is an update from the database handler must anticipate that data
    '''   may have been pending an applied before this event is triggered. 
    ''' - Handler should respond by ensuring that any view of the data that is impacted is
    '''   kept up to date.
    ''' </remarks>
    Public Event TrafficPatternsListChanged(ProjectUniqueID As String) Implements IDataContext.TrafficPatternsListChanged
    Public Sub RaiseEventTrafficPatternsListChanged(ProjectUniqueID As String) Implements IDataContext.RaiseEventTrafficPatternsListChanged
        RaiseEvent TrafficPatternsListChanged(ProjectUniqueID)
    End Sub

    ''' <summary>
    ''' Event signals that frost station assigned to project has changed
    ''' </summary>
    Public Event ProjectFrostStationChanged(ProjectUniqueID As String) Implements IDataContext.ProjectFrostStationChanged
    Public Sub RaiseEventProjectFrostStationChanged(ProjectUniqueID As String) Implements IDataContext.RaiseEventProjectFrostStationChanged
        RaiseEvent ProjectFrostStationChanged(ProjectUniqueID)
    End Sub

    ''' <summary>
    ''' Event signals that thaw months assigned to project have changed
    ''' </summary>
    Public Event ProjectThawMonthsChanged(ProjectUniqueID As String) Implements IDataContext.ProjectThawMonthsChanged
    Public Sub RaiseEventProjectThawMonthsChanged(ProjectUniqueID As String) Implements IDataContext.RaiseEventProjectThawMonthsChanged
        RaiseEvent ProjectThawMonthsChanged(ProjectUniqueID)
    End Sub

    Public Event ProjectIncludeFrostChanged(ByVal projectUniqueID As String) Implements IDataContext.ProjectIncludeFrostChanged
    Public Sub RaiseEventProjectIncludeFrostChanged(projectUniqueID As String) Implements IDataContext.RaiseEventProjectIncludeFrostChanged
        RaiseEvent ProjectIncludeFrostChanged(projectUniqueID)
    End Sub

    Public Event TrafficPatternDetailsChanged(
        projectUniqueID As String,
        changedTrafficPatternUIDs As HashSet(Of String)
    ) Implements IDataContext.TrafficPatternDetailsChanged
    Public Sub RaiseEventTrafficPatternDetailsChanged(
        projectUniqueID As String,
        changedTrafficPatternUIDs As HashSet(Of String)
    ) Implements IDataContext.RaiseEventTrafficPatternDetailsChanged
        RaiseEvent TrafficPatternDetailsChanged(
            projectUniqueID,
            changedTrafficPatternUIDs
        )
    End Sub
#End Region

    Public Sub SelectSection(SectionUniqueID As String) Implements IDataContext.SelectSection

        MyBase.SelectSection(SectionUniqueID)

    End Sub

    ''' <summary>
    ''' Returns PID for section designated by specified SectionUniqeID
    ''' </summary>

    Private Function IDataContext_PID(SectionUniqueID As String) As String Implements IDataContext.PID

        Return PID(SectionUniqueID)

    End Function

    ''' <summary>
    ''' Gets the PID of the currently selected section
    ''' </summary>
    ''' <remarks>Returns empty string if current selection is not a section</remarks>
    Public ReadOnly Property SelectedSectionPID() As String Implements IDataContext.SelectedSectionPID
        Get
            Dim uid As String = MyBase.SectionCurrentUID

            ' An empty UID means the current selection is not a section, and "" is returned
            ' without calling PID.
            If uid = "" Then
                Return ""
            Else
                Return PID(uid)
            End If

        End Get
    End Property

    Public Function CreateOrUpdateNonPCIInspection(
        SUniqueID As String,
        InspectionDate As Date,
        ConditionValues As List(Of KeyValuePair(Of String, String)),
        Optional DaysBefore As Integer = 0, Optional DaysAfter As Integer = 0
    ) As String Implements IUpdateData.CreateOrUpdateNonPCIInspection
        Return MyBase.ExtendedInspectionMethods.CreateOrUpdateNonPCIInspection(
            SUniqueID,
            InspectionDate,
            ConditionValues,
            DaysBefore,
            DaysAfter
        )
    End Function

    ''' <summary>
    ''' Override to create additional measures required during data update process.
    ''' </summary>
    Protected Overridable Sub CreateAdditionalMeasures()
    End Sub

    ''' <summary>
    ''' The interface call is forwarded to an overridable hook so subclasses can add measures;
    ''' the base hook does nothing.
    ''' </summary>
    Private Sub IUpdateData_CreateAdditionalMeasures() Implements IUpdateData.CreateAdditionalMeasures
        CreateAdditionalMeasures()
    End Sub

    Protected Function SectionNameFromSectionUID(SectionNameUID As String) As String

        Dim sql As String
        Dim ds As DataSet

        ' Check if section

        sql = "SELECT * FROM [Section] WHERE [UID_SUniqueID] = '" & Replace(SectionNameUID, "'", "''") & "'"

        ds = MyBase.OpenDataset(sql)

        ' The Section table is checked first, so a UID present in both tables returns the
        ' SectionID. Only the first matching row is used, and a UID found in neither table
        ' returns "".
        If ds.Tables(0).Rows.Count = 0 Then

            ' Check if location

            sql = "SELECT * FROM [FeatureDataRecords] WHERE [UID_LocationUniqueID] = '" & Replace(SectionNameUID, "'", "''") & "'"

            ds = MyBase.OpenDataset(sql)

            If ds.Tables(0).Rows.Count = 0 Then

                Return ""

            Else

                Return SMS04.ApplicationAddIns.AllowNull.StringValue(ds.Tables(0).Rows(0).Item("LocationName"))

            End If

        Else

            Return SMS04.ApplicationAddIns.AllowNull.StringValue(ds.Tables(0).Rows(0).Item("SectionID"))

        End If

    End Function

    Private ReadOnly Property SMS() As IHaveSharedTools Implements IDataContext.SMS
        Get
            ' The shared tools exposed through the data context are this add-in itself.
            Return Me
        End Get
    End Property

    Private ReadOnly Property IDataContext_Inventory() As SMS04.DW.User.ILightWeightPavementInventory Implements IDataContext.Inventory
        Get
            Return Inventory
        End Get
    End Property

    Private ReadOnly Property DatabaseName() As String Implements IDataContext.DatabaseName
        Get
            Return DataPortal.CurrentUserVisibleDatasetName
        End Get
    End Property

    Private ReadOnly Property IDataContext_AvailableDatasetsWithoutCurrentDatabase() As ListItemMembers Implements IDataContext.AvailableDatasetsWithoutCurrentDatabase
        Get
            Return AvailableDatasetsWithoutCurrentDatabase
        End Get
    End Property

    Private mUnits As Units = Nothing

    Private ReadOnly Property UnitsText() As IManageUIUnitText Implements IDataContext.UnitsText
        Get
            ' Units is created lazily, once per add-in instance, until the next file open.
            If mUnits Is Nothing Then mUnits = New Units(Me)
            Return mUnits
        End Get
    End Property

    ''' <summary>
    ''' On file open reset cache of unit formatting information
    ''' </summary>
    Protected Overrides Sub OnFileOpened()
        ' Opening a file discards the cached Units, so the next UnitsText access builds a new
        ' one for the opened file.
        mUnits = Nothing
    End Sub

    Public Property ErrorBlinkMode As IDataContext.ErrorBlinkModes Implements IDataContext.ErrorBlinkMode
        Get
            Dim lValue As String = Preference("ErrorBlinkMode")

            ' An empty or unrecognised stored value falls back to Blink. Values are stored as
            ' enum member names, so renaming a member makes existing saved values read as
            ' Blink.
            If lValue = "" OrElse lValue = IDataContext.ErrorBlinkModes.Blink.ToString Then
                Return IDataContext.ErrorBlinkModes.Blink
            ElseIf lValue = IDataContext.ErrorBlinkModes.NoBlink.ToString Then
                Return IDataContext.ErrorBlinkModes.NoBlink
            Else
                Return IDataContext.ErrorBlinkModes.Blink
            End If
        End Get
        Set(value As IDataContext.ErrorBlinkModes)
            Preference("ErrorBlinkMode") = value.ToString
        End Set
    End Property

    Public Property ContingencyMode As IDataContext.ContingencyModes Implements IDataContext.ContingencyMode
        Get
            Dim lValue As String = Preference("ContingencyMode")

            ' An empty or unrecognised stored value falls back to AlwaysInventory. Values are
            ' stored as enum member names, as with ErrorBlinkMode.
            If lValue = "" OrElse lValue = IDataContext.ContingencyModes.AlwaysInventory.ToString Then
                Return IDataContext.ContingencyModes.AlwaysInventory
            ElseIf lValue = IDataContext.ContingencyModes.NoInventory.ToString Then
                Return IDataContext.ContingencyModes.NoInventory
            ElseIf lValue = IDataContext.ContingencyModes.ConditionalInventory.ToString Then
                Return IDataContext.ContingencyModes.ConditionalInventory
            Else
                Return IDataContext.ContingencyModes.AlwaysInventory
            End If
        End Get
        Set(value As IDataContext.ContingencyModes)
            Preference("ContingencyMode") = value.ToString
        End Set
    End Property

    Private ReadOnly Property Layouts() As ICollectGridLayouts Implements IHaveSharedTools.Layouts
        Get
            With FileOpenState
                ' Layouts are read from the local application data folder once per session
                ' state. After a session clear they are read again from disk.
                If .mSavedLayoutsManager Is Nothing Then
                    .mSavedLayoutsManager = New GridLayouts
                    .mSavedLayoutsManager.ReadUserData(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
                End If
                Return .mSavedLayoutsManager
            End With
        End Get
    End Property

    ''' <summary>
    ''' This is Protected Shared so any subclass can request a new session state for all
    ''' add-ins; the request takes effect on the next FileOpenState read.
    ''' </summary>
    Protected Shared mSessionStateClearRequested As Boolean = False
    Private Shared mFileOpenState As SessionState = Nothing

    Protected ReadOnly Property FileOpenState() As SessionState
        Get
            ' mFileOpenState is Shared, so every add-in in the process reads the same session
            ' state. A clear request is applied lazily on the next read, and the flag is reset
            ' before the new state is built, so one request yields exactly one fresh state.
            ' That fresh state drops the cached layouts, the preferences flag and the project
            ' items together.
            If mFileOpenState Is Nothing Or mSessionStateClearRequested Then
                mSessionStateClearRequested = False
                mFileOpenState = New SessionState
            End If
            Return mFileOpenState
        End Get
    End Property

    Protected Class SessionState
        Friend mSavedLayoutsManager As ICollectGridLayouts = Nothing
        ''' <summary>
        ''' This defaults to True, so preferences are read from and written to the database
        ''' unless it is later cleared.
        ''' </summary>
        Friend mConfigurationPreferencesExists As Boolean = True

        Public mPrjectItems As Object = Nothing ' Collection of project listings from the database

    End Class

    'Dictionary that captures that user messages that are being shown and whether the 
    'message for the combination of error and control has been shown previously.
    Private ErrorsShown As New Dictionary(Of Object, HashSet(Of String))
    Public Sub LogErrorToUser(logfilemsg As String, key As Object, ex As Exception) Implements ILogErrorToUser.LogErrorToUser

        'make sure the dictionary has keys for this messagebox
        If Not ErrorsShown.ContainsKey(key) Then
            ' Messages are deduplicated per key. The same text under a different key is shown
            ' again, and entries are never removed for the life of this instance. Keys are
            ' matched by their own Equals and GetHashCode.
            ErrorsShown.Add(key, New HashSet(Of String))
        End If
        'if we have already shown the user this message, don't show it again!!!
        If Not ErrorsShown.Item(key).Contains(logfilemsg) Then
            'otherwise, show the message and add this error to the show list
            MsgBox(logfilemsg & "; please share the Error Log with the development team.", MsgBoxStyle.OkOnly, "Error Encountered")
            ErrorsShown.Item(key).Add(logfilemsg)
        End If
        'make an error log entry regardless
        LogError(logfilemsg, ex)

    End Sub

    ''' <summary>
    ''' This is the stored preference name, not the property name. Changing it changes the
    ''' upper-cased row key, so previously saved settings would no longer be found.
    ''' </summary>
    Const ShowAssetTagsPreference As String = "ShowRealProperty"





    Private Sub ExportToExcel(DS As DataSet, filename As String) Implements IHaveSharedTools.ExportToExcel
        WriteExcelFile(DS, filename)
    End Sub

    Private Function IHaveSharedTools_ReadTabularData(filename As String) As DataSet Implements IHaveSharedTools.ReadTabularData
        Return Host.ReadTabularData(filename)
    End Function

    Public Sub PerformDesktopAction(ItemUID As String)
        Host.RequestApplicationAction(ItemUID, "")
    End Sub

    ''' <summary>
    ''' Subclasses override this to supply per-name fallbacks. Because it is the Default
    ''' property, Me(name) reaches it.
    ''' </summary>
    Default Protected Overridable ReadOnly Property ConfigurationPreferenceDefault(ByVal Name As String) As String
        Get
            Return ""
        End Get
    End Property

    Private Function ConfigurationPreferencesSQL(ByVal Name As String) As String
        ' The row key is UniqueID, a dot, then the upper-cased name, so names differing only
        ' in case share one row. For example, UniqueID "ABC" with name "ShowRealProperty"
        ' gives "ABC.SHOWREALPROPERTY". Single quotes are doubled so the key stays one SQL
        ' literal.
        Return "SELECT * FROM [ConfigurationPreferences] WHERE UID_CPUniqueID = '" & Replace(UniqueID & "." & UCase(Name), "'", "''") & "'"
    End Function

    Public ReadOnly Property [ShowAssetTags]() As Boolean Implements IHaveSharedTools.ShowAssetTags
        Get
            'read database
            Dim lReturnString As String = ConfigurationPreference(ShowAssetTagsPreference)

            ' Only the exact text of True.ToString ("True") yields True. A missing row, an
            ' empty value or any other text yields False.
            If lReturnString = "" Then
                Return False
            ElseIf lReturnString = True.ToString Then
                Return True
            ElseIf lReturnString = False.ToString Then
                Return False
            Else
                Return False
            End If

        End Get
    End Property

    Protected Property ConfigurationPreference(ByVal Name As String) As String Implements IHaveSharedTools.ConfigurationPreference
        Get
            ' When this flag is False, reads return the default and writes are dropped without
            ' touching the database. It starts True in every new SessionState.
            If FileOpenState.mConfigurationPreferencesExists Then

                Dim DS As DataSet = OpenDataset(ConfigurationPreferencesSQL(Name))

                ' With no row, the overridable default is used; it is "" unless a subclass
                ' overrides it.
                If DS.Tables(0).Rows.Count = 0 Then
                    Return ConfigurationPreferenceDefault(Name)
                Else
                    ' A row whose Value is null returns "", not the default, because DBNull
                    ' converts to an empty string.
                    Return DS.Tables(0).Rows(0).Item("Value").ToString
                End If
            Else
                Return ConfigurationPreferenceDefault(Name)
            End If
        End Get
        Set(value As String)

            If FileOpenState.mConfigurationPreferencesExists Then

                Dim DS As DataSet = OpenDataset(ConfigurationPreferencesSQL(Name))

                ' The table name is kept in step with the table name passed to UpdateDataTable
                ' below.
                DS.Tables(0).TableName = "ConfigurationPreferences"

                With DS.Tables(0)

                    If .Rows.Count = 0 Then

                        With .Rows.Add()
                            .BeginEdit()
                            ' This must build the same key as ConfigurationPreferencesSQL, or
                            ' the getter will never find the row added here.
                            .Item("UID_CPUniqueID") = Me.UniqueID & "." & UCase(Name)
                            .Item("Name") = Name
                            .Item("Value") = value
                            .EndEdit()
                        End With

                    Else
                        ' Only change if database value is different from Value to set

                        With .Rows(0)

                            ' Writing an unchanged value skips UpdateDataTable entirely. A
                            ' null stored Value reads as "" here, so setting "" over a null is
                            ' also treated as unchanged.
                            If .Item("Value").ToString = value Then Exit Property

                            .BeginEdit()
                            .Item("Value") = value
                            .EndEdit()

                        End With

                    End If

                End With

                ' Update the ConfigurationPreference table

                UpdateDataTable(DS, "ConfigurationPreferences", "UID_CPUniqueID", "Name")

            End If
        End Set
    End Property

    ''' <summary>
    ''' Open a dataset from orthoroad.  
    ''' </summary>
    ''' <param name="SQL">SQL SELECT statement as designed ot be run against Access</param>
    ''' <returns>DataSet containing requested information</returns>
    ''' <remarks>Function filters out any characters introduced by the MultiLineSQL macro
    ''' used during development.</remarks>
    Public Function OpenDataset(ByVal SQL As String) As Data.DataSet Implements IUpdateData.OpenDataset
        ' This matches the literal characters quote, space, ampersand, space, vbCrLf, space,
        ' ampersand, space, quote. It does not match a real line break, so actual CR/LF
        ' characters pass through unchanged.
        SQL = Replace(SQL, """ & vbCrLf & """, " ")
        Return MyBase.OpenDataset(SQL)
    End Function

    ''' <summary>
    ''' Open the specified dataset. 
    ''' </summary>
    ''' <remarks>
    ''' This is the "new" way of fetching data for PAVER and should be used rather 
    ''' than OpenDataset... in future, need to reconcile the two into a more
    ''' coherent data access model. Both open data directly out of ORTHOROAD 
    ''' tables. 
    ''' </remarks>
    Public Function OpenPAVERDataset(ByVal SQL As String) As Data.DataSet
        Return OpenDataset(SQL)
    End Function

    ''' <summary>
    ''' Both interfaces route through OpenDataset, so the macro-text cleanup applies to every
    ''' caller.
    ''' </summary>
    Private Function OpenPAVERDataset1(SQL As String) As DataSet Implements IUpdateData.OpenPAVERDataset, IDataContext.OpenPAVERDataset
        Return OpenPAVERDataset(SQL)
    End Function

    Sub ShowTable(tbl As DataTable, Caption As String, LayoutUniqueID As String) Implements IHaveSharedTools.ShowTable

        Host.ShowTable(tbl, Caption, LayoutUniqueID)

    End Sub

    Private Property PreferenceData(Name As String) As String Implements IUpdateData.Preference
        Get
            Return Preference(Name)
        End Get
        Set(value As String)
            Preference(Name) = value
        End Set
    End Property

    Private Sub UpdateTableData(DS As DataSet, ItemUID As String, TableName As String, UIDFieldName As String) Implements IUpdateData.UpdateTableData
        UpdateDataItem(DS, ItemUID, TableName, UIDFieldName, "", "")
        ' AcceptChanges marks every row in DS as Unchanged, so edits just written are no
        ' longer flagged as pending afterwards.
        DS.AcceptChanges()
    End Sub

    Private ReadOnly Property IsEnglishUnitsUser As Boolean Implements IManageUnitsUserSelection.IsEnglishUnitsUser
        Get
            ' Any other unit-system name, including an empty one, counts as not English.
            Return (Host.CurrentUnitSystem = "English")
        End Get
    End Property

    Public Shared Function CompareStrings(ByVal pOriginal As String,
ByVal pAgainst As String) As Integer
        ' A text comparison ignores case. For example, CompareStrings("abc", "ABC") returns 0,
        ' and ("a", "b") returns -1.
        Return StrComp(pOriginal, pAgainst, CompareMethod.Text)
    End Function

    Public Shared Function ContainsCaseInsensitive(ByVal StringToCheck As String, ByVal SearchForThis As String) As Boolean

        ' An empty SearchForThis always returns True, since IndexOf finds an empty string at
        ' 0. StringToCheck must not be Nothing, or a NullReferenceException is thrown.
        Return StringToCheck.IndexOf(SearchForThis, StringComparison.CurrentCultureIgnoreCase) >= 0
    End Function

    Public Shared ReadOnly Property Is64BitMode() As Boolean
        Get
            ' IntPtr.Size is 8 in a 64-bit process and 4 in a 32-bit one. This reflects the
            ' process, not the operating system.
            Return IntPtr.Size > 4
        End Get
    End Property


    Private Shared Function GetUtilityStackExecutingAssemblyDirectory() As String
        Dim lReturnString As String = ""
        'grab the "bin" directory for the current executing environment.
        If AppDomain.CurrentDomain.ShadowCopyFiles Then
            ' Under shadow copying, the executing assembly's Location points into the shadow
            ' cache, so the configured shadow copy directories string is returned instead.
            lReturnString = AppDomain.CurrentDomain.SetupInformation.ShadowCopyDirectories
        Else
            lReturnString = System.Reflection.Assembly.GetExecutingAssembly().Location
            lReturnString = System.IO.Path.GetDirectoryName(lReturnString)
        End If
        Return lReturnString
    End Function

End Class
