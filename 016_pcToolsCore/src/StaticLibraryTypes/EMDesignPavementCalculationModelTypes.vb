' Lists the pavement design calculation models and maps a pavement type's UniqueID string to the
' models that apply to it. A shared initializer builds the one instance, whose constructor fills
' the three-item list. List(Id) finds a model by UniqueID, and the DataTable getter copies the
' list into a table on first use. AvailableItems is the only instance member; on each call it
' assembles a fresh list through List(Id).
Imports pcToolsCore.StaticLibraryTypes

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMDesignPavementCalculationModelTypes

    ''' <summary>
    ''' AvailableItems is an instance member, so callers reach it through this instance, for example
    ''' DesignPavementCalculationModelTypes("1 - rigid") as the default property.
    ''' </summary>
    Public Shared ReadOnly Property DesignPavementCalculationModelTypes() As EMDesignPavementCalculationModelTypes
        Get
            Return mDesignPavementCalculationModelTypes
        End Get
    End Property
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mDesignPavementCalculationModelTypes.CreateTable()
                mDesignPavementCalculationModelTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property
    Public Shared Function List() As List(Of EMDesignPavementCalculationModelType)
        Return mList
    End Function
    ''' <summary>
    ''' Returns a new list on every call. The empty string and any pavement ID not named in a Case
    ''' add nothing and yield an empty list. For "0 - flexible" the result is the CBR item then the
    ''' LE item; for "1 - rigid" it is K then LE.
    ''' </summary>
    Default Public ReadOnly Property AvailableItems(ByVal UID_PavementType As String) As List(Of EMDesignPavementCalculationModelType)
        Get
            Dim lList = New List(Of EMDesignPavementCalculationModelType)
            Select Case UID_PavementType
                Case ""
                Case "0 - flexible"
                    ' These IDs must match the UniqueIDs set in the item constructors below; a
                    ' mismatch would make List return Nothing and put Nothing into the result.
                    lList.Add(List("CBR_CalculationModel"))
                    lList.Add(List("LE_CalculationModel"))
                Case "1 - rigid"
                    lList.Add(List("K_CalculationModel"))
                    lList.Add(List("LE_CalculationModel"))
                Case "5 - mat"
                    lList.Add(List("CBR_CalculationModel"))
                Case "9 - Shoulders Flexible"
                    lList.Add(List("CBR_CalculationModel"))
                Case "10 - Shoulders Rigid"
                    lList.Add(List("K_CalculationModel"))
                Case "4 - unsurfaced"
                    lList.Add(List("CBR_CalculationModel"))
                Case "6 - Unsurfaced Stabilized"
                    lList.Add(List("CBR_CalculationModel"))
                Case "8 - AC overlay Over AC"
                    lList.Add(List("CBR_CalculationModel"))
                Case "7 - PCC Overlay Over AC"
                    lList.Add(List("K_CalculationModel"))
                Case "3 - PCC overlay over PCC"
                    lList.Add(List("K_CalculationModel"))
            End Select

            Return lList
        End Get
    End Property

    ''' <summary>
    ''' Scans mList and returns the first item whose UniqueID equals Id, or Nothing when none
    ''' matches.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMDesignPavementCalculationModelType
        For Each lType As EMDesignPavementCalculationModelType In mList
            If lType.UniqueID = Id Then
                Return lType
            End If
        Next
        Return Nothing
    End Function
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMDesignPavementCalculationModelType) = New List(Of EMDesignPavementCalculationModelType)
    ''' <summary>
    ''' Must come after mList, because the constructor it runs adds to mList and shared initializers
    ''' run in textual order.
    ''' </summary>
    Private Shared mDesignPavementCalculationModelTypes As EMDesignPavementCalculationModelTypes = New EMDesignPavementCalculationModelTypes()

    ''' <summary>
    ''' Adds the three models in Enumeration order 0 to 2.
    ''' </summary>
    Private Sub New()
        mList.Add(New CBR)
        mList.Add(New K)
        mList.Add(New LED)
    End Sub
    Private Sub CreateTable()
        mDataTable = New DataTable("DesignPavementCalculationModelTypes")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            ' The Description column, capped at 40 characters, is filled from DefCommon's Name in
            ' LoadTable.
            .Columns.Add("Description", Type.GetType("System.String")).MaxLength = 40
        End With
    End Sub
    Private Sub LoadTable()
        With mDataTable
            For Each lStructure As EMDesignPavementCalculationModelType In mList
                Dim lRow As DataRow = .NewRow()
                lRow("Enumeration") = lStructure.Enumeration
                lRow("UniqueId") = lStructure.UniqueID
                lRow("Description") = lStructure.Name
                .Rows.Add(lRow)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Base for the three model items; it passes its arguments straight to DefCommon.
    ''' </summary>
    Public MustInherit Class EMDesignPavementCalculationModelType
        Inherits DefCommon
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
    End Class
#Region "Default Items"

    Private Class CBR
        Inherits EMDesignPavementCalculationModelType
        Public Sub New()
            MyBase.New("CBR_CalculationModel", "CBR", 0)
        End Sub
    End Class
    Private Class K
        Inherits EMDesignPavementCalculationModelType
        Public Sub New()
            MyBase.New("K_CalculationModel", "K", 1)
        End Sub
    End Class

    Private Class LED
        Inherits EMDesignPavementCalculationModelType
        Public Sub New()

            ' The UniqueID is "LE_CalculationModel" while the description is "LED"; AvailableItems
            ' finds this item by the UniqueID.
            MyBase.New("LE_CalculationModel", "LED", 2)
        End Sub
    End Class
#End Region
End Class
End Namespace
