Namespace ApplicationAddIns
    Public Interface IHaveIdentity
        ReadOnly Property UniqueID() As String
    End Interface

    Public Interface IHaveAddInIdentity
        Inherits IHaveIdentity
    End Interface

    ''' <summary>
    ''' The current item of each selection class ("Network", "Branch", "Section", ...).
    ''' </summary>
    Public Interface IManageSelections
        Property CurrentSelection(ByVal ClassUID As String) As String
        Property CurrentNetworkUniqueID() As String
        Property CurrentBranchUniqueID() As String
        Property CurrentSectionUniqueID() As String
    End Interface

    ''' <summary>
    ''' A component of a composite add-in; the composite forwards these events to it.
    ''' </summary>
    Public Interface IAmAnAddInExtension
        Sub OnFileOpened()
        Sub OnUnitSystemChange(ByVal NewSystemName As String)
        Sub OnUserFocusChanged(ByVal ClassUniqueID As String, ByVal ItemUniqueID As String, ByVal UserText As String)
    End Interface

    Public Interface IPresentData
    End Interface

    Public Interface IHaveAddInMultiTableReportData
    End Interface
End Namespace
