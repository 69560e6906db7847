''' <summary>
''' Drainage and frost station information together, as a project holds them.
''' </summary>
Public Interface IHaveDrainageAndFrost : Inherits pcToolsCore.IHaveDrainageInformation, pcToolsCore.IHaveFrostSatationInformation

End Interface 'IHaveDrainageAndFrost
