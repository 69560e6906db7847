' Declares the contract for a set of DCP layers tied to DCP tests. The set owns an editable layer
' collection and exposes it in order, can recompute layer CBRs or generate layers from test data
' using one of the CBRLayerCalculationOptions, and supports splitting, removing and adding layers.
' It also carries descriptive and pavement properties, and it gets identity, saving, comments and
' XML reading and writing from the inherited interfaces.
Imports pc07.DS
Imports pcToolsCore.StaticLibraryTypes
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports System.ComponentModel
Imports pcToolsCore

Public Interface IAmADCPLayerSet
    Inherits IHaveIdentity, IHaveAnOwner, ISaveChanges, IHaveCommentAndExtendedData, IHaveAName, ILayerSet, Global.SMS04AddIn.ORMapping.IHaveLayersThatCanReadWriteXML
    Sub Delete()

    ''' <summary>
    ''' Each option is given an explicit integer value, so the numbering stays fixed even if members
    ''' are reordered.
    ''' </summary>
    Enum CBRLayerCalculationOptions
        SimpleAverage = 0
        WeighedAverage = 1
        MinimumCBR = 2
        EightyFifthPercentile = 3
    End Enum

    Function RecalculateManualLayerCBRs(ByVal DCPTests As IEnumerable(Of IAmADCPTest), ByVal pAverageID As CBRLayerCalculationOptions, ByVal ErrorLoggingKey As Object) As Boolean
    ''' <summary>
    ''' numLayers is the number of layers requested. SurfaceCategoryUID is optional and defaults to
    ''' an empty string.
    ''' </summary>
    Function AutoGenerateLayers(ByVal ErrorLoggingKey As Object, ByVal DCPTests As IEnumerable(Of IAmADCPTest), ByVal pAverageID As CBRLayerCalculationOptions, ByVal numLayers As Integer, Optional ByVal SurfaceCategoryUID As String = "") As Boolean
    Function GetDefaultLayerTypeUID(ByVal SurfaceCategoryUID As String, ByVal IsFirstLayer As Boolean, ByVal IsSecondLayer As Boolean, IsLastLayer As Boolean, ByVal HasSurface As Boolean) As String

    Overloads Function SurfaceLayerValidate() As Boolean
    ''' <summary>
    ''' When the caller gives no depth, uNewStartingDepth defaults to -1.
    ''' </summary>
    Sub SplitLayer(ByVal layerToSplit As IAmADCPLayer, Optional ByVal uNewStartingDepth As Double = -1)
    Sub VerifyDefaultLayers(ByVal SurfaceCategoryUID As String, ByVal preferredSurfaceTypeId As String, ByVal tests As IEnumerable(Of IAmADCPTest), ByVal topLayerDepthFromTests As Double, ByVal maxDepthFromTests As Double)
    Sub RemoveLayer(ByVal layerToRemove As IAmADCPLayer)
    Sub DCPLayers_Add(ByVal toAdd As IAmADCPLayer)
    Sub DCPLayers_Remove(ByVal toDelete As IAmADCPLayer)
    ReadOnly Property LayersCollection() As SMS04AddIn.ORMapping.ICollectItems(Of IAmADCPLayer)
    ''' <summary>
    ''' DCP_Layer.IsDeleteAllowed relies on this ordering to find the last layer that shares a
    ''' DCPAllowMeasure value.
    ''' </summary>
    ReadOnly Property OrderedLayers() As IEnumerable(Of IAmADCPLayer)
    Property StartingDepth() As Double
    Property Source() As String
    ReadOnly Property LocationName() As String
    Property Identifier() As String
    Property Method() As String
    Property PavementType() As String
    Property ACCriteria() As Integer
    Property UID_ACCriteriaID() As String
    Property PavementTypeCode() As Integer
    Property SortIndex() As Integer
    Property RepresentativeModel() As Boolean
    ReadOnly Property TestIds() As IEnumerable(Of String)
    Sub AddTests(ByVal Tests As IEnumerable(Of IAmADCPTest))

End Interface
