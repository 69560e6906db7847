' Lists the four subgrade categories A to D as a shared catalog with three ways in: a lookup by
' UniqueID, a mapping from number to UniqueID, and a shared DataTable carrying long and short
' names. Each entry adds a long and a short name to its DefCommon base, which receives the long
' name as its description. The singleton created at class load fills the list, and the DataTable
' getter builds and loads the table once through it.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMSubgradeCategoryTypes

#Region "Declarations and Constructor"

  Private Shared mDataTable As DataTable
  Private Shared mList As New List(Of EMSubgradeCategoryType)
  Private Shared mSubgradeCategoryTypes As New EMSubgradeCategoryTypes

  Private Sub New()
    mList.Add(New CategoryA)
    mList.Add(New CategoryB)
    mList.Add(New CategoryC)
    mList.Add(New CategoryD)
  End Sub

#End Region

#Region "Properties and Methods"

  Public Shared ReadOnly Property SubgradeCategoryTypes() As EMSubgradeCategoryTypes
    Get
      Return mSubgradeCategoryTypes
    End Get
  End Property

  Public Shared ReadOnly Property DataTable() As DataTable
    Get
      If mDataTable Is Nothing Then
        mSubgradeCategoryTypes.CreateTable()
        mSubgradeCategoryTypes.LoadTable()
      End If

      Return mDataTable
    End Get
  End Property

  ''' <summary>
  ''' Turns a category number into its UniqueID, so the result can go straight into List(Id); for
  ''' example, Id(2) gives "2 - category c", and passing that to List returns CategoryC. Any number
  ''' outside 0 to 3, such as -1 or 7, falls back to category A's UniqueID, so a lookup on these
  ''' strings always finds an entry.
  ''' </summary>
  Public Shared Function Id(ByVal Number As Integer) As String
    Select Case Number
      Case 0
        Return "0 - category a"
      Case 1
        Return "1 - category b"
      Case 2
        Return "2 - category c"
      Case 3
        Return "3 - category d"
      Case Else
        Return "0 - category a"
    End Select
  End Function

  Public Shared Function List() As List(Of EMSubgradeCategoryType)
    Return mList
  End Function

  Public Shared Function List(Id As String) As EMSubgradeCategoryType
    For Each item As EMSubgradeCategoryType In mList
      If item.UniqueID = Id Then Return item
    Next

    Return Nothing
  End Function

  Private Sub CreateTable()
    mDataTable = New DataTable("SubgradeCategoryTypes")

    With mDataTable
      .Columns.Add("Enumeration", Type.GetType("System.Int32"))
      .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
      ' Long and short names replace the single Description column used by the other catalogs.
      ' LoadTable fills these columns from each item's LongName and ShortName properties, not from
      ' Name.
      .Columns.Add("LongName", Type.GetType("System.String")).MaxLength = 40
      .Columns.Add("ShortName", Type.GetType("System.String")).MaxLength = 20
    End With
  End Sub

  Private Sub LoadTable()
    With mDataTable
      For Each item As EMSubgradeCategoryType In mList
        Dim row As DataRow
        row = .NewRow
        row("Enumeration") = item.Enumeration
        row("UniqueId") = item.UniqueID
        row("LongName") = item.LongName
        row("ShortName") = item.ShortName
        .Rows.Add(row)
      Next
    End With
  End Sub

#End Region

#Region "Add-In Types"

  Public MustInherit Class EMSubgradeCategoryType
    Inherits DefCommon

    Private mLongName As String
    Private mShortName As String

    ''' <summary>
    ''' LongName is passed to the base as the description and is also kept here, beside the short
    ''' form that fills the ShortName column.
    ''' </summary>
    Public Sub New(ByVal UniqueID As String, ByVal LongName As String, ByVal ShortName As String, ByVal Enumeration As Integer)
      MyBase.New(UniqueID, LongName, Enumeration)
      mLongName = LongName
      mShortName = ShortName
    End Sub

    Public ReadOnly Property LongName() As String
      Get
        Return mLongName
      End Get
    End Property

    Public ReadOnly Property ShortName() As String
      Get
        Return mShortName
      End Get
    End Property

  End Class

  Private Class CategoryA
    Inherits EMSubgradeCategoryType
    Public Sub New()
      MyBase.New("0 - category a", "Category A", "Cat A", 0)
    End Sub
  End Class

  Private Class CategoryB
    Inherits EMSubgradeCategoryType
    Public Sub New()
      MyBase.New("1 - category b", "Category B", "Cat B", 1)
    End Sub
  End Class

  Private Class CategoryC
    Inherits EMSubgradeCategoryType
    Public Sub New()
      MyBase.New("2 - category c", "Category C", "Cat C", 2)
    End Sub
  End Class

  Private Class CategoryD
    Inherits EMSubgradeCategoryType
    Public Sub New()
      MyBase.New("3 - category d", "Category D", "Cat D", 3)
    End Sub
  End Class

#End Region

End Class
End Namespace
