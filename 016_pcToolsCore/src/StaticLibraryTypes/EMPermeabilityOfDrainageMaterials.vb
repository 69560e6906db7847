' Provides the fixed drainage material choices (open graded, rapid drainage and user defined) as
' one shared catalog. The catalog is exposed as a list, a lookup by UniqueID, a list of ListItem
' entries and a shared DataTable. The singleton built at class load fills the shared list. The
' DataTable getter then calls the singleton's private CreateTable and LoadTable once and caches
' the result in a shared field.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMPermeabilityOfDrainageMaterials

#Region "Declarations and Constructor"

  Private Shared mDataTable As DataTable
  ''' <summary>
  ''' Declared before the singleton field, so the list already exists when the constructor adds to
  ''' it.
  ''' </summary>
  Private Shared mList As New List(Of EMPermeabilityOfDrainageMaterial)
  Private Shared mPermeabilityOfDrainageMaterials As New EMPermeabilityOfDrainageMaterials

  Private Sub New()
    mList.Add(New OGM)
    mList.Add(New RDM)
    mList.Add(New UserDefined)
  End Sub

#End Region

#Region "Properties and Methods"

  Public Shared ReadOnly Property PermeabilityOfDrainageMaterials() As EMPermeabilityOfDrainageMaterials
    Get
      Return mPermeabilityOfDrainageMaterials
    End Get
  End Property

  ''' <summary>
  ''' The property is shared, while CreateTable and LoadTable are instance methods, so they are
  ''' called on the singleton. They write the shared mDataTable, which later reads return directly.
  ''' </summary>
  Public Shared ReadOnly Property DataTable() As DataTable
    Get
      If mDataTable Is Nothing Then
        mPermeabilityOfDrainageMaterials.CreateTable()
        mPermeabilityOfDrainageMaterials.LoadTable()
      End If

      Return mDataTable
    End Get
  End Property

  ''' <summary>
  ''' Builds a new list on each call, with one ListItem per material in catalog order, keyed by
  ''' UniqueID, with Name as the text and an empty third argument. Callers may change the result
  ''' without touching the catalog.
  ''' </summary>
  Public Shared Function ListItems() As List(Of ListItem)
    Dim result As New List(Of ListItem)
    For Each item As EMPermeabilityOfDrainageMaterial In List()
      result.Add(New ListItem(item.UniqueID, item.Name, ""))
    Next

    Return result
  End Function

  Public Shared Function List() As List(Of EMPermeabilityOfDrainageMaterial)
    Return mList
  End Function

  Public Shared Function List(Id As String) As EMPermeabilityOfDrainageMaterial
    For Each item As EMPermeabilityOfDrainageMaterial In mList
      If item.UniqueID = Id Then Return item
    Next

    Return Nothing
  End Function

  Private Sub CreateTable()
    mDataTable = New DataTable("PermeabilityOfDrainageMaterials")

    With mDataTable
      .Columns.Add("Enumeration", Type.GetType("System.Int32"))
      .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
      ' This limit is wider than the 40 used in the sibling catalogs; a Description value over 45
      ' characters is rejected when it is assigned in LoadTable.
      .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 45
    End With
  End Sub

  Private Sub LoadTable()
    With mDataTable
      For Each item As EMPermeabilityOfDrainageMaterial In mList
        Dim row As DataRow
        row = .NewRow
        row("Enumeration") = item.Enumeration
        row("UniqueId") = item.UniqueID
        row("Description") = item.Name
        .Rows.Add(row)
      Next
    End With
  End Sub

#End Region

#Region "Add-In Types"

  Public MustInherit Class EMPermeabilityOfDrainageMaterial
    Inherits DefCommon
    Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
      MyBase.New(UniqueID, Description, Enumeration)
    End Sub
  End Class

  Private Class OGM
    Inherits EMPermeabilityOfDrainageMaterial
    Public Sub New()
      MyBase.New("OGM", "OGM Open Graded Material - 5000 ft/1524 M", 0)
    End Sub
  End Class

  Private Class RDM
    Inherits EMPermeabilityOfDrainageMaterial
    Public Sub New()
      MyBase.New("RDM", "RDM Rapid Drainage Material - 1000 ft/304.8 M", 1)
    End Sub
  End Class

  Private Class UserDefined
    Inherits EMPermeabilityOfDrainageMaterial
    Public Sub New()
      MyBase.New("UserDefined", "User Defined", 2)
    End Sub
  End Class

#End Region

End Class
End Namespace
