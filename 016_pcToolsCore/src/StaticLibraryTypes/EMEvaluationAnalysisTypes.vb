' Holds the two evaluation-analysis choices, APE and LEEP, as shared objects and copies them on
' demand into a DataTable with Enumeration, UniqueId and Description columns. Shared
' initialization creates one private instance whose constructor fills the list. The first
' DataTable read runs CreateTable before LoadTable, and every later read returns that same table.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMEvaluationAnalysisTypes
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' Must stay declared above mEvaluationAnalysisTypes, since shared fields initialize top to
    ''' bottom and the constructor adds to this list.
    ''' </summary>
    Private Shared mList As New List(Of EMEvaluationAnalysisType)
    Private Shared mEvaluationAnalysisTypes As New EMEvaluationAnalysisTypes
    Public Shared ReadOnly Property EvaluationAnalysisTypes() As EMEvaluationAnalysisTypes
        Get
            Return mEvaluationAnalysisTypes
        End Get
    End Property

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mEvaluationAnalysisTypes.CreateTable()
                mEvaluationAnalysisTypes.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    Public Shared Function List() As List(Of EMEvaluationAnalysisType)
        Return mList
    End Function

    ''' <summary>
    ''' Scans in list order and returns the first UniqueID match; an unknown id gives Nothing, so
    ''' callers must check the result before use.
    ''' </summary>
    Public Shared Function List(Id As String) As EMEvaluationAnalysisType
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    Private Sub New()
        mList.Add(New APE)
        mList.Add(New LEEP)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("EvaluationAnalysisTypes")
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
    ''' Rows follow list order, so APE lands first with Enumeration 0 and LEEP second with 1.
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

    ''' <summary>
    ''' Public base so callers can hold entries, while the concrete kinds stay private and are
    ''' reached only through List.
    ''' </summary>
    Public MustInherit Class EMEvaluationAnalysisType
        Inherits DefCommon
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class

    Private Class APE
        Inherits EMEvaluationAnalysisType
        Public Sub New()
            MyBase.New("APE", "APE", 0)
        End Sub
    End Class

    Private Class LEEP
        Inherits EMEvaluationAnalysisType
        Public Sub New()
            MyBase.New("LEEP", "LEEP", 1)
        End Sub
    End Class
End Class
End Namespace
