' Declares two contracts for pavement condition index (PCI) data. A project implementing
' IHaveCalcPCIData exposes its PCI manager and can add an evaluation for a feature data record by
' UID. Each evaluation exposes a contingency PCI, surface and airfield classification flags, and
' child collections of frames, distresses and samples.
Option Explicit On
Option Strict On

Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports pcToolsCore

Public Interface IHaveCalcPCIData
    Inherits IHaveIdentity, IHaveProjectProperties

    ReadOnly Property CalcPCI As IManageCalcPCI
    Function AddEvaluationOrTestForFDR(EvaluationFDR As String) As String
End Interface

Public Interface ICalcPCI_Evaluation
    Inherits IAmAnEvaluation

    Sub CalculateContingencyPCI()
    Property ContingencyPCI As Double
    ReadOnly Property Distress_Codes As SMS04AddIn.ORMapping.Distress_Codes
    WriteOnly Property FDRUniqueID As String
    ReadOnly Property LocationName As String
    ReadOnly Property IsRigid As Boolean
    ReadOnly Property IsFlexible As Boolean
    ReadOnly Property IsAirfield As Boolean
    ReadOnly Property Frames As IChildCollection(Of PCIFrame)
    ReadOnly Property Distresses As IChildCollection(Of PCIDistress)
    ReadOnly Property Samples As IChildCollection(Of PCISample)
End Interface
