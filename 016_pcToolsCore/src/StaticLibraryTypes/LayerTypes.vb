' Keeps a shared registry of layer type objects keyed by their database UID strings, and converts
' between those UIDs, the numeric TypeIDs values and plain enumeration names. Every registry
' lookup goes through LayerTypeByUID. On first access it creates one instance of each listed layer
' type class and reuses those instances afterwards. Material lists come from the registered types.
' First-layer and DCP candidate lists are filtered from pcStaticLibrary.Types.LayerTypes by UID or
' category. The Is... predicates classify a TypeIDs value by fixed membership and never touch the
' registry.
Imports PavementLayerIDs = pcToolsCore.StaticLibraryTypes.LayerTypes.Descriptions
Imports pcStaticLibrary.Types
Imports pcStaticLibrary.Types.LayerTypes
Imports pcStaticLibrary.Types.LayerTypeCategories
Namespace pcToolsCore.StaticLibraryTypes
Partial Public NotInheritable Class LayerTypes
#Region "Properties"
    ''' <summary>
    ''' Holds one instance of each listed layer type, in the order the getter adds them, and is
    ''' filled inside the LayerTypeByUID getter.
    ''' </summary>
    Private Shared mLayerTypesList As List(Of LayerType) = New List(Of LayerType)
    ''' <summary>
    ''' Stays Nothing until the first LayerTypeByUID access, and that Nothing test is what makes the
    ''' registry build only once.
    ''' </summary>
    Private Shared mLayerTypesByUID As Dictionary(Of String, LayerType) = Nothing
    ''' <summary>
    ''' Database UID strings, mostly the TypeIDs number and the short name joined by " - ", e.g.
    ''' TypeIDs.PCC = 2 pairs with "2 - PCC". The three SUBBASE_ keys carry no number, although
    ''' their TypeIDs are 37 to 39.
    ''' </summary>
    Public Class UIDs
        Friend Const AC As String = "0 - AC"
        Friend Const ACOV As String = "1 - ACOV"
        Friend Const PCC As String = "2 - PCC"
        Friend Const PCCUBOV As String = "3 - PCCUBOV"
        Friend Const PCCPBOV As String = "4 - PCCPBOV"
        Friend Const PCCFBOV As String = "5 - PCCFBOV"
        Friend Const UNS As String = "6 - UNS"
        Friend Const MAT As String = "7 - MAT"
        Friend Const PCCBS As String = "8 - PCCBS"
        Friend Const STAB As String = "9 - STAB"
        Friend Const BASE As String = "10 - BASE"
        Friend Const DRA As String = "14 - DRA"
        Friend Const SEP As String = "15 - SEP"
        Friend Const GEO As String = "16 - GEO"
        Friend Const STABSBASE As String = "17 - STABSBASE"
        Friend Const SBASE As String = "18 - SBASE"
        Friend Const SELFIL As String = "19 - SELFIL"
        Friend Const SUBBASE_DRAINAGE As String = "SUBBASE_DRAINAGE"
        Friend Const SUBBASE_SEPARATION As String = "SUBBASE_SEPARATION"
        Friend Const SUBBASE_GEOTEXTILE As String = "SUBBASE_GEOTEXTILE"
        Friend Const SUBG As String = "21 - SUBG"
        Friend Const PCCRC As String = "22 - PCCRC"
        Friend Const PCCR As String = "23 - PCCR"
        Friend Const PCCP As String = "24 - PCCP"
        Friend Const ST As String = "25 - ST"
        Friend Const MSUBG As String = "26 - MSUBG"
        Friend Const SSUBG As String = "27 - SSUBG"
        Friend Const BEDROCK As String = "28 - BEDROCK"
        Friend Const CSUBG As String = "29 - CSUBG"
        Friend Const HQSTAB As String = "32 - HQSTAB"
        Friend Const UNKNOWN As String = "99 - UNKNOWN"
    End Class
    ''' <summary>
    ''' Display text per layer type. SEP and SUBBASE_SEPARATION share "Separation", and GEO and
    ''' SUBBASE_GEOTEXTILE share "Geotextile", so a description alone does not identify one type.
    ''' </summary>
    Public Class Descriptions
        Public Const AC As String = "Asphalt Concrete"
        Public Const ACOV As String = "Asphalt Overlay"
        Public Const PCC As String = "Portland Cement Concrete"
        Public Const PCCUBOV As String = "PCC Unbonded Overlay"
        Public Const PCCPBOV As String = "PCC Partially Bonded Overlay"
        Public Const PCCFBOV As String = "PCC Fully Bonded Overlay"
        Public Const PCCRC As String = "PCC Roller Compacted"
        Public Const PCCR As String = "PCC Reinforced Concrete"
        Public Const PCCP As String = "PCC Prestressed Concrete"
        Public Const UNS As String = "Unsurfaced"
        Public Const MAT As String = "Aluminum Mat"
        Public Const PCCBS As String = "PCC Base Slab"
        Public Const BASE As String = "Base"
        Public Const SBASE As String = "Subbase"
        Public Const STABSBASE As String = "Stabilized Subbase"
        Public Const STAB As String = "AC Stabilized Base"
        Public Const HQSTAB As String = "PCC Stabilized Base"
        Public Const SUBG As String = "Natural Subgrade"
        Public Const CSUBG As String = "Compacted Subgrade"
        Public Const MSUBG As String = "Modified Subgrade"
        Public Const SSUBG As String = "Stabilized Subgrade"
        Public Const DRA As String = "Drainage"
        Public Const SEP As String = "Separation"
        Public Const GEO As String = "Geotextile"
        Public Const SELFIL As String = "Select Fill"
        Public Const UNKNOWN As String = "Unknown"
        Public Const ST As String = "Surface Treatment"
        Public Const BEDROCK As String = "Bedrock"
        Public Const SUBBASE_DRAINAGE As String = "Subbase Drainage"
        Public Const SUBBASE_SEPARATION As String = "Separation"
        Public Const SUBBASE_GEOTEXTILE As String = "Geotextile"
    End Class
    ''' <summary>
    ''' No values are assigned, so members number from CBRRangeFull = 0 to CBRNotApplicable = 8 in
    ''' declared order, and inserting a member shifts every later value.
    ''' </summary>
    Public Enum CBRRangeCategory
        CBRRangeFull
        CBRRangeZeroToTwenty
        CBRRangeTwentyFiveToOneHundred
        CBRRangeFiftyToOneHundred
        CBRRangeFiftyToEighty
        CBRRangeFiftyOrEightyOrOneHundred
        CBRRangeEightyOrOneHundred
        CBRRangeOneHundred
        CBRNotApplicable
    End Enum
    ''' <summary>
    ''' Builds the registry on first access by creating each listed class once and indexing it by
    ''' its UniqueID. Later calls return the same dictionary, so every caller shares these
    ''' instances.
    ''' </summary>
    Friend Shared ReadOnly Property LayerTypeByUID As Dictionary(Of String, LayerType)
        Get
            If mLayerTypesByUID Is Nothing Then
                mLayerTypesByUID = New Dictionary(Of String, LayerType)
                mLayerTypesList.Add(New Asphalt_Overlay())
                mLayerTypesList.Add(New PCC_Unbonded_Overlay())
                mLayerTypesList.Add(New PCC_Partially_Bonded_Overlay())
                mLayerTypesList.Add(New PCC_Fully_Bonded_Overlay())
                mLayerTypesList.Add(New Asphalt_Concrete())
                mLayerTypesList.Add(New Portland_Cement_Concrete())
                mLayerTypesList.Add(New PCC_Reinforced_Concrete())
                mLayerTypesList.Add(New PCC_Prestressed_Concrete())
                mLayerTypesList.Add(New PCC_Roller_Compacted())
                mLayerTypesList.Add(New Unsurfaced())
                mLayerTypesList.Add(New Aluminum_Mat())
                mLayerTypesList.Add(New PCC_Base_Slab())
                mLayerTypesList.Add(New BASE())
                mLayerTypesList.Add(New Stabilized_Base())
                mLayerTypesList.Add(New High_Quality_Stabilized_Base())
                mLayerTypesList.Add(New Drainage())
                mLayerTypesList.Add(New Separation())
                mLayerTypesList.Add(New Geotextile())
                mLayerTypesList.Add(New Subbase())
                mLayerTypesList.Add(New Stabilized_Subbase())
                mLayerTypesList.Add(New Select_Fill())
                mLayerTypesList.Add(New SubbaseDrainage())
                mLayerTypesList.Add(New SubbaseSeparation())
                mLayerTypesList.Add(New SubbaseGeotextile())
                mLayerTypesList.Add(New Natural_Subgrade())
                mLayerTypesList.Add(New Modified_Subgrade())
                mLayerTypesList.Add(New Compacted_Subgrade())
                mLayerTypesList.Add(New Stabilized_Subgrade())
                mLayerTypesList.Add(New Surface_Treatment())
                mLayerTypesList.Add(New Bedrock())
                mLayerTypesList.Add(New UNKNOWN())
                ' Assigning through the indexer means a repeated UniqueID keeps the last instance
                ' instead of throwing as Dictionary.Add would.
                For Each listedType In mLayerTypesList
                    mLayerTypesByUID(listedType.UniqueID) = listedType
                Next
            End If
            Return mLayerTypesByUID
        End Get
    End Property
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' The id is turned into a UID first, so an id with no registered type becomes "99 - UNKNOWN".
    ''' That yields the materials of the type with that UID, or the not-found message when there is
    ''' none.
    ''' </summary>
    Public Shared Function GetLayerMaterials(layerType As LayerTypes.TypeIDs, Optional AllowUnsurfaced As Boolean = True, Optional IsDesign As Boolean = False) As List(Of String)
        Return GetLayerMaterials(Id2DBUID(layerType), AllowUnsurfaced, IsDesign)
    End Function
    ''' <summary>
    ''' A specific UID returns that type's LayerMaterials. An unregistered UID returns a one-item
    ''' list holding a message rather than an empty list, so a caller that only checks Count still
    ''' sees one entry.
    ''' </summary>
    Private Shared Function GetLayerMaterials(layerTypeUID As String, SupportsUnsurfaced As Boolean, IsDesign As Boolean) As List(Of String)
        If layerTypeUID <> "ALL" Then
            If (LayerTypeByUID.ContainsKey(layerTypeUID)) Then
                Return LayerTypeByUID(layerTypeUID).LayerMaterials
            Else
                Return New List(Of String) From {"layer type UID not found"}
            End If
        Else
            ' For "ALL", the materials of every registered type are merged into a set, so a
            ' material shared by several types appears once. Types in the Unsurfaced surface
            ' category contribute only when SupportsUnsurfaced is True.
            Dim materialsList = New HashSet(Of String)
            For Each lt In LayerTypeByUID.Values
                If lt.SurfaceCategory <> SurfaceCategoryUIDs.SurfaceTypeCategory.Unsurfaced OrElse (SupportsUnsurfaced And lt.SurfaceCategory = SurfaceCategoryUIDs.SurfaceTypeCategory.Unsurfaced) Then
                    For Each LayerMaterial In lt.LayerMaterials
                        If Not materialsList.Contains(LayerMaterial) Then materialsList.Add(LayerMaterial)
                    Next
                End If
            Next
            ' HashSet enumeration order is not defined, so the merged list's order should not be
            ' relied on.
            Return materialsList.ToList()
        End If
    End Function

    ''' <summary>
    ''' Searches the registered types one by one and returns the UID of the first whose TypeID
    ''' matches. When none matches it returns the same text as UIDs.UNKNOWN.
    ''' </summary>
    Public Shared Function Id2DBUID(ByVal id As LayerTypes.TypeIDs) As String
        For Each listedType As LayerType In LayerTypeByUID.Values
            If listedType.TypeID = id Then
                Return listedType.UniqueID
            End If
        Next
        Return "99 - UNKNOWN"
    End Function

    ''' <summary>
    ''' Reverse of Id2DBUID, done by dictionary lookup. An unregistered UID gives TypeIDs.UNKNOWN
    ''' (99), while a Nothing uid makes ContainsKey throw ArgumentNullException.
    ''' </summary>
    Public Shared Function DBUID2Id(ByVal uid As String) As TypeIDs
        Dim idict = LayerTypeByUID
        If idict.ContainsKey(uid) Then
            Return idict(uid).TypeID
        End If
        Return TypeIDs.UNKNOWN
    End Function

    ''' <summary>
    ''' Maps an enumeration member name to its UID by comparing it with each TypeIDs value's
    ''' ToString. For example, "PCC" matches TypeIDs.PCC and returns whatever Id2DBUID gives for it.
    ''' With no match it returns "UNKNOWN", the enum name, not the UID "99 - UNKNOWN".
    ''' </summary>
    Public Shared Function OldStyleDBUID2Id(ByVal p209UID As String) As String
        Dim e = TypeIDs.UNKNOWN
        For Each idVal As TypeIDs In [Enum].GetValues(e.GetType)
            If idVal.ToString = p209UID Then
                Return Id2DBUID(idVal)
            End If
        Next
        Return e.ToString
    End Function

    ''' <summary>
    ''' Rigid is tested first, so when both flags are True the rigid list wins. Rigid allows PCC and
    ''' AC surfaces and their overlays, flexible allows AC, ACOV and ST, and anything else falls
    ''' back to UNS, MAT and ST. Each id passes through Id2DBUID, so an unregistered one is
    ''' requested as "99 - UNKNOWN".
    ''' </summary>
    Public Shared Function LayerOneTypesList(uRigidSurfaceCategory As Boolean, uFlexSurfaceCategory As Boolean) As List(Of LayerType)
        If uRigidSurfaceCategory Then
            Return pcStaticLibrary.Types.LayerTypes.Items(New List(Of String) From {
                         Id2DBUID(TypeIDs.PCC),
                         Id2DBUID(TypeIDs.PCCUBOV),
                         Id2DBUID(TypeIDs.PCCPBOV),
                         Id2DBUID(TypeIDs.PCCFBOV),
                         Id2DBUID(TypeIDs.AC),
                         Id2DBUID(TypeIDs.ACOV)
                         })
        ElseIf uFlexSurfaceCategory Then
            Return pcStaticLibrary.Types.LayerTypes.Items(New List(Of String) From {Id2DBUID(TypeIDs.AC), Id2DBUID(TypeIDs.ACOV), Id2DBUID(TypeIDs.ST)})
        Else
            Return pcStaticLibrary.Types.LayerTypes.Items(New List(Of String) From {Id2DBUID(TypeIDs.UNS), Id2DBUID(TypeIDs.MAT), Id2DBUID(TypeIDs.ST)})
        End If
    End Function

    ''' <summary>
    ''' A candidate's category ID must lie inclusively between the above layer's and the below
    ''' layer's category IDs, and its DCPAllowMeasure must equal the current layer's. Its
    ''' DCPAllowCategory bits must also overlap the surface's bit. CurrentLayerType must not be
    ''' Nothing, since its DCPAllowMeasure is read for each candidate.
    ''' </summary>
    Public Shared Function DCPLayerTypesList(SurfaceCategory As String, CurrentLayerType As LayerType, AboveLayerType As LayerType, BelowLayerType As LayerType) As IEnumerable(Of LayerType)
        Dim DCP_IgnoreMeasure As Boolean = False
        Dim DCP_LowerLayer As Integer = LayerTypeCategories.CategoryOverlay.ID
        If AboveLayerType IsNot Nothing Then
            DCP_LowerLayer = AboveLayerType.Category.CategoryID
        End If
        Dim DCP_UpperLayer As Integer = LayerTypeCategories.CategorySubgrade.ID
        If BelowLayerType IsNot Nothing Then
            DCP_UpperLayer = BelowLayerType.Category.CategoryID
        End If
        ' With no layer below, the lower bound is also set to the subgrade category, so with the
        ' default upper bound only subgrade-category candidates remain, whatever the above layer
        ' is.
        If BelowLayerType Is Nothing Then
            DCP_LowerLayer = LayerTypeCategories.CategorySubgrade.ID
        End If
        ' Any SurfaceCategory text other than the Flexible or Rigid enum names falls back to
        ' Unsurfaced, bit 1.
        Dim CurrentLayerAllowCategory = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.Unsurfaced
        If SurfaceCategory = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.Flexible.ToString() Then
            CurrentLayerAllowCategory = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.Flexible
        ElseIf SurfaceCategory = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.Rigid.ToString() Then
            CurrentLayerAllowCategory = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.Rigid
        End If
        Dim AcAboveOverlay = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.None
        ' When the above layer is an asphalt overlay on a flexible surface, non-overlay candidates
        ' allowing rigid also pass. A candidate with DCPAllowCategory 4 fails 4 And 2 = 0 but
        ' passes 4 And 6 = 4. With no above layer the null-propagated comparison gives Nothing or
        ' False, and the = True test treats either as false.
        If (AboveLayerType?.TypeID = LayerTypes.Asphalt_Overlay.ID And SurfaceCategory = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.Flexible.ToString()) = True Then
            AcAboveOverlay = StaticLibraryTypes.SurfaceCategoryUIDs.DCPTypeCategory.FlexibleOrRigid
        End If
        Return pcStaticLibrary.Types.LayerTypes.Where(Function(candidate)
                                                          Return candidate.Category.CategoryID >= DCP_LowerLayer And candidate.Category.CategoryID <= DCP_UpperLayer And
                                                          (candidate.DCPAllowMeasure = CurrentLayerType.DCPAllowMeasure Or DCP_IgnoreMeasure) And
                                                          ((candidate.DCPAllowCategory And CurrentLayerAllowCategory) > 0 Or ((candidate.DCPAllowCategory And AcAboveOverlay) > 0 And Not candidate.IsOverlay = True))
                                                      End Function)
    End Function
    ''' <summary>
    ''' Returns a new list on each call, but its elements are the shared registry instances.
    ''' </summary>
    Public Shared Function List() As List(Of LayerType)
        Return LayerTypeByUID.Values.ToList()
    End Function

    ''' <summary>
    ''' Returns Nothing rather than throwing for an unregistered UID, so callers must check the
    ''' result.
    ''' </summary>
    Public Shared Function Item(ByVal uid As String) As LayerType
        Dim layerTypeById = LayerTypeByUID
        If layerTypeById.ContainsKey(uid) Then
            Return layerTypeById(uid)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Unregistered ids first become "99 - UNKNOWN", so this returns the registered type carrying
    ''' that UID if there is one, otherwise Nothing.
    ''' </summary>
    Public Shared Function ItemByTypeID(typeID As LayerTypes.TypeIDs) As LayerType
        Dim uid As String = Id2DBUID(typeID)
        Dim layerTypeById = LayerTypeByUID
        If layerTypeById.ContainsKey(uid) Then
            Return layerTypeById(uid)
        Else
            Return Nothing
        End If
    End Function
