Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping


Namespace pcToolsCore
    ''' <summary>
    ''' Several lookups take PavementType, SubgradeCategory or inPavementUse ByRef, so an
    ''' implementation may change the caller's variable. Pass a copy if the original must be kept.
    ''' </summary>
    Public Interface ICollectTrafficPatterns
        ''' <summary>
        ''' Get a list of traffic patterns by name/uid for the collection. Return an empty list if a limited list is requested and there are no traffic patterns suitable.
        ''' </summary>
        Function PatternList(Optional ByVal LimitToTheseUses As String = "") As ListItemMembers

        ''' <summary>
        ''' Get the entire dataset for traffic pattern including summary and vehicle data.
        ''' </summary>
        Function PatternsDataset() As DataSet
        ''' <summary>
        ''' Reads patterns from another database identified by UID and returns a DataSet rather than
        ''' pattern objects.
        ''' </summary>
        Function PatternsFromRemoteDatabase(RemoteDatabaseUID As String) As DataSet

        ReadOnly Property StandardPatterns As DataSet
        ''' <summary>
        ''' The category Integer and its Double value both come from the same PavementType and
        ''' subgrade strength pair.
        ''' </summary>
        Function GetStandardSubgradeStrengthCategory(ByRef PavementType As Integer, subgradeStrength As Double) As Integer

        Function GetStandardSubgradeStrengthCategoryValue(ByRef PavementType As Integer, subgradeStrength As Double) As Double
        Function GetValueStandardSubgradeCategory(ByRef PavementType As Integer, ByRef SubgradeCategory As Integer) As Double

        Function GetOffsetStepPassCoverageRatioInches(ByRef inPavementUse As Integer) As Double
        ''' <summary>
        ''' Returns the UIDs as a List of String. ErrorLoggingKey is passed through as an Object key
        ''' for logging.
        ''' </summary>
        Function AddStandardTraffic(CopyMode As ITrafficPattern.StandardCopyModes, StandardPatternuids As IList(Of String), ErrorLoggingKey As Object) As List(Of String)

        ''' <summary>
        ''' Imports one or many Traffic Patterns from one external database to the current-opened database through copy.
        '''  Could extend to two external databases if someone decides to implement a database versions workflow.
        ''' </summary>
        ''' <param name="dataSetUID">The UID of the dataset to be imported from.</param>
        ''' <param name="uids">The list containing zero, one, or many UIDs of the Traffic Patterns to be imported. </param>
        ''' <param name="ErrorLoggingKey">The kay used for error logging</param>
        ''' <returns>Returns the list of UIDs for the Traffic Patterns that were copied into the current-opened database.</returns>
        Function ImportDataFromAnotherDatabase(ByVal uids As IList(Of String), ByVal dataSetUID As String, ErrorLoggingKey As Object) As List(Of String)

        ''' <summary>
        ''' PatternsCollection is typed as ICollectItems; Patterns below is a plain IEnumerable for
        ''' iteration.
        ''' </summary>
        ReadOnly Property PatternsCollection As ICollectItems(Of ITrafficPattern)

        Function PatternsByUseCategory(useCategory As IFeatureDataRecord.PavementUseCategories) As IList(Of ListItem)

        ReadOnly Property Patterns As IEnumerable(Of ITrafficPattern)

        Function CopyNameForTrafficPattern(name As String) As String

        Function newTrafficPattern(PatternName As String, ByVal UID_TPPavementUseCategory As String) As ITrafficPattern

        ''' <summary>
        ''' TrafficPatternUIDMapping is a dictionary relating pattern UIDs between the two
        ''' collections.
        ''' </summary>
        Sub CopyFromOtherCollection(otherCollection As ICollectTrafficPatterns, TrafficPatternUIDMapping As IDictionary(Of String, String))
    End Interface

End Namespace
