Namespace pcToolsCore
    ''' <summary>
    ''' EvidenceOfFrostDamage is settable; AnalysisShouldConsiderFrost is read-only, so implementers
    ''' work it out.
    ''' </summary>
    Public Interface IHaveEvidenceOfFrost
        Property EvidenceOfFrostDamage As Boolean

        ' tool properties to take into consideration (F1Asp and CBR thickness adjustment in LEEP)
        ReadOnly Property AnalysisShouldConsiderFrost As Boolean
    End Interface

End Namespace
