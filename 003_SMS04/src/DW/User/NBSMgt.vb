' Lightweight pavement inventory access arranged as a network, branch and section hierarchy. Each
' level's manager returns its rows as a DataSet, with branches and sections filtered by a parent
' UID. Each manager tracks a current UID that EditCurrent and DeleteCurrent act on, and maps UIDs
' to user-facing IDs. The inventory also maps section UIDs to PIDs and exposes the whole tree as a
' Windows Forms TreeNode.
Namespace DW.User

    Public Interface IManageNetworks
        ReadOnly Property SelectionClassUniqueID() As String
        Function Data() As DataSet
        Property CurrentUID() As String
        Function Add(Optional ByVal NetworkID As String = "", Optional ByVal NetworkName As String = "") As String
        ''' <summary>
        ''' Set CurrentUID first; ChangesMade comes back ByRef so callers can refresh their data
        ''' only when it is True.
        ''' </summary>
        Sub EditCurrent(ByRef ChangesMade As Boolean)
        Sub DeleteCurrent(ByRef ChangesMade As Boolean)
        Function NetworkID(ByVal UID_Network As String) As String
    End Interface

    Public Interface IManageBranches
        ReadOnly Property SelectionClassUniqueID() As String
        Function Data(ByVal ParentUID As String) As DataSet
        Property CurrentUID() As String
        Function Add(Optional ByVal BranchID As String = "", Optional ByVal BranchName As String = "", Optional ByVal BranchUseUID As String = "ROADWAY") As String
        Sub EditCurrent(ByRef ChangesMade As Boolean)
        Sub DeleteCurrent(ByRef ChangesMade As Boolean)
        Function BranchID(ByVal UID_Branch As String) As String

    End Interface

    Public Interface IManageSections
        ReadOnly Property SelectionClassUniqueID() As String
        Function Data(ByVal ParentUID As String) As DataSet
        Property CurrentUID() As String
        Function Add() As String
        Sub EditCurrent(ByRef ChangesMade As Boolean)
        Sub DeleteCurrent(ByRef ChangesMade As Boolean)
        Function SectionID(ByVal UID_Section As String) As String
    End Interface

    Public Interface ILightWeightPavementInventory
        Function PIDs() As IDictionary(Of String, String)
        Function PID(ByVal SectionUniqueID As String) As String

        Enum whichones
            all
            Network
            Branch
            Section
        End Enum
        ReadOnly Property Networks() As IManageNetworks
        ReadOnly Property Branches() As IManageBranches
        ReadOnly Property Sections() As IManageSections

        ReadOnly Property NBS_Tree() As System.Windows.Forms.TreeNode
    End Interface

End Namespace
