' Exposes a project's designs through pc07.IManageDesigns, backed by a Designs collection built
' from the save-changes and data-update objects given to the constructor. That collection is
' created on first access and then cached, and both the enumerable Designs view and
' CopyFromOtherProject go through it.
Namespace pc07.DS
Partial Public Class DesignManager

    Implements pc07.IManageDesigns

    Private mProject As SMS04AddIn.ORMapping.ISaveChanges
    Private mDataAdapter As SMS04AddIn.ORMapping.IUpdateData
    ''' <summary>
    ''' Stays Nothing until DesignsCollection first runs, so read it through that property rather
    ''' than directly.
    ''' </summary>
    Private mDesignItems As Designs = Nothing

#Region "Constructors"

    Public Sub New(Project As SMS04AddIn.ORMapping.ISaveChanges, DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        mProject = Project
        mDataAdapter = DataAdapter
    End Sub

#End Region

#Region " Properites "
    Private ReadOnly Property DataAdapter As SMS04AddIn.ORMapping.IUpdateData
        Get
            Return mDataAdapter
        End Get
    End Property

#End Region

    Public ReadOnly Property Designs As IEnumerable(Of pcToolsCore.IDesign) Implements pc07.IManageDesigns.Designs
        Get
            Return DesignsCollection.Members
        End Get
    End Property

    Friend ReadOnly Property DesignsCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IDesign) Implements pc07.IManageDesigns.DesignsCollection
        Get
            ' Creates the collection once and reuses it on later calls, so Designs and
            ' CopyFromOtherProject work on the same instance.
            If mDesignItems Is Nothing Then
                mDesignItems = New Designs(mProject, DataAdapter)
            End If
            Return mDesignItems
        End Get
    End Property

    Public Sub CopyFromOtherProject(otherProjectDesigns As pc07.IManageDesigns, FDRUIDMapping As IDictionary(Of String, String),
                                    TrafficPatternUIDMapping As IDictionary(Of String, String), SeasonSetUIDMapping As IDictionary(Of String, String),
                                    SeasonUIDMapping As IDictionary(Of String, String)) Implements pc07.IManageDesigns.CopyFromOtherProject
        ' The cast holds because the getter only ever stores a Designs instance. The other
        ' project's collection and the four UID mappings are passed on unchanged.
        DirectCast(DesignsCollection, Designs).CopyFromOtherProject(otherProjectDesigns.DesignsCollection, FDRUIDMapping, TrafficPatternUIDMapping, SeasonSetUIDMapping, SeasonUIDMapping)
    End Sub

End Class
End Namespace
