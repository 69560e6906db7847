' Supplies two criteria types for unsurfaced pavements, one-inch and three-inch rut depth, as
' shared records with lookup by identifier and a DataTable view. The private constructor runs once
' through the shared field initializer and fills the shared list. On first access, the DataTable
' property builds the table's columns and rows from that list, and it returns the same table
' thereafter.
Namespace pcToolsCore.StaticLibraryTypes
''' <summary>
''' definitions for EMUnsurfacedCriteriaTypes
''' </summary><remarks></remarks>
Public NotInheritable Class EMUnsurfacedCriteriaTypes
    Private Shared mDataTable As DataTable
    ''' <summary>
    ''' Must stay above mUnsurfacedCriteriaTypes, because shared initializers run top to bottom and
    ''' the constructor adds to this list.
    ''' </summary>
    Private Shared mList As List(Of EMUnsurfacedCriteriaType) = New List(Of EMUnsurfacedCriteriaType)
    Private Shared mUnsurfacedCriteriaTypes As EMUnsurfacedCriteriaTypes = New EMUnsurfacedCriteriaTypes

#Region " Constructor "

    Public Shared ReadOnly Property UnsurfacedCriteriaTypes As EMUnsurfacedCriteriaTypes
        Get
            Return mUnsurfacedCriteriaTypes
        End Get
    End Property

    Private Sub New()
        mList.Add(New OneInchRutDepth)
        mList.Add(New ThreeInchRutDepth)
    End Sub

#End Region

#Region "Public Shared Functions and Properties"

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            ' Building waits until the first read, so the rows reflect mList as it stands at that
            ' moment.
            If mDataTable Is Nothing Then
                mUnsurfacedCriteriaTypes.CreateTable()
                mUnsurfacedCriteriaTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property

    Public Shared Function List() As List(Of EMUnsurfacedCriteriaType)
        Return (mList)
    End Function

    ''' <summary>
    ''' Returns the first record whose identifier equals Id, or Nothing. "ThreeInch" yields the
    ''' record with Enumeration 1, but the description "Three Inch Rut Depth" matches nothing.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMUnsurfacedCriteriaType
        For Each rec In mList
            If rec.UniqueID = Id Then Return (rec)
        Next
        Return Nothing
    End Function

#End Region

#Region "Public MustInherit Class"

    Public MustInherit Class EMUnsurfacedCriteriaType
        Inherits DefCommon

        Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

#End Region

#Region "Friend Common Classes"

    Private Class OneInchRutDepth : Inherits EMUnsurfacedCriteriaTypes.EMUnsurfacedCriteriaType
        Sub New()
            MyBase.New("OneInch", "One Inch Rut Depth", 0)
        End Sub
    End Class
    Private Class ThreeInchRutDepth : Inherits EMUnsurfacedCriteriaTypes.EMUnsurfacedCriteriaType
        Sub New()
            MyBase.New("ThreeInch", "Three Inch Rut Depth", 1)
        End Sub
    End Class

#End Region

#Region "Private Shared Functions and Properties"

    Private Sub CreateTable()
        mDataTable = New DataTable("UnsurfacedCriteriaTypes")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
        End With
    End Sub

    ''' <summary>
    ''' Copies each record into one row, writing Name into the Description column; Enumeration 0 and
    ''' 1 land in rows 0 and 1.
    ''' </summary>
    Private Sub LoadTable()
        With mDataTable
            For Each rec As EMUnsurfacedCriteriaType In mList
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