#End Region
#Region "Enumerations"
    ''' <summary>
    ''' For the registered types these values match the number in the UIDs prefix, e.g. BEDROCK = 28
    ''' with "28 - BEDROCK". SUBBASE_DRAINAGE, SUBBASE_SEPARATION and SUBBASE_GEOTEXTILE are the
    ''' exceptions, since their UIDs have no number.
    ''' </summary>
    Public Enum TypeIDs
        AC = 0
        ACOV = 1
        PCC = 2
        PCCUBOV = 3
        PCCPBOV = 4
        PCCFBOV = 5
        UNS = 6
        MAT = 7
        PCCBS = 8
        STAB = 9
        BASE = 10
        DRA = 14
        SEP = 15
        GEO = 16
        STABSBASE = 17
        SBASE = 18
        SELFIL = 19
        SUBG = 21
        PCCRC = 22
        PCCR = 23
        PCCP = 24
        ST = 25
        MSUBG = 26
        SSUBG = 27
        BEDROCK = 28
        CSUBG = 29
        HQSTAB = 32
        SUBBASE_DRAINAGE = 37
        SUBBASE_SEPARATION = 38
        SUBBASE_GEOTEXTILE = 39
        ''' <summary>
        ''' Layer types that the engine wrapper (WelleRia) or the design layer sets name and no layer
        ''' type class here stands for.
        ''' </summary>
        BondBreaker = 40
        Geogrid = 41
        InLieuOfBedrock_Q = 42
        YULEEP_BaseCourse = 43
        YULEEP_Subgrade = 44
        Overlay_Rigid_Pavement = 45
        NaturalDense = 46
        Natural_Gravel_and_Sand = 47
        Natural_Sandy_Gravel = 48
        Sand = 49
        ''' <summary>
        ''' Layer types that the LEEP layers (pc07) name and no layer type class here stands for.
        ''' </summary>
        Boundary = 50
        INS = 51
        Existing_PCC = 50
        Existing_AC = 51
        HMA_Recycled = 52
        Crushed_Layer = 53
        Cementitious_Recycled = 54
        UNKNOWN = 99
    End Enum
