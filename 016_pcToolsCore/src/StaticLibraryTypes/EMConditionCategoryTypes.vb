'Static Library

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMConditionCategoryTypes

    ''' <summary>
    ''' Exposes the one instance built by the shared field initializer; the private constructor
    ''' keeps any other from being created.
    ''' </summary>
    Public Shared ReadOnly Property ConditionCategoryTypes() As EMConditionCategoryTypes
        Get
            Return mConditionCategoryTypes
        End Get
    End Property
    ''' <summary>
    ''' Builds the table on first access by creating the columns and then adding one row per entry
    ''' in mList, in list order. Later calls return that same table, so entries added to mList
    ''' afterwards never appear in it.
    ''' </summary>
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mConditionCategoryTypes.CreateTable()
                mConditionCategoryTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property
    ''' <summary>
    ''' Returns the shared list itself, not a copy, so a caller that adds or removes items changes
    ''' the catalog for every other caller.
    ''' </summary>
    Public Shared Function List() As List(Of EMConditionCategoryType)
        Return mList
    End Function
    ''' <summary>
    ''' Scans the entries in order and returns the first whose UniqueID equals Id, or Nothing when
    ''' none match; for example "Fair" returns the entry with Enumeration 2.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMConditionCategoryType
        For Each lType As EMConditionCategoryType In mList
            If lType.UniqueID = Id Then
                Return lType
            End If
        Next
        Return Nothing
    End Function
    Private Shared mDataTable As DataTable
    ''' <summary>
    ''' Must stay declared above mConditionCategoryTypes. Shared initializers run in textual order
    ''' and the constructor adds to this list, so moving it below would leave it Nothing when the
    ''' constructor runs.
    ''' </summary>
    Private Shared mList As List(Of EMConditionCategoryType) = New List(Of EMConditionCategoryType)
    Private Shared mConditionCategoryTypes As EMConditionCategoryTypes = New EMConditionCategoryTypes()

    ''' <summary>
    ''' Adds the items in Enumeration order 0 to 4, so each item's list position equals its
    ''' Enumeration value.
    ''' </summary>
    Private Sub New()
        mList.Add(New Unsatisfactory)
        mList.Add(New Poor)
        mList.Add(New Fair)
        mList.Add(New Good)
        mList.Add(New Excellent)
    End Sub
    Private Sub CreateTable()
        mDataTable = New DataTable("ConditionCategoryTypes")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            ' MaxLength makes the DataTable reject longer strings when a row value is set, so
            ' UniqueId is capped at 32 characters and Description at 40.
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
        End With
    End Sub
    Private Sub LoadTable()
        With mDataTable
            For Each lStructure As EMConditionCategoryType In mList
                Dim lRow As DataRow = .NewRow()
                lRow("Enumeration") = lStructure.Enumeration
                lRow("UniqueId") = lStructure.UniqueID
                ' The Description column is filled from the Name property that DefCommon exposes.
                lRow("Description") = lStructure.Name
                .Rows.Add(lRow)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Base for the five private condition items; it hands its three arguments straight to
    ''' DefCommon and adds nothing of its own.
    ''' </summary>
    Public MustInherit Class EMConditionCategoryType
        Inherits DefCommon
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class
#Region "Default Items"

    Private Class Unsatisfactory
        Inherits EMConditionCategoryType
        Public Sub New()

            MyBase.New("Unsatisfactory", "Unsatisfactory", 0)
        End Sub
    End Class

    Private Class Poor
        Inherits EMConditionCategoryType
        Public Sub New()

            MyBase.New("Poor", "Poor", 1)
        End Sub
    End Class

    Private Class Fair
        Inherits EMConditionCategoryType
        Public Sub New()

            MyBase.New("Fair", "Fair", 2)
        End Sub
    End Class

    Private Class Good
        Inherits EMConditionCategoryType
        Public Sub New()

            MyBase.New("Good", "Good", 3)
        End Sub
    End Class

    Private Class Excellent
        Inherits EMConditionCategoryType
        Public Sub New()

            MyBase.New("Excellent", "Excellent", 4)
        End Sub
    End Class
#End Region
End Class
End Namespace
