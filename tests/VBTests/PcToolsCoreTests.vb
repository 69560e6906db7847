Imports pc07.DD.pcSchema
Imports pcToolsCore.StaticLibraryTypes
Imports Xunit

Public Class PcToolsCoreTests

    ''' <summary>
    ''' Initializes the shared static library from EMData.DataSet only when it reports that
    ''' initialization is required, so every test that reads Library shares one loaded set of types,
    ''' whichever test runs first.
    ''' </summary>
    Private Shared ReadOnly Property Library As pcStaticLibrary
        Get
            If pcStaticLibrary.InitializationRequired Then pcStaticLibrary.Initialize(EMData.DataSet)
            Return pcStaticLibrary.Types
        End Get
    End Property

    <Fact>
    Public Sub LayerTypeLooksUpByIdAndBackByDatabaseUID()
        ' The type ID and the database UID lead to one object: the subgrade found by ID has the
        ' UniqueID "21 - SUBG", and the library's UID indexer must return that very instance, as
        ' Assert.Same checks.
        Dim subgrade = LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.SUBG)
        Assert.Equal("21 - SUBG", subgrade.UniqueID)
        Assert.Same(subgrade, Library.LayerTypes("21 - SUBG"))
        Assert.Equal(LayerTypes.TypeIDs.SUBG, LayerTypes.DBUID2Id(subgrade.UniqueID))
        ' An unknown UID maps to TypeIDs.UNKNOWN instead of throwing.
        Assert.Equal(LayerTypes.TypeIDs.UNKNOWN, LayerTypes.DBUID2Id("no such type"))
        ' Items skips UIDs it cannot resolve: of the three strings only "x" matches no type, so
        ' two layer types come back.
        Assert.Equal(2, Library.LayerTypes.Items(New List(Of String) From {"21 - SUBG", "0 - AC", "x"}).Count)
        ' The old-style lookup turns a bare short code into the numbered UID string.
        Assert.Equal("1 - ACOV", LayerTypes.OldStyleDBUID2Id("ACOV"))
    End Sub

    <Fact>
    Public Sub LayerTypeCategoryIsFoundBeforeTheCategoryMapIsRead()
        ' A domain of its own, where nothing has read LayerTypeCategoryByUID yet.
        Dim domain = AppDomain.CreateDomain("categories", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            ' DoCallBack runs FindBaseCategory inside the new domain, and the UID string it finds
            ' comes back through that domain's data slot. The Finally unloads the domain even when
            ' the assertion fails.
            domain.DoCallBack(AddressOf FindBaseCategory)
            Assert.Equal("UID_Base_Category", domain.GetData("found"))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    ''' <summary>
    ''' Shared and without captured state, so that it can be run as a callback in the other domain;
    ''' it records the category's UniqueID under the key "found".
    ''' </summary>
    Private Shared Sub FindBaseCategory()
        AppDomain.CurrentDomain.SetData("found", LayerTypeCategories.Item("UID_Base_Category").UniqueID)
    End Sub

    <Fact>
    Public Sub PavementStructureTypeFromItsString()
        ' Surrounding spaces are trimmed before matching, but the match is case-sensitive: the
        ' same text in lower case gives IDs.Unknown, not an exception.
        Assert.Equal(PavementStructureType.IDs.PCCOverlayOverAC, PavementStructureType.ConvertString2ID(" 7 - PCC Overlay Over AC "))
        Assert.Equal(PavementStructureType.IDs.Unknown, PavementStructureType.ConvertString2ID("7 - pcc overlay over ac"))
        ' An AC overlay on PCC counts as rigid, and a mat is not counted as flexible.
        Assert.True(PavementStructureType.IsRigidStructure(PavementStructureType.IDs.ACOverlayOverPCC))
        Assert.False(PavementStructureType.IsFlexibleStructure(PavementStructureType.IDs.Mat))
        ' An ID value with no string of its own makes ConvertID2String throw
        ' InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Function() PavementStructureType.ConvertID2String(CType(11, PavementStructureType.IDs)))
    End Sub

    <Fact>
    Public Sub SchemaMapsTableNameToUIDField()
        ' The UID field name is looked up per table, not built from the name: "Traffic" yields
        ' UID_TRFCUniqueID, while the evaluation table yields UID_Evaluation.
        Assert.Equal("UID_TRFCUniqueID", PCASEMetaData.PCASETableNameToUIDFieldName("Traffic"))
        Assert.Equal("UID_Evaluation", PCASEMetaData.PCASETableNameToUIDFieldName(Evaluation.TableName))
    End Sub

    <Fact>
    Public Sub FrostStrengthIsCappedForFlexibleAndLinearForRigid()
        Dim f1 = Library.FrostTypes(FrostTypeCode.UniqueIds.F1)
        ' F1's flexible strength is the input capped at 9: 15 gives 9, and 8 stays 8.
        Assert.Equal(9.0, f1.FlexibleFrostStrength(15))
        Assert.Equal(8.0, f1.FlexibleFrostStrength(8))
        ' With a second argument of 2, F1's rigid strength is 4.2 + 10.8 × 2 = 25.8, compared to
        ' six decimal places. A second argument of 0 gives 50, half of 100, rather than the 4.2
        ' intercept, so zero takes another path.
        Assert.Equal(4.2 + 10.8 * 2, f1.RigidFrostStrength(100, 2), 6)
        Assert.Equal(50.0, f1.RigidFrostStrength(100, 0))
        Dim nfs = Library.FrostTypes(FrostTypeCode.UniqueIds.NFS)
        ' NFS passes both values through unchanged.
        Assert.Equal(15.0, nfs.FlexibleFrostStrength(15))
        Assert.Equal(100.0, nfs.RigidFrostStrength(100, 2))
    End Sub

    <Fact>
    Public Sub SurfaceCategoryAndServiceTypeFromStoredStrings()
        ' The surface category comes from the stored surface type string, and an empty type yields
        ' Rigid rather than an error.
        Assert.Equal("Flexible", Library.PavementSurfaceCategories.PavementSurfaceCategoryFromSurfaceType(PavementStructureType.UniqueIDs.Mat))
        Assert.Equal("Rigid", Library.PavementSurfaceCategories.PavementSurfaceCategoryFromSurfaceType(""))
        ' The army service constant converts to 1, while "3 - Marines" converts to 0.
        Assert.Equal(1, Library.ServiceTypeConvert(pcStaticLibrary.ArmyServiceType))
        Assert.Equal(0, Library.ServiceTypeConvert("3 - Marines"))
    End Sub

    <Fact>
    Public Sub ModulusCalculationTypesAreSortedIntoTheirGroups()
        Dim m = Library.ModulusCalculationTypes
        ' Calculation types are grouped by layer kind: Temp belongs to the AC group but not to the
        ' PCC one, Manual appears for subgrade and Flex for PCC.
        Assert.Contains(m.ACModulusCalculationTypes, Function(i) i.UniqueID = "Temp")
        Assert.DoesNotContain(m.PCCModulusCalculationTypes, Function(i) i.UniqueID = "Temp")
        Assert.Contains(m.SubgModulusCalculationTypes, Function(i) i.UniqueID = "Manual")
        Assert.Contains(m.PCCModulusCalculationTypes, Function(i) i.UniqueID = "Flex")
    End Sub

    <Fact>
    Public Sub TrafficAreasAndCompactionClassesAreGroupedByService()
        Dim areas = Library.TrafficAreaTypes
        Assert.Equal(4, areas.AirfieldTrafficAreaTypes.Count)
        ' The sequence comparison is ordered, so the road areas must list parking (1) before roads
        ' (0).
        Assert.Equal({"1 - area parking", "0 - area roads"}, areas.RoadAreaTypes.Select(Function(a) a.UniqueID))
        ' Converting a UID returns the library's own TrafficAreaP instance, not a copy.
        Assert.Same(areas.TrafficAreaP, TrafficArea.ConvertTrafficAreaUIDtoTrafficAreaType("1 - area parking"))
        Dim navy = Library.DepthOfCompactionTypes.CompactionClassNavyClassTypes
        ' The navy list also carries an Air Force class, but no Army class.
        Assert.Contains(Library.DepthOfCompactionTypes.CompactionClassNavyP3, navy)
        Assert.Contains(Library.DepthOfCompactionTypes.CompactionClassAirforceMedium, navy)
        Assert.DoesNotContain(Library.DepthOfCompactionTypes.CompactionClassArmyClassIA, navy)
    End Sub

    <Fact>
    Public Sub NavyAndRoadCompactionClassesAreEachListedOnceForTheirService()
        Dim navy = Library.DepthOfCompactionTypes.CompactionClassNavyClassTypes
        For Each uid In {"20 - NavyP3", "24 - NavyPrimary", "25 - NavySecondary"}
            ' Assert.Single fails on zero or on two matches, so each of these navy UIDs must occur
            ' exactly once in the list.
            Assert.Single(navy, Function(c) c.UniqueID = uid)
        Next
        Assert.Contains(Library.DepthOfCompactionTypes.CompactionClassRoadsNonStructural, Library.DepthOfCompactionTypes.CompactionClassRoadClassTypes)
    End Sub

    <Fact>
    Public Sub MaterialAndSubgradeDefaultsAreInMetricUnits()
        Dim sand = MaterialTypes.ItemByTypeID(MaterialTypes.TypeIDs.SAND)
        ' The precision arguments compare rounded values, to one and to two decimals.
        Assert.Equal(1922.2, sand.DefaultDryUnitWeight, 1)
        Assert.Equal(206.84, sand.DefaultModulus, 2)
        ' Unknown material names are skipped, which leaves only COHLFILL.
        Assert.Equal({"COHLFILL"}, Library.MaterialTypeNames(New List(Of String) From {"COHLFILL", "x"}).Select(Function(i) i.UniqueID))
        Dim subgrade = LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.SUBG)
        ' The subgrade's default modulus for SAND differs from sand's own DefaultModulus of
        ' 206.84, while its dry weight for SAND equals sand's default dry unit weight.
        Assert.Equal(103.4214, subgrade.DefModulus("SAND"))
        Assert.Equal(1922.22, subgrade.DefDryWeight("BASCA"))
        Assert.Equal(sand.DefaultDryUnitWeight, subgrade.DefDryWeight("SAND"))
    End Sub

    <Fact>
    Public Sub NewDesignSubgradeWithoutModifiedLayerMayChangeToCompacted()
        Dim ssubg = LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.SSUBG)
        Dim offered As New List(Of LayerType)
        ' Candidate types are appended to offered. With a layerset of SSUBG and SUBG, the True
        ' flag and a flexible structure, the modified and the compacted subgrade are offered, in
        ' that order.
        ssubg.Category.AddMyLayerTypesThatCanBeChangedFor(ssubg, New SubgradeLayers With {.Types = {ssubg, LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.SUBG)}}, True, PavementStructureType.IDs.Flexible, offered)
        Assert.Equal({"26 - MSUBG", "29 - CSUBG"}, offered.Select(Function(t) t.UniqueID))
    End Sub

    ''' <summary>
    ''' A minimal layerset for the category rules. Both methods ignore CategoryID and report every
    ''' entry of Types, which must be set before use; the four flags are auto-properties left False.
    ''' </summary>
    Private Class SubgradeLayers
        Implements IProvideLayersetSupportToCategoryRules
        Public Types As LayerType()
        Public Function NumberOfLayersInCategory(CategoryID As Integer) As Integer Implements IProvideLayersetSupportToCategoryRules.NumberOfLayersInCategory
            Return Types.Length
        End Function
        Public Function LayerTypeList(Optional CategoryID As Integer = -1) As IList(Of LayerType) Implements IProvideLayersetSupportToCategoryRules.LayerTypeList
            Return Types.ToList
        End Function
        Public ReadOnly Property LayersetIsRigid As Boolean Implements IProvideLayersetSupportToCategoryRules.LayersetIsRigid
        Public ReadOnly Property LayersetIsUnsurOrfMat As Boolean Implements IProvideLayersetSupportToCategoryRules.LayersetIsUnsurOrfMat
        Public ReadOnly Property LayersetIsMat As Boolean Implements IProvideLayersetSupportToCategoryRules.LayersetIsMat
        Public ReadOnly Property LayersetSupportsBedrockLayer As Boolean Implements IProvideLayersetSupportToCategoryRules.LayersetSupportsBedrockLayer
    End Class

End Class
