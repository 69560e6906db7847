' Combines identity, saving, project properties, season sets, drainage and frost, and traffic with
' access to design management.
Imports SMS04AddIn.ORMapping
Imports SMS04.ApplicationAddIns
Imports pcToolsCore

Public Interface IHaveDesigns : Inherits IHaveIdentity, ISaveChanges, IHaveProjectProperties, pcToolsCore.IHaveSeasonSets, pc07.IHaveDrainageAndFrost, pc07.IHaveTraffic
    ReadOnly Property Design As IManageDesigns

End Interface 'IHaveDesigns
