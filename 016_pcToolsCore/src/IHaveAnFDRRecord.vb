' Extends IHaveAnFDR with access to an IHaveProjectProperties object.
Namespace pcToolsCore

    Public Interface IHaveAnFDRRecord
        Inherits IHaveAnFDR

        ReadOnly Property ProjectProperties As IHaveProjectProperties

    End Interface

End Namespace
