Option Explicit On
Option Strict On

Imports System.Security.Cryptography
Imports SMS04.ApplicationAddIns
Imports SMS04.ApplicationAddIns.DataManagement
Imports SMS04.ApplicationAddIns.Actions
Imports SMS04.ApplicationAddIns.GIS

Namespace ApplicationAddIns

    Partial Public MustInherit Class AddInBase : Inherits SMS04.ApplicationAddIns.Actions.AddInMenuItemBase
        Implements SMS04.ApplicationAddIns.IAmAnAddin, SMS04.ApplicationAddIns.ILogErrors
        Implements AddInBase.IHaveADataPortal
        Implements SMS04.ApplicationAddIns.IHaveExtendedInventoryMethods
        Implements SMS04.ApplicationAddIns.IHaveExtendedInspectionMethods
        Implements IHaveExtendedMethods


#Region "Common properties"
        Dim WithEvents mHost As IHostDesktopAddIns
        Dim mDataPortal As IHaveSMSData

        Public Interface IHaveADataPortal
            ReadOnly Property DataPortal As IHaveSMSData
        End Interface

        Protected MustOverride ReadOnly Property Name() As String
        Protected MustOverride ReadOnly Property Description() As String
        Protected MustOverride ReadOnly Property Publisher() As String
        Protected MustOverride ReadOnly Property SupportURL() As String
#End Region

        Private mAddInUniqueID As String
        Private mAddToMenu As Boolean
        Private mAssemblyName As String
        Private mClassName As String
        Private mNamespace As String
        Private mPublisher As String = ""
        Private mAddInFileName As String
        Private mAddInPreferencesSubDirectory As String
        Protected Enum RespondToTheseApplications
            Any
            PCASE
            PAVER
            PMT
            Other
        End Enum
        Private mRespondToTheseApplications As RespondToTheseApplications
        Private mOtherApplicationUID As String
        Private mPreferences As IManageAddInUserPreferences
        Private Const separator As String = "|||"
        Private mAutomaticallySelectMe As Boolean = False
        Private mMenuItem As IAmAnAddInMenuItem = Nothing
        Private mInitialMessages As New List(Of DeferredError)
        Dim mOptionValues As IDictionary(Of String, String)


        ''' <summary>
        ''' Identifies this add-in as responding to only a specific application or all applications
        ''' </summary>
        ''' <param name="RespondToTheseApplications">The application to respond to.  Any means all applicaitons respond</param>
        ''' <param name="AddInUniqueID">Maximum 32 character unique ID of this add-in.  Must be unique compared to other add-ins</param>
        ''' <param name="MenuItemName">The name of the item in the pulldown menu if the addin is to go in the menu</param>
        ''' <param name="AddToMenu">If true, the item is added to the menu</param>
        ''' <param name="OptionValues"></param>
        ''' <param name="OtherApplicationUID"></param>
        ''' <param name="RequiresNetwork">If true, the add-in can only do its processing if a network is available</param>
        ''' <param name="RequiresNBS">If true, the add-in can only do its processing if the National Bridge Scour data is available</param>
        ''' <param name="RequiresFullVersion">If True, the add-in can not run in the Viewer version of SMS</param>
        ''' <param name="RequiresGeoSpatialData">If true, the add-in can only do its processing if Geo-spatial data is available</param>
        ''' <param name="RequiresGeoSpatialSampleData">If true, the add-in can only do its processing if Geo-spatial sample data is available</param>
        ''' <param name="GUICompatibilityMode"></param>
        ''' <param name="AutomaticallySelectMe">If true, the add-in always appears to be selected on the  Addin Library screen</param>
        ''' <param name="PreferenceManager">A Preference manager other than the one supplied by default</param>
        ''' <param name="AddInPreferencesSubDirectory">If specified, the subdirectory where the add-in is 
        ''' default directory</param>
        ''' <param name="ToolTipText"></param>
        ''' <param name="Icon"></param>
        ''' <remarks>Only to be called from the constructor of an AddInBase derived class </remarks>
        Protected Sub New(RespondToTheseApplications As RespondToTheseApplications, AddInUniqueID As String, _
                        MenuItemName As String, Optional AddToMenu As Boolean = True, _
                        Optional OptionValues As IDictionary(Of String, String) = Nothing, _
                        Optional OtherApplicationUID As String = "", _
                        Optional RequiresNetwork As Boolean = False, _
                        Optional RequiresNBS As Boolean = False, _
                        Optional RequiresFullVersion As Boolean = False, _
                        Optional RequiresGeoSpatialData As Boolean = False, _
                        Optional RequiresGeoSpatialSampleData As Boolean = False, _
                        Optional GUICompatibilityMode As IAmAddInAction.GUICompatibilityModes = IAmAddInAction.GUICompatibilityModes.WindowsOnly, _
                        Optional AutomaticallySelectMe As Boolean = False, _
                        Optional PreferenceManager As IManageAddInUserPreferences = Nothing, _
                        Optional AddInPreferencesSubDirectory As String = "P7x AddIn Preferences", _
                        Optional ByVal ToolTipText As String = "", _
                        Optional ByVal Icon As System.Drawing.Bitmap = Nothing)
            MyBase.New(AddInUniqueID, MenuItemName, Nothing, RequiresNetwork, RequiresNBS, RequiresFullVersion, RequiresGeoSpatialData, RequiresGeoSpatialSampleData, GUICompatibilityMode, ToolTipText, Icon)

            mRespondToTheseApplications = RespondToTheseApplications
            mPreferences = PreferenceManager
            mOtherApplicationUID = OtherApplicationUID
            Try
                If OptionValues Is Nothing Then OptionValues = New Dictionary(Of String, String)(StringComparer.CurrentCultureIgnoreCase)
                mOptionValues = OptionValues
                If Len(AddInUniqueID) > 32 Then Throw New Exception("Addin uniqueID limited to 32 chars")
                mAddInUniqueID = AddInUniqueID
                mAutomaticallySelectMe = AutomaticallySelectMe 'for those add-ins that don't provide their own control of this via the option values
                mAddToMenu = AddToMenu
                Dim AS1 As Reflection.Assembly = Reflection.Assembly.GetAssembly(Me.GetType)
                Dim foo = New Runtime.InteropServices.GuidAttribute("")
                AS1.GetCustomAttributes(foo.GetType, False)
                mAddInFileName = AS1.Location.ToString
                mAddInPreferencesSubDirectory = AddInPreferencesSubDirectory
                mAssemblyName = IO.Path.GetFileNameWithoutExtension(mAddInFileName)
                mClassName = TypeName(Me)
                mPublisher = Publisher
                Dim parts() As String = Split(Me.GetType.ToString, ".")
                mNamespace = parts(0)
                For i = 1 To parts.Count - 2 'will not iterate if only two parts
                    mNamespace &= "." & parts(i)
                Next
            Catch ex As Exception
                LogError("New for AddInBase", ex)
            End Try

        End Sub

