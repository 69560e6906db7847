Option Explicit On
Option Strict On


Namespace ApplicationAddIns.Schema
    ''' <summary>
    ''' Each class inherits the previous one, so SYS_Fields also exposes the GPS and location
    ''' constants, e.g. SYS_Fields.SYS_UTM_X.
    ''' </summary>
    Public Class SYS_FieldsForGPS
        Public Const ViewColName As String = "View"
        Public Const SYS_UTM_X As String = "SYS_UTM_X"
        Public Const SYS_UTM_Y As String = "SYS_UTM_Y"

        Public Const ImageForeignKey As String = "Image"

    End Class
    Public Class SYS_FieldsForLocations
        Inherits SYS_FieldsForGPS
        Public Const SYS_LogicalX As String = "SYS_LogicalX"
        Public Const SYS_LogicalY As String = "SYS_LogicalY"
    End Class
    Public Class SYS_Fields
        Inherits SYS_FieldsForLocations
        Public Const IDFIELDSIZE As Short = 32

        Public Const SYS_Hide As String = "SYS_Hide"
        ''' <summary>
        ''' The name contains a space, so SQL needs it bracketed, as in "[SYS_Sort Order]".
        ''' </summary>
        Public Const SYS_SortOrder As String = "SYS_Sort Order"

        Public Const SYS_ReadOnlyExceptions As String = "SYS_ReadOnlyExceptions"

        Public Const SYS_ReadOnly As String = "SYS_ReadOnly"

        Public Const SYS_Deleted As String = "SYS_Deleted"

        Public Const SYS_CoClass As String = "SYS_CoClass"

        Public Const SYS_Selected As String = "SYS_Selected"
    End Class

    ''' <summary>
    ''' Repeats four SYS_Fields values as its own constants rather than inheriting them, so a change
    ''' must be made in both places; the protected constructor lets only subclasses create
    ''' instances.
    ''' </summary>
    Public Class DropListItem
        Protected Sub New()
        End Sub

        Public Const SYS_SortOrder As String = "SYS_Sort Order"

        Public Const SYS_ReadOnlyExceptions As String = "SYS_ReadOnlyExceptions"

        Public Const SYS_ReadOnly As String = "SYS_ReadOnly"

        Public Const SYS_Deleted As String = "SYS_Deleted"
    End Class
End Namespace
