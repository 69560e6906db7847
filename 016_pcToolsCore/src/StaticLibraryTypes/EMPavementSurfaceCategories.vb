' Supplies the three pavement surface categories as shared records, with lookup by identifier and
' a DataTable view built from the same list. The private constructor runs once through the shared
' field initializer and fills the shared list. On first access, the DataTable property creates the
' table's schema, copies each record into a row and keeps that table for later calls.
Namespace pcToolsCore.StaticLibraryTypes
''' <summary>
''' definitions for PavementSurfaceCategories
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class EMPavementSurfaceCategories
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMPavementSurfaceCategory) = New List(Of EMPavementSurfaceCategory)
    ''' <summary>
    ''' Shared field initializers run in declaration order, so mList must stay above this line. If
    ''' it moved below, the constructor would call Add on a list that does not exist yet.
    ''' </summary>
    Private Shared mPavementSurfaceCategories As EMPavementSurfaceCategories = New EMPavementSurfaceCategories

#Region " Constructor "

    Public Shared ReadOnly Property PavementSurfaceCategories As EMPavementSurfaceCategories
        Get
            Return mPavementSurfaceCategories
        End Get
    End Property

    Private Sub New()
        mList.Add(New Flexible)
        mList.Add(New Rigid)
        mList.Add(New Unsurfaced)
    End Sub


#End Region

#Region "Public Shared Functions and Properties"

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            ' Schema and rows are built together, only on the first read, so records added to
            ' mList after that never reach the table.
            If mDataTable Is Nothing Then
                mPavementSurfaceCategories.CreateTable()
                mPavementSurfaceCategories.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property

    ''' <summary>
    ''' Returns the shared list itself rather than a copy, so a change made by one caller is seen by
    ''' every later caller.
    ''' </summary>
    Public Shared Function List() As List(Of EMPavementSurfaceCategory)
        Return (mList)
    End Function

    ''' <summary>
    ''' Linear scan comparing with the = operator; returns the first match, or Nothing when no
    ''' identifier matches. For example, "Flexible" yields the record with Enumeration 0.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMPavementSurfaceCategory
        For Each rec In mList
            If rec.UniqueID = Id Then Return (rec)
        Next
        Return Nothing
    End Function

#End Region

#Region "Public MustInherit Class"

    Public MustInherit Class EMPavementSurfaceCategory
        Inherits DefCommon

        Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

#End Region

#Region "Friend Common Classes"

    Private Class Flexible : Inherits EMPavementSurfaceCategory
        Sub New()
            MyBase.New("Flexible", "Flexible", 0)
        End Sub
    End Class
    Private Class Rigid : Inherits EMPavementSurfaceCategory
        Sub New()
            MyBase.New("Rigid", "Rigid", 1)
        End Sub
    End Class
    Private Class Unsurfaced : Inherits EMPavementSurfaceCategory
        Sub New()
            MyBase.New("Unsurfaced", "Unsurfaced", 2)
        End Sub
    End Class

#End Region

#Region "Private Shared Functions and Properties"

    Private Sub CreateTable()
        mDataTable = New DataTable("PavementSurfaceCategories")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            ' A value longer than the column limit is rejected when the row is filled; the current
            ' identifiers and descriptions are at most 10 characters.
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
        End With
    End Sub

    Private Sub LoadTable()
        With mDataTable
            For Each rec As EMPavementSurfaceCategory In mList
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
