' Hooks an item runs when created, when copying from a source row and object, and before and after
' deletion.
Imports SMS04.ApplicationAddIns

Public Interface IInitializeOnCreateOrDeleteItem

  Sub InitializeCreateNewItemDefaultProperties()
  Sub CopyPropertiesFromSource(srcDataRow As DataRow,
                               srcObject As IHaveIdentity)

  Sub BeforeDelete()
  Sub AfterDelete()

End Interface
