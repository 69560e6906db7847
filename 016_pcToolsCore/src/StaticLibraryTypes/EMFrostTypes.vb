Imports SMS04.ApplicationAddIns
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMFrostTypes
    Private Shared mDataTable As DataTable

    ''' <summary>
    ''' This must stay above mFrostTypes, because shared initializers run in source order and the
    ''' constructor below adds to this list.
    ''' </summary>
    Private Shared mList As New List(Of EMFrostType)
    Private Shared mFrostTypes As New EMFrostTypes
    Public Shared ReadOnly Property FrostTypes() As EMFrostTypes
        Get
            Return mFrostTypes
        End Get
    End Property

    ''' <summary>
    ''' Built once on first access, so later changes to mList are not reflected in the table.
    ''' </summary>
    Public Shared ReadOnly Property DataTable() As DataTable
        Get
            If mDataTable Is Nothing Then
                mFrostTypes.CreateTable()
                mFrostTypes.LoadTable()


            End If
            Return mDataTable
        End Get
    End Property

    Public Shared Function ListItems() As List(Of ListItem)
        Dim lListItems As New List(Of ListItem)
        For Each lItem In List()
            lListItems.Add(New ListItem(lItem.UniqueID, lItem.Name, ""))
        Next
        Return lListItems
    End Function

    ''' <summary>
    ''' The shared list is returned directly, so changes made by callers affect every user.
    ''' </summary>
    Public Shared Function List() As List(Of EMFrostType)
        Return mList
    End Function

    ''' <summary>
    ''' Returns the first item whose UniqueID matches, or Nothing when there is none.
    ''' </summary>
    Public Shared Function List(Id As String) As EMFrostType
        For Each lItem In mList
            If lItem.UniqueID = Id Then
                Return lItem
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' List order and table row order come from this sequence, not from the order the nested
    ''' classes are declared. It keeps Enumeration running 0 to 6.
    ''' </summary>
    Private Sub New()
        mList.Add(New NFS)
        mList.Add(New PFS1)
        mList.Add(New S1)
        mList.Add(New S2)
        mList.Add(New F1)
        mList.Add(New F2)
        mList.Add(New F3F4)

    End Sub

    Private Sub CreateTable()
        mDataTable = New DataTable("FrostTypes")
        With mDataTable
            'create the data columns
            Dim lColumn As DataColumn
            lColumn = .Columns.Add("Enumeration", System.Type.GetType("System.Int32"))

            lColumn = .Columns.Add("UniqueId", System.Type.GetType("System.String"))
            lColumn.MaxLength = 32

            lColumn = .Columns.Add("Description", System.Type.GetType("System.String"))
            lColumn.MaxLength = 40

            ' These four columns copy the values that the strength functions read, so the table
            ' shows the same rules.
            lColumn = .Columns.Add("Constant", System.Type.GetType("System.Double"))

            lColumn = .Columns.Add("Multiplier", System.Type.GetType("System.Double"))

            lColumn = .Columns.Add("DefaultValue", System.Type.GetType("System.Double"))

            lColumn = .Columns.Add("FrostStrength", System.Type.GetType("System.Double"))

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
                lRow.Item("Constant") = lItem.Constant()
                lRow.Item("Multiplier") = lItem.Multiplier()
                lRow.Item("DefaultValue") = lItem.DefaultValue()
                lRow.Item("FrostStrength") = lItem.FrostStrength()
                .Rows.Add(lRow)
            Next
        End With
    End Sub

    Public MustInherit Class EMFrostType
        Inherits DefCommon
        Private mFrostStrength As Double
        Private mConstant As Double
        Private mMultiplier As Double
        Private mDefaultValue As Double
        Public Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal FrostStrength As Double, ByVal Constant As Double, ByVal Multiplier As Double, ByVal DefaultValue As Double, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
            mFrostStrength = FrostStrength
            mConstant = Constant
            mMultiplier = Multiplier
            mDefaultValue = DefaultValue
        End Sub

        Public ReadOnly Property FrostStrength As Double
            Get
                Return mFrostStrength
            End Get
        End Property

        Public ReadOnly Property Constant As Double
            Get
                Return mConstant
            End Get
        End Property

        Public ReadOnly Property Multiplier As Double
            Get
                Return mMultiplier
            End Get
        End Property

        Public ReadOnly Property DefaultValue As Double
            Get
                Return mDefaultValue
            End Get
        End Property
        ''' <summary>
        ''' Caps the non-frost strength at this class's frost strength, and a frost strength of -1
        ''' means no cap. F3F4 (3.5) turns 10 into 3.5 and leaves 2 as 2. NFS always returns the
        ''' input.
        ''' </summary>
        Public Function FlexibleFrostStrength(ByVal pNonFrostStrength As Double) As Double
            If mFrostStrength > -1 And pNonFrostStrength > mFrostStrength Then
                'if the non frost strength is greater than the frost strength, use the frost strength
                Return mFrostStrength
            Else
                'otherwise use the non frost strength
                Return pNonFrostStrength
            End If
        End Function
        ''' <summary>
        ''' A constant of -1 marks a class with no frost adjustment, and the input is returned
        ''' unchanged. Any other class ignores pNonFrostStrength and uses only the thickness and its
        ''' own values.
        ''' </summary>
        Public Function RigidFrostStrength(ByVal pNonFrostStrength As Double, ByVal pThicknessAbove As Double) As Double
            If mConstant = -1 Then
                Return pNonFrostStrength
            ElseIf pThicknessAbove > 0 Then
                ' PFS1 with a thickness of 2 gives 4.2 + 10.8 * 2 = 25.8.
                Return mConstant + mMultiplier * pThicknessAbove
            Else
                ' A thickness of zero or less falls back to the class default, such as 50 for PFS1
                ' or 25 for F3F4.
                Return mDefaultValue
            End If
        End Function

    End Class

    ''' <summary>
    ''' Every value is -1 as a sentinel, which both strength functions test for.
    ''' </summary>
    Private Class NFS
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("0-NFS", "NFS", -1, -1, -1, -1, 0)
        End Sub
    End Class

    Private Class PFS1
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("1-PFS1", "PFS1", 9, 4.2, 10.8, 50, 1)
        End Sub
    End Class

    Private Class S1
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("2-S1", "S1", 9, 4.2, 10.8, 50, 2)
        End Sub
    End Class
    ''' <summary>
    ''' F1 is declared before S2 but added after it, and it shares its values with PFS1 and S1.
    ''' </summary>
    Private Class F1
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("4-F1", "F1", 9, 4.2, 10.8, 50, 4)
        End Sub
    End Class
    Private Class S2
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("3-S2", "S2", 6.5, 1.3, 8.0, 35, 3)
        End Sub
    End Class
    Private Class F2
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("5-F2", "F2", 6.5, 1.3, 8.0, 35, 5)
        End Sub
    End Class
    Private Class F3F4
        Inherits EMFrostType
        Public Sub New()
            'Enumeration is unique within this class and is used to set the order on the SLB. It is not stored.
            'Description, uniqueif, constant and multiplier and stored and must be retained for older versions.
            MyBase.New("6-F3F4", "F3F4", 3.5, 1.6, 5.9, 25, 6)
        End Sub
    End Class
End Class
End Namespace
