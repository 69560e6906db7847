Namespace DS
    ''' <summary>
    ''' The values a new project starts from: the rigid criteria and overlay choice of the user's profile, and traffic area A.
    ''' </summary>
    Friend Class WelleRia_Defaults
        Private ReadOnly mContext As IAmDaldaraDataContextWithoutProjects

        Public Sub New(ByVal Context As IAmDaldaraDataContextWithoutProjects)
            mContext = Context
        End Sub

        Public ReadOnly Property UID_DefaultTrafficArea As String
            Get
                Return pcToolsCore.StaticLibraryTypes.TrafficArea.UniqueIDs.AreaA
            End Get
        End Property

        Public ReadOnly Property UID_DefaultRigidCriteria As String
            Get
                Return mContext.UserProfile.RigidCriteria
            End Get
        End Property

        ''' <summary>
        ''' "Yes" or "No", the unique IDs of the static library's overlay choices.
        ''' </summary>
        Public ReadOnly Property UID_DefaultCalculateOverlays As String
            Get
                Return If(mContext.UserProfile.CalculateOverlays, "Yes", "No")
            End Get
        End Property
    End Class
End Namespace
