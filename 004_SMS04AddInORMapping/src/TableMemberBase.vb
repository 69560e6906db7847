' Base for objects that each wrap one DataRow and read and write its columns by field name. A
' collection first calls ValidateSchema on a template instance so the table and its columns exist
' in the DataSet. It then creates one instance per row and calls SetRow to supply the row, owner
' and unit selection, and every field accessor depends on that call. Subclasses pass table and
' field names to the constructor and add their own columns in AddAdditionalFields.
Imports SMS04
Imports SMS04.ApplicationAddIns

''' <summary>
''' A base table member based on UID and Name.
''' </summary>
''' <remarks>UID and Name are assumed not-null, so that they can be used as indexes.
''' </remarks>
Public MustInherit Class TableMemberBase(Of OwnerType)
    Implements IHaveObjectSelfAwareness(Of OwnerType)
#Region "Fields"

    ''' <summary>
    ''' Stays Nothing until SetRow runs, so any field access before that fails.
    ''' </summary>
    Private mRow As DataRow
    Private mOwner As OwnerType
    Private mfldUniqueID As String
    Private mfldName As String
    Private mfldLongName As String = ""
    Private mfldOwnerUID As String
    Private mtblName As String
    Private mUnits As IManageUnitsUserSelection
#End Region
    ''' <summary>
    ''' Called by MakeTable after the base columns, so subclass columns come last. It also runs
    ''' against a throwaway table when the schema is only being checked.
    ''' </summary>
    Protected MustOverride Sub AddAdditionalFields(tbl As DataTable)
    ''' <summary>
    ''' The long name and owner UID default to empty, so those columns are neither created nor read
    ''' or written.
    ''' </summary>
    Public Sub New(tblName As String, fldUniqueID As String, fldName As String, Optional fldLongName As String = "", Optional fldOwnerUID As String = "")
        mtblName = tblName
        mfldUniqueID = fldUniqueID
        mfldName = fldName
        mfldLongName = fldLongName
        mfldOwnerUID = fldOwnerUID
    End Sub
    Protected ReadOnly Property Owner As OwnerType
        Get
            Return mOwner
        End Get
    End Property
    ''' <summary>
    ''' Records the row.
    ''' </summary>
    Private Sub SetRow(Row As DataRow, Owner As OwnerType, Units As IManageUnitsUserSelection) Implements IHaveObjectSelfAwareness(Of OwnerType).SetRow
        mRow = Row
        mOwner = Owner
        mUnits = Units
    End Sub
    Protected ReadOnly Property IsEnglishUnitsUser As Boolean
        Get
            ' Needs SetRow to have supplied the unit selection first.
            Return mUnits.IsEnglishUnitsUser
        End Get
    End Property
    ''' <summary>
    ''' Note that it was deleted.
    ''' </summary>
    Public Sub SetDeleted() Implements IHaveObjectSelfAwareness(Of OwnerType).SetDeleted
        ' DataRow.Delete removes a row added since the last AcceptChanges outright and otherwise
        ' marks it Deleted; either way, its fields can no longer be read through this object.
        mRow.Delete()
    End Sub
    Protected ReadOnly Property tblName As String Implements IHaveObjectSelfAwareness(Of OwnerType).tblName
        Get
            Return mtblName
        End Get
    End Property