#Region "Wrappers for extended methods to help with intellisense"

        ''' <summary>
        ''' Allows the inventory item to be edited in the SMS forms
        ''' </summary>
        ''' <param name="ClassUniqueID"></param>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        Protected Sub EditItem(ClassUniqueID As String, ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.EditItem
            doItem("EditItem", ClassUniqueID, ItemUniqueID, ChangesMade)
        End Sub
        Private Sub doItem(opcode As String, ClassUniqueID As String, ItemUniqueID As String, ByRef ChangesMade As Boolean)
            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing
            inParms.Add(New KeyValuePair(Of String, String)("ClassUniqueID", ClassUniqueID))
            inParms.Add(New KeyValuePair(Of String, String)("ItemUniqueID", ItemUniqueID))
            Host.PerformAction(opcode, inParms, outParms)

            ChangesMade = False
            If Not outParms Is Nothing Then
                For Each kv In outParms
                    Select Case kv.Key
                        Case "ChangesMade"
                            Try
                                ChangesMade = CType(kv.Value, Boolean)
                            Catch ex As Exception
                                LogError("not boolean", ex)
                            End Try
                    End Select
                Next
            End If

        End Sub
        ''' <summary>
        ''' deletes the item from the database
        ''' </summary>
        ''' <param name="ClassUniqueID"></param>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        ''' <remarks>will fail if foreign key constraint is not met (see SMS developer's guide)</remarks>
        Protected Sub DeleteItem(ClassUniqueID As String, ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.DeleteItem
            doItem("DeleteItem", ClassUniqueID, ItemUniqueID, ChangesMade)
        End Sub

        ''' <summary>
        ''' Displays inventory data in the default Network Inventory screen in the data-entry mode
        ''' </summary>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        ''' <remarks>Usually called upon determining the type of item</remarks>
        Protected Sub EditNetwork(ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.EditNetwork
            EditItem("Network", ItemUniqueID, ChangesMade)
        End Sub
        ''' <summary>
        ''' Displays inventory data in the default Branch Inventory screen in the data-entry mode
        ''' </summary>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        ''' <remarks>Usually called upon determining the type of item</remarks>
        Protected Sub EditBranch(ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.EditBranch
            EditItem("Branch", ItemUniqueID, ChangesMade)
        End Sub
        ''' <summary>
        ''' Displays inventory data in the default Network Inventory screen in the data-entry mode
        ''' </summary>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        ''' <remarks>Usually called upon determining the type of item</remarks>
        Protected Sub EditSection(ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.EditSection
            EditItem("Section", ItemUniqueID, ChangesMade)
        End Sub
        ''' <summary>
        ''' deletes the item from the database
        ''' </summary>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        Protected Sub DeleteNetwork(ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.DeleteNetwork
            DeleteItem("Network", ItemUniqueID, ChangesMade)
        End Sub
        ''' <summary>
        ''' deletes the item from the database
        ''' </summary>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        Protected Sub DeleteBranch(ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.DeleteBranch
            DeleteItem("Branch", ItemUniqueID, ChangesMade)
        End Sub
        ''' <summary>
        ''' deletes the item from the database
        ''' </summary>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ChangesMade"></param>
        Protected Sub DeleteSection(ItemUniqueID As String, ByRef ChangesMade As Boolean) Implements IHaveExtendedInventoryMethods.DeleteSection
            DeleteItem("Section", ItemUniqueID, ChangesMade)
        End Sub

        ''' <summary>
        ''' Asks the native GUI to host an external view
        ''' </summary>
        ''' <param name="View"></param>
        ''' <param name="ViewUniqueID"></param>
        ''' <remarks>for direct data binding to other data that is not known to SMS explicitly.  In this version, that means sort of data other than the inventory data</remarks>
        Protected Sub HostThisView(View As Object, ViewUniqueID As String) Implements IHaveExtendedMethods.HostThisView
            HostThisView(View, ViewUniqueID, DataPortal, True)
        End Sub
        ''' <summary>
        ''' drop down list of inventory extended method object wrappers
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected ReadOnly Property ExtendedInventoryMethods() As IHaveExtendedInventoryMethods
            Get
                Return Me
            End Get
        End Property
        ''' <summary>
        ''' drop down list of inspection extended method object wrappers
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected ReadOnly Property ExtendedInspectionMethods() As IHaveExtendedInspectionMethods
            Get
                Return Me
            End Get
        End Property

#Region "Wrappers for Misc methods to help with intellisense"
        Protected Sub WriteExcelFile(DS As DataSet, filename As String) Implements SMS04.ApplicationAddIns.IHaveExtendedMethods.WriteExcelFile
            ExcelWriter.WriteFile(filename, DS)
        End Sub

#End Region

#End Region


#Region "Wrappers for special Inspection related methods (ONLY to be entered from Inspection Add-ins)"
        Private Function CreateOrUpdateNonPCIInspection(SUniqueID As String, _
                                            InspectionDate As Date, _
                                            L As IList(Of KeyValuePair(Of String, String)), _
                                            Optional ByVal DaysBefore As Integer = 30, _
                                            Optional ByVal DaysAfter As Integer = 30) As String Implements IHaveExtendedInspectionMethods.CreateOrUpdateNonPCIInspection
            'Creates and inspection for the section that is not associated
            'with a PCI marked inspection within the date range.  If one exists, the UID is returned in uid and inspection is true

            'DaysBefore - days before the input date to consider
            'DaysAfter - days after the input date to consider


            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing

            With inParms
                .Add(New KeyValuePair(Of String, String)("SUniqueID", SUniqueID))
                .Add(New KeyValuePair(Of String, String)("InspectionDate", InspectionDate.ToShortDateString))
                .Add(New KeyValuePair(Of String, String)("DaysBefore", DaysBefore.ToString))
                .Add(New KeyValuePair(Of String, String)("DaysAfter", DaysAfter.ToString))
                For Each p In L
                    .Add(p)
                Next

            End With
            Host.PerformAction("CreateOrUpdateNonPCIInspection", inParms, outParms)

            Dim IUID As String = ""
            If Not outParms Is Nothing Then
                If outParms.Count > 0 Then
                    IUID = outParms(0).Value
                End If
            End If

            Return IUID
        End Function
        Private Sub RegisterAdditionalConditionMeasureProvider(Measure As AdditionalConditionMeasure) Implements IHaveExtendedInspectionMethods.RegisterAdditionalConditionMeasureProvider

            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing

            With Measure
                Dim app As String
                If Measure.IsNumeric Then
                    app = "Numeric"
                Else
                    app = "NonNumeric"
                End If
                'send the measure

                Dim p1 As String = .UniqueID & separator _
                           & .Name & separator _
                           & .Description & separator _
                           & .MinValue.ToString & separator _
                           & .MaxValue.ToString & separator _
                           & app & separator _
                           & CStr(.StartsSelected)
                inParms.Add(New KeyValuePair(Of String, String)("Measure", p1))

                'Now send the categories for this Measure
                For Each cat In Measure.Categories
                    With cat
                        p1 = .UniqueID & separator _
                             & .Name & separator _
                             & .SYS_Color.ToString & separator _
                             & .SYS_GraphColor.ToString & separator _
                             & .MinValue.ToString & separator _
                             & .MaxValue.ToString

                        inParms.Add(New KeyValuePair(Of String, String)("Category", p1))
                    End With
                Next

            End With


            Host.PerformAction("RegisterAdditionalConditionMeasureProvider", inParms, outParms)


        End Sub


        ''' <summary>
        ''' Determines if a particular extension field is present in the UserDefinedFieldCache table
        ''' </summary>
        ''' <param name="UID_UFUniqueID"></param>
        ''' <returns></returns>
        ''' <remarks>This routine does not register the field but merely determines if it was added by the end user.
        ''' It is expected that the add-in stops processing if the required field is not present
        ''' </remarks>
        Private Function AdditionalExtensionFieldExists(UID_UFUniqueID As String) As Boolean Implements IHaveExtendedInventoryMethods.AdditionalExtensionFieldExists
            Dim SQLStr As String = "SELECT * FROM [UserDefinedFieldCache] WHERE UID_UFPUniqueID = '" & Replace(UID_UFUniqueID, "'", "''") & "'"
            'will only return one row since the Name is unique Id
            Dim DS As DataSet = DataPortal.InventoryAndSeriesAddInData.GetData(SQLStr)
            If Not DS Is Nothing Then
                If DS.Tables.Count > 0 Then
                    If DS.Tables(0).Rows.Count > 0 Then
                        Return True
                    End If
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' options available to the native parent to enforce proper GUI behavior
        ''' </summary>
        ''' <param name="UID_UFPUniqueID"></param>
        ''' <param name="Level">One of Network, Branch, Section</param>
        ''' <param name="SYS_Field_Name">Expects no blanks</param>
        ''' <param name="User_Name"></param>
        ''' <param name="User_Width"></param>
        ''' <param name="SYS_IsTable">Needs corresponding SystemTable row, with the same UID_UFUniqueID column, and row values</param>
        ''' <param name="SYS_UDFType">Must be piped values in order from SMS04.ApplicationAddIns.DataManagement.SMSTableData.SMSTableType.IDValue</param>
        ''' <param name="SYS_UDFDecimalDigits"></param>
        ''' <param name="SYS_UDFListFields">If left blank, the values default to ListMember and Identifier</param>
        ''' <param name="SYS_UDFValidationString">If left blank, the value from the table UserFieldLists is selected</param>
        Private Sub RegisterAdditionalExtensionField(UID_UFPUniqueID As String, _
                                                        DataFileSpecific As Boolean, _
                                                        Level As String, _
                                                        SYS_Field_Name As String, _
                                                        User_Name As String, _
                                                        User_Width As Integer, _
                                                        SYS_IsTable As Boolean, _
                                                        SYS_UDFType As FieldTypes, _
                                                        SYS_UDFDecimalDigits As Integer, _
                                                        Optional ByVal SYS_UDFListFields As String = "", _
                                                        Optional ByVal SYS_UDFValidationString As String = "", _
                                                        Optional ByVal DropListItems As IList(Of KeyValuePair(Of String, String)) = Nothing) Implements IHaveExtendedInventoryMethods.RegisterAdditionalExtensionField


            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing

            'for SystemTables only
            If SYS_IsTable Then
                If SYS_UDFListFields = "" Then SYS_UDFListFields = "_EntityUniqueID|Identifier"
                If SYS_UDFValidationString = "" Then SYS_UDFValidationString = "UserFieldLists WHERE [_ListUniqueID] = '" & UID_UFPUniqueID & "'"
            End If

            With inParms
                .Add(New KeyValuePair(Of String, String)("UID_UFPUniqueID", UID_UFPUniqueID))
                .Add(New KeyValuePair(Of String, String)("DataFileSpecific", DataFileSpecific.ToString))
                .Add(New KeyValuePair(Of String, String)("Level", Level.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_Field_Name", SYS_Field_Name))
                .Add(New KeyValuePair(Of String, String)("User_Name", User_Name))
                .Add(New KeyValuePair(Of String, String)("User_Width", CStr(User_Width)))
                .Add(New KeyValuePair(Of String, String)("SYS_IsTable", SYS_IsTable.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_UDFType", SYS_UDFType.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_UDFDecimalDigits", SYS_UDFDecimalDigits.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_UDFListFields", SYS_UDFListFields))
                .Add(New KeyValuePair(Of String, String)("SYS_UDFValidationString", SYS_UDFValidationString))
                If Not DropListItems Is Nothing Then
                    For Each kv In DropListItems
                        .Add(New KeyValuePair(Of String, String)("DropListItem|||" & kv.Key, kv.Value))
                    Next
                End If

            End With

            Host.PerformAction("RegisterAdditionalUserDefinedField", inParms, outParms)
        End Sub


        Private Sub SetAdditionalExtensionFieldDropListValue(Level As String, SYS_Field_Name As String, InventoryItemUID As String, ListItemUniqueID As String, ListItemName As String) Implements IHaveExtendedInventoryMethods.SetAdditionalExtensionFieldDropListValue
            'Use this  routine to set values for a Dropdown list extension field once the field is fixed and registered
            'Does not need the UID for the base table of the field associated with this row

            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing
            With inParms
                .Add(New KeyValuePair(Of String, String)("Level", Level.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_Field_Name", SYS_Field_Name))
                .Add(New KeyValuePair(Of String, String)("InventoryItemUID", InventoryItemUID))
                .Add(New KeyValuePair(Of String, String)("ListItemUniqueID", ListItemUniqueID))
                .Add(New KeyValuePair(Of String, String)("ListItemName", ListItemName))
            End With

            Host.PerformAction("SetAdditionalExtensionFieldDropListValue", inParms, outParms)
        End Sub


        Protected Sub SetAdditionalExtensionFieldValue(Level As String, _
                                             SYS_Field_Name As String, _
                                             InventoryItemUID As String, _
                                             FieldValue As String) Implements IHaveExtendedInventoryMethods.SetAdditionalExtensionFieldValue
            'Use this routine to set values for fields that are not dropdown lists

            'Does not need the UID for the base table of the field associated with this row

            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing
            With inParms
                .Add(New KeyValuePair(Of String, String)("Level", Level.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_Field_Name", SYS_Field_Name))
                .Add(New KeyValuePair(Of String, String)("InventoryItemUID", InventoryItemUID))
                .Add(New KeyValuePair(Of String, String)("FieldValue", FieldValue))
            End With

            Host.PerformAction("SetAdditionalExtensionFieldValue", inParms, outParms)
        End Sub


#End Region


#Region "Inventory tree manipulation"

        ''' <summary>
        ''' Creates a new network item and adds it to the Inventory.  The added network becomes the current network
        ''' </summary>
        ''' <param name="NetworkID"></param>
        ''' <param name="NetworkName"></param>
        ''' <param name="Interactive"></param>
        ''' <returns>The UniqueID of the added network.  It is also the current network.  Blank if none added</returns>
        ''' <remarks></remarks>
        Private Function CreateNewNetwork(Optional NetworkID As String = "", Optional NetworkName As String = "", Optional Interactive As Boolean = True) As String Implements IHaveExtendedInventoryMethods.CreateNewNetwork
            'FORCE: no forcing defined for this call.  If the network ID exists, returns the network uid
            '   to use for additional customization of other fields on the screen

            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing
            With inParms
                .Add(New KeyValuePair(Of String, String)("NetworkID", NetworkID))
                .Add(New KeyValuePair(Of String, String)("Name", NetworkName))
                .Add(New KeyValuePair(Of String, String)("Interactive", Interactive.ToString))
            End With
            Host.PerformAction("CreateNewNetwork", inParms, outParms)

            'Read the returned value
            'may come back as "" if the network ID exists or other reason
            Dim NetworkUID = ""

            If Not outParms Is Nothing Then
                For Each kv In outParms
                    Select Case kv.Key
                        Case "UID_NUniqueID"
                            NetworkUID = kv.Value
                    End Select
                Next
            End If

            Return NetworkUID
        End Function

        ''' <summary>
        ''' creates a new branch in the specified network.  Makes the added branch the current branch
        ''' </summary>
        ''' <param name="NetworkCurrentUID">The uid of the  network in which to create a branch</param>
        ''' <param name="BranchID"></param>
        ''' <param name="BranchName"></param>
        ''' <param name="BranchUseUID"></param>
        ''' <param name="Interactive"></param>
        ''' <param name="MetricAreaAdjustment"></param>
        ''' <returns>the added branch UID</returns>
        ''' <remarks></remarks>
        Private Function CreateNewBranch(NetworkCurrentUID As String, Optional BranchID As String = "", Optional BranchName As String = "", _
                    Optional BranchUseUID As String = "ROADWAY", Optional Interactive As Boolean = True, _
                    Optional MetricAreaAdjustment As Double = 0) As String Implements IHaveExtendedInventoryMethods.CreateNewBranch
            'FORCE: the specified network UID is used to set up the tree.  Null if the NetworkUID does not exist

            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing
            With inParms
                .Add(New KeyValuePair(Of String, String)("UID_NUniqueID", NetworkCurrentUID))
                .Add(New KeyValuePair(Of String, String)("BranchID", BranchID))
                .Add(New KeyValuePair(Of String, String)("Name", BranchName))
                .Add(New KeyValuePair(Of String, String)("UID_BUse", BranchUseUID))
                .Add(New KeyValuePair(Of String, String)("Interactive", Interactive.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_Area Adjustment", MetricAreaAdjustment.ToString))
            End With
            Host.PerformAction("CreateNewBranch", inParms, outParms)

            'Read the returned value
            'may come back as "" if the network does not exist or other reason
            Dim BranchUID = ""
            If Not outParms Is Nothing Then
                For Each kv In outParms
                    Select Case kv.Key
                        Case "UID_BUniqueID"
                            BranchUID = kv.Value
                    End Select
                Next
            End If

            Return BranchUID
        End Function

        ''' <summary>
        ''' Creates a new Section in the specified branch and makes the new section the current section 
        ''' </summary>
        ''' <param name="UID_NUniqueID">Indicates the network of the added branch</param>
        ''' <param name="UID_BUniqueID">Indicates the branch in the network in which to add the section</param>
        ''' <param name="SectionLength">Optional.  Default value = 1</param>
        ''' <param name="SectionWidth">Optional.  Default value = 1</param>
        ''' <param name="SectionFrom">User descriptinve information for the section.  Blank by default</param>
        ''' <param name="SectionTo">User descriptinve information for the section.  Blank by default</param>
        ''' <param name="SectionLCD">User descriptinve information for the section.  Actually an unnecessary field</param>
        ''' <param name="SectionSurfaceType">User descriptinve information for the section.  "AC" by default</param>
        ''' <param name="SectionID"></param>
        ''' <param name="Interactive"></param>
        ''' <param name="UID_SRank">Optional.  Default value = ""</param>
        ''' <param name="MetricAdjustedArea">Optional.  Default value = 0</param>
        ''' <returns>The UID of the created section</returns>
        ''' <remarks>FORCE: the network id and branch ID must exist in the selection tree.  If not, returns "" </remarks>
        Private Function CreateNewSection(UID_NUniqueID As String, UID_BUniqueID As String, _
                                Optional ByVal SectionLength As Double = 1, _
                                Optional ByVal SectionWidth As Double = 1, _
                                Optional ByVal SectionFrom As String = "", _
                                Optional ByVal SectionTo As String = "", _
                                Optional ByVal SectionLCD As Date = Nothing, _
                                Optional ByVal SectionSurfaceType As String = "AC", _
                                Optional SectionID As String = "", _
                                Optional Interactive As Boolean = True, Optional UID_SRank As String = "", _
                                Optional MetricAdjustedArea As Double = 0) As String Implements IHaveExtendedInventoryMethods.CreateNewSection

            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing

            With inParms
                .Add(New KeyValuePair(Of String, String)("UID_NUniqueID", UID_NUniqueID))
                .Add(New KeyValuePair(Of String, String)("UID_BUniqueID", UID_BUniqueID))
                .Add(New KeyValuePair(Of String, String)("SYS_Length", SectionLength.ToString))
                .Add(New KeyValuePair(Of String, String)("SYS_Width", SectionWidth.ToString))
                .Add(New KeyValuePair(Of String, String)("From", SectionFrom))
                .Add(New KeyValuePair(Of String, String)("To", SectionTo))
                .Add(New KeyValuePair(Of String, String)("UID_SSurface", SectionSurfaceType))
                .Add(New KeyValuePair(Of String, String)("Const_Date", SectionLCD.ToString))
                .Add(New KeyValuePair(Of String, String)("SectionID", SectionID.ToString))
                .Add(New KeyValuePair(Of String, String)("UID_SRank", UID_SRank))
                .Add(New KeyValuePair(Of String, String)("SYS_Area Adjustment", MetricAdjustedArea.ToString))
                .Add(New KeyValuePair(Of String, String)("Interactive", Interactive.ToString))
            End With

            Host.PerformAction("CreateNewSection", inParms, outParms)

            'Read the returned value
            'may come back as "" if the branch does not exist or other reason
            Dim SectionUID = ""

            If Not outParms Is Nothing Then
                For Each kv In outParms
                    Select Case kv.Key
                        Case "UID_SUniqueID"
                            SectionUID = kv.Value
                    End Select
                Next
            End If

            Return SectionUID
        End Function
        Public Sub SelectSection(SectionUID As String) Implements IHaveExtendedInventoryMethods.SelectSection
            Dim inParms As New List(Of KeyValuePair(Of String, String))
            Dim outParms As IList(Of KeyValuePair(Of String, String)) = Nothing
            inParms.Add(New KeyValuePair(Of String, String)("UID_SUniqueID", SectionUID))
            Host.PerformAction("SyncToSectionByUID", inParms, outParms)
        End Sub

#End Region


#Region "Common function wrappers" 'just to make them available from the most-derived class without adding a reference to the Namespace

        ''' <summary>
        ''' Asks the native GUI to hosting the specified view 
        ''' </summary>
        ''' <param name="View"></param>
        ''' <param name="ViewUniqueID"></param>
        ''' <param name="StringDatasource">Use the SMS Database if not specified</param>
        ''' <param name="ApplyLanguageTranslation"></param>
        ''' <remarks>for direct data binding to other data that is not known to SMS explicitly.  In this version, that means sort of data other than the inventory data</remarks>
        Protected Sub HostThisView(View As Object, ViewUniqueID As String, _
                                    Optional StringDatasource As IHaveSMSData = Nothing, _
                                    Optional ApplyLanguageTranslation As Boolean = True)
            Host.HostThisView(View, ViewUniqueID, If(StringDatasource, DataPortal), ApplyLanguageTranslation)
        End Sub


#End Region
#Region "Preferences"
        Protected ReadOnly Property Preferences() As IManageAddInUserPreferences
            Get
                If mPreferences Is Nothing Then
                    Try
                        mPreferences = New AddInPreferences(UniqueID, mAddInPreferencesSubDirectory)
                    Catch ex As Exception
                        LogError("could not open preferences", ex)
                    End Try
                End If
                Return mPreferences
            End Get
        End Property
        Protected Overridable ReadOnly Property AutomaticallySelectMe As Boolean
            Get
                Return mAutomaticallySelectMe
            End Get
        End Property

#End Region
#Region "Implement ILogErrors"
        Protected Sub LogError(Message As String, ex As Exception) Implements SMS04.ApplicationAddIns.ILogErrors.LogError
            Try
                If Not mInitialMessages Is Nothing Then
                    mInitialMessages.Add(New DeferredError(Message, ex))
                Else
                    mHost.LogError(Message, ex)
                End If
            Catch inner As Exception
            End Try
        End Sub

#End Region


#Region "Overriding Methods for the add in developer"

        ''' <summary>
        ''' add codes to handle when selection item is Added
        ''' </summary>
        ''' <param name="ClassUniqueID"></param>
        ''' <param name="ItemUniqueID"></param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnSelectionItemAdded(ClassUniqueID As String, ItemUniqueID As String)

        ''' <summary>
        ''' add codes to handle when selection item is Deleted
        ''' </summary>
        ''' <param name="ClassUniqueID"></param>
        ''' <param name="ItemUniqueID"></param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnSelectionItemDeleted(ClassUniqueID As String, ItemUniqueID As String)

        ''' <summary>
        ''' add codes to handle when selection item name is being Changed
        ''' </summary>
        ''' <param name="ClassUniqueID">The type of selection item e.g. Section, Branch, Network etc</param>
        ''' <param name="ItemUniqueID">The UID of the item that is changed</param>
        ''' <param name="FieldName">The field name of the item whose field value is changed</param>
        ''' <param name="NewName">The new name of the item </param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnSelectionItemNameChanged(ClassUniqueID As String, ItemUniqueID As String, FieldName As String, NewName As String)

        ''' <summary>
        ''' add codes to handle when Nonselection item is Added 
        ''' </summary>
        ''' <param name="ClassUniqueID">The type of item that his being modified</param>
        ''' <param name="ItemUniqueID">The UID of the class being modified</param>
        ''' <param name="ScopeOrContext">If item being modified is Cross Reference, this is the UID of the related classs.
        ''' If it is an extension field, this is the class id if it is a table.  It is the UID of the base class if it is a list</param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnNonSelectionItemAdded(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)

        ''' <summary>
        ''' add codes to handle when Nonselection item is modified
        ''' </summary>
        ''' <param name="ClassUniqueID">The type of item that his being modified</param>
        ''' <param name="ItemUniqueID">The UID of the class being modified</param>
        ''' <param name="ScopeOrContext">If item being modified is Cross Reference, this is the UID of the related classs.
        ''' If it is an extension field, this is the class id if it is a table.  It is the UID of the base class if it is a list</param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnNonSelectionItemModified(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)

        ''' <summary>
        ''' add codes to handle when Nonselection item is removed
        ''' </summary>
        ''' <param name="ClassUniqueID">The type of item that his being modified</param>
        ''' <param name="ItemUniqueID">The UID of the class being modified</param>
        ''' <param name="ScopeOrContext">If item being modified is Cross Reference, this is the UID of the related classs.
        ''' If it is an extension field, this is the class id if it is a table.  It is the UID of the base class if it is a list</param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnNonSelectionItemRemoved(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)

        ''' <summary>
        ''' add codes to handle when specific item is not spoecified
        ''' </summary>
        ''' <param name="ClassUniqueID"></param>
        ''' <param name="ItemUniqueID"></param>
        ''' <param name="ScopeOrContext">If item being modified is Cross Reference, this is the UID of the related classs.
        ''' If it is an extension field, this is the class id if it is a table.  It is the UID of the base class if it is a list</param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnNonSelectionItemNotSpecified(ClassUniqueID As String, ItemUniqueID As String, ScopeOrContext As String)

        ''' <summary>
        ''' add codes to handle when usr focus on a specific item is change
        ''' </summary>
        ''' <param name="ClassUniqueID">The type of item getting focus</param>
        ''' <param name="ItemUniqueID">The UID of the item whose focus is changing</param>
        ''' <param name="UserText">Extra descriptive text.  Usually the name of the item is it makes sense</param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnUserFocusChanged(ClassUniqueID As String, ItemUniqueID As String, UserText As String)

        ''' <summary>
        ''' implement this to have access to the native daata on application start-up 
        ''' </summary>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnAddInLoaded()
        ''' <summary>
        ''' Implement this to clear and reset addin data if necessary
        ''' </summary>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnFileOpened()
        ''' <summary>
        ''' Perform final cleanup.
        ''' </summary>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnShutdown()
        ''' <summary>
        ''' Add codes to handle when the user asks to switch languages
        ''' </summary>
        ''' <param name="NewResourceName"></param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnLanguageSelectionChanged(NewResourceName As String) Handles mHost.LanguageSelectionChanged
        ''' <summary>
        ''' Add codes to handle when Unit system is change
        ''' </summary>
        ''' <param name="NewSystemName"></param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnUnitSystemChange(NewSystemName As String)
        ''' <summary>
        ''' Add codes to handle when user login has changed
        ''' </summary>
        ''' <param name="NewUserLoginUID">THe new user login ID</param>
        ''' <param name="NewUserWorkgroup">The new user workgroup</param>
        ''' <remarks></remarks>
        Protected MustOverride Sub OnUserLoginChanged(NewUserLoginUID As String, NewUserWorkgroup As String) Handles mHost.UserLoginChanged

        ''' <summary>
        ''' add codes to handles parameters that are return only
        ''' in InputParameters, Key="V" for routine to PerformAction("V") etc.  
        ''' </summary>
        ''' <param name="WhichOne">The action the parent is asking this add-in to execute e.g. execute method etc</param>
        ''' <param name="InputParameters">Input Parameters the add-in needs to process</param>
        ''' <param name="outputParameters">Output List.  if there are return values, 
        ''' add KeyValuePair(Of String, String) (retname, retvalue) Object items to the list. Otherwise, 
        ''' leave the list as nothing</param>
        ''' <param name="DatasetData">Additional Parameters.  Usage is subject to discussion</param>
        ''' <remarks>To be overwritten in child classes</remarks>
        Protected Overridable Sub PerformAction(WhichOne As String, InputParameters As IList(Of KeyValuePair(Of String, String)), ByRef outputParameters As IList(Of KeyValuePair(Of String, String)), Optional ByVal DatasetData As DataSet = Nothing) Implements IAmAnAddin.PerformAction

        End Sub

        Protected Property OptionValue(Name As String) As String
            Get
                If mOptionValues.ContainsKey(Name) Then
                    Return mOptionValues(Name)
                Else
                    Return ""
                End If
            End Get
            Set(value As String)
                mOptionValues(Name) = value
                OnOptionValueChanged(Name, value)
            End Set
        End Property
        ''' <summary>
        ''' New Option value detected.  
        ''' </summary>
        ''' <param name="Name"></param>
        ''' <param name="NewValue"></param>
        ''' <remarks>to be implemented in a derived class</remarks>
        Protected Overridable Sub OnOptionValueChanged(Name As String, NewValue As String)
        End Sub

#End Region


#Region "Protected call wrappers that are exposed to derived classes"
        Private Sub Shutdown() Implements IAmAnAddin.Shutdown
            'shutdown the add-in
            OnShutdown()
        End Sub


        ''' <summary>
        ''' The full type.FullName
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>To be overridden if the type name is hidden</remarks>
        Protected Overridable ReadOnly Property FullTypeNameForExternalReference() As String
            Get
                Return Me.GetType.FullName
            End Get
        End Property

        Protected Overridable ReadOnly Property RespondToThisApplication(ApplicationUniqueID As String, DWApplicationTypeName As String) As Boolean
            'Note the context DWApplicationTypeName tells you where it came from
            'ApplicationUniqueID - can be 'PCS' (legacy SMS desktop), 'PMT' or "IT"
            'DWApplicationTypeName - in the new desktops - the application tells you what executable launched it:
            '   PCDWAPPLICATION for all PCS variations
            '   PVRDWAPPLICATION for Pavement Reports
            'I recommend usign them BOTH
            Get
                Select Case mRespondToTheseApplications
                    Case RespondToTheseApplications.Any
                        Return True
                    Case RespondToTheseApplications.PAVER
                        Return UCase(DWApplicationTypeName) = "PVRDWAPPLICATION"
                    Case RespondToTheseApplications.PMT 'NOTE this flag applies to LAUNCH or MANAGE
                        Return ApplicationUniqueID = "PMT" Or UCase(DWApplicationTypeName) = "PCDWAPPLICATION"
                    Case RespondToTheseApplications.PCASE
                        Return UCase(DWApplicationTypeName) = "PCDWAPPLICATION"
                    Case RespondToTheseApplications.Other
                        Return UCase(DWApplicationTypeName) = UCase(mOtherApplicationUID)
                    Case Else
                        Return True
                End Select
            End Get
        End Property

#End Region

#Region "Sharable helper methods (called without instantiating an instance of the class"
        Private Shared Function key(SerialNumber As String) As String
            Return "$addin$" & SerialNumber & "#addinKey$"
        End Function

        'really useful for custom preference files...  
        Shared Function DecodeAddInData(stringToDecode As String, ActivationCode As String) As String
            Dim td = New Simple3Des(key(ActivationCode))
            Dim ds = td.DecryptData(stringToDecode)
            Return ds
        End Function
        Shared Function EncodeAddInData(stringToEncode As String, ActivationCode As String) As String
            Dim td = New Simple3Des(key(ActivationCode))
            Dim ds = td.EncryptData(stringToEncode)
            Return ds
        End Function

        Shared Function MakeUniqueID() As String
            Return System.Guid.NewGuid.ToString("N")
        End Function

#End Region

#Region "Register the addin"
        Private Sub IAmAnAddin_Register(AddInsList As DataTable, AddInFilePath As String, ByRef UpdateRequired As Boolean) Implements IAmAnAddin.Register
            Try
                With AddInsList
                    Dim NewRow As DataRow = .NewRow()
                    .Rows.Add(NewRow)
                    With NewRow
                        .Item("UID_ApplicationAddInRow") = MakeUniqueID()
                        .Item("Selected") = AutomaticallySelectMe
                        .Item("Name") = Name
                        .Item("Description") = Description
                        .Item("SYS_AssemblyName") = mAssemblyName
                        .Item("SYS_dllFileName") = AddInFilePath
                        .Item("SYS_AddInNamespace") = mNamespace
                        .Item("SYS_AddInClassName") = mClassName
                        .Item("Publisher") = mPublisher
                        .Item("SYS_WebSite") = SupportURL
                        .Item("SYS_ExpansionString") = ""
                        .EndEdit()
                    End With
                End With
            Catch ex As Exception
                LogError("Register", ex)
            End Try

            UpdateRequired = True
        End Sub
#End Region

        Public Shared Function BumpMultipleBlanks(S As String) As String
            'returns a string with all multiple blanks squeezed to one blank
            S = Trim(S)
            Dim Lenstart As Integer
            Do
                Lenstart = Len(S)
                S = Trim(Replace(S, "  ", " "))
            Loop Until Len(S) = Lenstart
            BumpMultipleBlanks = S
        End Function

        Protected ReadOnly Property DataPortal As IHaveSMSData Implements IHaveADataPortal.DataPortal
            Get
                Return mDataPortal
            End Get
        End Property

        Private Sub AddInLoaded(Host As IHostDesktopAddIns, DataPortal As IHaveSMSData) Implements IAmAnAddin.AddInLoaded
            Try
                'save the data portal
                mHost = Host
                mDataPortal = DataPortal

                'process any oustanding initialization issues
                If Not mInitialMessages Is Nothing Then
                    For Each e In mInitialMessages
                        mHost.LogError(e.Message, e.EX)
                    Next
                End If
            Catch ex As Exception
            Finally
                mInitialMessages = Nothing
            End Try
            'add the addin as a menu object
            Try
                If mAddToMenu Then Host.AddMenuItem(Me, IHostDesktopAddIns.MenuLocation.AddInMenu, "", False)
                OnAddInLoaded()
            Catch ex As Exception
                LogError("OnAddInLoaded", ex)
            End Try


        End Sub

        Protected ReadOnly Property Host As IHostDesktopAddIns
            Get
                Return mHost
            End Get
        End Property

        Private Sub FileOpened(CurrentInventoryIsReadWrite As Boolean) Implements IAmAnAddin.FileOpened
            mPavementDataPortal = Nothing
            'if we are permissive, allow access to all data
            mCurrentInventoryIsReadWrite = CurrentInventoryIsReadWrite
            Try
                OnFileOpened()
            Catch ex As Exception
                LogError("FileOpened", ex)
            End Try
        End Sub

        Dim mPavementDataPortal As IHaveSMSData(Of IProvideSystemTableData, IProvidePavementData, IProvideTimeSeriesData) = Nothing
        Protected ReadOnly Property PavementDataPortal As IHaveSMSData(Of IProvideSystemTableData, IProvidePavementData, IProvideTimeSeriesData)
            Get
                Try


                    If mPavementDataPortal Is Nothing Then
                        Try
                            mPavementDataPortal = DirectCast(DataPortal, IHaveSMSData(Of IProvideSystemTableData, IProvidePavementData, IProvideTimeSeriesData))
                        Catch ex As Exception
                        End Try
                    End If

                Catch ex As Exception
                    LogError("PavementDataPortal", ex)
                End Try
                Return mPavementDataPortal
            End Get
        End Property

        Dim mCurrentInventoryIsReadWrite As Boolean = False
        Protected ReadOnly Property CurrentInventoryIsReadWrite() As Boolean
            Get
                Return mCurrentInventoryIsReadWrite
            End Get
        End Property

        Protected Overridable Sub OnSessionChange(InventoryOrSystemTables As String, Action As String, ClassUID As String, ItemUniqueID As String, P1 As String, P2 As String, P3 As String) Handles mHost.SessionChange
            Try
                Select Case Action
                    Case IHostDesktopAddIns.Action.ItemAdded.ToString

                        OnNonSelectionItemAdded(ClassUID, ItemUniqueID, P1)

                    Case IHostDesktopAddIns.Action.ItemModified.ToString

                        OnNonSelectionItemModified(ClassUID, ItemUniqueID, P1)

                    Case IHostDesktopAddIns.Action.ItemRemoved.ToString

                        OnNonSelectionItemRemoved(ClassUID, ItemUniqueID, P1)
                    Case IHostDesktopAddIns.Action.notspecified.ToString

                        OnNonSelectionItemNotSpecified(ClassUID, ItemUniqueID, P1)
                    Case IHostDesktopAddIns.Action.UserFocusChange.ToString

                        OnUserFocusChanged(ClassUID, ItemUniqueID, P1)
                    Case IHostDesktopAddIns.Action.SelectionItemAdded.ToString

                        OnSelectionItemAdded(ClassUID, ItemUniqueID)
                    Case IHostDesktopAddIns.Action.SelectionItemDeleted.ToString

                        OnSelectionItemDeleted(ClassUID, ItemUniqueID)
                    Case IHostDesktopAddIns.Action.SelectionItemNameChanged.ToString

                        OnSelectionItemNameChanged(ClassUID, ItemUniqueID, P1, P2)
                End Select
            Catch ex As Exception
                LogError("mHost_SessionChange: " & Action, ex)
            End Try

        End Sub

        Private mCurrentUnitSystem As String = ""
        Private Sub mHost_UnitSystemChange(NewSystemName As String) Handles mHost.UnitSystemChange
            Try
                'some default reporting or Conversion Machinery upon the event
                mCurrentUnitSystem = NewSystemName
                OnUnitSystemChange(NewSystemName)
            Catch ex As Exception
                LogError("mHost_UnitSystemChange", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Get the current Unit system in the Inventory
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Default values are Base (default system used in the database), Inventory(current system for inventory data in the current file)</remarks>
        Protected ReadOnly Property CurrentUnitSystem As String
            Get
                If mCurrentUnitSystem = "" Then mCurrentUnitSystem = mHost.CurrentUnitSystem
                Return mCurrentUnitSystem
            End Get
        End Property


#Region "Support IDescribeGISThemeData"


        ''' <summary>
        ''' Create a theme object for Condition Categories currently in the inventory system tables and in the appropriate readonly display order
        ''' </summary>
        ''' <param name="Key">A unique key within the GIS appplication</param>
        ''' <param name="Name">The name to display to the end user</param>
        ''' <param name="LabelFields">The names of fields in the shape file that can be used for labeling the points</param>
        ''' <returns>An object that describes the the theme</returns>
        ''' <remarks>Read only current categories from categories table in shading order</remarks>
        Protected ReadOnly Property ConditionCategoryTheme(Key As String, Name As String, _
                                LabelFields As IList(Of String), _
                                Optional MeasureUniqueID As String = "PCI", Optional SelectionClassUID As String = "Section") As SMS04.ApplicationAddIns.GIS.IDescribeGISThemeData
            Get

                Dim Categories As DataSet = DataPortal.SystemTableAddInData.ConditionCategories(MeasureUniqueID)
                Return BuildClassTheme(Key, Name, Categories, SelectionClassUID, LabelFields)

            End Get
        End Property


        ''' <summary>
        ''' Create a theme object for Condition Categories currently in the inventory system tables and in the appropriate readonly display order
        ''' </summary>
        ''' <param name="Key">A unique key within the GIS appplication</param>
        ''' <param name="Name">The name to display to the end user</param>
        ''' <param name="LabelFields">The names of fields in the shape file that can be used for labeling the points</param>
        ''' <returns>An object that describes the the theme</returns>
        ''' <remarks>Read only current categories from categories table in shading order</remarks>
        Protected Function BuildClassTheme(Key As String, Name As String, Categories As DataSet, _
              SelectionClassUID As String, LabelFields As IList(Of String)) As SMS04.ApplicationAddIns.GIS.IDescribeGISThemeData

            Dim OrderView = New DataView(Categories.Tables(0), "", "LowValue", DataViewRowState.CurrentRows)
            Dim CategoryTheme As SMS04.ApplicationAddIns.GIS.IDescribeGISThemeData = New GISThemeData(Key, Name, _
                                                                                                       SMS04.ApplicationAddIns.GIS.IDescribeGISThemeData.Types.ClassRenderer, _
                                                                                                       Key, SelectionClassUID, _
                                                                                                       LabelFields)
            'special annotation for not available data
            CategoryTheme.Annotations.Add(New GISReportAnnotation("Non-pavement/No data", CStr(-1), _
                                                                  CStr(-1), RGB(255, 255, 255)))

            'first, add the annotation for not-available data if relevant to the user the theme.
            'I don't do this so all add-ins create a consistent theme for not avavailable data

            For Each Row As DataRowView In OrderView
                Dim Name1 As String = Row("Name").ToString
                Dim LV As Double = CDbl(Row("LowValue"))
                Dim HV As Double = CDbl(Row("HighValue"))
                Dim c As Integer = CInt(Row("SYS_Color"))

                CategoryTheme.Annotations.Add(New GISReportAnnotation(Name1, CStr(LV), _
                                                                      CStr(HV), c))
            Next
            Return CategoryTheme
        End Function

#End Region


        Public Class AdditionalConditionMeasure
            'use this to register PCI components of interest not already in the PCI measure marked as 
            'NOTE: if you need an additional condition measure that is NOT numeric, use the string constructor.
            'Going forward, I recommend using numeric unless you truly cannot assign an additional condition to 
            Public Sub New(UniqueID As String, Name As String, Description As String, MinValue As Double, MaxValue As Double, Optional ByVal StartsSelected As Boolean = True)
                Me.New(UniqueID, Name, Description, True)
                mMinValue = MinValue
                mMaxValue = MaxValue
                mIsNumeric = True
                mStartsSelected = StartsSelected
            End Sub

            Public Sub New(UniqueID As String, Name As String, Description As String, Optional ByVal StartsSelected As Boolean = True)
                mUniqueID = UniqueID
                mName = Name
                mDescription = Description
                mStartsSelected = StartsSelected
            End Sub

            Private mMinValue As Double = 0
            Private mMaxValue As Double = 100
            Private mStartsSelected As Boolean
            Private mIsNumeric As Boolean = False
            Private mUniqueID As String
            Private mName As String
            Private mDescription As String
            Private mCategories As New List(Of MeasureCategoryDescriptor)

            Class MeasureCategoryDescriptor
                Public UniqueID As String
                Public Name As String
                Public SYS_Color As Integer
                Public SYS_GraphColor As Integer
                Public MinValue As Double
                Public MaxValue As Double
                Public Sub New(UniqueID As String, Name As String, SYS_Color As Integer, SYS_GraphColor As Integer, MinValue As Double, MaxValue As Double)
                    Me.UniqueID = UniqueID
                    Me.Name = Name
                    Me.SYS_Color = SYS_Color
                    Me.SYS_GraphColor = SYS_GraphColor
                    Me.MinValue = MinValue
                    Me.MaxValue = MaxValue
                End Sub
            End Class

            Public ReadOnly Property StartsSelected As Boolean
                Get
                    Return mStartsSelected
                End Get
            End Property


            Public ReadOnly Property IsNumeric As Boolean
                Get
                    Return mIsNumeric
                End Get
            End Property


            Public ReadOnly Property Categories As IList(Of MeasureCategoryDescriptor)
                Get
                    Return mCategories
                End Get
            End Property


            Public ReadOnly Property MinValue As Double
                Get
                    Return mMinValue
                End Get
            End Property


            Public ReadOnly Property MaxValue As Double
                Get
                    Return mMaxValue
                End Get
            End Property

            Public ReadOnly Property UniqueID As String
                Get
                    Return mUniqueID
                End Get
            End Property

            Public ReadOnly Property Name As String
                Get
                    Return mName
                End Get
            End Property

            Public ReadOnly Property Description As String
                Get
                    Return mDescription
                End Get
            End Property


        End Class

        Private Class DeferredError
            Public Sub New(Message As String, EX As Exception)
                mMessage = Message
                mEX = EX
            End Sub
            Private mMessage As String
            Private mEX As Exception
            Public ReadOnly Property Message As String
                Get
                    Return mMessage
                End Get
            End Property
            Public ReadOnly Property EX As Exception
                Get
                    Return mEX
                End Get
            End Property
        End Class

        Friend NotInheritable Class Simple3Des
            Private TripleDes As New TripleDESCryptoServiceProvider

            Friend Sub New(ByVal key As String)
                ' Initialize the crypto provider.
                TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
                TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
            End Sub

            Public Function EncryptData(ByVal plaintext As String) As String

                ' Convert the plaintext string to a byte array.
                Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)

                ' Create the stream.
                Dim ms As New System.IO.MemoryStream
                ' Create the encoder to write to the stream.
                Dim encStream As New CryptoStream(ms, _
                    TripleDes.CreateEncryptor(), _
                    System.Security.Cryptography.CryptoStreamMode.Write)

                ' Use the crypto stream to write the byte array to the stream.
                encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
                encStream.FlushFinalBlock()

                ' Convert the encrypted stream to a printable string.
                Return Convert.ToBase64String(ms.ToArray)
            End Function

            Public Function DecryptData(ByVal encryptedtext As String) As String

                If encryptedtext = "" Then Return ""
                ' Convert the encrypted text string to a byte array.
                Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

                ' Create the stream.
                Dim ms As New System.IO.MemoryStream
                ' Create the decoder to write to the stream.
                Dim decStream As New CryptoStream(ms, _
                    TripleDes.CreateDecryptor(), _
                    System.Security.Cryptography.CryptoStreamMode.Write)

                ' Use the crypto stream to write the byte array to the stream.
                decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
                decStream.FlushFinalBlock()

                ' Convert the plaintext stream to a string.
                Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
            End Function

            Private Function TruncateHash( _
                ByVal key As String, _
                ByVal length As Integer) As Byte()

                Dim sha1 As New SHA1CryptoServiceProvider

                ' Hash the key. 
                Dim keyBytes() As Byte = _
                    System.Text.Encoding.Unicode.GetBytes(key)
                Dim hash() As Byte = sha1.ComputeHash(keyBytes)

                ' Truncate or pad the hash. 
                ReDim Preserve hash(length - 1)
                Return hash
            End Function

        End Class

        Public Enum ExtensionLevel
            Network
            Branch
            Section
        End Enum
        Public Enum FieldTypes
            ListMember = 15
            StringValue = 10
            IntegerValue = 4
            RealValue = 7
            YesNoValue = 1
            DateValue = 8
            CurrencyValue = 5
        End Enum


        'write a string table for Excel Import


        Friend Class ExcelWriter


            Private stream As IO.Stream
            Private writer As IO.BinaryWriter

            Private clBegin() As UInt16 = {&H809, 8, 0, &H10, 0, 0}
            Private clEnd() As UInt16 = {&HA, 0}

            ''' <summary>
            ''' Writes the contents for the specified table in the active database to a file
            ''' </summary>
            ''' <param name="Filename"></param>
            ''' <param name="DS"></param>
            ''' <remarks></remarks>
            Public Shared Sub WriteFile(Filename As String, DS As DataSet)

                If IO.File.Exists(Filename) Then
                    IO.File.Delete(Filename)
                End If


                Dim stream As New System.IO.FileStream(Filename, IO.FileMode.Create, IO.FileAccess.Write)
                Try


                    Dim writer = New ExcelWriter(stream)
                    writer.BeginWrite()

                    'load the data  - creates a sheet with the same name as the table
                    Dim row As Integer = 0

                    'write the column headers at row 0
                    Dim T As DataTable = DS.Tables(0)
                    Dim Col As Integer = 0
                    For Each C As DataColumn In T.Columns
                        writer.WriteCell(row, Col, C.ColumnName)
                        Col += 1
                    Next
                    row += 1

                    Dim DR As DataRow
                    Dim ic As Integer
                    For Each DR In T.Rows
                        ic = 0
                        For Each ColumnName As DataColumn In T.Columns
                            'does not properly deal with dates
                            writer.WriteCell(row, ic, DR(ColumnName.ColumnName.ToString).ToString)
                            ic += 1
                        Next
                        row += 1
                    Next
                    writer.EndWrite()
                    writer = Nothing
                Finally
                    stream.Close()
                End Try
            End Sub


            Private Sub WriteUshortArray(value() As UInt16)

                For i As Integer = 0 To value.Length - 1
                    writer.Write(value(i))
                Next
            End Sub
            Public Sub New(stream As IO.Stream)
                Me.stream = stream
                Me.writer = New IO.BinaryWriter(stream)
            End Sub

            Public Sub WriteCell(row As Integer, col As Integer, value As String)
                Dim prologue() As UInt16 = {&H204, 0, 0, 0, 0, 0}

                Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(value)

                prologue(1) = CType(8 + value.Length, UInt16)
                prologue(2) = CType(row, UInt16)
                prologue(3) = CType(col, UInt16)
                prologue(5) = CType(value.Length, UInt16)
                WriteUshortArray(prologue)
                writer.Write(bytes)
            End Sub

            Public Sub WriteCell(row As Integer, col As Integer, value As Integer)
                Dim prologue() As UInt16 = {&H27E, 10, 0, 0, 0}

                prologue(2) = CType(row, UInt16)
                prologue(3) = CType(col, UInt16)
                WriteUshortArray(prologue)

                Dim newvalue As Integer = (value << 2)
                newvalue = newvalue Or 2
                writer.Write(newvalue)
            End Sub


            Public Sub WriteCell(row As Integer, col As Integer, value As Double)
                Dim prologue() As UInt16 = {&H203, 14, 0, 0, 0}

                prologue(2) = CType(row, UInt16)
                prologue(3) = CType(col, UInt16)
                WriteUshortArray(prologue)
                writer.Write(value)
            End Sub


            Public Sub WriteCell(row As Integer, col As Integer)
                Dim prologue() As UInt16 = {&H201, 6, 0, 0, &H17}

                prologue(2) = CType(row, UInt16)
                prologue(3) = CType(col, UInt16)
                WriteUshortArray(prologue)
            End Sub


            Public Sub BeginWrite()
                WriteUshortArray(clBegin)
            End Sub


            Public Sub EndWrite()
                WriteUshortArray(clEnd)
                writer.Flush()
            End Sub

        End Class

        Public Class OtherConditions
            Inherits List(Of KeyValuePair(Of String, String))
            Public Sub AddConditionValue(UID_Measure As String, Value As Double, StringValue As String)
                Add(New KeyValuePair(Of String, String)(UID_Measure, Value.ToString & separator & StringValue))
            End Sub

        End Class

    End Class

End Namespace
