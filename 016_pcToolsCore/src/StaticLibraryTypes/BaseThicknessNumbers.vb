' Holds two fixed pick lists, base thickness numbers and calculate-overlay choices. Each list is
' kept as shared objects and can also be read as a DataTable. Each outer class creates one hidden
' instance when it is first touched, and that instance's private constructor fills the shared list
' with one object per private subclass. Each subclass constructor hard-codes its unique ID,
' description and enumeration. The DataTable is built on first read from whatever the list holds
' at that moment, and lookups by unique ID walk the same list.
Imports pcESCommon

Namespace pcToolsCore.StaticLibraryTypes
    Public NotInheritable Class EMBaseThicknessNumbers
        ''' <summary>
        ''' Base type for the base thickness entries; it adds nothing to DefCommon beyond passing
        ''' the three constructor values through, so lookups can be typed to this family.
        ''' </summary>
        Public MustInherit Class EMBaseThicknessNumber
            Inherits DefCommon
            Public Sub New(UniqueID As String, Description As String, Enumeration As Integer)
                MyBase.New(UniqueID, Description, Enumeration)
            End Sub
        End Class
        ''' <summary>
        ''' Enumeration values run 0, 1, 2 in the order the entries are added by the private
        ''' constructor, so each entry's Enumeration equals its index in mList.
        ''' </summary>
        Private Class One
            Inherits EMBaseThicknessNumber
            Public Sub New()
                MyBase.New("One", "1", 0)
            End Sub
        End Class
        'Not listed in EM1110-3_137, but used for RapidLayer development
        Private Class Two
            Inherits EMBaseThicknessNumber
            Public Sub New()
                MyBase.New("Two", "2", 1)
            End Sub
        End Class
        Private Class Three
            Inherits EMBaseThicknessNumber
            Public Sub New()
                MyBase.New("Three", "3", 2)
            End Sub
        End Class

        ''' <summary>
        ''' Stays Nothing until DataTable is first read; Nothing is the signal to build and fill the
        ''' table.
        ''' </summary>
        Private Shared mDataTable As DataTable
        ''' <summary>
        ''' Declared before mBaseThicknessNumbers because shared initializers run in textual order;
        ''' the list must exist before the private constructor adds to it, and swapping the two
        ''' lines would make that constructor call Add on Nothing.
        ''' </summary>
        Private Shared mList As New List(Of EMBaseThicknessNumber)
        Private Shared mBaseThicknessNumbers As New EMBaseThicknessNumbers
        Public Shared ReadOnly Property BaseThicknessNumbers As EMBaseThicknessNumbers
            Get
                Return mBaseThicknessNumbers
            End Get
        End Property
        Public Shared ReadOnly Property DataTable As DataTable
            Get
                ' The table is built only once, and later reads return the same table, so entries
                ' added to mList after the first read never appear in it. For example, the row for
                ' Two holds Enumeration 1, UniqueId "Two" and Description "2".
                If mDataTable Is Nothing Then
                    mBaseThicknessNumbers.CreateTable()
                    mBaseThicknessNumbers.LoadTable()
                End If
                Return mDataTable
            End Get
        End Property
        Private Sub CreateTable()
            mDataTable = New DataTable("BaseThicknessNumbers")
            With mDataTable
                .Columns.Add("Enumeration", System.Type.GetType("System.Int32"))
                ' UniqueId values are limited to 32 characters and Description values to 40; a
                ' longer UniqueID or Name would be rejected by the DataTable.
                .Columns.Add("UniqueId", System.Type.GetType("System.String")).MaxLength = 32
                .Columns.Add("Description", System.Type.GetType("System.String")).MaxLength = 40
            End With
        End Sub
        Private Sub LoadTable()
            With mDataTable
                For Each item In mList
                    Dim newRow As DataRow
                    newRow = .NewRow
                    newRow("Enumeration") = item.Enumeration
                    newRow("UniqueId") = item.UniqueID
                    ' The Description column is filled from the entry's Name.
                    newRow("Description") = item.Name
                    .Rows.Add(newRow)
                Next
            End With
        End Sub
        ''' <summary>
        ''' Returns the shared list itself, not a copy, so a caller that adds or removes entries
        ''' changes what List(Id) finds and what a table not yet built will contain.
        ''' </summary>
        Shared Function List() As List(Of EMBaseThicknessNumber)
            Return mList
        End Function
        ''' <summary>
        ''' Linear search by exact UniqueID ("Two", not "2") that returns the first match, or
        ''' Nothing when no entry has that ID.
        ''' </summary>
        Shared Function List(Id As String) As EMBaseThicknessNumber
            For Each item In mList
                If item.UniqueID = Id Then Return item
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Private, so the shared field creates the only instance, and the list is filled once with
        ''' One, Two and Three in that order.
        ''' </summary>
        Private Sub New()
            mList.Add(New One)
            mList.Add(New Two)
            mList.Add(New Three)
        End Sub
    End Class


    ''' <summary>
    ''' Follows the same pattern as EMBaseThicknessNumbers, with two entries, Yes (0) and No (1),
    ''' and a table named CalculateOverlayTypes.
    ''' </summary>
    Public NotInheritable Class EMCalculateOverlays
        Public MustInherit Class EMCalculateOverlay
            Inherits DefCommon
            Public Sub New(UniqueID As String, Description As String, Enumeration As Integer)
                MyBase.New(UniqueID, Description, Enumeration)
            End Sub
        End Class
        Private Class Yes
            Inherits EMCalculateOverlay
            Public Sub New()
                MyBase.New("Yes", "Yes", 0)
            End Sub
        End Class
        Private Class No
            Inherits EMCalculateOverlay
            Public Sub New()
                MyBase.New("No", "No", 1)
            End Sub
        End Class

        Private Shared mDataTable As DataTable
        ''' <summary>
        ''' Must stay above mCalculateOverlays for the same initialization-order reason as in
        ''' EMBaseThicknessNumbers.
        ''' </summary>
        Private Shared mList As New List(Of EMCalculateOverlay)
        Private Shared mCalculateOverlays As New EMCalculateOverlays
        Public Shared ReadOnly Property CalculateOverlays As EMCalculateOverlays
            Get
                Return mCalculateOverlays
            End Get
        End Property
        Public Shared ReadOnly Property DataTable As DataTable
            Get
                ' The first read builds the table once, and it then holds two rows: (0, "Yes",
                ' "Yes") and (1, "No", "No").
                If mDataTable Is Nothing Then
                    mCalculateOverlays.CreateTable()
                    mCalculateOverlays.LoadTable()
                End If
                Return mDataTable
            End Get
        End Property
        Private Sub CreateTable()
            mDataTable = New DataTable("CalculateOverlayTypes")
            With mDataTable
                .Columns.Add("Enumeration", System.Type.GetType("System.Int32"))
                .Columns.Add("UniqueId", System.Type.GetType("System.String")).MaxLength = 32
                .Columns.Add("Description", System.Type.GetType("System.String")).MaxLength = 40
            End With
        End Sub
        Private Sub LoadTable()
            With mDataTable
                For Each item In mList
                    Dim newRow As DataRow
                    newRow = .NewRow
                    newRow("Enumeration") = item.Enumeration
                    newRow("UniqueId") = item.UniqueID
                    newRow("Description") = item.Name
                    .Rows.Add(newRow)
                Next
            End With
        End Sub
        Shared Function List() As List(Of EMCalculateOverlay)
            Return mList
        End Function
        ''' <summary>
        ''' Returns Nothing for any ID other than "Yes" or "No" while the list is unchanged.
        ''' </summary>
        Shared Function List(Id As String) As EMCalculateOverlay
            For Each item In mList
                If item.UniqueID = Id Then Return item
            Next
            Return Nothing
        End Function
        Private Sub New()
            mList.Add(New Yes)
            mList.Add(New No)
        End Sub
    End Class

End Namespace
