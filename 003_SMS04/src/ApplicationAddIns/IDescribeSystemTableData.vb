' Exposes one flag telling whether the system tables are shared.
Namespace ApplicationAddIns
    Public Interface IDescribeSystemTableData

        ReadOnly Property IsSharedSystemTables() As Boolean

    End Interface

End Namespace
