' Combines identity, change saving and project properties with access to an NDT FWD manager.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IHaveNDTFWD
        Inherits IHaveIdentity
        Inherits ISaveChanges
        Inherits IHaveProjectProperties

        ReadOnly Property NDTFWD As IManageNDTFWD

    End Interface

End Namespace
