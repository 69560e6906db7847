''' <summary>
''' The pavement structure a location has come to by its history: an asphalt overlay recorded in its section's surface
''' type (AAC, asphalt over asphalt; APC, asphalt over concrete), otherwise the record's own rigid, flexible or
''' unsurfaced surface.
''' </summary>
Friend Class HistoricalLayerModel
    Private ReadOnly mPavementStructureType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs

    Public Sub New(ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData, ByVal SectionUID As String, ByVal IsRigid As Boolean, ByVal IsFlexible As Boolean)
        Dim Surface As String = ""
        Dim ds As DataSet = DataAdapter.OpenPAVERDataset("SELECT [Surface Type].[Surface] FROM [Section] INNER JOIN [Surface Type] ON [Surface Type].[UID_SurfaceUniqueID] = [Section].[UID_SSurface] WHERE [Section].[UID_SUniqueID] = '" & Replace(SectionUID, "'", "''") & "'")
        If ds.Tables(0).Rows.Count > 0 Then Surface = SMS04.ApplicationAddIns.AllowNull.StringValue(ds.Tables(0).Rows(0)(0)).Trim.ToUpper
        If Surface = "AAC" Then
            mPavementStructureType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverAC
        ElseIf Surface = "APC" Then
            mPavementStructureType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.ACOverlayOverPCC
        ElseIf IsRigid Then
            mPavementStructureType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Rigid
        ElseIf IsFlexible Then
            mPavementStructureType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Flexible
        Else
            mPavementStructureType = pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs.Unsurfaced
        End If
    End Sub

    Public ReadOnly Property PavementStructureType As pcToolsCore.StaticLibraryTypes.PavementStructureType.IDs
        Get
            Return mPavementStructureType
        End Get
    End Property
End Class
