' Lists four effective-porosity choices, each carrying a fixed porosity fraction, and offers them
' in three shapes: the shared object list, a DataTable built on first use with a Porosity column,
' and a fresh list of ListItem entries keyed by UniqueID and labelled by Name. A private instance
' created during shared initialization populates the list. DataTable then defines its columns and
' copies every entry into a row.
Imports SMS04.ApplicationAddIns
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMEffectivePorositys
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' Declared ahead of mEffectivePorositys because that instance's constructor adds to this list
    ''' during shared initialization; if the two were swapped, the list would still be Nothing.
    ''' </summary>
    Private Shared mList As New List(Of EMEffectivePorosity)
    Private Shared mEffectivePorositys As New EMEffectivePorositys
    Public Shared ReadOnly Property EffectivePorosity() As EMEffectivePorositys
        Get
            Return mEffectivePorositys
        End Get
    End Property

    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mEffectivePorositys.CreateTable()
                mEffectivePorositys.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each call, so callers may change it without touching the catalog.
    ''' </summary>
    Public Shared Function ListItems() As List(Of ListItem)
        Dim lListItems As New List(Of ListItem)
        For Each lItem In List()
            lListItems.Add(New ListItem(lItem.UniqueID, lItem.Name, ""))
        Next
        Return lListItems
    End Function

    Public Shared Function List() As List(Of EMEffectivePorosity)
        Return mList
    End Function

    ''' <summary>
    ''' Returns the first entry whose UniqueID equals Id, or Nothing; for example "Aggregate" yields
    ''' the 0.3 entry.
    ''' </summary>
    Public Shared Function List(Id As String) As EMEffectivePorosity
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    Private Sub New()
        mList.Add(New BankRunSandsGravels)
        mList.Add(New UniformGradedMediumToCoarseSands)
        mList.Add(New UniformGradedAggregate)
        mList.Add(New UserDefined)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("EffectivePorosity")
        With mDataTable
            'create the data columns
            Dim lColumn As DataColumn
            lColumn = .Columns.Add("Enumeration", System.Type.GetType("System.Int32"))

            lColumn = .Columns.Add("UniqueId", System.Type.GetType("System.String"))
            lColumn.MaxLength = 32

            lColumn = .Columns.Add("Description", System.Type.GetType("System.String"))
            ' The limit must be 50 rather than 40, because "Uniform Graded Medium to Coarse Sands
            ' - .25" is 43 characters and a string longer than MaxLength makes the row assignment
            ' throw.
            lColumn.MaxLength = 50

            lColumn = .Columns.Add("Porosity", System.Type.GetType("System.Double"))

        End With
    End Sub


    Private Sub LoadTable()
        With mDataTable
            For Each lItem In mList
                Dim lRow As DataRow
                lRow = .NewRow
                lRow.Item("Enumeration") = lItem.Enumeration
                lRow.Item("UniqueId") = lItem.UniqueID
                lRow.Item("Description") = lItem.Name
                lRow.Item("Porosity") = lItem.Porosity()
                .Rows.Add(lRow)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Base for the porosity choices; it adds a read-only fraction to the id, description and
    ''' enumeration passed on to DefCommon.
    ''' </summary>
    Public MustInherit Class EMEffectivePorosity
        Inherits DefCommon
        Private mPorosity As Double
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer, ByVal Porosity As Double)
            MyBase.New(UniqueID, Description, Enumeration)
            mPorosity = Porosity
        End Sub

        Public ReadOnly Property Porosity As Double
            Get
                Return mPorosity
            End Get
        End Property
    End Class

    Private Class BankRunSandsGravels
        Inherits EMEffectivePorosity
        Public Sub New()
            MyBase.New("SandsGravels", "Bank run Sands Gravels - .15", 0, 0.15)
        End Sub
    End Class

    Private Class UniformGradedMediumToCoarseSands
        Inherits EMEffectivePorosity
        Public Sub New()
            MyBase.New("MediumToCoarseSands", "Uniform Graded Medium to Coarse Sands - .25", 1, 0.25)
        End Sub
    End Class

    Private Class UniformGradedAggregate
        Inherits EMEffectivePorosity
        Public Sub New()
            MyBase.New("Aggregate", "Uniform Graded Aggregate - .30", 2, 0.3)
        End Sub
    End Class

    Private Class UserDefined
        Inherits EMEffectivePorosity
        Public Sub New()
            ' Carries porosity 0.0, so both its table row and its Porosity property read 0.
            MyBase.New("UserDefined", "User Defined", 3, 0.0)
        End Sub
    End Class
End Class
End Namespace
