' Holds the fixed set of traffic pattern analysis choices, Individual (0) and Mixed (1), as a
' shared list and exposes them as a DataTable built on first use. Shared field initializers run in
' declaration order: mList is created first, then the singleton instance, whose private
' constructor fills that list. On first read, the DataTable property has the instance create the
' columns and then copy one row per list entry; later reads return the cached table. The List
' overloads return either the whole list or one entry found by UniqueID.
Namespace pcToolsCore.StaticLibraryTypes
    Public NotInheritable Class EMTrafficPatternAnalysisTypes
#Region "DB Table"
        Private Shared mDataTable As Data.DataTable
        ''' <summary>
        ''' MaxLength makes the DataTable reject longer strings on assignment, so a UniqueID over 32
        ''' characters or a name over 40 would fail in LoadTable. "0 - individual" uses 14
        ''' characters.
        ''' </summary>
        Private Sub CreateTable()
            mDataTable = New Data.DataTable("TrafficPatternTypes")
            With mDataTable
                .Columns.Add("Enumeration", GetType(System.Int32))
                .Columns.Add("UniqueId", GetType(System.String)).MaxLength = 32
                .Columns.Add("Description", GetType(System.String)).MaxLength = 40
            End With
        End Sub
        ''' <summary>
        ''' Rows follow list order, so Individual (Enumeration 0) comes before Mixed (1). The
        ''' Description column receives Name, which DefCommon returns from the description passed to
        ''' its constructor.
        ''' </summary>
        Private Sub LoadTable()
            With mDataTable
                For Each rec In mList
                    Dim row As Data.DataRow = .NewRow
                    row("Enumeration") = rec.Enumeration
                    row("UniqueId") = rec.UniqueID
                    row("Description") = rec.Name
                    .Rows.Add(row)
                Next
            End With
        End Sub
        Shared ReadOnly Property DataTable As Data.DataTable
            Get
                ' CreateTable must run before LoadTable, because LoadTable adds rows to the table
                ' that CreateTable makes.
                If mDataTable Is Nothing Then
                    mTrafficPatternAnalysisTypes.CreateTable()
                    mTrafficPatternAnalysisTypes.LoadTable()
                End If
                Return mDataTable
            End Get
        End Property
#End Region

#Region "List"
        Private Shared mList As New List(Of EMTrafficPatternAnalysisType)
        ''' <summary>
        ''' Returns the shared list itself, not a copy. A caller that adds or removes items changes
        ''' what every later caller sees, and also what LoadTable copies if the table has not yet
        ''' been built.
        ''' </summary>
        Shared Function List() As List(Of EMTrafficPatternAnalysisType)
            Return mList
        End Function
        ''' <summary>
        ''' Scans the list in order and returns the first entry whose UniqueID equals Id, or Nothing
        ''' when none does. For example, "1 - mixed" gives the Mixed instance, while the display
        ''' name "Mixed" gives Nothing.
        ''' </summary>
        Shared Function List(Id As String) As EMTrafficPatternAnalysisType
            For Each i In mList
                If i.UniqueID = Id Then
                    Return i
                End If
            Next
            Return Nothing
        End Function
#End Region

#Region "Individual Definitions"
        ''' <summary>
        ''' Base for the choices. UniqueID, name and number are fixed once they are passed to
        ''' DefCommon.
        ''' </summary>
        MustInherit Class EMTrafficPatternAnalysisType
            Inherits DefCommon
            Sub New(UniqueID As String, Description As String, Enumeration As Integer)
                MyBase.New(UniqueID, Description, Enumeration)
            End Sub
        End Class
        Private Class Individual
            Inherits EMTrafficPatternAnalysisType
            Sub New()
                MyBase.New("0 - individual", "Individual", 0)
            End Sub
        End Class
        Private Class Mixed
            Inherits EMTrafficPatternAnalysisType
            Sub New()
                MyBase.New("1 - mixed", "Mixed", 1)
            End Sub
        End Class
#End Region

#Region "Create Unique Instance and Initialize"
        ''' <summary>
        ''' Must stay declared after mList. Its constructor adds to mList, and shared initializers
        ''' run in textual order, so declaring it earlier would leave mList Nothing when the
        ''' constructor runs.
        ''' </summary>
        Private Shared mTrafficPatternAnalysisTypes As New EMTrafficPatternAnalysisTypes
        Private Sub New()
            mList.Add(New Individual)
            mList.Add(New Mixed)
        End Sub
        Shared ReadOnly Property TrafficPatternAnalysisTypes As EMTrafficPatternAnalysisTypes
            Get
                Return mTrafficPatternAnalysisTypes
            End Get
        End Property
#End Region
    End Class

    ''' <summary>
    ''' Immutable holder of identity, display name and number for the library types. Name returns
    ''' the Description argument, so an entry's name is its description text.
    ''' </summary>
    Public MustInherit Class DefCommon
        Implements SMS04.ApplicationAddIns.IHaveAreadonlyName

        Sub New(UniqueID As String, Description As String, Enumeration As Integer)
            mUniqueId = UniqueID
            mDescription = Description
            mEnumeration = Enumeration
        End Sub
        ReadOnly Property UniqueID As String Implements SMS04.ApplicationAddIns.IHaveAreadonlyName.UniqueID
            Get
                Return mUniqueId
            End Get
        End Property
        ReadOnly Property Name As String Implements SMS04.ApplicationAddIns.IHaveAreadonlyName.Name
            Get
                Return mDescription
            End Get
        End Property
        ReadOnly Property Enumeration As Integer
            Get
                Return mEnumeration
            End Get
        End Property
        Private mUniqueId As String
        Private mEnumeration As Integer
        Private mDescription As String
    End Class

    Partial Public Class DefICollectObjectsWithAReadonlyName(Of ItemType As SMS04.ApplicationAddIns.IHaveAreadonlyName)
        Inherits List(Of ItemType)
        Implements ICollectObjectsWithAReadonlyName(Of ItemType)
    End Class

    ''' <summary>
    ''' The identity is fixed at construction. DefIHaveAName adds a settable name on top of it, and
    ''' DefIHaveAReadonlyName adds a fixed one.
    ''' </summary>
    Public Class DefIHaveIdentity
        Implements SMS04.ApplicationAddIns.IHaveIdentity

        Sub New(UniqueID As String)
            mUniqueID = UniqueID
        End Sub
        ReadOnly Property UniqueID As String Implements SMS04.ApplicationAddIns.IHaveIdentity.UniqueID
            Get
                Return mUniqueID
            End Get
        End Property

        Private mUniqueID As String
    End Class
    Public Class DefIHaveAName
        Inherits DefIHaveIdentity
        Implements SMS04.ApplicationAddIns.IHaveAName

        Sub New(UniqueID As String, Name As String)
            MyBase.New(UniqueID)
            mName = Name
        End Sub
        Property Name As String Implements SMS04.ApplicationAddIns.IHaveAName.Name
            Get
                Return mName
            End Get
            Set(value As String)
                mName = value
            End Set
        End Property

        Private mName As String
    End Class
    Public Class DefIHaveAReadonlyName
        Inherits DefIHaveIdentity
        Implements SMS04.ApplicationAddIns.IHaveAreadonlyName

        Sub New(UniqueID As String, Name As String)
            MyBase.New(UniqueID)
            mName = Name
        End Sub
        ReadOnly Property Name As String Implements SMS04.ApplicationAddIns.IHaveAreadonlyName.Name
            Get
                Return mName
            End Get
        End Property

        Private mName As String
    End Class
End Namespace
