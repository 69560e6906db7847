' Requires implementers to expose their ICalcPCI_Evaluation items as a collection.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Public Interface IManageCalcPCI
    ReadOnly Property Evaluations As ICollectItems(Of ICalcPCI_Evaluation)
End Interface
