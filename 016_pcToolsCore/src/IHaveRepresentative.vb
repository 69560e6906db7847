' Exposes a read/write flag marking its holder as representative.
Namespace pcToolsCore
    Public Interface IHaveRepresentative
        Property IsRepresentative As Boolean
    End Interface

End Namespace
