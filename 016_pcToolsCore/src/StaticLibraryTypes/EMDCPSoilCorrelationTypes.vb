' Holds the fixed catalog of DCP soil correlation types as a single shared instance whose
' constructor fills a four-item list. Lookups by UniqueID scan that list, and the DataTable getter
' copies it into a table on first request. Each item passes its long name to DefCommon as the
' description and keeps a long and a short name of its own. UniqueID prefixes and Enumeration
' values both run 0 to 3, while the ShortName prefixes run 1 to 4.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMDCPSoilCorrelationTypes
    Public Shared ReadOnly Property DCPSoilCorrelationTypes() As EMDCPSoilCorrelationTypes
        Get
            Return mDCPSoilCorrelationTypes
        End Get
    End Property
    ''' <summary>
    ''' CreateTable and then LoadTable run only while mDataTable is Nothing, so the rows reflect
    ''' mList as it stood at the first call.
    ''' </summary>
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mDCPSoilCorrelationTypes.CreateTable()
                mDCPSoilCorrelationTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property
    Public Shared Function List() As List(Of EMDCPSoilCorrelationType)
        Return mList
    End Function
    ''' <summary>
    ''' Linear scan that returns the first match or Nothing; for example "2 - Lean Clay" returns the
    ''' item with Enumeration 2.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMDCPSoilCorrelationType
        For Each lType As EMDCPSoilCorrelationType In mList
            If lType.UniqueID = Id Then
                Return lType
            End If
        Next
        Return Nothing
    End Function
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMDCPSoilCorrelationType) = New List(Of EMDCPSoilCorrelationType)
    ''' <summary>
    ''' Declared last so that mList is already set when this constructor adds to it; shared
    ''' initializers run top to bottom.
    ''' </summary>
    Private Shared mDCPSoilCorrelationTypes As EMDCPSoilCorrelationTypes = New EMDCPSoilCorrelationTypes()

    ''' <summary>
    ''' Adds items in Enumeration order, so list index and Enumeration are equal for all four.
    ''' </summary>
    Private Sub New()
        mList.Add(New AllSoils)
        mList.Add(New HeavyClay)
        mList.Add(New LeanClay)
        mList.Add(New AFSOCDCPCorrelation)
    End Sub
    Private Sub CreateTable()
        mDataTable = New DataTable("DCPSoilCorrelations")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("LongName", Type.GetType("System.String")).MaxLength = 40
            .Columns.Add("ShortName", Type.GetType("System.String")).MaxLength = 20
        End With
    End Sub
    ''' <summary>
    ''' Called only from the DataTable getter, right after CreateTable. It never clears the table,
    ''' so another call would append a second copy of every row.
    ''' </summary>
    Private Sub LoadTable()
        With mDataTable
            For Each lStructure As EMDCPSoilCorrelationType In mList
                Dim lRow As DataRow = .NewRow()
                lRow("Enumeration") = lStructure.Enumeration
                lRow("UniqueId") = lStructure.UniqueID
                lRow("LongName") = lStructure.LongName
                lRow("ShortName") = lStructure.ShortName
                .Rows.Add(lRow)
            Next
        End With
    End Sub
    Public MustInherit Class EMDCPSoilCorrelationType
        Inherits DefCommon

        ''' <summary>
        ''' The long name goes to DefCommon as the description and is also stored here, so both
        ''' return the same text.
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
        Dim mLongName As String
        Dim mShortName As String
    End Class

    Private Class AllSoils
        Inherits EMDCPSoilCorrelationType
        Public Sub New()
            ' ShortName counts from 1 while UniqueID and Enumeration count from 0. For example,
            ' HeavyClay has UniqueID "1 - Heavy Clay", Enumeration 1 and ShortName "2 - Heavy
            ' Clay".
            MyBase.New("0 - All Soils", "All Soils", "1 - All Soils", 0)
        End Sub
    End Class

    Private Class HeavyClay
        Inherits EMDCPSoilCorrelationType
        Public Sub New()
            MyBase.New("1 - Heavy Clay", "High Plasticity Clay - CH", "2 - Heavy Clay", 1)
        End Sub
    End Class

    Private Class LeanClay
        Inherits EMDCPSoilCorrelationType
        Public Sub New()
            MyBase.New("2 - Lean Clay", "Low Plasticity Clay - Cl", "3 - Lean Clay", 2)
        End Sub
    End Class
    Private Class AFSOCDCPCorrelation
        Inherits EMDCPSoilCorrelationType
        Public Sub New()
            ' The UniqueID "3 - IXRIRIO DCP" has 15 characters and the long name has 23, inside
            ' the 32- and 40-character column limits.
            MyBase.New("3 - IXRIRIO DCP", "IXRIRIO DCP Correlation", "4 - IXRIRIO DCP", 3)
        End Sub
    End Class
End Class
End Namespace
