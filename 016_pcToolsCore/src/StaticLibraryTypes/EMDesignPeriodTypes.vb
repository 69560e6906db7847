' Keeps a fixed catalog of design-period kinds (single and multiple) as shared objects and mirrors
' them into a DataTable built on first use. A private instance created during shared
' initialization fills the list. DataTable then calls CreateTable to define the columns and
' LoadTable to copy each list entry into a row, so those two must run in that order.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMDesignPeriodTypes
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' Must be declared before mDesignPeriodTypes, because shared fields initialize in textual
    ''' order and the private constructor adds to this list; reversing them would leave it Nothing
    ''' when Add runs.
    ''' </summary>
    Private Shared mList As New List(Of EMDesignPeriodType)
    Private Shared mDesignPeriodTypes As New EMDesignPeriodTypes
    Public Shared ReadOnly Property DesignPeriodTypes() As EMDesignPeriodTypes
        Get
            Return mDesignPeriodTypes
        End Get
    End Property

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mDesignPeriodTypes.CreateTable()
                mDesignPeriodTypes.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    ''' <summary>
    ''' Hands back the shared list itself rather than a copy, so a caller's changes are seen by
    ''' every later lookup and by a table not yet built.
    ''' </summary>
    Public Shared Function List() As List(Of EMDesignPeriodType)
        Return mList
    End Function

    ''' <summary>
    ''' A linear scan by UniqueID that returns the first match, or Nothing for an unknown id; for
    ''' example "Single" finds nothing because the id is "SinglePeriod".
    ''' </summary>
    Public Shared Function List(Id As String) As EMDesignPeriodType
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    Private Sub New()
        mList.Add(New SinglePeriod)
        mList.Add(New MultiplePeriods)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("DesignPeriodTypes")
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

    Public MustInherit Class EMDesignPeriodType
        Inherits DefCommon
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

    Private Class SinglePeriod
        Inherits EMDesignPeriodType
        Public Sub New()
            MyBase.New("SinglePeriod", "Single", 0)
        End Sub
    End Class

    Private Class MultiplePeriods
        Inherits EMDesignPeriodType
        Public Sub New()
            MyBase.New("MultiplePeriods", "Multiple", 1)
        End Sub
    End Class
End Class
End Namespace
