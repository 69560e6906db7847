Namespace ApplicationAddIns.Schema.System_Tables
    ''' <summary>
    ''' Inherits DropListItem, so SYS_SortOrder and the other flag-column names are also reachable
    ''' as MaterialTypes constants.
    ''' </summary>
    Public Class MaterialTypes
        Inherits DropListItem

        Public Const ClassUID As String = "MaterialTypes"
        Public Const ClassName As String = "MaterialTypes"
        ''' <summary>
        ''' The table name differs from the class name and ID: "Materials", not "MaterialTypes".
        ''' </summary>
        Public Const TableName As String = "Materials"
        Public Const UIDPropertyName As String = "UID_MATUniqueID"
        Public Const OwnerPropertyName As String = ""

        Public Const NamePropertyName As String = "Description"

        Public Const CommentsPropertyName As String = "Comments"

        ''' <summary>
        ''' Marked Obsolete, so any use raises a compiler warning.
        ''' </summary>
        <Obsolete()>
        Public Const DropListQuerySQL As String = "Select Item, Description, [UID_MATUniqueID], [SYS_Sort Order] From Materials"

        ''' <summary>
        ''' The "Item" column, which DropListQuerySQL selects first.
        ''' </summary>
        Public Const ItemCode As String = "Item"


    End Class
    Public Class BranchUses
        Inherits DropListItem

        Public Const ClassUID As String = "BranchUses"
        Public Const ClassName As String = "Branch Use"
        ''' <summary>
        ''' The table and class names contain a space, so SQL must bracket them as "[Branch Use]".
        ''' </summary>
        Public Const TableName As String = "Branch Use"
        Public Const UIDPropertyName As String = "UID_USEUniqueID"
        Public Const OwnerPropertyName As String = ""

        Public Const NamePropertyName As String = "Use"

        Public Const Description As String = "Description"
        Public Const UseCategory As String = "UID_UseUCUniqueID"
        Public Const UID_UseUPUniqueID As String = "UID_UseUPUniqueID"
    End Class
End Namespace
