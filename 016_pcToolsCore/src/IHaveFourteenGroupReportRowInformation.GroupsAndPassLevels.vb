Namespace pcToolsCore
    Partial Public Interface IHaveFourteenGroupReportRowInformation
        ReadOnly Property GroupCapacityColumnName As String
        ReadOnly Property GroupRatingColumnName As String
        ''' <summary>
        ''' The group weight bounds exist only in u form here, with no plain or eng counterpart.
        ''' </summary>
        ReadOnly Property uGroupLowestWeight As Double
        ReadOnly Property uGroupHighestWeight As Double
        ReadOnly Property PassLevelI As Double
        ReadOnly Property PassLevelII As Double
        ReadOnly Property PassLevelIII As Double
        ReadOnly Property PassLevelIV As Double
    End Interface


End Namespace
