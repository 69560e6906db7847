' Supplies two vehicle type records, aircraft and ground, as a shared list with lookup by
' identifier and a DataTable view built on first access. The shared instance is created by a field
' initializer, whose constructor adds both records to the shared list.
Namespace pcToolsCore.StaticLibraryTypes
''' <summary>
''' definitions for EMVehicleTypes
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class EMVehicleTypes
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMVehicleType) = New List(Of EMVehicleType)
    Private Shared mVehicleTypes As EMVehicleTypes = New EMVehicleTypes

#Region " Constructor "

    Public Shared ReadOnly Property VehicleTypes As EMVehicleTypes
        Get
            Return mVehicleTypes
        End Get
    End Property

    ''' <summary>
    ''' This constructor is Public, and each call appends two more records to the shared list. One
    ''' extra New EMVehicleTypes leaves four entries, yet List("Aircraft") still returns the first
    ''' one, because the scan stops at the first match.
    ''' </summary>
    Public Sub New()
        mList.Add(New Aircraft)
        mList.Add(New Ground)
    End Sub

#End Region

#Region "Public Shared Functions and Properties"

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            ' The table is built once, so records appended to mList afterwards appear in List()
            ' but not in the table.
            If mDataTable Is Nothing Then
                mVehicleTypes.CreateTable()
                mVehicleTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property

    Public Shared Function List() As List(Of EMVehicleType)
        Return (mList)
    End Function

    ''' <summary>
    ''' Linear scan with the = operator; returns Nothing when Id matches no identifier.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMVehicleType
        For Each rec In mList
            If rec.UniqueID = Id Then Return (rec)
        Next
        Return Nothing
    End Function

#End Region

#Region "Public MustInherit Class"

    Public MustInherit Class EMVehicleType
        Inherits DefCommon

        Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

#End Region

#Region "Friend Common Classes"

    Private Class Aircraft : Inherits EMVehicleTypes.EMVehicleType
        Sub New()
            MyBase.New("Aircraft", "Aircraft", 0)
        End Sub
    End Class
    Private Class Ground : Inherits EMVehicleTypes.EMVehicleType
        Sub New()
            MyBase.New("Ground", "Ground", 1)
        End Sub
    End Class

#End Region

#Region "Private Shared Functions and Properties"

    ''' <summary>
    ''' Fixes the column names that LoadTable writes, with identifiers limited to 32 characters and
    ''' descriptions to 40.
    ''' </summary>
    Private Sub CreateTable()
        mDataTable = New DataTable("VehicleTypes")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
        End With
    End Sub

    Private Sub LoadTable()
        With mDataTable
            For Each rec As EMVehicleType In mList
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
