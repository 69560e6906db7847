' An identifiable object offering a SaveChanges operation.
Imports SMS04.ApplicationAddIns

Public Interface ISaveChanges
    Inherits IHaveIdentity
  Sub SaveChanges()
End Interface
