' Describes an add-in made of components, exposing its host, data portal and whether units are
' English.
Namespace ApplicationAddIns
    Public Interface ICompositeAddIn
        Inherits IAmAnAddin, IHaveExtendedMethods
        ReadOnly Property Host() As IHostDesktopAddIns
        ReadOnly Property DataPortal() As IHaveSMSData
        ReadOnly Property IsEnglishUnits() As Boolean
    End Interface
End Namespace
