' Exposes three fixed bond levels as shared numeric constants and, on first request, builds a
' two-column DataTable holding one row per level. Cells are filled by the names from
' BondValueField and NameField. ValueMember and DisplayMember hand out those same names, so the
' table's columns and the names given out must agree.
Imports pcToolsCore.StaticLibraryTypes

Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class EMBondTypes

    Public Shared ReadOnly Property BondValueField() As String
        Get
            Return "BondValue"
        End Get
    End Property

    Public Shared ReadOnly Property NameField() As String
        Get
            Return "Name"
        End Get
    End Property

    ''' <summary>
    ''' Returns the numeric column name, the column whose cells hold 1, 0.95 or 0.
    ''' </summary>
    Public Shared ReadOnly Property ValueMember() As String
        Get
            Return BondValueField()
        End Get
    End Property

    Public Shared ReadOnly Property DisplayMember() As String
        Get
            Return NameField()
        End Get
    End Property


    Public Shared ReadOnly Property FullyBondedBondValue() As Double
        Get
            Return 1
        End Get
    End Property

    Public Shared ReadOnly Property PartiallyBondedBondValue() As Double
        Get
            Return 0.95
        End Get
    End Property

    Public Shared ReadOnly Property UnbondedBondValue() As Double
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until BondTable is first read, then holds the one table every later caller
    ''' receives.
    ''' </summary>
    Private Shared mBondTable As DataTable

    Public Shared ReadOnly Property BondTable() As DataTable
        Get
            If mBondTable Is Nothing Then
                mBondTable = New DataTable
                'create the data columns
                mBondTable.Columns.Add("BondValue", GetType(Double))
                ' These literals must match BondValueField and NameField, because the row
                ' assignments below index by those properties and would throw if a column were
                ' renamed only here.
                mBondTable.Columns.Add("Name", GetType(String))

                Dim lRow As DataRow = mBondTable.NewRow
                lRow(BondValueField()) = FullyBondedBondValue()
                lRow(NameField()) = "Fully Bonded"
                mBondTable.Rows.Add(lRow)

                lRow = mBondTable.NewRow
                lRow(BondValueField()) = PartiallyBondedBondValue()
                lRow(NameField()) = "Partially Bonded"
                mBondTable.Rows.Add(lRow)

                lRow = mBondTable.NewRow
                lRow(BondValueField()) = UnbondedBondValue()
                lRow(NameField()) = "Unbonded"
                mBondTable.Rows.Add(lRow)
            End If

            Return mBondTable
        End Get
    End Property
End Class
End Namespace
