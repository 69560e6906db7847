' Declares one daily temperature record: a date, High and Low with their u and eng forms, its own
' UID and UID_DailyHighLowTempProject.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
Public Interface IDailyHighLowTemp
    Inherits IHaveIdentity, IHaveAnOwner, ISaveChanges
    Property UID_DailyHighLowTemp() As String
    Property UID_DailyHighLowTempProject() As String
    Property DateOfTemp() As Date
    Property High() As Double
    Property Low() As Double
    Property uHigh() As Double
    Property uLow() As Double
    Property engLow() As Double
    Property engHigh() As Double
End Interface
End Namespace
