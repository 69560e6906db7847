' Defines a data context that extends IDataContext with a version string, inspection conditions,
' drop lists, climate, user profile, a pavement temperature calculation and a way to launch
' project selection.
Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Namespace DS
Public Interface IAmDaldaraDataContextWithoutProjects : Inherits IDataContext
    ReadOnly Property PCASEVersion As String
    ReadOnly Property InspectionConditions As IManageInspectionConditions
    ''' <summary>
    ''' ByRef lets an implementation write back into the caller's air temperature variable.
    ''' </summary>
    Function CalculatePavementDesignTemperature(ByRef DesignAirTemperature As Double) As Double
    ReadOnly Property DropLists As IHaveDropLists
    ReadOnly Property Climate As IManageClimate
    ReadOnly Property UserProfile As IUserProfile
    Sub LaunchProjectsSelector()
End Interface 'IAmDaldaraDataContextWithoutProjects
End Namespace
