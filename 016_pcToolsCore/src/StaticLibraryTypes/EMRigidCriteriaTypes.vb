' Offers the three rigid pavement failure criteria (first crack, shattered slab and complete
' failure) as a shared catalog. It exposes them as a list, a lookup by UniqueID and a lazily
' built, shared DataTable. The singleton created at class load fills the list in that order with
' Enumeration 0 to 2, and the DataTable is loaded from the list on first read.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMRigidCriteriaTypes

#Region "Declarations and Constructor"

  Private Shared mDataTable As DataTable
  Private Shared mList As New List(Of EMRigidCriteriaType)
  Private Shared mRigidCriteriaTypes As New EMRigidCriteriaTypes

  Private Sub New()
    mList.Add(New FirstCrack)
    mList.Add(New ShatteredSlab)
    mList.Add(New CompleteFailure)
  End Sub

#End Region

#Region "Properties and Methods"

  Public Shared ReadOnly Property RigidCriteriaTypes() As EMRigidCriteriaTypes
    Get
      Return mRigidCriteriaTypes
    End Get
  End Property

  ''' <summary>
  ''' Built once through the singleton's instance methods; after that, the cached shared table is
  ''' returned.
  ''' </summary>
  Public Shared ReadOnly Property DataTable() As DataTable
    Get
      If mDataTable Is Nothing Then
        mRigidCriteriaTypes.CreateTable()
        mRigidCriteriaTypes.LoadTable()
      End If

      Return mDataTable
    End Get
  End Property

  ''' <summary>
  ''' Returns the shared list itself, so any change a caller makes alters the catalog for all users.
  ''' </summary>
  Public Shared Function List() As List(Of EMRigidCriteriaType)
    Return mList
  End Function

  ''' <summary>
  ''' Matches UniqueID exactly, spaces included: List("Shatter Slab") finds ShatteredSlab, while its
  ''' description text "Shattered Slab" returns Nothing.
  ''' </summary>
  Public Shared Function List(Id As String) As EMRigidCriteriaType
    For Each item As EMRigidCriteriaType In mList
      If item.UniqueID = Id Then Return item
    Next

    Return Nothing
  End Function

  Private Sub CreateTable()
    mDataTable = New DataTable("RigidCriteriaTypes")

    With mDataTable
      .Columns.Add("Enumeration", Type.GetType("System.Int32"))
      .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
      .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
    End With
  End Sub

  Private Sub LoadTable()
    With mDataTable
      For Each item As EMRigidCriteriaType In mList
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

  Public MustInherit Class EMRigidCriteriaType
    Inherits DefCommon
    Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
      MyBase.New(UniqueID, Description, Enumeration)
    End Sub
  End Class

  Private Class FirstCrack
    Inherits EMRigidCriteriaType
    Public Sub New()
      MyBase.New("First Crack", "First Crack", 0)
    End Sub
  End Class

  Private Class ShatteredSlab
    Inherits EMRigidCriteriaType
    Public Sub New()
      ' The UniqueID and the description differ here, so code that stores the selection must keep
      ' the UniqueID, not the displayed text.
      MyBase.New("Shatter Slab", "Shattered Slab", 1)
    End Sub
  End Class

  Private Class CompleteFailure
    Inherits EMRigidCriteriaType
    Public Sub New()
      MyBase.New("Complete Failure", "Complete Failure", 2)
    End Sub
  End Class

#End Region

End Class
End Namespace
