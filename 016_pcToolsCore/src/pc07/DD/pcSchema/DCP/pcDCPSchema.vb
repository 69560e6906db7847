' Holds the table and column name strings for DCP tests, their readings, and the table that maps
' tests to layer models, so data code can name columns through constants instead of literals.
' Tests and readings are linked by name: DCP_Readings.OwnerField holds the same string as
' DCPTest.UniqueIDField, so each reading row points at its test. Several constants are aliases
' with one shared value, so renaming a database column means changing every alias that carries it.
Namespace pc07.DD.pcSchema.DCP

    Public Class DCPTest
        Inherits LEEPAPEDCPcommon
#Region "DCPTest"

        ''' <summary>
        ''' ClassUniqueID, ClassName and TableName all carry the same string here, and should be
        ''' kept equal when the table is renamed.
        ''' </summary>
        Public Const ClassUniqueID As String = "DCPTest"
        Public Const ClassName As String = "DCPTest"
        Public Const TableName As String = "DCPTest"

        ''' <summary>
        ''' UniqueIDField and TestID both name the key column "UID_DCPTestID". DCP_Readings uses
        ''' that same string as its owner column.
        ''' </summary>
        Public Const UniqueIDField As String = "UID_DCPTestID"
        ''' <summary>
        '''   the table that this belongs to
        ''' </summary>
        Public Const OwnerField As String = "UID_DCPTestIDDCP_Evaluation"

        Public Const NameFieldName As String = "TestName"
        Public Const CommentsPropertyName As String = "Comments"

        Public Const XMLtabularData As String = "XMLtabularData"

        Public Const TestID As String = "UID_DCPTestID"
        ''' <summary>
        ''' SurfaceTypeID and UID_SurfaceTypeID name one column. UID_SurfaceTypeID has no As clause,
        ''' so its type is taken from the string literal.
        ''' </summary>
        Public Const SurfaceTypeID As String = "UID_SurfaceTypeID"
        Public Const UID_SurfaceTypeID = "UID_SurfaceTypeID"
        Public Const TestName As String = "TestName"
        Public Const TestDate As String = "TestDate"
        Public Const StartDepth As String = "StartDepth"
        Public Const ZeroBlowReading As String = "ZeroBlowReading"
        Public Const JoinLayersTolerance As String = "JoinLayersTolerance"

        Public Const Checked As String = "Checked"
        Public Const Selected As String = "Selected"

        'these were moved from Evaluation table when import
        Public Const TestNumber As String = "TestNumber"
        Public Const Latitude As String = "Latitude"
        Public Const Longitude As String = "Longitude"
        ''' <summary>
        ''' HammerSize and UID_HammerSize are aliases for one column, and so are SoilCorrelation and
        ''' UID_SoilCorrelation. Change both members of a pair together.
        ''' </summary>
        Public Const HammerSize As String = "UID_HammerSize"
        Public Const UID_HammerSize As String = "UID_HammerSize"
        Public Const SoilCorrelation As String = "UID_SoilCorrelation"
        Public Const UID_SoilCorrelation As String = "UID_SoilCorrelation"

        Public Const SurfaceDepth As String = "SurfaceDepth"
        Public Const Altitude As String = "Altitude"
        Public Const RepresentativeTest As String = "RepresentativeTest"
#End Region

    End Class

    ''' <summary>
    ''' Column names for the per-reading rows of a DCP test, including the values stored for each
    ''' reading.
    ''' </summary>
    Public Class DCP_Readings
        Inherits LEEPAPEDCPcommon

        Public Const ClassUniqueID As String = "DCPReadings"
        Public Const ClassName As String = "DCPReadings"
        Public Const TableName As String = "DCPReadings"

        Public Const UniqueIDField As String = "UID_DCPReadingID"
        ''' <summary>
        ''' This is the owner link. It holds the DCP test key column name, so each reading belongs
        ''' to one DCPTest row.
        ''' </summary>
        Public Const OwnerField As String = "UID_DCPTestID"
        Public Const NameFieldName As String = ""
        Public Const CommentsPropertyName As String = "Comments"

        ''' <summary>
        ''' These carry the same surface type, soil correlation and hammer size column names as
        ''' DCPTest, so readings and tests share those column names.
        ''' </summary>
        Public Const UID_SurfaceTypeID = "UID_SurfaceTypeID"
        Public Const UID_SoilCorrelation = "UID_SoilCorrelation"
        Public Const UID_HammerSize = "UID_HammerSize"

        ''' <summary>
        ''' ReadingID repeats UniqueIDField, and DCPTestID repeats OwnerField. They are the same
        ''' strings under more names.
        ''' </summary>
        Public Const ReadingID As String = "UID_DCPReadingID"
        Public Const DCPTestID As String = "UID_DCPTestID"

        Public Const Blows As String = "Blows"
        Public Const Depth As String = "Depth"
        Public Const Penetration As String = "Penetration"
        Public Const TotalPenetration As String = "TotalPenetration"
        Public Const SortNumber As String = "SortNumber"
        Public Const SurfaceTypeID As String = "UID_SurfaceTypeID"
        Public Const HammerSize As String = "UID_HammerSize"
        Public Const SoilCorrelation As String = "UID_SoilCorrelation"

        Public Const Strength As String = "Strength"
        Public Const CBR As String = "CBR"
        Public Const KValue As String = "KValue"
        Public Const BearingCapacity As String = "BearingCapacity"
    End Class


    ''' <summary>
    ''' Unlike the two classes above, this one does not inherit LEEPAPEDCPcommon, so it offers only
    ''' the constants declared here.
    ''' </summary>
    Public Class DCPTestToLayerModelMapping
        Public Const ClassUniqueID As String = "DCPTestToLayerModelMapping"
        Public Const ClassName As String = "DCPTestToLayerModelMapping"
        Public Const TableName As String = "DCPTestToLayerModelMapping"

        Public Const UniqueIDField As String = "UID_DCPTst2LayerModel"
        Public Const UID_DCPTst2LayerModel = "UID_DCPTst2LayerModel"
        Public Const UID_DCPTst2LayerModelPrjUID As String = "UID_DCPTst2LayerModelPrjUID"
        ''' <summary>
        ''' OwnerField is an alias of UID_DCPTst2LayerModelPrjUID, so mapping rows are owned through
        ''' that column rather than through a test.
        ''' </summary>
        Public Const OwnerField As String = "UID_DCPTst2LayerModelPrjUID"

        Public Const UID_DCPTst2LayerModelTestUID As String = "UID_DCPTst2LayerModelTestUID"
        ''' <summary>
        ''' UID_DCPSRDLayerModelLayerModelUID and UID_DCPTst2LayerModelLayerModelUID are different
        ''' strings that differ only in their middle part, so they are easy to swap by mistake.
        ''' </summary>
        Public Const UID_DCPSRDLayerModelLayerModelUID As String = "UID_DCPSRDLayerModelLayerModelUID"
        Public Const UID_DCPTst2LayerModelLayerModelUID As String = "UID_DCPTst2LayerModelLayerModelUID"
        ''' <summary>
        ''' SYS_Option1 and SYS_Options1 are separate columns, as are SYS_Option2 and SYS_Options2.
        ''' A missing "s" selects a different field.
        ''' </summary>
        Public Const SYS_Option1 As String = "SYS_Option1"
        Public Const SYS_Option2 As String = "SYS_Option2"
        Public Const SYS_Options1 As String = "SYS_Options1"
        Public Const SYS_Options2 As String = "SYS_Options2"
    End Class
End Namespace
