' Defines identities for system tables. SystemTableType joins an application ID and a table ID
' with a dot, so WorkTypes yields "Pavement.WorkTypes", and returns that through EnumIdentity.
' PavementSystemTableTypes keeps one shared instance of each of its three table types. It hands
' them out through read-only shared properties typed as the base class.
Imports SMS04.ApplicationAddIns

Namespace ApplicationAddIns
    Public Interface IProvideSystemTableData


        Class SystemTableTypes
            ''' <summary>
            ''' MustInherit, so identities come only from subclasses that supply both IDs.
            ''' </summary>
            Public MustInherit Class SystemTableType
                Private mUniqueID As String
                Public Sub New(ByVal ApplicationUID As String, ByVal SystemTableUID As String)
                    ' The identity is computed once here; EnumIdentity only reads it back, so it
                    ' cannot change later.
                    mUniqueID = ApplicationUID & "." & SystemTableUID
                End Sub
                ReadOnly Property EnumIdentity() As String
                    Get
                        Return mUniqueID
                    End Get
                End Property
            End Class

        End Class

        Class PavementSystemTableTypes
            Inherits SystemTableTypes

            Private Shared mWorkTypes As New WorkTypesTableType
            ''' <summary>
            ''' The nested table classes are Protected, so outside code reaches them only through
            ''' the base-typed properties below.
            ''' </summary>
            Protected Class WorkTypesTableType
                Inherits SystemTableType
                Public Sub New()
                    MyBase.New("Pavement", "WorkTypes")
                End Sub
            End Class
            Private Shared mBranchUses As New BranchUseTableType
            Protected Class BranchUseTableType
                Inherits SystemTableType
                Public Sub New()
                    MyBase.New("Pavement", "BranchUses")
                End Sub
            End Class
            Private Shared mSurfaceTypes As New SurfaceTypeTableType
            Protected Class SurfaceTypeTableType
                Inherits SystemTableType
                Public Sub New()
                    MyBase.New("Pavement", "SurfaceTypes")
                End Sub
            End Class
            Shared ReadOnly Property WorkTypes() As SystemTableType
                Get
                    Return mWorkTypes
                End Get
            End Property
            Shared ReadOnly Property BranchUses() As SystemTableType
                Get
                    Return mBranchUses
                End Get
            End Property
            Shared ReadOnly Property SurfaceTypes() As SystemTableType
                Get
                    Return mSurfaceTypes
                End Get
            End Property
        End Class
    End Interface
End Namespace
