' Describes two condition bands, each with a load reduction factor, and publishes them as a shared
' list and as a DataTable with a Factor column created on first use. A private instance built
' during shared initialization adds both entries. DataTable then runs CreateTable before LoadTable
' so each row lands in defined columns, and later reads get the same table.
Imports SMS04.ApplicationAddIns
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMLoadReductionConditionTypes
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' Must precede mLoadReductionConditionTypes, because that field's constructor adds to this
    ''' list while shared fields initialize in textual order.
    ''' </summary>
    Private Shared mList As New List(Of EMLoadReductionConditionType)
    Private Shared mLoadReductionConditionTypes As New EMLoadReductionConditionTypes
    Public Shared ReadOnly Property LoadReductionConditionTypes() As EMLoadReductionConditionTypes
        Get
            Return mLoadReductionConditionTypes
        End Get
    End Property

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mLoadReductionConditionTypes.CreateTable()
                mLoadReductionConditionTypes.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    ''' <summary>
    ''' The returned list is the shared one, so adding or removing items alters every later lookup.
    ''' </summary>
    Public Shared Function List() As List(Of EMLoadReductionConditionType)
        Return mList
    End Function

    ''' <summary>
    ''' A linear search on UniqueID: "GoodPoor" returns the 1.0 entry, "VeryPoorFailed" returns the
    ''' 0.75 entry, and anything else returns Nothing.
    ''' </summary>
    Public Shared Function List(Id As String) As EMLoadReductionConditionType
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    Private Sub New()
        mList.Add(New GoodPoor)
        mList.Add(New VeryPoorFailed)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("LoadReductionConditionTypes")
        With mDataTable
            'create the data columns
            Dim lColumn As DataColumn
            lColumn = .Columns.Add("Enumeration", System.Type.GetType("System.Int32"))

            lColumn = .Columns.Add("UniqueId", System.Type.GetType("System.String"))
            lColumn.MaxLength = 32

            lColumn = .Columns.Add("Description", System.Type.GetType("System.String"))
            lColumn.MaxLength = 40

            ' Filled from each entry's Factor, giving 1.0 for the first row and 0.75 for the
            ' second.
            lColumn = .Columns.Add("Factor", System.Type.GetType("System.Double"))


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
                lRow.Item("Factor") = lItem.Factor
                .Rows.Add(lRow)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Adds a fixed Factor to the id, description and enumeration passed on to DefCommon.
    ''' </summary>
    Public MustInherit Class EMLoadReductionConditionType
        Inherits DefCommon
        Private mFactor As Double
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Factor As Double, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
            mFactor = Factor
        End Sub
        Public ReadOnly Property Factor As Double
            Get
                Return mFactor
            End Get
        End Property
    End Class

    Private Class GoodPoor
        Inherits EMLoadReductionConditionType
        Public Sub New()
            MyBase.New("GoodPoor", "Good-Poor (PCI->40)", 1.0, 0)
        End Sub
    End Class

    Private Class VeryPoorFailed
        Inherits EMLoadReductionConditionType
        Public Sub New()
            ' The description is 26 characters, within the 40-character limit set on the
            ' Description column.
            MyBase.New("VeryPoorFailed", "Very Poor-Failed (PCI<=40)", 0.75, 1)
        End Sub
    End Class
End Class
End Namespace
