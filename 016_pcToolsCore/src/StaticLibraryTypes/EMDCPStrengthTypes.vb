' Holds the fixed catalog of DCP strength measures as a single shared instance whose constructor
' fills a four-item list. List(Id) scans that list by UniqueID, and the DataTable getter builds a
' table from it once, on first request. Unlike the other DCP catalogs, the short names here carry
' no number prefix; only UniqueID is prefixed, from 0 to 3 in step with Enumeration.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMDCPStrengthTypes
    Public Shared ReadOnly Property DCPStrengthTypes() As EMDCPStrengthTypes
        Get
            Return mDCPStrengthTypes
        End Get
    End Property
    ''' <summary>
    ''' Builds the table lazily, columns first and rows second; that order matters because LoadTable
    ''' writes into columns that CreateTable adds.
    ''' </summary>
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mDCPStrengthTypes.CreateTable()
                mDCPStrengthTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property
    Public Shared Function List() As List(Of EMDCPStrengthType)
        Return mList
    End Function
    ''' <summary>
    ''' Returns the first item whose UniqueID equals Id, or Nothing; passing a short name such as
    ''' "CBR" finds nothing, because the UniqueID is "2 - CBR".
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMDCPStrengthType
        For Each lType As EMDCPStrengthType In mList
            If lType.UniqueID = Id Then
                Return lType
            End If
        Next
        Return Nothing
    End Function
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMDCPStrengthType) = New List(Of EMDCPStrengthType)
    ''' <summary>
    ''' Must follow mList in the class, because the constructor it runs adds to mList and shared
    ''' fields are initialized in textual order.
    ''' </summary>
    Private Shared mDCPStrengthTypes As EMDCPStrengthTypes = New EMDCPStrengthTypes()

    ''' <summary>
    ''' Adds items in Enumeration order 0 to 3, so list index and Enumeration agree.
    ''' </summary>
    Private Sub New()
        mList.Add(New Modulus)
        mList.Add(New K)
        mList.Add(New CBR)
        mList.Add(New BearingCapacity)
    End Sub
    Private Sub CreateTable()
        mDataTable = New DataTable("DCPStrengths")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("LongName", Type.GetType("System.String")).MaxLength = 40
            .Columns.Add("ShortName", Type.GetType("System.String")).MaxLength = 20
        End With
    End Sub
    ''' <summary>
    ''' Runs once, from the DataTable getter. It never clears existing rows, so another call would
    ''' duplicate them.
    ''' </summary>
    Private Sub LoadTable()
        With mDataTable
            For Each lStructure As EMDCPStrengthType In mList
                Dim lRow As DataRow = .NewRow()
                lRow("Enumeration") = lStructure.Enumeration
                lRow("UniqueId") = lStructure.UniqueID
                lRow("LongName") = lStructure.LongName
                lRow("ShortName") = lStructure.ShortName
                .Rows.Add(lRow)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Base for the four strength items; it passes LongName to DefCommon as the description and
    ''' keeps both names itself.
    ''' </summary>
    Public MustInherit Class EMDCPStrengthType
        Inherits DefCommon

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

    Private Class Modulus
        Inherits EMDCPStrengthType
        Public Sub New()
            ' ShortName is the plain label, so lookups must go through the numbered UniqueID such
            ' as "0 - Modulus".
            MyBase.New("0 - Modulus", "E, Modulus of Elasticity", "Modulus", 0)
        End Sub
    End Class

    Private Class K
        Inherits EMDCPStrengthType
        Public Sub New()
            MyBase.New("1 - K", "K, Modulus of Subgrade Reaction", "K", 1)
        End Sub
    End Class

    Private Class CBR
        Inherits EMDCPStrengthType
        Public Sub New()
            MyBase.New("2 - CBR", "California Bearing Ratio", "CBR", 2)
        End Sub
    End Class
    Private Class BearingCapacity
        Inherits EMDCPStrengthType
        Public Sub New()
            ' The long and short names are the same text; "Bearing Capacity" has 16 characters,
            ' within the 20-character ShortName limit.
            MyBase.New("3 - Bearing Capacity", "Bearing Capacity", "Bearing Capacity", 3)
        End Sub
    End Class
End Class
End Namespace
