' Groups basic data access: inventory-and-series and system-table add-in data, the available
' inventory datasets, the current inventory's UID and user-visible dataset name, and a Shutdown
' call.
Imports SMS04.DW

Namespace ApplicationAddIns
    Public Interface IHaveBasicSMSData
        Shadows Enum UpdateField
            UID_AddInClassName
            Owner_1
            Owner_2
            Owner_3
            Owner_4
        End Enum

        ReadOnly Property InventoryAndSeriesAddInData() As IHaveInventoryAndSeriesAddInData
        ReadOnly Property SystemTableAddInData() As IHaveSystemTableAddInData

        Sub Shutdown()
        Function AvailableInventoryDatasets() As ListItemMembers
        Function CurrentInventoryUID() As String
        ReadOnly Property CurrentUserVisibleDatasetName() As String

    End Interface
End Namespace
