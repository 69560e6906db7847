Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMShapeTypes

#Region "Declarations and Constructor"

  ''' <summary>
  ''' Stays Nothing until the DataTable property is first read, and is then filled from mList.
  ''' </summary>
  Private Shared mDataTable As DataTable
  Private Shared mList As New List(Of EMShapeType)
  ''' <summary>
  ''' Must stay after mList, because the constructor adds to mList during shared initialization.
  ''' </summary>
  Private Shared mShapeTypes As New EMShapeTypes

  ''' <summary>
  ''' List order matches Enumeration: Ellipse is 0 and Rectangle is 1.
  ''' </summary>
  Private Sub New()
    mList.Add(New Ellipse)
    mList.Add(New Rectangle)
  End Sub

#End Region

#Region "Properties and Methods"

  ''' <summary>
  ''' Returns the single instance made during shared initialization; the private constructor stops
  ''' any other from being created.
  ''' </summary>
  Public Shared ReadOnly Property ShapeTypes() As EMShapeTypes
    Get
      Return mShapeTypes
    End Get
  End Property

  Public Shared ReadOnly Property DataTable() As DataTable
    Get
      ' The table is built on first access and reused afterwards.
      If mDataTable Is Nothing Then
        ' CreateTable must run before LoadTable, because LoadTable adds rows to the table and
        ' columns that CreateTable makes.
        mShapeTypes.CreateTable()
        mShapeTypes.LoadTable()
      End If

      Return mDataTable
    End Get
  End Property

  ''' <summary>
  ''' Returns the shared list itself, not a copy, so any change a caller makes also affects lookups
  ''' and a table not yet built.
  ''' </summary>
  Public Shared Function List() As List(Of EMShapeType)
    Return mList
  End Function

  ''' <summary>
  ''' Returns Nothing when the id matches neither shape.
  ''' </summary>
  Public Shared Function List(Id As String) As EMShapeType
    For Each item As EMShapeType In mList
      ' Returns the first item whose UniqueID equals Id; for example, "Rectangle" gives the second
      ' list entry.
      If item.UniqueID = Id Then Return item
    Next

    Return Nothing
  End Function

  Private Sub CreateTable()
    mDataTable = New DataTable("ShapeTypes")

    With mDataTable
      .Columns.Add("Enumeration", Type.GetType("System.Int32"))
      ' UniqueId allows up to 32 characters and Description up to 40.
      .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
      .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
    End With
  End Sub

  Private Sub LoadTable()
    With mDataTable
      For Each item As EMShapeType In mList
        Dim row As DataRow
        row = .NewRow
        ' Adds one row per list item, in list order, so Ellipse gives the row (0, "Ellipse",
        ' "Ellipse").
        row("Enumeration") = item.Enumeration
        row("UniqueId") = item.UniqueID
        row("Description") = item.Name
        .Rows.Add(row)
      Next
    End With
  End Sub

#End Region

#Region "Add-In Types"

  ''' <summary>
  ''' Each subclass passes its id, description and enumeration on to DefCommon.
  ''' </summary>
  Public MustInherit Class EMShapeType
    Inherits DefCommon
    Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
      MyBase.New(UniqueID, Description, Enumeration)
    End Sub
  End Class

  ''' <summary>
  ''' Only the shared constructor creates this class.
  ''' </summary>
  Private Class Ellipse
    Inherits EMShapeType
    Public Sub New()
      MyBase.New("Ellipse", "Ellipse", 0)
    End Sub
  End Class

  Private Class Rectangle
    Inherits EMShapeType
    Public Sub New()
      MyBase.New("Rectangle", "Rectangle", 1)
    End Sub
  End Class

#End Region

End Class
End Namespace
