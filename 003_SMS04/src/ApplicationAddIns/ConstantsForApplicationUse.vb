Namespace ApplicationAddIns

Public NotInheritable Class PerformActionNames
    ''' <summary>
    ''' IHostDesktopAddIns.PerformAction calls register a name and the arguments to be passed to the method (known as arguments in the call below).
    '''  This sequence allows all add ins to register the call or ignore the call.
    '''    these constants are names of methods described below and clients wanting to implement one of them
    '''    must create their names from these constants to avoid duplicated effort and errors
    ''' </summary>
    ''' <remarks></remarks>
    Public Const CreateNewNetwork As String = "CreateNewNetwork"
    Public Const CreateNewBranch As String = "CreateNewBranch"
    Public Const CreateNewSection As String = "CreateNewSection"
    Public Const EditItem As String = "EditItem" 'arguments must include ClassUniqueID and ItemUniqueID and return a bool ChangesMade
    Public Const DeleteItem As String = "DeleteItem" 'arguments must include ClassUniqueID and ItemUniqueID and return a bool ChangesMade
    ''' <summary>
    ''' ClassUniqueID and ItemUniqueID are argument keys, not action names. They accompany EditItem
    ''' and DeleteItem.
    ''' </summary>
    Public Const ClassUniqueID As String = "ClassUniqueID"
    Public Const ItemUniqueID As String = "ItemUniqueID"
    Public Const ChangesMade As String = "ChangesMade" 'a return argument
    Public Const RegisterAdditionalConditionMeasureProvider As String = "RegisterAdditionalConditionMeasureProvider"
    Public Const CreateOrUpdateNonPCIInspection As String = "CreateOrUpdateNonPCIInspection" 'arguments include CommandLineArguments as below
    Public Const RegisterAdditionalUserDefinedField As String = "RegisterAdditionalUserDefinedField" 'arguments include Field items as below
    Public Const SetAdditionalExtensionFieldDropListValue As String = "SetAdditionalExtensionFieldDropListValue" 'arguments include DropListValue items as below
    Public Const SetAdditionalExtensionFieldValue As String = "SetAdditionalExtensionFieldValue" 'arguments include FieldValue items as below
    Public Const SyncToSectionByUID As String = "SyncToSectionByUID" 'arguments include SectionUniqueID as below
    ''' <summary>
    ''' The private constructor means this class only carries constants and is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

End Class
Public NotInheritable Class UpdateItems
    ''' <summary>
    ''' an item for  DataSet result, contains a request for data in the form of SQL statement that must begin with the letters
    ''' "Select", "Insert", "Update" or "Delete" (precisely in this case). 
    ''' In the input dataset, a table whose row and column values are supplied in the dataset parameter
    '''   The Value of the Column TableName is the table to be inserted into, deleted from or updated
    '''   Values of the Columns UIDFieldName and NameFieldName and OwnerFieldName must contain the name of the primary Key Field name (UIDFieldName)
    '''   and the name of the Name Field (NameFieldName)and the Name of the Owner Field (which may be "")
    '''   in the result of the a dataset responding to a request in the form of an insert statement is a
    '''   another dataset whose first table contains the new values of the primary key in the UIDFieldName Cell
    '''   of each inserted row
    '''   Otherwise (for statements beginning with the word Select, Update or Delete the first table of the 
    '''  result dataset will contain rows that were selected or a record of what was updated or deleted. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Const UpdateData As String = "UpdateData"
    Public Const sql As String = "sql"
    Public Const TableName As String = "TableName"
    Public Const UIDFieldName As String = "UIDFieldName"
    Public Const NamefieldName As String = "NamefieldName"
    Public Const OwnerFieldName As String = "OwnerFieldName"
    Private Sub New()
    End Sub
End Class

''' <summary>
''' schema, storage and loading of the list of desktop add ins.
'''   the list is an xml file (ClientAddInFileName) kept in the RelativePath folder under the user's
'''   GetFolderPath(RootPath), by default System.Environment.SpecialFolder.ApplicationData; AddInsFilePath returns its path and creates the folder when missing
''' </summary>
''' <remarks></remarks>
Public Class AddInsSchema
    Public Shared Function AddInsFilePath(Optional ByVal RootPath As System.Environment.SpecialFolder = System.Environment.SpecialFolder.ApplicationData,
                                 Optional ByVal RelativePath As String = DefaultRelativePath) As String
        Dim Result As String = System.IO.Path.Combine(System.Environment.GetFolderPath(RootPath), RelativePath)


        If Not IO.Directory.Exists(Result) Then IO.Directory.CreateDirectory(Result)

        Result = System.IO.Path.Combine(Result, ClientAddInFileName)


        Return Result

    End Function

    ''' <summary>
    ''' Returns Nothing when the row is not Selected, and a DBNull Selected counts as not selected.
    ''' FullTypeName is filled in either way as Namespace.Class, so callers can report or look up an
    ''' add-in that was not created.
    ''' </summary>
    Public Shared Function AddInFromAddInManagerRow(ByVal AddInManagerRow As DataRow, ByRef FullTypeName As String) As IAmAnAddin
        AddInFromAddInManagerRow = Nothing

        With AddInManagerRow
            Dim ServerName As String = ""
            Dim NameSpaceName As String = ""
            Dim className As String = ""
            ServerName = .Item(AddInsSchema.SYS_dllFileName).ToString
            NameSpaceName = .Item(AddInsSchema.SYS_AddInNamespace).ToString
            className = .Item(AddInsSchema.SYS_AddInClassName).ToString
            Dim Selected = .Item(AddInsSchema.Selected)
            Dim SelectedBoolean As Boolean
            If IsDBNull(Selected) Then
                SelectedBoolean = False
            Else
                SelectedBoolean = CBool(Selected)
            End If
            FullTypeName = NameSpaceName & "." & className
            If SelectedBoolean Then
                ' CType throws InvalidCastException if the created object does not implement
                ' IAmAnAddin. A missing assembly file throws ArgumentException, because
                ' AllowedToBeMissing is left False.
                AddInFromAddInManagerRow = CType(NewObjectFromCurrentAppDomain(ServerName, NameSpaceName, className), IAmAnAddin)
            End If
        End With

    End Function

    ''' <summary>
    ''' GetCallingAssembly is taken here, so the type is first looked for in the assembly that
    ''' called this public method.
    ''' </summary>
    Public Shared Function NewObjectFromCurrentAppDomain(ByVal ServerName As String, ByVal NameSpaceName As String,
                                                                ByVal ClassName As String,
                                                            Optional ByVal ActivationAttributes() As Object = Nothing,
            Optional ByVal AllowedToBeMissing As Boolean = False) As Object
        Return NewObjectFromCurrentAppDomain(Reflection.Assembly.GetCallingAssembly, ServerName, NameSpaceName, ClassName, ActivationAttributes, AllowedToBeMissing)
    End Function
    ''' <summary>
    ''' This is Shared, so a mapping applies to every later load in the AppDomain. Keys use the
    ''' default comparer, which is case-sensitive.
    ''' </summary>
    Private Shared mAssemblyNameConcordance As New Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' A name can be mapped only once. A second mapping for the same name throws instead of
    ''' replacing the first.
    ''' </summary>
    Public Shared Sub MapServerNameForReflection(ByVal OriginalServerName As String, ByVal NewServerNameToUse As String)
        If mAssemblyNameConcordance.ContainsKey(OriginalServerName) Then
            Throw New ArgumentException("A Reflection Server May not be remapped: " & OriginalServerName & " is already mapped to: " & mAssemblyNameConcordance(OriginalServerName))
        Else
            mAssemblyNameConcordance.Add(OriginalServerName, NewServerNameToUse)
        End If
    End Sub
    ''' <summary>
    ''' Lookup order: the type in the caller's assembly, then the mapped server name, then a file
    ''' path. Example: ServerName "Roads" beside an executing Tools.dll resolves to
    ''' &lt;dir&gt;\Roads.dll, or to &lt;dir&gt;\Roads.exe if only that file exists.
    ''' </summary>
    Private Shared Function NewObjectFromCurrentAppDomain(ByVal Caller As Reflection.Assembly,
                                                          ByVal ServerName As String, ByVal NameSpaceName As String,
                                                                ByVal ClassName As String,
                                                            Optional ByVal ActivationAttributes() As Object = Nothing,
            Optional ByVal AllowedToBeMissing As Boolean = False) As Object

        Dim AssemblyPath As String

        Try
            Dim FullClassName As String = NameSpaceName & "." & ClassName
            ' GetType with throwOnError False returns Nothing for an unknown type. Any exception
            ' in this block also falls through to loading from file.
            Dim t As Type = Caller.GetType(FullClassName, False)
            If Not (t Is Nothing) Then
                t.ToString()
                Return Activator.CreateInstance(t)
            End If
        Catch ex As Exception
            If TypeOf ex Is System.Reflection.ReflectionTypeLoadException Then
                For Each X As Exception In CType(ex, System.Reflection.ReflectionTypeLoadException).LoaderExceptions

                Next
            End If
        End Try
        If mAssemblyNameConcordance.ContainsKey(ServerName) Then
            ServerName = mAssemblyNameConcordance(ServerName)
        End If
        ' A name ending in .smsAddIn, in any case, is used as a path as given. Any other name is
        ' resolved beside this assembly with its extension.
        If Trim(UCase(IO.Path.GetExtension(ServerName))) = ".SMSADDIN" Then
            AssemblyPath = ServerName
        Else
            AssemblyPath = NewAssemblyPathFromExisting(ServerName)
        End If
        If Not IO.File.Exists(AssemblyPath) Then
            ' Every ".dll" in the path, in any case, is replaced. The .exe path is used only if
            ' that file exists.
            Dim AssemblyPathToExe As String = Replace(AssemblyPath, ".dll", ".exe", 1, -1, CompareMethod.Text)
            If IO.File.Exists(AssemblyPathToExe) Then
                AssemblyPath = AssemblyPathToExe
            End If

        End If
        If Not IO.File.Exists(AssemblyPath) Then
            If AllowedToBeMissing Then
                Return Nothing
            Else
                Throw New ArgumentException("A Reflection Server Is Missing or its Mapping is missing: " & ServerName & " does not exist ")
            End If

        End If
        ' A ClassName without a dot gets the namespace prefix. A ClassName with a dot is taken as
        ' already qualified.
        If InStr(ClassName, ".") <= 0 Then 'we were passed the full path
            ClassName = NameSpaceName & "." & ClassName
        End If
        
        ' Both branches create the type with its default constructor. ActivationAttributes are
        ' activation attributes, not constructor arguments.
        With AppDomain.CurrentDomain
            If ActivationAttributes Is Nothing Then
                Return .CreateInstanceFromAndUnwrap(AssemblyPath, ClassName)
            Else
                Return .CreateInstanceFromAndUnwrap(AssemblyPath, ClassName, ActivationAttributes)
            End If
        End With
    End Function


    ''' <summary>
    ''' Example: with the executing assembly at C:\App\bin\Tools.dll and ServerName "Roads", the
    ''' result is C:\App\bin\Roads.dll.
    ''' </summary>
    Public Shared Function NewAssemblyPathFromExisting(ByVal ServerName As String) As String
        Dim extension As String = IO.Path.GetExtension(Reflection.Assembly.GetExecutingAssembly.Location)
        Return IO.Path.Combine(GetUtilityStackExecutingAssemblyDirectory(), ServerName & extension)

    End Function

    ''' <summary>
    ''' With shadow copying on, Location points into the copy cache. The configured
    ''' ShadowCopyDirectories value is returned instead.
    ''' </summary>
    Public Shared Function GetUtilityStackExecutingAssemblyDirectory() As String
        Dim Result As String = ""
        If AppDomain.CurrentDomain.ShadowCopyFiles Then
            Result = AppDomain.CurrentDomain.SetupInformation.ShadowCopyDirectories
        Else
            Result = System.Reflection.Assembly.GetExecutingAssembly.Location
            Result = IO.Path.GetDirectoryName(Result)
        End If
        Return Result

    End Function

    ''' <summary>
    ''' Builds the list for the add-in manager. FileWasCreated is True only when the saved list file
    ''' did not exist yet.
    ''' </summary>
    Public Shared Function AddInsForAddInManager(ByRef FileWasCreated As Boolean, _
                                 Optional ByVal RootPath As System.Environment.SpecialFolder = System.Environment.SpecialFolder.ApplicationData,
                                 Optional ByVal RelativePath As String = DefaultRelativePath,
                                 Optional ByVal smsAddInDLLPath As String = "") As DataSet
        Dim Result As DataSet = New DataSet
        Dim AddInTable As DataTable = NewAddInsTable.Copy
        Result.Tables.Add(AddInTable)
        ' Merging into a copy of NewAddInsTable means rows read from the file land in a table with
        ' the defined columns and types.
        Result.Merge(ApplicationAddInsGetList(FileWasCreated, RootPath, RelativePath))

        ' Paths are compared ignoring case, so the same file listed with different casing counts
        ' as already present.
        Dim ExistingInList As New HashSet(Of String)(System.StringComparer.CurrentCultureIgnoreCase)
        For Each row As DataRow In Result.Tables(0).Rows
            Dim FileNamePath = row(SYS_dllFileName).ToString
            If Not ExistingInList.Contains(FileNamePath) Then
                ExistingInList.Add(FileNamePath)
            End If
        Next
        ' if no folder is given, search the addins folder beside this assembly
        If smsAddInDLLPath = "" Then
            smsAddInDLLPath = Reflection.Assembly.GetExecutingAssembly.Location
            smsAddInDLLPath = IO.Path.GetDirectoryName(smsAddInDLLPath)
            ' Example: an assembly in C:\App\bin gives C:\App\addins.
            smsAddInDLLPath = IO.Path.Combine(smsAddInDLLPath, "..\addins")
            smsAddInDLLPath = IO.Path.GetFullPath(smsAddInDLLPath)
        End If
        ' if any smsAddIns do not have a row, add one
        Dim apDllPaths() As String = IO.Directory.GetFiles(smsAddInDLLPath, "*.smsAddIn", IO.SearchOption.AllDirectories)
        Dim smsAddInFound As Boolean = False
        With Result.Tables(0)
            For Each dllPath As String In apDllPaths
                ' The path is normalized to a full path so it compares with the stored paths in
                ' the same form.
                dllPath = IO.Path.GetFullPath(dllPath)
                If Not ExistingInList.Contains(dllPath) Then
                    Dim loaded As Boolean = False
                    ApplicationAddinsRegister(Result, AddInsFilePath(RootPath, RelativePath), dllPath, loaded)
                    If loaded Then
                        ExistingInList.Add(dllPath)
                        smsAddInFound = True
                        Exit For
                    End If
                End If
            Next
        End With

        If smsAddInFound Then
            Result.AcceptChanges()
            SaveApplicationAddInsList(Result, RootPath, RelativePath)
        End If

        ' All columns except Selected are made read-only, so the manager can only toggle
        ' selection.
        For Each cl As DataColumn In Result.Tables(0).Columns
            If cl.ColumnName <> Selected Then
                cl.ReadOnly = True
            End If
        Next
        Return Result

    End Function

    ''' <summary>
    ''' LoadFrom is outside the Try, so an unreadable or non-assembly file throws to the caller.
    ''' </summary>
    Public Shared Sub ApplicationAddinsRegister(ByVal AddInsList As DataSet, ByVal AddInsFilePath As String, ByVal AddInFilePath As String,
                                                ByRef AddInLoaded As Boolean)
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(AddInFilePath)
        Dim changesMade As Boolean = False
        Try

            For Each exportedType As Type In assembly.GetExportedTypes
                ' Any exception in this loop, including from an exported type that cannot be
                ' instantiated, ends the loop and clears changesMade. No later type is registered
                ' and nothing is written, but rows already added stay in AddInsList.
                If exportedType.GetInterfaces().Contains(GetType(IAmAnAddin)) Then
                    Dim newAddin As IAmAnAddin = CType(assembly.CreateInstance(exportedType.FullName), IAmAnAddin)
                    newAddin.Register(AddInsList.Tables(0), AddInFilePath, changesMade)
                End If
            Next
        Catch ex As Exception
            changesMade = False
        End Try
        If changesMade Then 'add ins were registered or renewed by this sub
            AddInLoaded = True
            AddInsList.AcceptChanges()
            ' The inline schema lets ReadXml restore the column types without NewAddInsTable.
            AddInsList.WriteXml(AddInsFilePath, System.Data.XmlWriteMode.WriteSchema)
        End If
    End Sub

    Public Shared Sub SaveApplicationAddInsList(ByVal AddInsList As DataSet,
                                                Optional ByVal RootPath As System.Environment.SpecialFolder = System.Environment.SpecialFolder.ApplicationData,
                                                Optional ByVal RelativePath As String = DefaultRelativePath)
        Dim FullFilePath As String = AddInsFilePath(RootPath, RelativePath)
        ' This commits pending changes on the caller's DataSet as a side effect.
        AddInsList.AcceptChanges()
        AddInsList.WriteXml(FullFilePath, System.Data.XmlWriteMode.WriteSchema)

    End Sub
    ''' <summary>
    ''' On first use, an empty list file with schema is created and then read back. Rows with an
    ''' empty UID are dropped, and the result has all changes accepted.
    ''' </summary>
    Public Shared Function ApplicationAddInsGetList(ByRef FileWasCreated As Boolean,
                                                    Optional ByVal RootPath As System.Environment.SpecialFolder = System.Environment.SpecialFolder.ApplicationData,
                                                    Optional ByVal RelativePath As String = DefaultRelativePath) As DataSet

        FileWasCreated = False
        Dim FullFilepath As String = AddInsFilePath(RootPath, RelativePath)
        If Not IO.File.Exists(FullFilepath) Then
            Dim ds As New DataSet
            With ds
                .Tables.Add(NewAddInsTable.Copy)
                .AcceptChanges()
                .WriteXml(FullFilepath, XmlWriteMode.WriteSchema)
            End With
            FileWasCreated = True
        End If
        Dim Result As DataSet = New DataSet
        Result.ReadXml(FullFilepath)
        Dim DeleteRows As New List(Of DataRow)
        For Each row As DataRow In Result.Tables(0).Rows
            ' DBNull.ToString gives "", so a missing UID also removes the row.
            If row(UniqueIDFieldName).ToString = "" Then
                DeleteRows.Add(row)
            End If
        Next
        ' Rows are collected first and deleted afterwards. Deleting a row in Added state removes
        ' it from Rows at once, which would break the enumeration.
        For Each row As DataRow In DeleteRows
            row.Delete()
        Next
        Result.AcceptChanges()
        Return Result
    End Function
    Public Shared Function NewAddInDataManager(UID_AddIn As String, ByVal DB As DataManagement.IManageUpdatableAddInData,
                                               ByVal BuiltInAddInData As IHaveSMSData) As IHaveBasicSMSData
        Return New Standalone.DataManagement.StandaloneAddInDataManager(UID_AddIn, DB, BuiltInAddInData)
    End Function
    Public Const P7BuiltInAddInUID As String = "P7 Builtin Add In Data"

    Public Const UserAppDirectoryName As String = "SMS Desktop"
    Public Const SMSAddIns As String = "SMSAddIns"
    Public Const SMS_Tools04 As String = "SMS Tools04"
    ''' <summary>
    ''' Example: the list file lives at &lt;ApplicationData&gt;\SMS Tools04\SMS
    ''' Desktop\SMSAddIns\DesktopAddInList.xml.
    ''' </summary>
    Public Const DefaultRelativePath As String = SMS_Tools04 & "\" & UserAppDirectoryName & "\" & SMSAddIns
    Public Const ClientAddInFileName As String = "DesktopAddInList.xml"

    Public Const TableName As String = "ApplicationAddIns"
    Public Const UniqueIDFieldName As String = "UID_ApplicationAddInRow"
    Public Const Selected As String = "Selected"
    Public Const NameFieldName As String = "Name"
    Public Const DescriptionFieldName As String = "Description"
    'UID_ApplicationAddInRow	Name	Description	SYS_dllFileName	SYS_AssemblyName	SYS_AddInNamespace	SYS_AddInClassName	Version	Publisher	SYS_WebSite	SYS_ExpansionString

    Public Const SYS_dllFileName As String = "SYS_dllFileName"
    Public Const SYS_AssemblyName As String = "SYS_AssemblyName"
    Public Const SYS_AddInNamespace As String = "SYS_AddInNamespace"
    Public Const SYS_AddInClassName As String = "SYS_AddInClassName"
    Public Const Publisher As String = "Publisher"
    Public Const SYS_WebSite As String = "SYS_WebSite"
    Public Const SYS_ExpansionString As String = "SYS_ExpansionString"
    ''' <summary>
    ''' The column is named "Version" even though the constant is FileVersion.
    ''' </summary>
    Public Const FileVersion As String = "Version"

    ''' <summary>
    ''' Each call builds a new table. A maximum length of 0 leaves a column unlimited, which applies
    ''' to Description, SYS_WebSite and SYS_ExpansionString.
    ''' </summary>
    Public Shared Function NewAddInsTable() As DataTable
        Dim Result As DataTable = New DataTable(TableName)

        AddStringField(Result, UniqueIDFieldName, 32)

        AddBooleanField(Result, Selected)
        AddStringField(Result, NameFieldName, 128)
        AddStringField(Result, DescriptionFieldName, 0)

        AddStringField(Result, SYS_AssemblyName, 128)

        AddStringField(Result, SYS_dllFileName, 128)

        AddStringField(Result, SYS_AddInNamespace, 128)
        AddStringField(Result, SYS_AddInClassName, 128)
        AddStringField(Result, FileVersion, 128)
        AddStringField(Result, Publisher, 128)
        AddStringField(Result, SYS_WebSite, 0)
        AddStringField(Result, SYS_ExpansionString, 0)

        Return Result

    End Function
    Private Shared Sub AddBooleanField(ByVal tbl As DataTable, ByVal ColumnName As String)
        AddField(tbl, ColumnName, GetType(Boolean))
    End Sub

    ''' <summary>
    ''' A Maxlength of 0 or less keeps the column's default of no limit. Once a limit is set,
    ''' storing a longer string throws ArgumentException.
    ''' </summary>
    Private Shared Sub AddStringField(ByVal tbl As DataTable, ByVal ColumnName As String, Optional ByVal Maxlength As Integer = 32)
        Dim Col = AddField(tbl, ColumnName, GetType(String))
        If Maxlength > 0 Then Col.MaxLength = Maxlength
        Col = Nothing
    End Sub
    Private Shared Function AddField(ByVal tbl As DataTable, ByVal ColumnName As String, ByVal DataType As Type) As DataColumn
        Dim Result As DataColumn = New DataColumn(ColumnName, DataType)
        tbl.Columns.Add(Result)
        Return Result
    End Function
End Class


''' <summary>
''' Tracks loaded add-ins keyed by full type name, ignoring case, with one entry per type.
''' </summary>
Public Class AddInsLoaded
    Implements IManageAddInsLoaded

    Private mAddInsLoaded As New Generic.Dictionary(Of String, IAmAnAddin)(System.StringComparer.CurrentCultureIgnoreCase)


    Public ReadOnly Property IsLoaded(ByVal FullTypeName As String) As Boolean
        Get
            Return mAddInsLoaded.ContainsKey(FullTypeName)
        End Get
    End Property

    Public Sub Shutdown(ByVal FullTypeName As String) Implements IManageAddInsLoaded.Shutdown
        If mAddInsLoaded.ContainsKey(FullTypeName) Then
            ' Shutdown runs before removal, so if it throws, the entry stays in the list.
            mAddInsLoaded(FullTypeName).Shutdown()
            mAddInsLoaded.Remove(FullTypeName)
        End If

    End Sub

    Public Sub Shutdown() Implements IManageAddInsLoaded.Shutdown
        For Each AnAddIn As IAmAnAddin In mAddInsLoaded.Values
            ' If any Shutdown throws, the remaining add-ins are not shut down and the list is not
            ' cleared.
            AnAddIn.Shutdown()
        Next
        mAddInsLoaded.Clear()
    End Sub

    Public Sub FileOpened(ByVal CurrentInventoryIsReadWrite As Boolean) Implements IManageAddInsLoaded.FileOpened
        For Each AnAddIn As IAmAnAddin In mAddInsLoaded.Values
            AnAddIn.FileOpened(CurrentInventoryIsReadWrite)
        Next
    End Sub

    Public Sub AddInLoaded(ByVal AddIn As IAmAnAddin, ByVal Host As IHostDesktopAddIns, ByVal DataPortal As IHaveSMSData) Implements IManageAddInsLoaded.AddInLoaded
        ' The add-in is recorded before its AddInLoaded runs, so it can already be found by type
        ' name during that callback.
        AddInLoaded(AddIn)
        AddIn.AddInLoaded(Host, DataPortal)

    End Sub

    Public Sub AddInLoaded(ByVal AddIn As IAmAnAddin) Implements IManageAddInsLoaded.AddInLoaded
        Dim key As String = AddIn.GetType.FullName
        ' Adding a second instance of the same type replaces the first in the list. The earlier
        ' instance is not shut down here.
        mAddInsLoaded(key) = AddIn

    End Sub

    Public Function GetAddInPointerByFullTypeName(ByVal FullTypeName As String) As IAmAnAddin Implements IManageAddInsLoaded.GetAddInPointerByFullTypeName
        If mAddInsLoaded.ContainsKey(FullTypeName) Then
            Return mAddInsLoaded(FullTypeName)
        Else
            Return Nothing
        End If
    End Function
End Class

Public Class AddInSystemTablePersistenceIndices
    Inherits AddInPersistenceIndicesBase

    Public Sub New(ByVal UID_AddInClassName As String,
                       ByVal Owner_1 As String,
                       ByVal Owner_2 As String,
                       ByVal Owner_3 As String,
                       ByVal Owner_4 As String)

        MyBase.New(UID_AddInClassName, Owner_1, Owner_2, Owner_3, Owner_4)

    End Sub

End Class
End Namespace
