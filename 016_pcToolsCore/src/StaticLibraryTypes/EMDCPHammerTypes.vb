' Holds the fixed catalog of DCP hammer types as a single shared instance. The shared initializer
' creates that instance, and its constructor fills a list of two items. Lookups scan that list by
' UniqueID, and a DataTable copy of the list is built the first time it is requested. Besides what
' DefCommon stores, each item keeps a long and a short name, and the long name is also the
' description passed to DefCommon.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMDCPHammerTypes
    Public Shared ReadOnly Property DCPHammerTypes() As EMDCPHammerTypes
        Get
            Return mDCPHammerTypes
        End Get
    End Property
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mDCPHammerTypes.CreateTable()
                mDCPHammerTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property
    Public Shared Function List() As List(Of EMDCPHammerType)
        Return mList
    End Function
    ''' <summary>
    ''' Returns the first entry whose UniqueID equals Id, or Nothing. The IDs are the full strings
    ''' such as "0 - Large", not the Enumeration numbers.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMDCPHammerType
        For Each lType As EMDCPHammerType In mList
            If lType.UniqueID = Id Then
                Return lType
            End If
        Next
        Return Nothing
    End Function
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMDCPHammerType) = New List(Of EMDCPHammerType)
    ''' <summary>
    ''' Must be declared after mList, because the constructor this runs adds to mList, and shared
    ''' initializers set fields only in textual order.
    ''' </summary>
    Private Shared mDCPHammerTypes As EMDCPHammerTypes = New EMDCPHammerTypes()

    Private Sub New()
        mList.Add(New Large)
        mList.Add(New Small)
    End Sub
    Private Sub CreateTable()
        ' The table is named "DCPHammers" and carries both name columns, with ShortName capped at
        ' 20 characters by MaxLength.
        mDataTable = New DataTable("DCPHammers")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("LongName", Type.GetType("System.String")).MaxLength = 40
            .Columns.Add("ShortName", Type.GetType("System.String")).MaxLength = 20
        End With
    End Sub
    Private Sub LoadTable()
        With mDataTable
            For Each lStructure As EMDCPHammerType In mList
                Dim lRow As DataRow = .NewRow()
                lRow("Enumeration") = lStructure.Enumeration
                lRow("UniqueId") = lStructure.UniqueID
                lRow("LongName") = lStructure.LongName
                lRow("ShortName") = lStructure.ShortName
                .Rows.Add(lRow)
            Next
        End With
    End Sub
    Public MustInherit Class EMDCPHammerType
        Inherits DefCommon

        ''' <summary>
        ''' LongName goes to DefCommon as the description and is also kept locally, so both report
        ''' the same text for each item.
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

    Private Class Large
        Inherits EMDCPHammerType
        Public Sub New()
            ' The three numbers differ: UniqueID is "0 - Large", ShortName is "1 - Large" and
            ' Enumeration is 1, and Small follows as 1, 2 and 2. Code that maps UniqueID to
            ' Enumeration must use these values rather than assume they line up.
            MyBase.New("0 - Large", "Large 17.6 lbs/7.98 kg", "1 - Large", 1)
        End Sub
    End Class

    Private Class Small
        Inherits EMDCPHammerType
        Public Sub New()
            MyBase.New("1 - Small", "Small 10.1 lbs/4.58 kg", "2 - Small", 2)
        End Sub
    End Class
End Class
End Namespace
