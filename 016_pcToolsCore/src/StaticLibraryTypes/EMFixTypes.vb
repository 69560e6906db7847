' Provides the two fix types, pressure and contact area, as a shared list and as a DataTable built
' on first use. A private instance built during shared initialization populates the list. The
' first DataTable read defines the columns and then loads one row per entry.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMFixTypes
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' Declared before mFixTypes so the list exists when that instance's constructor adds to it.
    ''' </summary>
    Private Shared mList As New List(Of EMFixType)
    Private Shared mFixTypes As New EMFixTypes
    Public Shared ReadOnly Property FixTypes() As EMFixTypes
        Get
            Return mFixTypes
        End Get
    End Property

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mFixTypes.CreateTable()
                mFixTypes.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    ''' <summary>
    ''' Returns the live shared list, not a copy.
    ''' </summary>
    Public Shared Function List() As List(Of EMFixType)
        Return mList
    End Function

    ''' <summary>
    ''' Matching is on UniqueID, so contact area must be looked up as "Contact Area" with its space;
    ''' the function returns Nothing when nothing matches.
    ''' </summary>
    Public Shared Function List(Id As String) As EMFixType
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    Private Sub New()
        mList.Add(New Pressure)
        mList.Add(New ContactArea)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("FixTypes")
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


    ''' <summary>
    ''' Called only after CreateTable, because while mDataTable is still Nothing the With block
    ''' would fail.
    ''' </summary>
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

    Public MustInherit Class EMFixType
        Inherits DefCommon
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

    Private Class Pressure
        Inherits EMFixType
        Public Sub New()
            MyBase.New("Pressure", "Pressure", 0)
        End Sub
    End Class

    Private Class ContactArea
        Inherits EMFixType
        Public Sub New()
            ' This id includes a space, unlike the class name, so any id compared against it must
            ' keep the space.
            MyBase.New("Contact Area", "Contact Area", 1)
        End Sub
    End Class

End Class
End Namespace
