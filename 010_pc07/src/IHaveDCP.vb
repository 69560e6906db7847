''' <summary>
''' Gives an identifiable, saveable object access to a DCP manager.
''' </summary>
Public Interface IHaveDCP
	Inherits SMS04.ApplicationAddIns.IHaveIdentity, SMS04AddIn.ORMapping.ISaveChanges

	ReadOnly Property DCP() As IManageDCP

End Interface
