' Holds the two pavement uses, airfield and roadway/parking, in a collection built on
' DefICollectObjectsWithAReadonlyName. Each record reports through IsAirfield which of the two it
' is. The shared instance is created by a field initializer that runs the constructor once, and
' ToString returns the base Name for display.
Namespace pcToolsCore.StaticLibraryTypes
Public NotInheritable Class PavementUseTypes
    Inherits DefICollectObjectsWithAReadonlyName(Of IPavementUseCategory)
    Implements IListPavementUses

    Private Shared mPavementUseTypes As New PavementUseTypes

#Region " Constructor "

    Friend Sub New()
        'add the only two uses for which there is a difference in the way deflection is analyzed
        MyBase.Add(New Airfield)
        MyBase.Add(New Roadway)
    End Sub

#End Region

#Region "Public MustInherit Class"

    Public MustInherit Class EMPavementUseType
        Inherits DefCommon
        Implements IPavementUseCategory

#Region " Constructor "
        Sub New(ByVal UniqueID As String, ByVal Description As String, ByVal Enumeration As Integer)
            MyBase.New(UniqueID, Description, Enumeration)
        End Sub
#End Region

#Region " ToString Override"
        Public Overrides Function ToString() As String
            Return MyBase.Name
        End Function
#End Region

#Region " IPaveMentUseCategory Implementation"
        ''' <summary>
        ''' Each concrete use must supply this value: Airfield returns True and Roadway returns
        ''' False.
        ''' </summary>
        Public MustOverride ReadOnly Property IsAirfield As Boolean Implements IPavementUseCategory.IsAirfield
#End Region
    End Class

#End Region

#Region "Friend Common Classes"

    Private Class Airfield : Inherits EMPavementUseType
        Sub New()
            MyBase.New("Airfield", "Airfield", 0)
        End Sub
        Public Overrides ReadOnly Property IsAirfield As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Private Class Roadway : Inherits EMPavementUseType
        Sub New()
            ' The identifier "Roadway/Parking" differs from the description "Roadway", so code
            ' that looks a use up by identifier must pass the longer string.
            MyBase.New("Roadway/Parking", "Roadway", 1)
        End Sub
        Public Overrides ReadOnly Property IsAirfield As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

#End Region

End Class
End Namespace
