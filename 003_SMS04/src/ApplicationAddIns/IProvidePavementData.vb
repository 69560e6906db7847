' Extends inventory data with pavement component types and a branch count.
' PavementInventoryDataTypes creates one shared Branches object and one shared Sections object
' when the class is first used. Each is built from the application name "Pavement" and a component
' name, so every caller of the properties gets the same instances.
Imports SMS04.ApplicationAddIns

Namespace ApplicationAddIns
    Public Interface IProvidePavementData
        Inherits IProvideInventoryData

        Class PavementInventoryDataTypes
            Private Shared mBranches As IProvideInventoryData.ComponentTypes.ComponentType = New BranchComponentType
            Private Shared mSections As IProvideInventoryData.ComponentTypes.ComponentType = New SectionComponentType


            Shared ReadOnly Property Branches() As IProvideInventoryData.ComponentTypes.ComponentType
                Get
                    Return mBranches
                End Get
            End Property


            Shared ReadOnly Property Sections() As IProvideInventoryData.ComponentTypes.ComponentType
                Get
                    Return mSections
                End Get
            End Property

            ''' <summary>
            ''' Each nested type just passes its fixed application and component names to the base
            ''' constructor.
            ''' </summary>
            Class BranchComponentType
                Inherits IProvideInventoryData.ComponentTypes.ComponentType
                Public Sub New()
                    MyBase.New("Pavement", "Branches")
                End Sub
            End Class

            Class SectionComponentType
                Inherits IProvideInventoryData.ComponentTypes.ComponentType
                Public Sub New()
                    MyBase.New("Pavement", "Sections")
                End Sub
            End Class
        End Class

        ReadOnly Property BranchCount() As Long
    End Interface
End Namespace
