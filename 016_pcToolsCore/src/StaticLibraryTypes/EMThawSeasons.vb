' Supplies the twelve month records used as thaw seasons, as a shared list, a lookup by identifier
' and a lazily built DataTable. The private constructor runs once through the shared field
' initializer and adds Jan through Dec. Each record gets its three-letter identifier, the same
' text as description and an ordinal from 0 to 11. On first access only, the DataTable property
' creates a ThawSeasons table with Enumeration, UniqueId and Description columns and copies the
' records into it in list order.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMThawSeasons
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMThawSeason) = New List(Of EMThawSeason)
    ''' <summary>
    ''' Declared after mList so that the list exists when this initializer runs the constructor that
    ''' fills it.
    ''' </summary>
    Private Shared mThawSeasons As EMThawSeasons = New EMThawSeasons

#Region " Constructor "

    Public Shared ReadOnly Property ThawSeasons As EMThawSeasons
        Get
            Return mThawSeasons
        End Get
    End Property

    ''' <summary>
    ''' The order of these calls sets the order of List() and of the table rows, and it matches the
    ''' ordinals, so position equals Enumeration. For example, index 5 holds Jun with Enumeration 5.
    ''' </summary>
    Private Sub New()
        mList.Add(New Jan)
        mList.Add(New Feb)
        mList.Add(New Mar)
        mList.Add(New Apr)
        mList.Add(New May)
        mList.Add(New Jun)
        mList.Add(New Jul)
        mList.Add(New Aug)
        mList.Add(New Sep)
        mList.Add(New Oct)
        mList.Add(New Nov)
        mList.Add(New Dec)
    End Sub

#End Region

#Region "Public Shared Functions and Properties"

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            ' Both steps run once: CreateTable assigns a new empty table to mDataTable and
            ' LoadTable fills it. Later reads return the same table object.
            If mDataTable Is Nothing Then
                mThawSeasons.CreateTable()
                mThawSeasons.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property

    Public Shared Function List() As List(Of EMThawSeason)
        Return (mList)
    End Function

    ''' <summary>
    ''' Scans the twelve records in order and returns the first whose identifier equals Id. So "Oct"
    ''' returns the record with Enumeration 9, while an unknown or full month name such as "October"
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMThawSeason
        For Each rec In mList
            If rec.UniqueID = Id Then Return (rec)
        Next
        Return Nothing
    End Function

#End Region

#Region "Public MustInherit Class"

    Public MustInherit Class EMThawSeason
        Inherits DefCommon

        Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

#End Region

#Region "Friend Common Classes"

    Private Class Jan : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Jan", "Jan", 0)
        End Sub
    End Class
    Private Class Feb : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Feb", "Feb", 1)
        End Sub
    End Class
    Private Class Mar : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Mar", "Mar", 2)
        End Sub
    End Class
    Private Class Apr : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Apr", "Apr", 3)
        End Sub
    End Class
    Private Class May : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("May", "May", 4)
        End Sub
    End Class
    Private Class Jun : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Jun", "Jun", 5)
        End Sub
    End Class
    Private Class Jul : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Jul", "Jul", 6)
        End Sub
    End Class
    Private Class Aug : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Aug", "Aug", 7)
        End Sub
    End Class
    Private Class Sep : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Sep", "Sep", 8)
        End Sub
    End Class
    Private Class Oct : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Oct", "Oct", 9)
        End Sub
    End Class
    Private Class Nov : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Nov", "Nov", 10)
        End Sub
    End Class
    Private Class Dec : Inherits EMThawSeasons.EMThawSeason
        Sub New()
            MyBase.New("Dec", "Dec", 11)
        End Sub
    End Class

#End Region

#Region "Private Shared Functions and Properties"

    Private Sub CreateTable()
        mDataTable = New DataTable("ThawSeasons")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
        End With
    End Sub

    ''' <summary>
    ''' Reads from mList, so it must run after the constructor has filled the list and after
    ''' CreateTable has defined the three columns it writes.
    ''' </summary>
    Private Sub LoadTable()
        With mDataTable
            For Each rec As EMThawSeason In mList
                Dim row As DataRow = .NewRow
                row.Item("Enumeration") = rec.Enumeration
                row.Item("UniqueId") = rec.UniqueID
                row.Item("Description") = rec.Name

                .Rows.Add(row)
            Next
        End With
    End Sub

#End Region

End Class
End Namespace
