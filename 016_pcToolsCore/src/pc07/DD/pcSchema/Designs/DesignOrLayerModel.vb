' Column names for design type and analysis type, shared by designs and layer models.
Namespace pc07.DD.pcSchema.Designs

    ''' <summary>
    ''' Common design definitions
    ''' </summary>
    Public Class DesignOrLayerModel
        Public Const UID_DesignType As String = "UID_DesignType"
        Public Const UID_DSAnalysisTypeCode As String = "UID_DSAnalysisTypeCode"
    End Class

End Namespace
