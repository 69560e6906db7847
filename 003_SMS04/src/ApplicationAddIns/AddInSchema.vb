Option Explicit On
Option Strict On


Namespace ApplicationAddIns

    ''' <summary>
    ''' Holds the table and column names for the two add-in data tables as shared FieldNames
    ''' objects, so callers take names from EMSAddInData or EMSAddInSystemTableData instead of
    ''' literal strings.
    ''' </summary>
    Friend Class AddInSchema

        ''' <summary>
        ''' Same text as the class name in EMSAddInSystemTableDataFields; change both together.
        ''' </summary>
        Friend Const EMSAddInSystemTableDataTableName As String = "EMSAddInSystemTableData"

        ''' <summary>
        ''' Immutable name set: values are fixed by the constructor and exposed only through
        ''' read-only properties, so callers cannot alter the shared instances.
        ''' </summary>
        Friend Class FieldNames
            ''' <summary>
            ''' Arguments are positional and all strings, so subclasses must pass their constants in
            ''' exactly this order; a swap still compiles but maps names to the wrong columns.
            ''' </summary>
            Public Sub New(ClassName As String, UniqueIDFieldName As String, UID_Addin As String, UID_AddInSite As String, UID_AddInClassName As String, UID_Owner_1 As String, UID_Owner_2 As String, UID_Owner_3 As String, UID_Owner_4 As String, AddInData As String)
                Me.mClassName = ClassName
                Me.mUniqueIDFieldName = UniqueIDFieldName
                Me.mUID_Addin = UID_Addin
                Me.mUID_AddInSite = UID_AddInSite
                Me.mUID_AddInClassName = UID_AddInClassName
                Me.mUID_Owner_1 = UID_Owner_1
                Me.mUID_Owner_2 = UID_Owner_2
                Me.mUID_Owner_3 = UID_Owner_3
                Me.mUID_Owner_4 = UID_Owner_4
                Me.mAddInData = AddInData
            End Sub
            Private mClassName As String
            ''' <summary>
            ''' ClassName, ClassUniqueID and Tablename all return this same stored value, so one
            ''' name serves as the class, its unique ID and its table name.
            ''' </summary>
            Public ReadOnly Property ClassName As String
                Get
                    Return Me.mClassName

                End Get
            End Property
            Public ReadOnly Property ClassUniqueID As String
                Get
                    Return Me.mClassName
                End Get
            End Property
            Public ReadOnly Property Tablename As String
                Get
                    Return Me.mClassName
                End Get
            End Property
            Private mUniqueIDFieldName As String
            Public ReadOnly Property UniqueIDFieldName As String
                Get
                    Return Me.mUniqueIDFieldName
                End Get
            End Property
            Private mUID_Addin As String
            Public ReadOnly Property UID_Addin As String
                Get
                    Return Me.mUID_Addin
                End Get
            End Property
            Private mUID_AddInSite As String
            Public ReadOnly Property UID_AddInSite As String
                Get
                    Return Me.mUID_AddInSite
                End Get
            End Property
            Private mUID_AddInClassName As String
            Public ReadOnly Property UID_AddInClassName As String
                Get
                    Return Me.mUID_AddInClassName
                End Get
            End Property
            Private mUID_Owner_1 As String
            Public ReadOnly Property UID_Owner_1 As String
                Get
                    Return Me.mUID_Owner_1
                End Get
            End Property
            Private mUID_Owner_2 As String
            Public ReadOnly Property UID_Owner_2 As String
                Get
                    Return Me.mUID_Owner_2
                End Get
            End Property

            Private mUID_Owner_3 As String
            Public ReadOnly Property UID_Owner_3 As String
                Get
                    Return Me.mUID_Owner_3
                End Get
            End Property
            Private mUID_Owner_4 As String
            Public ReadOnly Property UID_Owner_4 As String
                Get
                    Return Me.mUID_Owner_4
                End Get
            End Property

            Private mAddInData As String
            Public ReadOnly Property AddInData As String
                Get
                    Return Me.mAddInData
                End Get
            End Property

        End Class

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Created once when AddInSchema is first used and shared by every caller; the property
        ''' below returns the same instance each time.
        ''' </summary>
        Private Shared mEMSAddInData As FieldNames = New EMSAddInDataFields
        Friend Shared ReadOnly Property EMSAddInData As FieldNames
            Get
                Return mEMSAddInData
            End Get
        End Property

        Private Shared mEMSAddInSystemTableData As FieldNames = New EMSAddInSystemTableDataFields
        Friend Shared ReadOnly Property EMSAddInSystemTableData As FieldNames
            Get
                Return mEMSAddInSystemTableData
            End Get
        End Property
        ''' <summary>
        ''' Column names for the EMSAddInData table; its ID field is "UID_" plus the class name.
        ''' </summary>
        Private Class EMSAddInDataFields
            Inherits FieldNames

            Public Sub New()
                ' Each constant below feeds the parameter of the same name, so adding a column
                ' means adding a constant, a constructor parameter and a property together.
                MyBase.New(myClassName, myUniqueIDFieldName, myUID_Addin, myUID_AddInSite, myUID_AddInClassName, myUID_Owner_1, myUID_Owner_2, myUID_Owner_3, myUID_Owner_4, myAddInData)
            End Sub

            Private Const myClassName As String = "EMSAddInData"
            Private Const myUniqueIDFieldName As String = "UID_EMSAddInData"

            Private Const myUID_Addin As String = "UID_Addin"
            Private Const myUID_AddInSite As String = "UID_AddInSite"
            Private Const myUID_AddInClassName As String = "UID_AddInClassName"
            Private Const myUID_Owner_1 As String = "UID_Owner_1"
            Private Const myUID_Owner_2 As String = "UID_Owner_2"
            Private Const myUID_Owner_3 As String = "UID_Owner_3"
            Private Const myUID_Owner_4 As String = "UID_Owner_4"
            Private Const myAddInData As String = "AddInData"

        End Class


        ''' <summary>
        ''' Column names for the system-table variant, which differs from EMSAddInDataFields by the
        ''' ST in each column name, e.g. UID_STAddin for UID_Addin and STAddInData for AddInData.
        ''' </summary>
        Private Class EMSAddInSystemTableDataFields
            Inherits FieldNames

            Public Sub New()
                MyBase.New(myClassName, myUniqueIDFieldName, myUID_Addin, myUID_AddInSite, myUID_AddInClassName, myUID_Owner_1, myUID_Owner_2, myUID_Owner_3, myUID_Owner_4, myAddInData)
            End Sub

            Private Const myClassName As String = "EMSAddInSystemTableData"
            ''' <summary>
            ''' The ID field does not follow the "UID_" plus class-name pattern of EMSAddInData; it
            ''' is shortened to "UID_EMSAddInSTData".
            ''' </summary>
            Private Const myUniqueIDFieldName As String = "UID_EMSAddInSTData"

            Private Const myUID_Addin As String = "UID_STAddin"
            Private Const myUID_AddInSite As String = ""
            Private Const myUID_AddInClassName As String = "UID_AddInSTClassName"
            Private Const myUID_Owner_1 As String = "UID_STOwner_1"
            Private Const myUID_Owner_2 As String = "UID_STOwner_2"
            Private Const myUID_Owner_3 As String = "UID_STOwner_3"
            Private Const myUID_Owner_4 As String = "UID_STOwner_4"
            Private Const myAddInData As String = "STAddInData"

        End Class
    End Class
End Namespace
