' Describes one group of a fourteen-group report: the names of its capacity and rating columns,
' its lowest and highest weights, and four pass levels. All eight values are fixed in the
' constructor and reachable only through the interface, because every property and method here is
' private and implements an interface member. Both result-filling members end in a
' NotSupportedException, so a row is never filled through this object.
Imports pcToolsCore

Public Class FourteenGroupReportRowInformation
    Implements IHaveFourteenGroupReportRowInformation

    ''' <summary>
    ''' Read-only fields, so a description cannot change after construction and can be shared
    ''' between rows and dictionary entries.
    ''' </summary>
    Private ReadOnly mGroupCapacityColumnName As String
    Private ReadOnly mGroupRatingColumnName As String
    Private ReadOnly muGroupLowestWeight As Double
    Private ReadOnly muGroupHighestWeight As Double
    Private ReadOnly mPassLevelI As Double
    Private ReadOnly mPassLevelII As Double
    Private ReadOnly mPassLevelIII As Double
    Private ReadOnly mPassLevelIV As Double

    Public Sub New(groupCapacityColumnName As String,
                   groupRatingColumnName As String,
                   uGroupLowestWeight As Double,
                   uGroupHighestWeight As Double,
                   passLevelI As Double,
                   passLevelII As Double,
                   passLevelIII As Double,
                   passLevelIV As Double)

        ' Values are stored exactly as given. The constructor neither orders nor checks them, so
        ' callers must pass the lowest and highest weights and the four pass levels in the
        ' intended order.
        Me.mGroupCapacityColumnName = groupCapacityColumnName
        Me.mGroupRatingColumnName = groupRatingColumnName
        Me.muGroupLowestWeight = uGroupLowestWeight
        Me.muGroupHighestWeight = uGroupHighestWeight
        Me.mPassLevelI = passLevelI
        Me.mPassLevelII = passLevelII
        Me.mPassLevelIII = passLevelIII
        Me.mPassLevelIV = passLevelIV

    End Sub

    Private ReadOnly Property GroupCapacityColumnName As String Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.GroupCapacityColumnName
        Get
            Return Me.mGroupCapacityColumnName
        End Get
    End Property

    Private ReadOnly Property GroupRatingColumnName As String Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.GroupRatingColumnName
        Get
            Return Me.mGroupRatingColumnName
        End Get
    End Property

    Private ReadOnly Property uGroupLowestWeight As Double Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.uGroupLowestWeight
        Get
            Return Me.muGroupLowestWeight
        End Get
    End Property

    Private ReadOnly Property uGroupHighestWeight As Double Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.uGroupHighestWeight
        Get
            Return Me.muGroupHighestWeight
        End Get
    End Property


    Private ReadOnly Property PassLevelI As Double Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.PassLevelI
        Get
            Return Me.mPassLevelI
        End Get
    End Property


    Private ReadOnly Property PassLevelII As Double Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.PassLevelII
        Get
            Return Me.mPassLevelII
        End Get
    End Property

    Private ReadOnly Property PassLevelIII As Double Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.PassLevelIII
        Get
            Return Me.mPassLevelIII
        End Get
    End Property

    Private ReadOnly Property PassLevelIV As Double Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.PassLevelIV
        Get
            Return Me.mPassLevelIV
        End Get
    End Property

    ''' <summary>
    ''' A group's description holds no results to fill in: the layer model's
    ''' AddFourteenGroupReportResultsRows fills the rows from its results and these descriptions.
    ''' </summary>
    Private Sub FillInFourteenGroupReportResults(reportRow As DataRow, vehicleToGroupColumnsAndTotalPassesDictionary As IDictionary(Of String, IHaveFourteenGroupReportRowInformation), frostResults As Boolean) Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.FillInFourteenGroupReportResults
        ' Any call reaching this member through the interface fails with this exception, whatever
        ' the arguments.
        Throw New NotSupportedException("A fourteen group row description holds no results.")
    End Sub

    Private Sub FillInFourteenGroupReportResults(reportRow As DataRow, vehicleToGroupColumnsAndTotalPassesDictionary As IDictionary(Of String, IHaveFourteenGroupReportRowInformation)) Implements pcToolsCore.IHaveFourteenGroupReportRowInformation.FillInFourteenGroupReportResults
        ' The two-argument form forwards with frostResults set to False and therefore ends in the
        ' same exception.
        FillInFourteenGroupReportResults(reportRow, vehicleToGroupColumnsAndTotalPassesDictionary, False)
    End Sub

End Class