#End Region
    ''' <summary>
    ''' The Case list fixes membership: the plain, overlay, base slab, roller compacted, reinforced
    ''' and prestressed PCC ids count, while AC, ACOV and HQSTAB do not.
    ''' </summary>
    Public Shared Function IsPCC(typeID As LayerTypes.TypeIDs) As Boolean
        Select Case typeID
            Case LayerTypes.TypeIDs.PCC, LayerTypes.TypeIDs.PCCBS, LayerTypes.TypeIDs.PCCFBOV, LayerTypes.TypeIDs.PCCP, LayerTypes.TypeIDs.PCCPBOV, LayerTypes.TypeIDs.PCCR, LayerTypes.TypeIDs.PCCRC, LayerTypes.TypeIDs.PCCUBOV
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Covers the three PCC overlay ids and ACOV, and Overlay_Rigid_Pavement is not among them.
    ''' </summary>
    Public Shared Function IsOverlay(typeID As LayerTypes.TypeIDs) As Boolean
        Return (typeID = LayerTypes.TypeIDs.PCCFBOV OrElse typeID = LayerTypes.TypeIDs.PCCUBOV OrElse typeID = LayerTypes.TypeIDs.PCCPBOV OrElse typeID = LayerTypes.TypeIDs.ACOV)
    End Function
    Public Shared Function IsAC(typeID As LayerTypes.TypeIDs) As Boolean
        Return (typeID = LayerTypes.TypeIDs.AC OrElse typeID = LayerTypes.TypeIDs.ACOV)
    End Function
    ''' <summary>
    ''' Aluminum mat counts as unsurfaced here alongside UNS, while ST does not.
    ''' </summary>
    Public Shared Function IsUnsurfaced(typeID As LayerTypes.TypeIDs) As Boolean
        Return (typeID = LayerTypes.TypeIDs.UNS Or typeID = LayerTypes.TypeIDs.MAT)
    End Function

    ''' <summary>
    ''' Both the plain and the subbase variant count, and IsSeparation and IsDrainage below follow
    ''' the same pairing.
    ''' </summary>
    Public Shared Function IsGeotextile(typeID As LayerTypes.TypeIDs) As Boolean
        Return (typeID = LayerTypes.TypeIDs.GEO Or typeID = LayerTypes.TypeIDs.SUBBASE_GEOTEXTILE)
    End Function
    Public Shared Function IsSeparation(typeID As LayerTypes.TypeIDs) As Boolean
        Return (typeID = LayerTypes.TypeIDs.SEP Or typeID = LayerTypes.TypeIDs.SUBBASE_SEPARATION)
    End Function
    Public Shared Function IsDrainage(typeID As LayerTypes.TypeIDs) As Boolean
        Return (typeID = LayerTypes.TypeIDs.DRA Or typeID = LayerTypes.TypeIDs.SUBBASE_DRAINAGE)
    End Function
    Public Shared Function IsDrainageOrSeparation(typeID As LayerTypes.TypeIDs) As Boolean
        Return IsDrainage(typeID) Or IsSeparation(typeID)
    End Function
    Public Shared Function IsGeoOrMat(typeID As LayerTypes.TypeIDs) As Boolean
        Return IsGeotextile(typeID) Or typeID = LayerTypes.TypeIDs.MAT
    End Function
    Public Shared Function IsGeoOrBedrock(typeID As LayerTypes.TypeIDs) As Boolean
        Return IsGeotextile(typeID) Or typeID = LayerTypes.TypeIDs.BEDROCK
    End Function
    Public Shared Function IsGeoOrBedrockOrMat(typeID As LayerTypes.TypeIDs) As Boolean
        Return IsGeoOrMat(typeID) Or typeID = LayerTypes.TypeIDs.BEDROCK
    End Function
    ''' <summary>
    ''' True for either geotextile id, MAT, BEDROCK and UNKNOWN, and False for every other id,
    ''' including Geogrid and BondBreaker.
    ''' </summary>
    Public Shared Function IsNotSentToFortranLE(typeID As LayerTypes.TypeIDs) As Boolean
        Return IsGeoOrBedrockOrMat(typeID) Or typeID = LayerTypes.TypeIDs.UNKNOWN
    End Function
    Partial Public Class Natural_Subgrade
        ''' <summary>
        ''' Default modulus in MPa (15000 psi) whatever the material, the value the constructor
        ''' passes as DefModulus.
        ''' </summary>
        Private Const naturalSubgradeDefaultModulus As Double = 103.4214
    End Class
End Class
End Namespace
