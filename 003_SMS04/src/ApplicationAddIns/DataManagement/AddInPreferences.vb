Option Explicit On
Option Strict On


Imports SMS04.ApplicationAddIns.DataManagement

Namespace ApplicationAddIns.DataManagement
    ''' <summary>
    ''' Keeps an add-in's named string preferences in a one-table DataSet saved to a file per
    ''' add-in; a case-insensitive dictionary maps each name to its live DataRow, so reads and
    ''' writes go straight to the table.
    ''' </summary>
    Public Class AddInPreferences
        Implements IManageAddInUserPreferences

        ''' <summary>
        ''' Values are the rows inside mDS, so writing a column through the dictionary changes the
        ''' DataSet that is later saved.
        ''' </summary>
        Private mPreferences As Dictionary(Of String, DataRow)
        Private mPersistenceManager As IManagePersistentDatasets

        Private Const NameFieldName As String = "Name"
        Private Const ValueFieldName As String = "PropertyValue"

        Public Sub New(ByVal AddInUID As String, SubDirectoryName As String, Optional UseBinarySerializer As Boolean = False)
            Me.mPreferences = New Dictionary(Of String, DataRow)(StringComparer.CurrentCultureIgnoreCase)
            Me.mPersistenceManager = New PersistentXMLDataset(FileName(AddInUID, SubDirectoryName), UseBinarySerializer)
            ' On first use the store is created: a table "AddInPreferences" with Name (up to 64
            ' characters) and PropertyValue (up to 255) is written before anything is read.
            If Me.mPersistenceManager.DatasetExists = False Then
                Me.mDS = New DataSet()
                Dim tbl As DataTable

                tbl = New DataTable("AddInPreferences")
                AddStringColumn(tbl, NameFieldName, 64)
                AddStringColumn(tbl, ValueFieldName, 255)

                Me.mDS.Tables.Add(tbl)
                Me.mPersistenceManager.Save(Me.mDS)

            End If
            ' The DataSet is reloaded from the store even right after creating it, so mDS matches
            ' what was written.
            Me.mDS = Me.mPersistenceManager.Open()

            ' Builds the name index from the first table; Dictionary.Add throws if two rows share
            ' a name, compared ignoring case, so such a file stops construction.
            For Each row As DataRow In Dataset.Tables(0).Rows
                Dim name As String = CStr(row(NameFieldName).ToString)
                Me.mPreferences.Add(name, row)
            Next row
        End Sub
        ''' <summary>
        ''' A MaxLength of zero or less leaves the column's default length; the new column is added
        ''' to tbl and also returned.
        ''' </summary>
        Public Shared Function AddStringColumn(ByVal tbl As DataTable, ByVal Name As String, ByVal MaxLength As Integer) As DataColumn
            Dim col As New DataColumn(Name, Type.GetType("System.String"))
            With col
                If MaxLength > 0 Then
                    .MaxLength = MaxLength
                End If
            End With

            tbl.Columns.Add(col)
            Return col
        End Function
        Private mDS As DataSet

        ''' <summary>
        ''' Resolves under My Documents and creates the folder if it is missing, so calling it has a
        ''' side effect.
        ''' </summary>
        Public Shared Function GetDefaultDirectoryName(SubDirectoryName As String) As String
            Return GetSubDirectoryPath(SubDirectoryName)
        End Function

        Public Enum BaseDirectoryTypes
            MyDocuments
            AllUsersApplicationData
            CurrentUserApplicationData
        End Enum

        Public Shared Function GetBaseDirectory(BaseDirectory As BaseDirectoryTypes) As String
            Select Case BaseDirectory
                Case BaseDirectoryTypes.MyDocuments
                    Return My.Computer.FileSystem.SpecialDirectories.MyDocuments
                Case BaseDirectoryTypes.AllUsersApplicationData
                    Return My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData
                Case BaseDirectoryTypes.CurrentUserApplicationData
                    Return My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
                Case Else
                    Return ""
            End Select
        End Function
        ''' <summary>
        ''' Combines the chosen base folder with SubDirectoryName, creates the result if it is
        ''' absent, and returns the path either way.
        ''' </summary>
        Public Shared Function GetSubDirectoryPath(SubDirectoryName As String, Optional BaseDirectory As AddInPreferences.BaseDirectoryTypes = BaseDirectoryTypes.MyDocuments) As String


            Dim directoryPath As String = System.IO.Path.Combine(GetBaseDirectory(BaseDirectory), SubDirectoryName)
            If System.IO.Directory.Exists(directoryPath) = False Then
                System.IO.Directory.CreateDirectory(directoryPath)
            End If
            Return directoryPath
        End Function
        Private ReadOnly Property Dataset() As DataSet
            Get
                Return Me.mDS
            End Get
        End Property
        ''' <summary>
        ''' Example: AddInUID "abc" and subDirectoryName "P7x" give My
        ''' Documents\P7x\Preferences\abc.xml; the ".xml" extension is used even when the binary
        ''' serializer writes the file.
        ''' </summary>
        Private Shared Function FileName(AddInUID As String, subDirectoryName As String) As String
            ' We will attempt to make a numbers of subfolders so that any number of add-ins can write to the same directory, without file name collision.
            Dim subFolderPath As String = System.IO.Path.Combine(GetDefaultDirectoryName(subDirectoryName), "Preferences")
            ' Make sure the directory exists.
            If System.IO.Directory.Exists(subFolderPath) = False Then
                System.IO.Directory.CreateDirectory(subFolderPath)
            End If
            Return System.IO.Path.Combine(subFolderPath, AddInUID & ".xml")
        End Function
        ''' <summary>
        ''' The getter returns an empty string for an unknown name, the same as for a stored empty
        ''' value.
        ''' </summary>
        Protected Property Preference(ByVal Name As String) As String Implements IManageAddInUserPreferences.Preference
            Get
                If Me.mPreferences.ContainsKey(Name) Then
                    Return CStr(Me.mPreferences(Name)(ValueFieldName).ToString)
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' Updates the row in place when the name exists, otherwise adds a row and indexes
                ' it so later reads find it.
                If Me.mPreferences.ContainsKey(Name) Then
                    ' Update the existing.
                    Me.mPreferences(Name)(ValueFieldName) = value
                Else
                    ' Insert a new one.
                    Dim tbl As DataTable
                    tbl = Dataset.Tables(0)
                    Dim row As DataRow = tbl.NewRow
                    row(NameFieldName) = Name
                    row(ValueFieldName) = value
                    tbl.Rows.Add(row)
                    Me.mPreferences(Name) = row
                End If
                ' Every assignment commits and rewrites the whole file, so setting many
                ' preferences writes the file once per assignment.
                Me.mDS.AcceptChanges()
                Me.mPersistenceManager.Save(Me.mDS)
            End Set
        End Property
    End Class
End Namespace