#Region "Validate Schema"
    ''' <summary>
    ''' Make the table.
    ''' </summary>
    ''' <remarks>Note that this does not create the unique id of the part.</remarks>
    Private Sub MakeTable(ds As DataSet)
        Dim tbl As DataTable = New DataTable(mtblName)
        AddAField(tbl, mfldUniqueID)
        AddAField(tbl, mfldLongName)
        AddAField(tbl, mfldName)
        AddAField(tbl, mfldOwnerUID)
        AddAdditionalFields(tbl)
        ds.Tables.Add(tbl)
    End Sub
    Private Sub AddAField(tbl As DataTable, fldName As String)
        ' Skipping empty names lets the optional long-name and owner fields drop out. Columns
        ' added by name alone are string columns.
        If Not fldName = "" Then
            tbl.Columns.Add(fldName)
        End If
    End Sub
    ''' <summary>
    ''' Confirm that alll needed fields are there, and if not, create them.
    ''' </summary>
    Public Sub ValidateSchema(ds As DataSet) Implements IHaveObjectSelfAwareness(Of OwnerType).ValidateSchema
        ' For an existing table, a complete table is built in a separate DataSet only to list the
        ' expected columns. Missing columns are added with their types, and existing columns and
        ' data are left as they are.
        If ds.Tables.Contains(tblName) Then
            Dim newds As New DataSet
            MakeTable(newds)
            Dim tblNew As DataTable = newds.Tables(0)
            Dim tbl As DataTable = ds.Tables(tblName)
            For Each col As DataColumn In tblNew.Columns
                If Not tbl.Columns.Contains(col.ColumnName) Then
                    tbl.Columns.Add(col.ColumnName, col.DataType)
                End If
            Next
        Else
            MakeTable(ds)
        End If
    End Sub
#End Region
#Region "Base Properties"
    ''' <summary>
    ''' All objects in my world have a unique key.
    ''' </summary>
    Protected ReadOnly Property UniqueIDFieldName As String Implements IHaveObjectSelfAwareness(Of OwnerType).UniqueIDFieldName
        Get
            Return mfldUniqueID
        End Get
    End Property
    ''' <summary>
    ''' The UID of this objects dad.
    ''' </summary>
    Protected ReadOnly Property OwnerUIDFieldName As String
        Get
            Return mfldOwnerUID
        End Get
    End Property
    Public Property Name As String
        Get
            Return StringValue(mfldName)
        End Get
        Set(value As String)
            StringValue(mfldName) = value
        End Set
    End Property
    Public Property Description As String
        Get
            Return StringValue(mfldLongName)
        End Get
        Set(value As String)
            StringValue(mfldLongName) = value
        End Set
    End Property
#End Region
    Friend Sub Delete()
        mRow.Delete()
    End Sub
    ''' <summary>
    ''' As the default property, this lets subclasses write Me(field) for boolean columns; nulls
    ''' pass through AllowNull on read.
    ''' </summary>
    Default Protected Property BooleanValalue(WhichOne As String) As Boolean
        Get
            Return AllowNull.BooleanValue(mRow(WhichOne))
        End Get
        Set(value As Boolean)
            mRow(WhichOne) = value
        End Set
    End Property
    Protected Property StringValue(whichone As String) As String
        Get
            ' An empty field name reads as an empty string and writes to it are ignored, so
            ' Description still works for types without a long-name column.
            If Not whichone = "" Then
                Return AllowNull.StringValue(mRow(whichone))
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            If Not whichone = "" Then
                mRow(whichone) = value
            End If
        End Set
    End Property
    Protected Property IntegerValue(whichone As String) As Integer
        Get
            Return AllowNull.IntegerValue(mRow(whichone))
        End Get
        Set(value As Integer)
            mRow(whichone) = AllowNull.IntegerValue(value)
        End Set
    End Property

    Protected Property DoubleValue(whichone As String) As Double
        Get
            Return AllowNull.DoubleValue(mRow(whichone))
        End Get
        Set(value As Double)
            mRow(whichone) = AllowNull.DoubleValue(value)
        End Set
    End Property

    Protected Property AreaValue(fldArea As String) As Double
        Get
            ' For English-unit users, the stored number is converted one way on read and the
            ' opposite way on write, so a value written and read back matches apart from rounding.
            ' Other users get the stored number unchanged.
            If IsEnglishUnitsUser Then
                Return Main.Measurements.Area.Convert(pcAreaUnits.SquareFoot, pcAreaUnits.SquareMeter, DoubleValue(fldArea))
            Else
                Return DoubleValue(fldArea)
            End If
        End Get
        Set(value As Double)
            If IsEnglishUnitsUser Then
                DoubleValue(fldArea) = Main.Measurements.Area.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareFoot, value)
            Else
                DoubleValue(fldArea) = value
            End If
        End Set
    End Property

    Protected Property LinearValue(fldArea As String) As Double
        Get
            ' Same scheme as AreaValue, but with length units.
            If IsEnglishUnitsUser Then
                Return Main.Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, DoubleValue(fldArea))
            Else
                Return DoubleValue(fldArea)
            End If
        End Get
        Set(value As Double)
            If IsEnglishUnitsUser Then
                DoubleValue(fldArea) = Main.Measurements.Length.Convert(pcLengthUnits.Meter, pcLengthUnits.Foot, value)
            Else
                DoubleValue(fldArea) = value
            End If
        End Set
    End Property

    Public ReadOnly Property UniqueID As String Implements IHaveIdentity.UniqueID
        Get
            ' ChildCollection keys its dictionary by this value, so it must be set and distinct
            ' within the table before the member is added.
            Return StringValue(mfldUniqueID)
        End Get
    End Property

End Class
