' Holds the fixed catalog of modulus calculation types as one shared instance. It offers that
' catalog as a list, as a lookup by UniqueID and as a DataTable for binding. When the class loads,
' it builds the singleton, and the singleton's constructor fills the shared list with the seven
' nested type objects in order. The DataTable is then built from that list on first read and
' reused after that. Each type passes a UniqueID, a description and an Enumeration to its
' DefCommon base.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMModulusCalculationTypes

#Region "Declarations and Constructor"

  Private mDataTable As DataTable
  ''' <summary>
  ''' This must stay declared above mModulusCalculationTypes, because shared initializers run in
  ''' textual order. That order means the list exists before the singleton's constructor adds to it;
  ''' if the two were swapped, the constructor would hit a Nothing list.
  ''' </summary>
  Private Shared mList As New List(Of EMModulusCalculationType)
  Private Shared mModulusCalculationTypes As New EMModulusCalculationTypes

  ''' <summary>
  ''' Private, so only the shared initializer runs it, and only once; a second run would append the
  ''' seven entries again.
  ''' </summary>
  Private Sub New()
    mList.Add(New BackCalc)
    mList.Add(New FlexuralStrength)
    mList.Add(New Temperature)
    mList.Add(New TemperatureAvg)
    mList.Add(New TemperaturePerDrop)
    mList.Add(New En1)
    mList.Add(New Manual)
  End Sub

#End Region

#Region "Properties and Methods"

  Public Shared ReadOnly Property ModulusCalculationTypes() As EMModulusCalculationTypes
    Get
      Return mModulusCalculationTypes
    End Get
  End Property

  ''' <summary>
  ''' This is an instance property, unlike the shared DataTable of the other catalogs here, so reach
  ''' it through ModulusCalculationTypes.DataTable. The table is built and loaded on the first read,
  ''' and the same table is returned after that.
  ''' </summary>
  Public ReadOnly Property DataTable() As DataTable
    Get
      If mDataTable Is Nothing Then
        CreateTable()
        LoadTable()
      End If

      Return mDataTable
    End Get
  End Property

  Public Shared Function List() As List(Of EMModulusCalculationType)
    Return mList
  End Function

  ''' <summary>
  ''' Linear search by UniqueID where the first match wins and Nothing comes back when no entry
  ''' matches; for example, List("TempAvg") returns the TemperatureAvg entry. Enumeration cannot
  ''' serve as a key here, since Temp, TempAvg and TempPerDrop all carry 2.
  ''' </summary>
  Public Shared Function List(Id As String) As EMModulusCalculationType
    For Each item As EMModulusCalculationType In mList
      If item.UniqueID = Id Then Return item
    Next

    Return Nothing
  End Function

  Private Sub CreateTable()
    mDataTable = New DataTable("ModulusCalculationTypes")

    With mDataTable
      .Columns.Add("Enumeration", Type.GetType("System.Int32"))
      .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
      .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
    End With
  End Sub

  Private Sub LoadTable()
    With mDataTable
      For Each item As EMModulusCalculationType In mList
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

  Public MustInherit Class EMModulusCalculationType
    Inherits DefCommon
    Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
      MyBase.New(UniqueID, Description, Enumeration)
    End Sub
  End Class

  Private Class BackCalc
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("BackCalc", "BackCalc", 0)
    End Sub
  End Class

  Private Class FlexuralStrength
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("Flex", "Flexural Strength", 1)
    End Sub
  End Class

  Private Class Temperature
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("Temp", "Temperature", 2)
    End Sub
  End Class

  Private Class TemperatureAvg
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("TempAvg", "Temperature (avg)", 2)
    End Sub
  End Class

  Private Class TemperaturePerDrop
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("TempPerDrop", "Temperature (per drop)", 2)
    End Sub
  End Class

  Private Class En1
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("EN1", "En+1", 3)
    End Sub
  End Class

  Private Class Manual
    Inherits EMModulusCalculationType
    Public Sub New()
      MyBase.New("Manual", "Manual", 4)
    End Sub
  End Class

#End Region

End Class
End Namespace
