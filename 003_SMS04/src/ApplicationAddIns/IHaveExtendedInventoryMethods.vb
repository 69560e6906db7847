' Declares inventory editing operations: registering and setting extension fields, creating
' networks, branches and sections, and editing, deleting and selecting items. The Create methods
' return a string, take mostly optional values, and have an Interactive flag that defaults to
' True. A branch is created under a network UID, and a section under network and branch UIDs. The
' Edit and Delete calls pass back their ChangesMade flag by reference.
Namespace ApplicationAddIns
    Public Interface IHaveExtendedInventoryMethods
        Function AdditionalExtensionFieldExists(ByVal UID_UFUniqueID As String) As Boolean

        ''' <summary>
        ''' Only the last three parameters are optional; DropListItems is a list of key/value string
        ''' pairs and is Nothing when omitted.
        ''' </summary>
        Sub RegisterAdditionalExtensionField(ByVal UID_UFPUniqueID As String, ByVal DataFileSpecific As Boolean, ByVal Level As String, ByVal SYS_Field_Name As String, ByVal User_Name As String, ByVal User_Width As Integer, ByVal SYS_IsTable As Boolean, ByVal SYS_UDFType As AddInBase.FieldTypes, ByVal SYS_UDFDecimalDigits As Integer, Optional ByVal SYS_UDFListFields As String = "", Optional ByVal SYS_UDFValidationString As String = "", Optional ByVal DropListItems As System.Collections.Generic.IList(Of System.Collections.Generic.KeyValuePair(Of String, String)) = Nothing)
        ''' <summary>
        ''' Sets one inventory item's drop-list value by giving both the list item's unique ID and
        ''' its name.
        ''' </summary>
        Sub SetAdditionalExtensionFieldDropListValue(ByVal Level As String, ByVal SYS_Field_Name As String, ByVal InventoryItemUID As String, ByVal ListItemUniqueID As String, ByVal ListItemName As String)

        Function CreateNewNetwork(Optional ByVal NetworkID As String = "", Optional ByVal NetworkName As String = "", Optional ByVal Interactive As Boolean = True) As String
        ''' <summary>
        ''' BranchUseUID defaults to "ROADWAY" and MetricAreaAdjustment to 0 when not supplied.
        ''' </summary>
        Function CreateNewBranch(ByVal NetworkCurrentUID As String, Optional ByVal BranchID As String = "", Optional ByVal BranchName As String = "", Optional ByVal BranchUseUID As String = "ROADWAY", Optional ByVal Interactive As Boolean = True, Optional ByVal MetricAreaAdjustment As Double = 0) As String
        Sub SetAdditionalExtensionFieldValue(ByVal Level As String, ByVal SYS_Field_Name As String, ByVal InventoryItemUID As String, ByVal FieldValue As String)
        ''' <summary>
        ''' Defaults give a 1 by 1 section with surface type "AC", zero MetricAdjustedArea, and a
        ''' SectionLCD of #12:00:00 AM#, which VB reads as Date.MinValue.
        ''' </summary>
        Function CreateNewSection(ByVal UID_NUniqueID As String, ByVal UID_BUniqueID As String, Optional ByVal SectionLength As Double = 1, Optional ByVal SectionWidth As Double = 1, Optional ByVal SectionFrom As String = "", Optional ByVal SectionTo As String = "", Optional ByVal SectionLCD As Date = #12:00:00 AM#, Optional ByVal SectionSurfaceType As String = "AC", Optional ByVal SectionID As String = "", Optional ByVal Interactive As Boolean = True, Optional ByVal UID_SRank As String = "", Optional ByVal MetricAdjustedArea As Double = 0) As String

        Sub EditNetwork(ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub EditBranch(ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub EditSection(ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub DeleteNetwork(ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub DeleteBranch(ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub DeleteSection(ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)

        ''' <summary>
        ''' Unlike the network, branch and section versions, EditItem and DeleteItem also take the
        ''' item's class through ClassUniqueID.
        ''' </summary>
        Sub EditItem(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub DeleteItem(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByRef ChangesMade As Boolean)
        Sub SelectSection(ByVal SectionUID As String)

    End Interface
End Namespace
