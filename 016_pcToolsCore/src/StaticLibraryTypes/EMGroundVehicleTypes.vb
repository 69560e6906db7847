' Defines the three ground-vehicle kinds (wheeled, forklift, tracked) as a shared catalog and
' exposes them either as objects or as a DataTable built on first access. During shared
' initialization a private instance's constructor adds one object per kind. The first DataTable
' read then creates the columns and copies each object into a row, and later reads reuse that
' table.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMGroundVehicleTypes
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' Declared above mGroundVehicletypes, because the constructor that field triggers appends to
    ''' this list and shared fields initialize in order.
    ''' </summary>
    Private Shared mList As New List(Of EMGroundVehicleType)
    Private Shared mGroundVehicletypes As New EMGroundVehicleTypes
    Public Shared ReadOnly Property GroundVehicleTypes() As EMGroundVehicleTypes
        Get
            Return mGroundVehicletypes
        End Get
    End Property

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            ' CreateTable must run first because LoadTable writes into mDataTable and its named
            ' columns.
            If mDataTable Is Nothing Then
                mGroundVehicletypes.CreateTable()
                mGroundVehicletypes.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    Public Shared Function List() As List(Of EMGroundVehicleType)
        Return mList
    End Function

    ''' <summary>
    ''' Returns the first entry with a matching UniqueID; for example "Forklift" gives the entry
    ''' with Enumeration 1, and any unknown string returns Nothing.
    ''' </summary>
    Public Shared Function List(Id As String) As EMGroundVehicleType
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Insertion order here fixes both the List order and the row order, matching Enumeration 0, 1,
    ''' 2.
    ''' </summary>
    Private Sub New()
        mList.Add(New Wheeled)
        mList.Add(New Forklift)
        mList.Add(New Tracked)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("GroundVehicleTypes")
        With mDataTable
            'create the data columns
            Dim lColumn As DataColumn
            lColumn = .Columns.Add("Enumeration", System.Type.GetType("System.Int32"))

            lColumn = .Columns.Add("UniqueId", System.Type.GetType("System.String"))
            lColumn.MaxLength = 32

            lColumn = .Columns.Add("Description", System.Type.GetType("System.String"))
            lColumn.MaxLength = 40

        End With
    End Sub


    Private Sub LoadTable()
        With mDataTable
            For Each lItem In mList
                Dim lRow As DataRow
                lRow = .NewRow
                lRow.Item("Enumeration") = lItem.Enumeration
                lRow.Item("UniqueId") = lItem.UniqueID
                lRow.Item("Description") = lItem.Name
                .Rows.Add(lRow)
            Next
        End With
    End Sub

    Public MustInherit Class EMGroundVehicleType
        Inherits DefCommon
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

    Private Class Wheeled
        Inherits EMGroundVehicleType
        Public Sub New()
            MyBase.New("Wheeled", "Wheeled", 0)
        End Sub
    End Class

    Private Class Forklift
        Inherits EMGroundVehicleType
        Public Sub New()
            MyBase.New("Forklift", "Forklift", 1)
        End Sub
    End Class
    Private Class Tracked
        Inherits EMGroundVehicleType
        Public Sub New()
            MyBase.New("Tracked", "Tracked", 2)
        End Sub
    End Class
End Class
End Namespace
