''' <summary>
''' Exposes four add-in settings as typed properties over the four owner columns of the
''' EMSAddInSystemTableData extension row. The base constructor loads the row whose UID_STAddin
''' equals RowUID, or creates and saves it. Setters change only the in-memory row until Update is
''' called.
''' </summary>
Public Class EMS_FamilyExtension
    Inherits Object_Extension_ST
    Public Sub New(ByVal RowUID As String, ByVal Data As IOpenUpdatableDataView)
        MyBase.new(RowUID, Data)
    End Sub
    
    Public Property UID_CostTable() as String
        Get
            return String_32_01()
        end Get
        set(value as string)
            String_32_01 = value
        End set
    End Property
    
    Public Property UID_LocalizedPolicy() as String
        Get
            return String_32_02()
        end Get
        set(value as string)
            String_32_02 = value
        End set
    End Property
    
    Public Property Multiplier() as Double
        Get
            ' Numbers and booleans share the text columns, so they are written with ToString and
            ' read back through AllowNull.
            return SMS04.ApplicationAddIns.AllowNull.DoubleValue(String_32_03)
        end Get
        set(value as double)
            String_32_03 = value.ToString
        End set
    End Property
    
    Public Property UseAssignedModels() as Boolean
        Get
            return SMS04.ApplicationAddIns.AllowNull.BooleanValue(String_32_04)
        end Get
        set(value as boolean)
            String_32_04 = value.ToString
        End set
    End Property
    
End Class
