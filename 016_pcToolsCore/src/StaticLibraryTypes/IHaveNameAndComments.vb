' Extends IHaveIdentity with a read-write Name and Comments, both plain strings.
Imports SMS04.ApplicationAddIns

Namespace pcToolsCore.StaticLibraryTypes
    Public Interface IHaveNameAndComments : Inherits IHaveIdentity
#Region "Properties"
        Overloads Property Name As String
        Overloads Property Comments As String
#End Region
    End Interface

End Namespace
