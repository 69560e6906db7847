''' <summary>
''' Declares an empty class that has no members, fields or behaviour.
''' </summary>
Public Class Item_Selection_List

End Class
