' Adds two things to identity and project properties. One converts an evaluation into an
' evaluation UID for a requested Evaluation_Test_Types value. The other is a default indexer that
' returns an NDT FWD file by its UID.
Imports pc07
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace pcToolsCore

    Public Interface IHaveEvaluations
        Inherits IHaveIdentity
        Inherits IHaveProjectProperties

        Function EvaluationUID2EvaluationUID(ByVal Evaluation As IHaveFDR, WhichTypeOut As Evaluation_Test_Types) As String
        Default ReadOnly Property GetNDTFile(ByVal UID_File As String) As IAmAnNDTFWDFile
    End Interface


End Namespace
