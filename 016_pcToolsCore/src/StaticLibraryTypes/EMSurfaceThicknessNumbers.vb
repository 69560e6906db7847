' Supplies the surface thickness choices 1 to 6 as a shared catalog with a list, a lookup by
' UniqueID and a lazily built, shared DataTable. The singleton created at class load adds the six
' entries in ascending order. Each entry's UniqueID is the spelled-out word and its description is
' the digit. The DataTable copies Enumeration, UniqueID and Name into one row per entry.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMSurfaceThicknessNumbers

#Region "Declarations and Constructor"

  Private Shared mDataTable As DataTable
  ''' <summary>
  ''' Declared before the singleton, so the constructor finds the list already created.
  ''' </summary>
  Private Shared mList As New List(Of EMSurfaceThicknessNumber)
  Private Shared mSurfaceThicknessNumbers As New EMSurfaceThicknessNumbers

  Private Sub New()
    mList.Add(New One)
    mList.Add(New Two)
    mList.Add(New Three)
    mList.Add(New Four)
    mList.Add(New Five)
    mList.Add(New Six)
  End Sub

#End Region

#Region "Properties and Methods"

  Public Shared ReadOnly Property SurfaceThicknessNumbers() As EMSurfaceThicknessNumbers
    Get
      Return mSurfaceThicknessNumbers
    End Get
  End Property

  ''' <summary>
  ''' Built on the first read through the singleton, then returned from the shared field on later
  ''' calls.
  ''' </summary>
  Public Shared ReadOnly Property DataTable() As DataTable
    Get
      If mDataTable Is Nothing Then
        mSurfaceThicknessNumbers.CreateTable()
        mSurfaceThicknessNumbers.LoadTable()
      End If

      Return mDataTable
    End Get
  End Property

  Public Shared Function List() As List(Of EMSurfaceThicknessNumber)
    Return mList
  End Function

  ''' <summary>
  ''' Looks up by the word form, not the digit: List("Three") returns the Three entry, while
  ''' List("3") returns Nothing.
  ''' </summary>
  Public Shared Function List(Id As String) As EMSurfaceThicknessNumber
    For Each item As EMSurfaceThicknessNumber In mList
      If item.UniqueID = Id Then Return item
    Next

    Return Nothing
  End Function

  Private Sub CreateTable()
    mDataTable = New DataTable("SurfaceThicknessNumbers")

    With mDataTable
      .Columns.Add("Enumeration", Type.GetType("System.Int32"))
      .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
      .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
    End With
  End Sub

  Private Sub LoadTable()
    With mDataTable
      For Each item As EMSurfaceThicknessNumber In mList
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

  Public MustInherit Class EMSurfaceThicknessNumber
    Inherits DefCommon
    Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
      MyBase.New(UniqueID, Description, Enumeration)
    End Sub
  End Class

  Private Class One
    Inherits EMSurfaceThicknessNumber
    Public Sub New()
      MyBase.New("One", "1", 0)
    End Sub
  End Class

  Private Class Two
    Inherits EMSurfaceThicknessNumber
    Public Sub New()
      MyBase.New("Two", "2", 1)
    End Sub
  End Class

  Private Class Three
    Inherits EMSurfaceThicknessNumber
    Public Sub New()
      MyBase.New("Three", "3", 2)
    End Sub
  End Class

  Private Class Four
    Inherits EMSurfaceThicknessNumber
    Public Sub New()
      MyBase.New("Four", "4", 3)
    End Sub
  End Class

  Private Class Five
    Inherits EMSurfaceThicknessNumber
    Public Sub New()
      MyBase.New("Five", "5", 4)
    End Sub
  End Class

  Private Class Six
    Inherits EMSurfaceThicknessNumber
    Public Sub New()
      ' Enumeration jumps from 4 to 6 here, so it does not match list position. Six sits at index
      ' 5 of List(), so code that indexes the list by Enumeration would run past the end.
      MyBase.New("Six", "6", 6)
    End Sub
  End Class

#End Region

End Class
End Namespace
