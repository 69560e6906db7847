' Holds the fixed catalog of DCP surface types as a single shared instance whose constructor fills
' a three-item list. List(Id) searches that list by UniqueID, and the DataTable getter copies it
' into a table the first time it is read. Each item passes its long name to DefCommon as the
' description and keeps a long and a short name itself.
Imports System.Data.DataTable
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMDCPSurfaceTypes
    Public Shared ReadOnly Property DCPSurfaceTypes() As EMDCPSurfaceTypes
        Get
            Return mDCPSurfaceTypes
        End Get
    End Property
    ''' <summary>
    ''' Builds and fills the table only on first access; every later call returns the same table
    ''' object.
    ''' </summary>
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mDCPSurfaceTypes.CreateTable()
                mDCPSurfaceTypes.LoadTable()
            End If
            Return mDataTable
        End Get
    End Property
    Public Shared Function List() As List(Of EMDCPSurfaceType)
        Return mList
    End Function
    ''' <summary>
    ''' Linear scan returning the first item with a matching UniqueID, or Nothing when none matches.
    ''' </summary>
    Public Shared Function List(ByVal Id As String) As EMDCPSurfaceType
        For Each lType As EMDCPSurfaceType In mList
            If lType.UniqueID = Id Then
                Return lType
            End If
        Next
        Return Nothing
    End Function
    Private Shared mDataTable As DataTable
    Private Shared mList As List(Of EMDCPSurfaceType) = New List(Of EMDCPSurfaceType)
    ''' <summary>
    ''' Declared after mList so that the list already exists when this instance's constructor adds
    ''' to it.
    ''' </summary>
    Private Shared mDCPSurfaceTypes As EMDCPSurfaceTypes = New EMDCPSurfaceTypes()

    ''' <summary>
    ''' Adds items in Enumeration order 0 to 2, so list index equals Enumeration.
    ''' </summary>
    Private Sub New()
        mList.Add(New Asphalt)
        mList.Add(New PCC)
        mList.Add(New Unsurfaced)
    End Sub
    Private Sub CreateTable()
        mDataTable = New DataTable("DCPSurfaces")
        With mDataTable
            .Columns.Add("Enumeration", Type.GetType("System.Int32"))
            .Columns.Add("UniqueId", Type.GetType("System.String")).MaxLength = 32
            .Columns.Add("LongName", Type.GetType("System.String")).MaxLength = 40
            .Columns.Add("ShortName", Type.GetType("System.String")).MaxLength = 20
        End With
    End Sub
    ''' <summary>
    ''' Adds one row per list entry. It is called once, after CreateTable, and never clears the
    ''' table first.
    ''' </summary>
    Private Sub LoadTable()
        With mDataTable
            For Each lStructure As EMDCPSurfaceType In mList
                Dim lRow As DataRow = .NewRow()
                lRow("Enumeration") = lStructure.Enumeration
                lRow("UniqueId") = lStructure.UniqueID
                lRow("LongName") = lStructure.LongName
                lRow("ShortName") = lStructure.ShortName
                .Rows.Add(lRow)
            Next
        End With
    End Sub
    Public MustInherit Class EMDCPSurfaceType
        Inherits DefCommon

        ''' <summary>
        ''' LongName goes to DefCommon as the description and is also kept locally, so both return
        ''' the same text.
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

    Private Class Asphalt
        Inherits EMDCPSurfaceType
        Public Sub New()
            MyBase.New("0 - Asphalt", "Asphalt", "Asphalt", 0)
        End Sub
    End Class

    Private Class PCC
        Inherits EMDCPSurfaceType
        Public Sub New()
            ' The UniqueID is "1 - PCC" while both names are just "PCC", so List("PCC") returns
            ' Nothing; callers must pass the full prefixed string.
            MyBase.New("1 - PCC", "PCC", "PCC", 1)
        End Sub
    End Class

    Private Class Unsurfaced
        Inherits EMDCPSurfaceType
        Public Sub New()
            MyBase.New("2 - Unsurfaced", "Unsurfaced", "Unsurfaced", 2)
        End Sub
    End Class
End Class
End Namespace
