Imports System.Runtime.InteropServices
Imports pcToolsCore.StaticLibraryTypes

''' <summary>
''' In version 1.6, updates for the pccTools to APE Was1.7 are defined in this module.
''' </summary>
''' <remarks></remarks>
Public Module Structures
    ''' <summary>
    ''' These limits are the SizeConst values of the fixed arrays below. Each one sets how many
    ''' elements are copied to and from the native side on every call. Changing one changes the size
    ''' of every record that uses it, and moves every explicit offset placed after such an array.
    ''' </summary>
    Private Const MAXVEHICLES As Integer = 1000
    Private Const MAXTIRES As Integer = 100
    Private Const MAXEVALPOINTS As Integer = 100
    Private Const MAXLAYERS As Integer = 100
    Private Const MAXEVALDEPTHS As Integer = 100
    Private Const MAXAPELAYERS As Integer = 20
    Private Const MAXDESIGNLAYERS As Integer = 20
    Private Const MAXREADINGS As Integer = 1000
    Private Const MAXLOWVOLUMELAYERS As Integer = 10
    ''' <summary>
    ''' These values are plain integers passed across as they are. Renumbering them changes the
    ''' meaning of any value already stored or sent.
    ''' </summary>
    Public Class EMAnalysisPavementModel
        Public Const CBR_K  As Integer = 0
        Public Const LE As Integer = 1
        Public Const LE_YULEA As Integer = 2
        Public Const LE_BELBEVIO5 As Integer = 3
        Public Const LE_JEDI As Integer = 4
    End Class

    ''' <summary>
    ''' Codes of strBackCalcPavementData: the pavement type (as the surface categories, flexible 0
    ''' and rigid 1), the k model of a rigid pavement (none chosen) and the layered elastic model
    ''' (as EMAnalysisPavementModel).
    ''' </summary>
    Public Enum PAVEMENT_TYPE
        K_FLEXIBLE = 0
        K_RIGID = 1
    End Enum

    Public Enum KMODEL_TYPE
        K_UNDEFINED = 0
    End Enum

    Public Enum PAVEMENT_MODEL
        PM_CHEV2004 = EMAnalysisPavementModel.LE
        PM_YULEAM = EMAnalysisPavementModel.LE_YULEA
    End Enum


    ''' <summary>
    ''' Flexible, AASHTO 1993 Design
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignFlexiblePavement


        ''' <summary>
        ''' In managed code, arrays and strings are object references. In an explicit layout each
        ''' one must sit at an offset that is a multiple of the pointer size and must not overlap
        ''' another field, or the type fails to load. Offset 0 meets both rules, and multiples of 8
        ''' are safe on 32- and 64-bit.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(0),
            Runtime.InteropServices.MarshalAs(
                Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignFlexiblePavementLayer                        'Flexible Pavement Layers                       size = 96 * 20                  = 1920

        ''' <summary>
        ''' InLayers fills bytes 0 to 1919 (20 layers × 96 bytes). This offset and the next are
        ''' therefore tied to MAXAPELAYERS and to the size of strDesignFlexiblePavementLayer.
        ''' Nothing recomputes them if either changes, so after such a change the count would land
        ''' inside the layer array.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1920)>
        Public InNumberOfLayers As Integer                                         'Number of pavement layers                      size = 4        Total = 1924
        ''' <summary>
        ''' InType follows the count directly, ending at 1928, a multiple of 8. That is why this
        ''' record has no filler, unlike the rigid, unsurfaced and MAT inputs.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1924)>
        Public InType As Integer                                                'EM4 Analysis type                              size = 4        Total = 1928


        ''' <summary>
        ''' Visual Basic does not allow a parameterless Sub New in a Structure, so the argument
        ''' exists only to give this constructor a signature, and its value is ignored. A value made
        ''' with Dim, or with New and no argument, leaves InLayers as Nothing.
        ''' </summary>
        Public Sub New(Placeholder As Integer)
            ' The upper bound is the last index, so MAXAPELAYERS - 1 gives exactly MAXAPELAYERS
            ' elements. That matches SizeConst, the number of elements the marshaler copies
            ' inline.
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Rigid, AASHTO 1993 Design
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignRigidPavement
        ''' <summary>
        ''' See the alignment rule at strDesignFlexiblePavement: the array reference must stay at an
        ''' aligned offset that no other field overlaps.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(0),
                    Runtime.InteropServices.MarshalAs(
                        Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignRigidPavementLayer                        'Rigid Pavement Layers                          size = 128 * 20                 = 2560
        ''' <summary>
        ''' The rigid layer array fills bytes 0 to 2559 (20 layers × 128 bytes). This offset moves
        ''' if MAXAPELAYERS or the layer size changes.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(2560)>
        Public InNumberOfLayers As Integer                                         'Number of pavement layers                      size = 4        Total = 2564
        ''' <summary>
        ''' This field holds no data. Its slot keeps the total at 2568 bytes, so removing it changes
        ''' the size the native side sees.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(2564)>
        Public Spacer1 As Integer                                                 'filler                                        size = 4        Total = 2568


        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' unsurfaced, AASHTO 1993 Design
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignUnsurfacedPavement
        <Runtime.InteropServices.FieldOffset(0),
         Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignUnsurfacedPavementLayer                        'Unsurfaced Pavement Layers                     size = 80 * 20                  = 1600
        ''' <summary>
        ''' The unsurfaced layer array fills bytes 0 to 1599 (20 layers × 80 bytes).
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1600)>
        Public InNumberOfLayers As Integer                                         'Number of pavement layers                      size = 4        Total = 1604
        ''' <summary>
        ''' This field holds no data and pairs with the count to make 8 bytes, ending the record at
        ''' 1608.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1604)>
        Public Spacer1 As Integer                                                  'filler                                         size = 4        Total = 1608


        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' MAT, AASHTO 1993 Design
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignMatPavement
        <Runtime.InteropServices.FieldOffset(0),
        Runtime.InteropServices.MarshalAs(
            Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignMatPavementLayer                        'MAT Layers                                     size = 80 * 20                  = 1600
        ''' <summary>
        ''' The MAT layer array fills bytes 0 to 1599 (20 layers × 80 bytes).
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1600)>
        Public InNumberOfLayers As Integer                                         'Number of pavement layers                      size = 4        Total = 1604
        <Runtime.InteropServices.FieldOffset(1604)>
        Public Spacer1 As Integer                                                 'filler                                         size = 4        Total = 1608


        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Flexible Pavement Result
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignFlexibleResult
        <Runtime.InteropServices.FieldOffset(0),
            Runtime.InteropServices.MarshalAs(
                Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignFlexibleResultLayer                                'Flexible Pavement Result Layers         size = 96 * 20          = 1920
        ''' <summary>
        ''' The result layer array fills bytes 0 to 1919 (20 layers × 96 bytes), so this double
        ''' starts 8-aligned.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1920)>
        Public AASHTOEstimatedESALS As Double                               'AASHTO Estimated ESALs (Millions)    size = 8                = 1928

        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Rigid Pavement Result
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignRigidResult
        <Runtime.InteropServices.FieldOffset(0),
            Runtime.InteropServices.MarshalAs(
                Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignRigidResultLayer                              'Rigid Pavement Result Layers           size = 80 * 20          = 1600
        ''' <summary>
        ''' The layer array fills bytes 0 to 1599 (20 × 80). The five doubles then follow in 8-byte
        ''' steps up to 1640.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1600)>
        Public PCCOverlayUnbound As Double                              'PCC Overlay - Unbound                  size = 8                = 1608
        <Runtime.InteropServices.FieldOffset(1608)>
        Public PCCOverlayPartiallyBonded As Double                      'PCC Overlay - Partially Bonded         size = 8                = 1616
        <Runtime.InteropServices.FieldOffset(1616)>
        Public PCCOverlayFullyBonded As Double                          'PCC Overlay - Fully Bonded             size = 8                = 1624
        <Runtime.InteropServices.FieldOffset(1624)>
        Public ACOverlay As Double                                      'AC Overlay                             size = 8                = 1632
        <Runtime.InteropServices.FieldOffset(1632)>
        Public AASHTOEstimatedESALS As Double                           'AASHTO Estimated ESALs (Millions)      size = 8                = 1640
        ''' <summary>
        ''' numlayers and Spacer1 together fill the last 8 bytes, ending at 1648.
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1640)>
        Public numlayers As Integer                                         'num of layers considered for overlay   size = 4                = 1644
        <Runtime.InteropServices.FieldOffset(1644)>
        Public Spacer1 As Integer                                           'filler                                 size = 4                = 1648

        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure
    ''' <summary>
    ''' LE Pavement Design
    ''' </summary>
    ''' <remarks></remarks>

    <System.Serializable(),
StructLayout(LayoutKind.Explicit)>
    Public Structure strDesignLEPavement
        <FieldOffset(0)>
        Public numLayers As Integer                                         'the number of layers in the pavement
        <FieldOffset(4)>
        Public numSeasons As Integer                                         'the number of seasons in the pavement
        <FieldOffset(8)>
        Public idpav As Integer                                              'unique number for pavement (for now not used)
        <FieldOffset(12)>
        Public idxlayer As Integer
        <FieldOffset(16)>
        Public idxtoplayer As Integer
        <FieldOffset(20)>
        Public idxbottomlayer As Integer
        ''' <summary>
        ''' The six 4-byte header fields end at 24, a multiple of 8, so the array reference starts
        ''' on an aligned offset. Each strDesignLELayer ends at byte 112, so 240 layers take 26880
        ''' bytes and the record is 26904 bytes.
        ''' </summary>
        <FieldOffset(24),
        MarshalAs(UnmanagedType.ByValArray, SizeConst:=240)>
        Public DesignLELayer() As strDesignLELayer

        ''' <summary>
        ''' The 240 here is a literal, not one of the module constants, so it and the SizeConst of
        ''' 240 above must be changed together.
        ''' </summary>
        Public Sub New(PlaceHolder As Integer)
            ReDim DesignLELayer(240 - 1)
        End Sub
    End Structure
    ''' <summary>
    ''' LE Pavement Design with Default Layers
    ''' </summary>
    ''' <remarks></remarks>

    <System.Serializable(),
StructLayout(LayoutKind.Explicit)>
    Public Structure strDesignLEDefaultPavement
        <FieldOffset(0)>
        Public numLayers As Integer                                         'the number of layers in the pavement
        <FieldOffset(4)>
        Public numSeasons As Integer                                         'the number of seasons in the pavement
        <FieldOffset(8)>
        Public idpav As Integer                                              'unique number for pavement (for now not used)
        <FieldOffset(12)>
        Public idxlayer As Integer
        <FieldOffset(16)>
        Public idxtoplayer As Integer
        <FieldOffset(20)>
        Public idxbottomlayer As Integer
        ''' <summary>
        ''' This record has the same header as strDesignLEPavement but holds only MAXAPELAYERS (20)
        ''' layers: 20 × 112 = 2240 bytes, 2264 in all. The two types are not interchangeable across
        ''' the native boundary.
        ''' </summary>
        <FieldOffset(24),
        MarshalAs(UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public DesignLELayer() As strDesignLELayer

        Public Sub New(PlaceHolder As Integer)
            ReDim DesignLELayer(MAXAPELAYERS - 1)
        End Sub
    End Structure
    ''' <summary>
    ''' Compaction
    ''' </summary>
    ''' <remarks></remarks>
    'Compaction
    <System.Serializable,
     System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strCompactionPavement
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public PavementType As Integer
        <System.Runtime.InteropServices.FieldOffset(4)>
        Public NumLayers As Integer                               'number of layers
        ''' <summary>
        ''' The two integers end at byte 8, so the array reference starts on an aligned offset.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(8),
        System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public PavementStr() As strCompactionLayer
        'Pavement Layers                            size=148*20      = 2960

        Public Sub New(PlaceHolder As Integer)
            ' The bound is the last index, so this allocates the MAXAPELAYERS elements that
            ' SizeConst requires; a default value leaves the array as Nothing.
            ReDim PavementStr(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' unsurfaced Pavement Result
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignUnsurfacedResult
        <Runtime.InteropServices.FieldOffset(0),
            Runtime.InteropServices.MarshalAs(
                Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignUnsurfacedResultLayer                         'unsurfaced Pavement Result Layers      size = 80 * 20          = 1600
        ''' <summary>
        ''' The layer array fills bytes 0 to 1599 (20 × 80).
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1600)>
        Public MinimumSurfaceCBRRequired As Double                      'Minimum Surface CBR Required           size = 8                = 1608
        <Runtime.InteropServices.FieldOffset(1608)>
        Public MinimumAggregateSurfaceCBRRequired As Double             'Minimum Aggregate Surface CBR Required size = 8                = 1616

        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' MAT Pavement Result
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure strDesignMatResult
        <Runtime.InteropServices.FieldOffset(0),
         Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public InLayers() As strDesignMatResultLayer         'Mat Pavement Result Layers                    size = 80 * 20          = 1600
        ''' <summary>
        ''' The layer array fills bytes 0 to 1599 (20 × 80).
        ''' </summary>
        <Runtime.InteropServices.FieldOffset(1600)>
        Public MinimumSurfaceCBRRequired As Double        'Minimum Surface CBR Required                  size = 8                = 1608
        <Runtime.InteropServices.FieldOffset(1608)>
        Public MinimumAggregateSurfaceCBRRequired As Double   'Minimum Aggregate Surface CBR Required   size = 8                = 1616

        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Loading Vehicle
    ''' </summary>
    ''' <remarks></remarks>
    'Vehicle Loading
    <System.Serializable> _
    Public Structure strVehicleData
        ''' <summary>
        ''' There is no StructLayout attribute, and Visual Basic structures default to sequential
        ''' layout. Declaration order is therefore the native field order: reordering, inserting or
        ''' removing a field moves every later one.
        ''' </summary>
        Public MAXLOAD As Double                            'weight of truck in MAXLOAD                     size = 8        Total = 8
        Public MINLOAD As Double                            'weight of truck in MINLOAD                     size = 8        Total = 16
        Public STDLOAD As Double                            'weight based on standard                      size = 8        Total = 24
        Public NEVAL As Integer                             'number of evaluation points                   size = 4        Total = 28
        Public NTIRES As Integer                            'number of tires                               size = 4        Total = 32
        Public VehicleType As Integer                       'very high = 1, high = 2, medium = 3, low = 4  size = 4        Total = 36
        Public SurfaceGroupNumber As Integer                'vehicle group number for surface load.        size = 4        Total = 40
        Public BaseGroupNumber As Integer                   'vehicle group number for base loading.        size = 4        Total = 44
        ''' <summary>
        ''' The six integers fill 24 bytes, so Tires begins at byte 48, on an 8-byte boundary after
        ''' the three doubles.
        ''' </summary>
        Public Spacer3 As Integer                           '4 byte filler                                 size = 4        Total = 48

        ''' <summary>
        ''' All MAXTIRES elements are copied every time, whatever NTIRES holds.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXTIRES)>
        Public Tires() As strTireData                       'tire data                                     size = 72*MAXTIRES = 72*100  = 7200
        ''' <summary>
        ''' All MAXEVALPOINTS points are always copied. Each is two doubles (16 bytes), so the array
        ''' takes 1600 bytes whatever NEVAL holds.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXEVALPOINTS)>
        Public Points() As strEvaluationPoint               'Evaluation Point Data                         size = 16*MAXEVALPOINTS = 16*100 = 1600
        ''' <summary>
        ''' With SizeConst 40 the buffer includes the terminating null, so at most 39 characters
        ''' reach the native side and longer strings are cut.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public Id As String                                  'vehicle ID                                    size = 40       Total = 9008
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=120)>
        Public Name As String                               'vehicle name                                  size = 120      Total = 9128


        ''' <summary>
        ''' Both arrays must be allocated before marshaling. Id and Name stay Nothing until they are
        ''' set.
        ''' </summary>
        Public Sub New(PlaceHolder As Integer)
            ReDim Tires(MAXTIRES - 1)
            ReDim Points(MAXEVALPOINTS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Sequential layout. Each strLedLayerData is 56 bytes (five doubles and four integers), so
    ''' InLayers takes 100 × 56 = 5600 bytes, all copied whatever InNumberOfLayers holds.
    ''' </summary>
    <System.Serializable>
    Public Structure StrLedPavementData
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public InLayers() As strLedLayerData             'LED Layers Data
        Public InNumberOfLayers As Integer              'Number of pavement layers            size = 4
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public InChkLayer() As Integer                   'Check Layer Data                     size = 4*numlayers
        ''' <summary>
        ''' With the count (4 bytes) and InChkLayer (400 bytes) after the 5600-byte layer array, the
        ''' three fillers make 5600 + 4 + 400 + 12 = 6016 bytes, a multiple of 8.
        ''' </summary>
        Public Spacer1 As Integer                       'filler                               size = 4
        Public Spacer2 As Integer                       'filler                               size = 4
        Public Spacer3 As Integer                       'filler                               size = 4

        Public Sub New(Placeholder As Integer)
            ReDim InLayers(MAXLAYERS - 1)
            ReDim InChkLayer(MAXLAYERS - 1)
        End Sub
    End Structure

    <System.Serializable,
     System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure StrLEDCalcDepths
        ''' <summary>
        ''' The capacity comes from MAXLAYERS: 100 doubles, or 800 bytes.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0),
         System.Runtime.InteropServices.MarshalAs(
             System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public InEvalDepths() As Double                 'LED Eval Depths                      size = 8 * numpoints  = 800

        ''' <summary>
        ''' The argument is only there because a Structure cannot declare a parameterless Sub New;
        ''' its value is ignored.
        ''' </summary>
        Public Sub New(dummy As Integer)
            ReDim InEvalDepths(MAXLAYERS - 1)
        End Sub
    End Structure

    <System.Serializable>
    Public Structure strFWD

        ''' <summary>
        ''' Each StrSensor is two doubles (16 bytes), so the 100 sensors take 1600 bytes. All 100
        ''' are copied whatever NumberOfSensors holds.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public Sensors() As StrSensor
        Public Force As Double
        Public Radius As Double
        Public NumberOfSensors As Integer
        ''' <summary>
        ''' This filler pairs with NumberOfSensors to make 8 bytes before ID.
        ''' </summary>
        Public Spacer As Integer
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String

        Public Sub New(PlaceHolder As Integer)
            ReDim Sensors(MAXLAYERS - 1)
        End Sub

    End Structure

    <System.Serializable>
    Public Structure strBackCalcPavementData
        ''' <summary>
        ''' Each StrBackCalcLayerData is 88 bytes, so the 100 layers take 8800 bytes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public Layers() As StrBackCalcLayerData
        Public NumberOfLayers As Integer
        Public PavementType As Integer
        Public KModel As Integer
        Public PavementModel As Integer
        Public Sub New(PlaceHolder As Integer)
            ReDim Layers(MAXLAYERS - 1)
        End Sub
    End Structure
    <System.Serializable>
    Public Structure strBackCalcOutputData
        Public BasinPercentError As Double      '8
        Public ModulusPercentError As Double    '8
        Public RMSEBasin As Double              '8
        Public RMSEModulus As Double            '8
        ''' <summary>
        ''' These two iteration arrays are sized by MAXLAYERS, so each has 100 slots.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public RMSEBasinIteration() As Double   '800
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public RMSEModulusIteration() As Double '800
        ''' <summary>
        ''' This is flattened to one dimension of MAXLAYERS × MAXLAYERS = 10000 doubles, or 80000
        ''' bytes. Nothing in the declaration fixes which index is the row and which the column, so
        ''' keep the order used wherever the array is read or filled.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS * MAXLAYERS)>
        Public ModulusPercentErrorPerLayer() As Double    '80000
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public MeasuredDeflections() As Double                           '800
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS * MAXLAYERS)>
        Public ComputedDeflections() As Double            '80000
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS * MAXLAYERS)>
        Public ComputedModulus() As Double                '80000
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public LayerModulusHitLowerLimit() As Integer  '400 bytes
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public LayerModulusHitUpperLimit() As Integer  '400 bytes
        Public NumberOfIterations As Integer            '4 bytes
        ''' <summary>
        ''' This filler pairs with NumberOfIterations, keeping the total a multiple of 8.
        ''' </summary>
        Public Spacer As Integer                        '4 bytes

        ''' <summary>
        ''' All eight arrays must be allocated here, or the one left out stays Nothing. The three
        ''' 10000-element arrays alone take 240000 bytes, so this record is large to copy on each
        ''' call.
        ''' </summary>
        Public Sub New(PlaceHolder As Integer)
            ReDim RMSEBasinIteration(MAXLAYERS - 1)
            ReDim RMSEModulusIteration(MAXLAYERS - 1)
            ReDim ModulusPercentErrorPerLayer(MAXLAYERS * MAXLAYERS - 1)
            ReDim MeasuredDeflections(MAXLAYERS - 1)
            ReDim ComputedDeflections(MAXLAYERS * MAXLAYERS - 1)
            ReDim ComputedModulus(MAXLAYERS * MAXLAYERS - 1)
            ReDim LayerModulusHitLowerLimit(MAXLAYERS - 1)
            ReDim LayerModulusHitUpperLimit(MAXLAYERS - 1)
        End Sub
    End Structure

    <Serializable()>
    Public Structure strLEPavementData
        ''' <summary>
        ''' Each strLeLayerData is 64 bytes, including its two obsolete fields, so the layers take
        ''' 6400 bytes.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(
            Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public Layers() As strLeLayerData
        Public PavementType As Integer
        Public NumberOfLayers As Integer

        Public Sub New(PlaceHolder As Integer)
            ReDim Layers(MAXLAYERS - 1)
        End Sub
    End Structure
    ''' <summary>
    ''' APE Flexible, Unsurfaced, and MAT Input (changes kept up to date with APEFW.H)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable> _
    Public Structure strAPEFlexibleUnsurfacedMATPavement
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public Layers() As strAPEFlexibleUnsurfacedMATLayer             'Flexible Unsurfaced MAT Pavement Layers       size = 80 * 20          = 1600
        ''' <summary>
        ''' NUMLAYERS and Spacer1 together fill 8 bytes after the layer array.
        ''' </summary>
        Public NUMLAYERS As Integer                                     'Number of pavement layers                     size = 4 + 4 spacer     = 1608
        Public Spacer1 As Integer                                       'filler                                        size = 4                = 1612
        Public Sub New(PlaceHolder As Integer)
            ReDim Layers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    <System.Serializable>
    Public Structure strAPEFlexibleResult
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public Layers() As strAPEFlexibleLayerResult                    'Flexible Result Pavement Layers               size = 120 * 20         = 2400
        Public ALLOWABLEGROSSLOAD As Double                             'Current Allowable Gross Response            size = 8                = 2408
        Public ALLOWABLEPASSES As Double                                'Current Allowable passes for Load           size = 8                = 2416
        Public FROSTALLOWABLEGROSSLOAD As Double                        'Current Allowable Gross Response            size = 8                = 2424
        Public FROSTALLOWABLEPASSES As Double                           'Current Allowable passes for Load           size = 8                = 2432
        Public ACN As Double                                            'Current ACN for Non-Frost Affected Period     size = 8                = 2440
        Public PCN As Double                                            'Current PCN for Non-Frost Period            size = 8                = 2448
        Public FROSTACN As Double                                       '                                              size = 8                = 2456
        Public FROSTPCN As Double                                       'Current PCN for Frost Affected Period       size = 8                = 2464
        Public ANALYSISPASSES As Double                                 '                                              size = 8           Total = 2472
        Public FROSTANALYSISPASSES As Double                            '                                              size = 8           Total = 2480
        Public ANALYSISLOADFORPASSES As Double                          '                                              size = 8           Total = 2488
        Public ACOVERLAY As Double                                      'New Overlay Thickness Recommendation        size = 8                = 2496
        Public FROSTACOVERLAY As Double                                 'New Overlay Thickness Recommendation For Frost Affected Subgrade    size=8    =2504
        Public NUMLAYERS As Integer                                     'Number Of Pavement Layers                   size = 4 + 4 spacer     = 2512
        Public CONTROLLINGLAYER As Integer                              '                                              size = 4           Total = 2516
        Public FROSTCONTROLLINGLAYER As Integer                         '                                              size = 4           Total = 2520
        Public Spacer1 As Integer                                       '                                              size = 4           Total = 2524
        ''' <summary>
        ''' With SizeConst 16, at most 15 characters reach the native side.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)>
        Public PCNSTRING As String                                      'pcn string for current rating               size = 16               = 2540
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)>
        Public FROSTPCNSTRING As String                                 '                                              size = 16          Total = 2556
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public IDCONTROLLINGLAYER As String                             'Identifier of Controlling Layer             size = 40               = 2596
        <System.Runtime.InteropServices.MarshalAs(
        System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public IDFROSTCONTROLLINGLAYER As String                        '                                              size = 40          Total = 2636
        Public Sub New(PlaceHolder As Integer)
            ReDim Layers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    <System.Serializable()> _
    Public Structure strAPELowVolumeFlexiblePavement
        ''' <summary>
        ''' MAXLOWVOLUMELAYERS (10) layers of 64 bytes each (six doubles and four integers) take 640
        ''' bytes. The count and three fillers add 16, for 656.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLOWVOLUMELAYERS)>
        Public Layers() As strAPELowVolumeFlexibleLayer
        Public NumLayers As Integer
        Public Spacer1 As Integer
        Public Spacer2 As Integer
        Public Spacer3 As Integer

        Public Sub New(Placeholder As Integer)
            ReDim Layers(MAXLOWVOLUMELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' APE Rigid Input (Differences from SMS04:  Interface condition is no longer the expanded interface condition 1 or 2, just 1 or 2)
    ''' (Changes kept up to date with APEFW.H (as of 8/19/2004, only change is to remove expanded interface condition 1 and 2 -- these are now just considered to be 1 and 2)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure strAPERigidPavement
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public Layers() As strAPERigidLayer             'Rigid Pavement Layers                         size = 128 * 20         = 2560
        Public NUMLAYERS As Integer                     'Number Of Pavement Layers                     size = 4 + 4 spacer     = 2568

        Public Spacer1 As Integer                       'filler                                        size = 4                = 2572

        Public Sub New(PlaceHolder As Integer)
            ReDim Layers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' APE Unsurfaced, and MAT Output (changes kept up to date with APEFW.H
    ''' (as of 8/19/2004, Changes are making Mininum Surface CBR and Minimum Aggregate or Subbase CBR return variables instead of input)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure strAPEUnsurfacedMATResult
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXAPELAYERS)>
        Public Layers() As strAPEUnsurfacedMATLayerResult       'Unsurfaced,MAT Result Data                           size = 88 * 20          = 1760
        Public ALLOWABLEGROSSLOAD As Double     'Allowable Gross Load (for repets / coverages)        size = 8                = 1768
        Public ALLOWABLEPASSES As Double        'Allowable passes (for repetitions / coverages)       size = 8                = 1776
        Public FROSTALLOWABLEGROSSLOAD As Double        'Allowable Gross Load (for repets / coverages)        size = 8                = 1784
        Public FROSTALLOWABLEPASSES As Double   'Allowable passes (for repetitions / coverages)       size = 8                = 1792
        Public ANALYSISPASSES As Double         '                                                     size = 8           Total = 1800
        Public FROSTANALYSISPASSES As Double    '                                                     size = 8           Total = 1808
        Public NUMLAYERS As Integer             'Number Of Pavement Layers                            size = 4                = 1812
        Public CONTROLLINGLAYER As Integer      '                                                     size = 4           Total = 1816
        Public FROSTCONTROLLINGLAYER As Integer '                                                     size = 4           Total = 1820
        Public Spacer1 As Integer               '                                                     size = 4           Total = 1824
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public CONTROLLINGLAYERID As String
        '                                               size = 40          Total = 1864
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public FROSTCONTROLLINGLAYERID As String
        '                       size = 40          Total = 1904

        Public Sub New(PlaceHolder As Integer)
            ReDim Layers(MAXAPELAYERS - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Frost Data Input 1/11/02 (Changes kept up to date with APEFW.H)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure FrostData
        ''' <summary>
        ''' Each LayerData is 32 bytes (three doubles and two integers), so the 100 frost layers
        ''' take 3200 bytes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public FrostLayers() As LayerData
        Public MEANANNUALTEMPERATURE As Double                  'Mean Annual Temperature (from climate data) by design region
        Public MEANANNUALFREEZINGDEGREEDAYS As Double           'Mean Annual Freezing Degree Days
        Public STDDEVMEANANNUALFREEZINGDEGREEDAYS As Double     'Standard Deviation Mean Annual Freezing Degree Days
        Public MEANLEANGTHFREEZINGSEASON As Double              'Mean Length Freezing Season
        Public STDDEVMEANLENGTHFREEZINGSEASON As Double         'Standard Deviation Mean Length Freezing Season
        'Pavement Layers
        Public NUMLAYERS As Integer
        ''' <summary>
        ''' SPACER pairs with NUMLAYERS to make 8 bytes, ending the record at 3248.
        ''' </summary>
        Public SPACER As Integer

        Public Sub New(PlaceHolder As Integer)
            ReDim FrostLayers(MAXLAYERS - 1)
        End Sub
    End Structure
    ''' <summary>
    ''' pccTools DCP Input
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure pcDCPTest
        Public STARTINGDEPTH As Double                  'Starting Depth, inches
        Public ZEROBLOWREADING As Double                'Zero Blow Reading, inches
        Public SURFACEDEPTH As Double                   'Depth to Pavement Surface, inches
        Public ALTITUDE As Double                       'Altitude
        Public JOINLAYERSTOLERANCE As Double            'less than this amount the layers are joined
        ''' <summary>
        ''' UnmanagedType.Bool is a 4-byte value: 0 reads back as False and any nonzero value as
        ''' True. The two flags take 8 bytes, so TestName starts at byte 48, after the five doubles.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.Bool)>
        Public checked As Boolean                              'Checked Boolean
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.Bool)>
        Public selected As Boolean                             'selected Boolean
        ''' <summary>
        ''' The three location and name strings each hold at most 31 characters.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
   Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public TestName As String
        <System.Runtime.InteropServices.MarshalAs(
            Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public Latitude As String                              'Latitude for Picture Map purposes              Size=32
        <System.Runtime.InteropServices.MarshalAs(
           Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)>
        Public Longitude As String                             'Longitude for Picture Map purposes             Size=32
        ''' <summary>
        ''' Each pcDCPReading is 72 bytes (seven doubles and four integers). The 1000 readings
        ''' therefore take 72000 bytes and are all copied whatever NUMBERREADINGS holds.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXREADINGS)>
        Public DCPREADINGS() As pcDCPReading                    'DCP Readings by depth (see above)
        ''' <summary>
        ''' Each NEWDCPLayer is 64 bytes, so the 100 layers take 6400 bytes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public TESTLAYERS() As NEWDCPLayer               'DCP Readings Layers (see above)
        Public NUMBERLAYERS As Integer                  'Number of Layers created
        Public TESTNUMBER As Integer                    'Test Identification Number
        Public HAMMER As Integer                        'Hammer Type
        Public CORRELATION As Integer                   'Correlaction
        Public NUMBERREADINGS As Integer                'Number of DCP Readings
        ''' <summary>
        ''' SPACER brings the trailing integers to six, 24 bytes, a multiple of 8.
        ''' </summary>
        Public SPACER As Integer                               'Integer Spacer

        ''' <summary>
        ''' The strings stay Nothing until they are set; only the two arrays are allocated here.
        ''' </summary>
        Public Sub New(PlaceHolder As Integer)
            ReDim DCPREADINGS(MAXREADINGS - 1)
            ReDim TESTLAYERS(MAXLAYERS - 1)
        End Sub
    End Structure
    ''' <summary>
    ''' For DCP pavemetwise processing (for use in the DCP Algorithm module
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure myDCPInput
        ''' <summary>
        ''' Each myDCPReading is 24 bytes (one double and four integers), so the 1000 readings take
        ''' 24000 bytes.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXREADINGS)>
        Public READINGS() As myDCPReading
        Public JOINLAYERSTOLERANCE As Double
        Public NUMBERREADINGS As Integer
        ''' <summary>
        ''' myDCPOutput and myManualDCPLayers each have room for MAXLAYERS (100) layers.
        ''' </summary>
        Public MAXIMUMNUMBERLAYERS As Integer
        Public CALCLAYERCBROPTION As Integer
        Public UNITS As Integer
        Public Sub New(PlaceHolder As Integer)
            ReDim READINGS(MAXREADINGS - 1)
        End Sub
    End Structure
    <System.Serializable()> _
    Public Structure myDCPOutput
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public LAYERS() As myDCPLayer
        Public FINALJOINLAYERSTOLERANCE As Double
        Public NUMBERLAYERS As Integer
        ''' <summary>
        ''' SPACER pairs with NUMBERLAYERS, keeping the record a multiple of 8.
        ''' </summary>
        Public SPACER As Integer

        Public Sub New(PlaceHolder As Integer)
            ReDim LAYERS(MAXLAYERS - 1)
        End Sub
    End Structure
    <System.Serializable()> _
    Public Structure myManualDCPLayers
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAXLAYERS)>
        Public LAYERS() As myDCPLayer        'Output
        Public NUMBERLAYERS As Integer      'Both (in, out)
        Public SPACER As Integer            'unused here

        Public Sub New(PlaceHolder As Integer)
            ReDim LAYERS(MAXLAYERS - 1)
        End Sub
    End Structure
    <Serializable(),
        StructLayout(LayoutKind.Explicit)>
    Public Structure DesignFlexibleLayerGridProperties
        <FieldOffset(0)>
        Public LayerType As Integer
        '                                                0=Surface
        '                                                1=Base
        '                                                2=Subbase
        '                                                3=Subgrade 
        <FieldOffset(4)>
        Public Ranking As Integer                               'the layer numbers layer ranking (its position) size = 4
        <FieldOffset(8)>
        Public Deleteable As Integer                            'size = 4
        <FieldOffset(12)>
        Public Movable As Integer                               'size = 4
        <FieldOffset(16)>
        Public Duplicate As Integer                             'size = 4
        <FieldOffset(20)>
        Public Parent As Integer                                'size = 4          Total = 24
    End Structure


    ''' <summary>
    ''' Layer Data to Send out to the DCP Module
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure LayerData
        Public THICKNESS As Double
        Public DryWeight As Double
        Public MOISTURE As Double
        Public MATERIALTYPE As Integer
        Public SPACER As Integer
    End Structure

    ''' <summary>
    ''' DCP Layers
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure NEWDCPLayer
        Public THICKNESS As Double                      'layer thickness in inches (used in estimating modulus)
        Public STARTINGDEPTH As Double                  'starting depth for layer (inches)
        Public ENDINGDEPTH As Double                    'ending depth for layer (inches)
        Public CBR As Double                            'layer CBR value
        Public KVALUE As Double                         'layer K value
        Public BEARINGCAPACITY As Double                'layer bearing capacity
        Public MODULUS As Double                        'layer stiffness modulus
        Public MATERIALTYPE As Integer                  'surface = 0; subgrade = 1
        Public LAYERNUMBER As Integer
    End Structure

    ''' <summary>
    ''' Back Calculation Structures
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure StrBackCalcAnalysisData
        ''' <summary>
        ''' Six doubles (48 bytes) are followed by ten integers (40 bytes), so spacer at 84 ends the
        ''' record at 88, a multiple of 8.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public TotalDeflectionError As Double                   'size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public TotalModulusError As Double                      'size = 8                      Total = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public AbsoluteMinimumModulus As Double                 'size = 8                      Total = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public AbsoluteMaximumModulus As Double                 'size = 8                      Total = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public AbsoluteMinimumKValue As Double                  'size = 8                      Total = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public AbsoluteMaximumKValue As Double                  'size = 8                      Total = 48

        <System.Runtime.InteropServices.FieldOffset(48)>
        Public MaxNumberOfIterations As Integer                 'size = 4                      Total = 52
        <System.Runtime.InteropServices.FieldOffset(52)>
        Public StayWithinLimits As Integer                      'size = 4                      Total = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public ExpertMode As Integer                            'size = 4                      Total = 60
        <System.Runtime.InteropServices.FieldOffset(60)>
        Public NeuralNetwork As Integer                         'size = 4                      Total = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public ResetESeed As Integer                            'size = 4                      Total = 68

        <System.Runtime.InteropServices.FieldOffset(68)>
        Public RMSECheckBasin As Integer                        'size = 4                      Total = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public RMSECheckModuli As Integer                       'size = 4                      Total = 76
        <System.Runtime.InteropServices.FieldOffset(76)>
        Public RMSEAndOr As Integer                             'size = 4                      Total = 80

        <System.Runtime.InteropServices.FieldOffset(80)>
        Public IterationExitCriteria As Integer                 'size = 4                      Total = 84
        <System.Runtime.InteropServices.FieldOffset(84)>
        Public spacer As Integer                                'size = 4                      Total = 88
    End Structure
    <System.Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure StrBackCalcLayerData
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public Thickness As Double                              'size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public Modulus As Double                                'size = 8                      Total = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public PoissonsRatio As Double                          'size = 8                      Total = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InterfaceCondition As Double                     'size = 8                      Total = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public BackModulus As Double                            'size = 8                      Total = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public MinModulus As Double                             'size = 8                      Total = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public MaxModulus As Double                             'size = 8                      Total = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public LayerType As Integer                             'size = 4                      Total = 60
        <System.Runtime.InteropServices.FieldOffset(60)>
        Public MaterialType As Integer                          'size = 4                      Total = 64

        <System.Runtime.InteropServices.FieldOffset(64)>
        Public Compute As Integer                               'size = 4                      Total = 68
        <System.Runtime.InteropServices.FieldOffset(68)>
        Public FrostCode As Integer                             'size = 4                      Total = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public InterfaceCode As Integer                         'size = 4                      Total = 76
        <System.Runtime.InteropServices.FieldOffset(76)>
        Public SurfaceId As Integer                     'added to set a control stress index for the surface layer backcalculation
        'size = 4                      Total = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public SubgradeId As Integer                    'added to set a target Moduli for the subgrade.  This input comes from testing through PVMINT.dll
        'size = 4                      Total = 84
        <System.Runtime.InteropServices.FieldOffset(84)>
        Public ApplyModulusLimits As Integer    'size = 4                      Total = 88

    End Structure
    <System.Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
    Public Structure StrLayer
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public BaseEFactor As Double                    'size = 8      '#11.31.04 384 I added this line so the E GB would be passed back
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public SubbaseEFactor As Double                 'size = 8      '#11.31.04 392 I added this line so the E SB would be passed back
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public RequiredThickness As Double              'size = 8      Total = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public EquivalentThickness As Double            'size = 8      Total = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public MinimumThickness As Double               'size = 8      Total = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public DesignThickness As Double                'size = 8      Total = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public Strength As Double                       'size = 8      Total = 56
        ''' <summary>
        ''' Offset 56 is a multiple of 8, as an object reference in an explicit layout requires. The
        ''' string holds at most 39 characters, and the record ends at byte 96.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(56),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public LayerTypeId As String                'size = 40     Total = 96
    End Structure

    <System.Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)> _
Public Structure StrSensor
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public Offset As Double
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public Deflection As Double

    End Structure

    ''' <summary>
    ''' these are structures for use in taking Manual DCP inputs (from DCR and the older Broms algorithm (whose point in nolonger made (#11.31.04)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure myDCPLayer
        Public STARTINGDEPTH As Double                  'starting depth for the dcp layer in inches
        Public THICKNESS As Double                      'layer thickness in inches
        Public CBR As Double                            'layer CBR
        Public KVALUE As Double                         'layer K value
        Public BEARINGCAPACITY As Double                'bearing capacity value
        Public MODULUS As Double                        'stiffness modulus
        Public LAYERNUMBER As Integer                   'the DCP layer number
        Public SPACER As Integer
    End Structure
    <System.Serializable()> _
    Public Structure myDCPReading
        Public PENETRATION As Double
        Public BLOWS As Integer
        Public HAMMERTYPE As Integer
        Public CORRELATION As Integer
        Public SPACER As Integer
    End Structure
    ''' <summary>
    ''' Blows, Penetration, etc input
    ''' </summary>
    ''' <remarks></remarks>

    <System.Serializable()> _
    Public Structure pcDCPReading                   'pavement data
        Public PENETRATION As Double                '#11.31.05 changed name from DEPTH to Penetration.  The 5 we work with are not depths but increments of depth (penetration)
        Public STRENGTH As Double                   'Could be CBR, or Kvalue or more, depending in what we back out of the formula equation
        Public CBR As Double
        Public DEPTH As Double
        Public MODULUS As Double
        Public BEARINGCAPACITY As Double
        Public KVALUE As Double                         'once DCP data is converted to moduli, we need kvalue, also
        Public BLOWS As Integer

        Public SORTNUMBER As Integer                    'sort number to determine what goes into what layer (DCPLayers)

        Public HAMMER As Integer                        '   hammer type (8-1973, 10-1985)
        Public CORRELATION As Integer                   '   correlation type (1-Minnesota, 2-Ohio, 3,CA)
    End Structure
    <Serializable()>
    Public Structure strAPEFlexibleAnalysis
        Public EVALUATIONLOAD As Double                     'Current Allowable Gross Response            size = 8
        Public EVALUATIONPASSES As Double                   'Current Allowable passes for Load           size = 8           Total = 16
        Public FROSTDEPTH As Double                         'size = 8          Total = 24
        Public WANDERWIDTH As Double                        'size = 8          Total = 32
        Public PAVEMENTCONDITIONINDEX As Double             'size = 8          Total = 40
        Public CONSIDERFROST As Integer                     'size = 4          Total = 44
        Public PERFORMOVERLAYCALC As Integer                'size = 4          Total = 48
        Public THAWSTART As Integer                         'size = 4          Total = 52
        Public THAWEND As Integer                           'size = 4          Total = 56
        Public PAVEMENTUSE As Integer                       'size = 4          Total = 60
        Public TRAFFICAREA As Integer                       'size = 4          Total = 64
        Public CBRCRITERIA As Integer                       'size = 4          Total = 68
        Public Spacer As Integer                            'size = 4          Total = 72

    End Structure
    <Serializable()>
    Public Structure strAPEFlexibleLayerResult
        'APMCALC.H
        'Flexible Layer Result Structure
        Public PSEUDOTHICKNESS As Double                    'pseudo thickness                       size = 8           Total = 8
        Public CBR As Double                                'CBR
        Public ALLOWABLELOAD As Double                      'allowable load                         size = 8
        Public ALLOWABLEPASSES As Double                    'allowable passes                       size = 8
        Public FROSTALLOWABLELOAD As Double                 'frost allowable load                   size = 8
        Public FROSTALLOWABLEPASSES As Double               'frost allowable passes                 size = 8
        Public MINIMUMTHICKNESS As Double                   'minimum thickness                      size = 8
        Public EQUIVALENCYFACTOR As Double                  'equivalency factor                     size = 8
        Public EXTRAASPHALT As Double                       '                                       size = 8
        Public EXTRABASE As Double                          '                                       size = 8           Total = 80
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                                size=40            Total = 120
        '#11.31.05
        Public PSEUDOASPHALTTHICKNESS As Double             '                                       size = 8           Total = 128
        Public PSEUDOBASETHICKNESS As Double                '                                       size = 8           Total = 136
        Public PSEUDOSUBBASETHICKNESS As Double             '                                       size = 8           Total = 144
        Public PSEUDOSUBGRADETHICKNESS As Double            '                                       size = 8           Total = 152
    End Structure
    ''' <summary>
    ''' APE Flexible, Unsurfaced, and MAT Input Layer Structure (changes kept up to date with APEFW.H)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    Public Structure strAPEFlexibleUnsurfacedMATLayer
        'APEFW.H
        'APE Unsurfaced Layer Input
        Public THICKNESS As Double      'layer thickness (size = 8)
        Public CBR As Double            'CBR (size = 8)                      Total = 16
        Public DryWeight As Double      'Unit Dry Weight - on Input         Total = 24
        Public MOISTURECONTENT As Double                                    'Total = 32
        Public LAYERTYPE As Integer                                         'Total = 36
        Public MATERIALTYPE As Integer                                      'Total = 40
        Public FROSTCODE As Integer                                         'Total = 44
        Public Spacer1 As Integer                                          'Total = 48
        <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)> _
        Public ID As String             'size = 40
        '                               Total = 88
    End Structure

    <System.Serializable()> _
    Public Structure strAPELowVolumeFlexibleLayer
        Public inThickness As Double
        Public inMinimumThickness As Double
        Public CBR As Double
        Public EquivalencyFactor As Double
        Public lbft3Density As Double
        Public MoistureContent As Double
        Public LayerType As Integer
        Public MaterialType As Integer
        Public FrostCode As Integer
        Public Spacer As Integer

    End Structure
    ''' <summary>
    ''' APE Rigid Input Analysis Structure (moved from vbTypeDefs, and changes kept up to date with APEFW.H)
    ''' (Differences from SMS04:  Interface condition is no longer the expanded interface condition 1 or 2, just 1 or 2)
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable>
    Public Structure strAPERigidAnalysis
        'APEFW.H
        'APE Rigid Analysis Input Data
        Public EVALUATIONLOAD As Double                 'Evaluation Load                       size = 8                  = 8
        Public EVALUATIONPASSES As Double               'Evaluation Passes                     size = 8                  = 16
        Public FROSTDEPTH As Double                     'Frost Depth                           size = 8                  = 24
        Public WANDERWIDTH As Double                    'saItrafficArea(STR.ITRAFFICAREA)                   size = 8                  = 32
        Public PAVEMENTCONDITIONINDEX As Double         '                                      size = 8                  = 40
        Public PERCENTLOADTRANSFER As Double            '                                      size = 8                  = 48
        Public PERCENTLOADDISTRESS As Double            '                                      size = 8                  = 56
        Public CB As Double                             '                                      size = 8                  = 64
        Public CR As Double                             '                                      size = 8                  = 72
        Public MODULUSNEWOVERLAY As Double              '                                      size = 8                  = 80
        Public POISSONRATIONEWOVERLAY As Double         '                                      size = 8                  = 88
        Public FLEXURALSTRENGTHNEWOVERLAY As Double     '                                      size = 8                  = 96

        Public CONSIDERFROST As Integer                 '                                      size = 4                  = 100
        Public PERFORMOVERLAYCALC As Integer            '                                      size = 4                  = 104
        Public THAWSTART As Integer                     '                                      size = 4                  = 108
        Public THAWEND As Integer                       '                                      size = 4                  = 112
        Public PAVEMENTUSE As Integer                   '                                      size = 4                  = 116
        Public TRAFFICAREA As Integer                   '                                      size = 4                  = 120
        Public PCCFAILURECRITERIA As Integer            '                                      size = 4                  = 124
        Public SPACER1 As Integer                       'spacer                                size = 4                  = 128
    End Structure
    ''' <summary>
    ''' APE Rigid Input Layer Structure (Differences from SMS04:  Interface condition is no longer the expanded interface condition 1 or 2, just 1 or 2)
    ''' (changes kept up to date with APEFW.H)
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable>
    Public Structure strAPERigidLayer
        'APEFW.H
        'APE Rigid Layer Input
        Public THICKNESS As Double                      'Thickness                             size = 8                  = 8
        Public FLEXURALSTRENGTH As Double               'Flexural Strength                     size = 8                  = 16
        Public MODULUS As Double                        'Modulus                               size = 8                  = 24
        Public POISSONRATIO As Double                   'Poissons Ratio                        size = 8                  = 32
        Public KVALUE As Double                         'K-Value                               size = 8                  = 40
        Public CBR As Double                            'CBR    (use this if Substituting CBR's for Moduli) size 8     = 48
        Public DryWeight As Double                      'Unit Dry Weight (USED IF CBR's for Moduli Substitutions in Play) = 56
        Public MOISTURECONTENT As Double                'Total = 64

        Public LAYERTYPE As Integer                     'Layer Type                            size = 4                  = 68
        Public MATERIALTYPE As Integer                  'Material Type (fixed, hot, warm, cold, etc)  size = 4           = 72
        Public FROSTCODE As Integer                     'Moduli Frost Zone Code                size = 4                  = 76

        Public Spacer1 As Integer                                                                                       'added for aligment issues           Total = 80
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)> _
        Public ID As String                             'ID                                    size = 40                 = 120
    End Structure
    ''' <summary>
    ''' APE Rigid Result Layer Structure (kept up to date with APEFW.H
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable>
    Public Structure strAPERigidResult
        'APEFW.H
        'APE Rigid Result Output
        Public ALLOWABLEGROSSLOAD As Double                     'Allowable gross load                         size = 8                  = 8
        Public ALLOWABLEPASSES As Double                        'Allowable passes                     size = 8                  = 16
        Public FROSTALLOWABLEGROSSLOAD As Double                'Allowable gross load transfer                size = 8                  = 24
        Public FROSTALLOWABLEPASSES As Double                   'Allowable passes                     size = 8                  = 32
        Public ACN As Double                                    'Allowable Gross Response               size = 8                  = 40
        Public PCN As Double                               'Allowable Gross Response                            size = 8                    = 48
        Public FROSTACN As Double                               'Allowable Gross Response                            size = 8                    = 56
        Public FROSTPCN As Double                               'Allowable Gross Response                            size = 8                    = 64

        Public EQUIVALENTTHICKNESS As Double                    'Equivalent Thickness                  size = 8                  = 72
        Public ANALYSISPASSES As Double                         'Analysis Passes                       size = 8                  = 80
        Public FROSTANALYSISPASSES As Double                    'frostanalysis passes                  size = 8                  = 88
        Public ANALYSISLOADFORPASSES As Double                  'analysis load for passes             size = 8                  = 96
        Public WEIGHTEDFLEXURALSTRENGTH As Double               'weighted flexural strength            size = 8                  = 104
        Public EFFECTIVEK As Double                             'effective k                           size = 8                  = 112
        Public FROSTEFFECTIVEK As Double                        'frosst effective k                    size = 8                  = 120
        Public ACOVERLAY As Double                              'Ac overlay                            size = 8                  = 128
        Public PCCUNBONDEDOVERLAY As Double                     'PCC unbonded overlay                  size = 8                  = 136
        Public PCCPARTIALLYBONDEDOVERLAY As Double              'pcc partially bonded overlay          size = 8                  = 144
        Public PCCFULLYBONDEDOVERLAY As Double                          'pcc  fully bonded overlay       size = 8                  = 152
        Public FROSTACOVERLAY As Double                                 '                                size = 8                  = 160
        Public FROSTPCCUNBONDEDOVERLAY As Double                        '                                size = 8                  = 168
        Public FROSTPCCPARTIALLYBONDEDOVERLAY As Double                 '                                size = 8                  = 176
        Public FROSTPCCFULLYBONDEDOVERLAY As Double                     '                                size = 8                  = 184



        Public CB As Double                                     'size = 8                              Total = 192
        Public CR As Double                                     'size = 8                              Total = 200
        Public SCI As Double                                    'size = 8                              Total = 208
        Public CONTROLLINGLAYER As Integer                      '                                      size = 4                  = 212
        ''' <summary>
        ''' CONTROLLINGLAYER and Spacer1 fill 8 bytes, so the three strings start at byte 216 and
        ''' the record ends at 288.
        ''' </summary>
        Public Spacer1 As Integer                                   'spacer                                Size = 4                  = 216
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)> _
        Public PCNSTRING As String                              '                                      size = 16                 = 232
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)> _
        Public FROSTPCNSTRING As String                         '                                      size = 16                 = 248
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public CONTROLLINGLAYERID As String
        'Total = 288
    End Structure

    ''' <summary>
    ''' APE Unsurfaced, and MAT Input Analysis Structure (changes kept up to date with APEFW.H
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable>
    Public Structure strAPEUnsurfacedMATAnalysis
        'APEFW.H
        'unsurfaced and MAT Input Analysis Data
        Public EVALUATIONLOAD As Double                         'evaluation load                                          size = 8                = 8
        Public EVALUATIONPASSES As Double                       'evaluation passes                                        size = 8                = 16
        Public FROSTDEPTH As Double                                 '                                                         size = 8                = 24
        Public WANDERWIDTH As Double                            'saItrafficArea(IAItrafficArea)                                  size = 8                = 32

        Public CONSIDERFROST As Integer                         '                                                         size = 4                = 36
        Public THAWSTART As Integer                                 '                                                         size = 4                = 40
        Public THAWEND As Integer                               '                                                         size = 4                = 44
        Public PAVEMENTUSE As Integer                               '                                                         size = 4                = 48
        Public CALCCONTROLLINGLAYER As Integer                          '               (does the APE Engine need to determine the controlling layer?)        size = 4                = 52
        ''' <summary>
        ''' SPACER brings the integers to six, 24 bytes, so the record ends at 56.
        ''' </summary>
        Public SPACER As Integer                                        'Spacer
    End Structure
    ''' <summary>
    ''' APE Unsurfaced, and MAT Layer Result Structure (changes kept up to date with APEFW.H
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable>
    Public Structure strAPEUnsurfacedMATLayerResult
        'APEFW.H
        'unsurfaced and MAT Layer Result Data
        Public PSEUDOTHICKNESS As Double                            'size = 8                                                 Total = 8
        Public CBR As Double                                        'size = 8                                                 Total = 16
        Public ALLOWABLELOAD As Double                                              'size = 8                                                 Total = 24
        Public ALLOWABLEPASSES As Double                                            'size = 8                                                 Total = 32
        Public FROSTALLOWABLELOAD As Double                                         'size = 8                                                 Total = 40
        Public FROSTALLOWABLEPASSES As Double                                       'size = 8                                                 Total = 48
        Public MINIMUMTHICKNESS As Double           'size = 8                                                 Total = 56
        Public EQUIVALENCYFACTOR As Double          'size = 8                                                 total = 64
        Public EXTRABASE As Double                  'size = 8                                                 Total = 72                 
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)> _
        Public ID As String                         'size = 40                                                Total = 112
    End Structure
    ''' <summary>
    ''' A Compaction Pavement Layer
    ''' </summary>
    ''' <remarks></remarks>
    'Compaction
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(
        System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strCompactionLayer
        ''' <summary>
        ''' Offsets: four doubles at 0–31, MaterialType at 32, LayerType at 36, CompactionString at
        ''' 40–119 and ID at 120–159, so the record ends at byte 160. This assumes one byte per
        ''' character, the default ANSI character set. CompactionString holds at most 79 characters
        ''' and ID at most 39, because the last byte is the terminating null.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public Thickness As Double
        '                                       size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public PercentCompaction As Double
        '                                       size = 8
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public DepthOfCompaction As Double
        '                                       size = 8
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public CBR As Double
        '                                       size = 8


        <System.Runtime.InteropServices.FieldOffset(32)>
        Public MaterialType As Integer
        '                                       size = 4                                     = 4
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public LayerType As Integer
        '                                       size = 4                                     = 4
        <System.Runtime.InteropServices.FieldOffset(40), System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)>
        Public CompactionString As String
        '                                           size = 80                                   = 80

        <Runtime.InteropServices.FieldOffset(120),
         Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
    End Structure
    ''' <summary>
    ''' AASHTO Flexible Design Parameters for return from AASHTO 93 Procecute
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignAASHTOFlexibleParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public Reliability As Double                            '                               Size=8  Total = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public StandardDeviation As Double                      '                               Size=8  Total = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public ChangeInPSI As Double                            '                               Size=8  Total = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public LayerCoefAsphalt As Double                       '                               Size=8  Total = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public LayerCoefStabBase As Double                      '                               Size=8  Total = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public LayerCoefBase As Double                          '                               Size=8  Total = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public LayerCoefSubbase As Double                       '                               Size=8  Total = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public DrainageCoefAsphalt As Double                    '                               Size=8  Total = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public DrainageCoefStabBase As Double                   '                               Size=8  Total = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public DrainageCoefBase As Double                       '                               Size=8  Total = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public DrainageCoefSubbase As Double                    '                               Size=8  Total = 88
    End Structure
    ''' <summary>
    ''' AASHTO Rigid Design Parameters for return from AASHTO 93 Procecute
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignAASHTORigidParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public EquivalentPCCThickness As Double                 'size = 8              Total = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public Reliability As Double                            '                               size=8  Total = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public OverallStandardDeviation As Double               '                               size=8  Total = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public DesignTerminalServiceabilityIndex As Double      '                               size=8  Total = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public ChangeInPSI As Double                            '                               size=8  Total = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public DrainageCoef As Double                           '                               size=8  Total = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public LoadTransferCoef As Double                       '                               size=8  Total = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public FlexuralStrength As Double                       '                               size=8  Total = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public Modulus As Double                                '                               size=8  Total = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public EffectiveK As Double                             '                               size=8  Total = 80
    End Structure
    ''' <summary>
    ''' Flexible Analysis Factors
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignFlexibleAnalysis
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InDesignLoad As Double                           'Load                                          size = 8         = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InDesignPasses As Double                         'Passes                                        size = 8         = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InFrostDepth As Double                           'Frost Depth                                   size = 8         = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InWanderWidth As Double                          'saItrafficArea(STR.ITRAFFICAREA)                            size = 8         = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public ConsiderFrostEffects As Integer                  'Frost Maps?                                   size = 4         = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public FacilityType As Integer                          'facility type                                 size = 4         = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public TrafficArea As Integer                           'traffic area                                  size = 4         = 44
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public ConsiderDrainageEffects As Integer               'drainage                                      size = 4         = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public Service As Integer                               'service                                       size = 4         = 52
        <System.Runtime.InteropServices.FieldOffset(52)>
        Public CBRCriteria As Integer                           '                                       size = 4         = 56

    End Structure
    ''' <summary>
    ''' Flexible Layer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignFlexiblePavementLayer
        ''' <summary>
        ''' The layer ends at byte 96. MinimumThickness at 88 relies on ID taking exactly 40 bytes,
        ''' and the 1920-byte array in strDesignFlexiblePavement is sized from this 96. The two enum
        ''' fields are given 4-byte slots, so their underlying type must stay 4 bytes wide or
        ''' InLayerType would run into InMaterialType at 36.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                       size = 8                                            = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InCBR As Double
        '                                       size = 8                                            = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InDryWeight As Double
        '                                       size = 8                                            = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InMoistureContent As Double
        '                                       size = 8                                            = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InLayerType As LayerTypes.TypeIDs
        '                                       size = 4                                            = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public InMaterialType As MaterialTypes.TypeIDs
        '                                       size = 4                                            = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InFrostCode As Integer
        '                                       size = 4                                            = 44
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Compute As Integer
        '                                           size = 4                                        = 48
        <System.Runtime.InteropServices.FieldOffset(48),
            System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                           size = 40                                       = 88
        <System.Runtime.InteropServices.FieldOffset(88)>
        Public MinimumThickness As Double
        '                                                                                               = 96

    End Structure

    ''' <summary>
    ''' Flexible Layer Result Structure
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignFlexibleResultLayer
        ''' <summary>
        ''' Seven doubles take bytes 0 to 55, and ID takes 56 to 95. The record is 96 bytes, the
        ''' per-layer size used in strDesignFlexibleResult.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                               size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPseudoThickness As Double
        '                                               size = 8
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InCBR As Double
        '                                               size = 8

        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InMinimumThickness As Double
        '                                               size = 8
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InEquivalencyFactor As Double
        '                                               size = 8
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InExtraAsphalt As Double
        '                                               size = 8
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public InExtraBase As Double
        '                                               size = 8

        <System.Runtime.InteropServices.FieldOffset(56),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                           size = 40
    End Structure
    ''' <summary>
    ''' LE Analysis Factors
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignLEAnalysis
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public wanderwidth As Double                'wander width  (in i)
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public pctloadtransfer As Double            'pct load transfer (in %)
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public sci As Double                        'scale conditon index (for rigid) used to trade life and condition for rigid
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public Cb As Double                         'base support factor (for rigid)
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public Cr As Double                         'material restraint factor (for rigid)
        ''' <summary>
        ''' The filler sits between the doubles and the integers, so ifacilitytype is at 44, not 40.
        ''' Moving the filler to the end would shift all three integers that follow.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public spacer As Integer
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public ifacilitytype As Integer             '1-local, 2-collector, 3-arterial, 4-interstate
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public itrafficarea As Integer              '1-low, 2-medium, 3-high
        <System.Runtime.InteropServices.FieldOffset(52)>
        Public service As Integer                   '0-fatigue/rutting (condition/life (fatigue or scale), 1-condition,2-life (fatigue/rutting)
        '3-minimum life (fatigue/rutting
    End Structure
    ''' <summary>
    ''' LE Respone Module Input
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignLELayer
        ''' <summary>
        ''' icalculate and spacer fill bytes 48 to 55, so ID starts at 56, an aligned offset. The
        ''' two doubles after ID end the record at 112, the per-layer size behind the totals in
        ''' strDesignLEPavement and strDesignLEDefaultPavement. The enum fields at 40 and 44 assume
        ''' a 4-byte underlying type.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public thickness As Double                      'thickness (input)
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public modulus As Double                        'modulus (input)
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public poissonratio As Double                   'poisson ratio (input)
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public interfacecondition As Double             'interface condition (just for the subgrade above it) (input 1 = full friction, 2 = slip)
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public flexuralstrength As Double               'flexural strength for PCC (input) (from dcp for asphalt the correlation is kindof off - pcc report seemed correct)
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public ilayertype As LayerTypes.TypeIDs                           'layertype (input) (CStaticLibraries.iFLEXIBLEID, IRIGIDID, ISUBGRADEID, ISUBBASEID)
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public imatid As MaterialTypes.TypeIDs                               'material type (input) FIXED, HOT, WARM, COLD (note using just APE1993 methodology)
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public icalculate As Integer
        '                   'whether or not to calculate this thickness (1) or not (0)
        <System.Runtime.InteropServices.FieldOffset(52)>
        Public spacer As Integer
        <System.Runtime.InteropServices.FieldOffset(56),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '           'the id that we keep for the layer (size = 40)
        <System.Runtime.InteropServices.FieldOffset(96)>
        Public MinimumThickness As Double
        '                     'the minimum thickness (usually input, but could be calculated (size = 8)
        <System.Runtime.InteropServices.FieldOffset(104)>
        Public CalculatedThickness As Double
        'the thickness as calculated by the program

    End Structure
    ''' <summary>
    ''' Mat Analysis Factors
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignMatAnalysis
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InDesignLoad As Double                           'Load                                          size = 8         = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InDesignPasses As Double                         'Passes                                        size = 8         = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                          'saItrafficArea(STR.ITRAFFICAREA) (feet)       size = 8         = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public FacilityType As Integer                          'facility type                                 size = 4         = 28
        <System.Runtime.InteropServices.FieldOffset(28)>
        Public Spacer As Integer                                'Spacer                                        size = 4         = 32


    End Structure
    ''' <summary>
    ''' MAT Layer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignMatPavementLayer
        ''' <summary>
        ''' Spacer at 28 puts ID at 32, an aligned offset. The record ends at 80, the per-layer size
        ''' used in strDesignMatPavement.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                           size = 8                            = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InCBR As Double
        '                                           size = 8                            = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InLayerType As LayerTypes.TypeIDs
        '                                           size = 4                            = 20
        <System.Runtime.InteropServices.FieldOffset(20)>
        Public InMaterialType As MaterialTypes.TypeIDs
        '                                           size = 4                            = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public Compute As Integer
        '                                           size = 4                            = 28
        <System.Runtime.InteropServices.FieldOffset(28)>
        Public Spacer As Integer
        '                                           size = 4                            = 32
        <System.Runtime.InteropServices.FieldOffset(32),
            System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                           size = 40                           = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public MinimumThickness As Double
        '                                           size = 8                            = 80

    End Structure
    ''' <summary>
    ''' MAT Result Layer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignMatResultLayer
        ''' <summary>
        ''' ID takes bytes 40 to 79, so the record is 80 bytes, the per-layer size used in
        ''' strDesignMatResult.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InCalculatedThickness As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InRequiredThicknessAbove As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public MiminumThickness As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public EquivalencyFactor As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(40),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                           size = 40

    End Structure
    ''' <summary>
    ''' Rigid Analysis Factors
    ''' </summary>
    ''' <remarks></remarks>

    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignRigidAnalysis
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InDesignLoad As Double                           'Load                                          size = 8                             = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InDesignPasses As Double                         'Passes                                        size = 8                             = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InFrostDepth As Double                           'Frost Depth                                   size = 8                             = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InWanderWidth As Double                          'saItrafficArea(STR.ITRAFFICAREA)                                   size = 8                             = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public PercentLoadTransfer As Double                    'Percent Load Transfer                         size = 8                             = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public PercentSteel As Double                           'Percent Steel Continuously Reinforced         size = 8                             = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public Cb As Double                                     'Base Erosion Factor                           size = 8                             = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public Cr As Double                                     'Bond Condition (Material Restraint Factor)    size = 8                             = 64

        <System.Runtime.InteropServices.FieldOffset(64)>
        Public MeanAnnualTemperature As Double                 'Mean Annual Temperature                        size = 8                             = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public MeanAnnualFreezingDegreeDay As Double           'Mean Annual Freezing Degree Day                size = 8                             = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public StdDevMeanAnnualFreezingDegreeDay As Double     'Std Dev Mean Annual Freezing Degree Day        size = 8                             = 88
        <System.Runtime.InteropServices.FieldOffset(88)>
        Public MeanLengthFreezingSeason As Double              'Mean Length of Freezing Season                 size = 8                             = 96
        <System.Runtime.InteropServices.FieldOffset(96)>
        Public StdDevMeanLengthFreezingSeason As Double        'Std Dev of Length of Freezing Season           size = 8                             = 104


        <System.Runtime.InteropServices.FieldOffset(104)>
        Public ConsiderFrostEffects As Integer              'Frost Maps?                                   size = 4                             = 108
        <System.Runtime.InteropServices.FieldOffset(108)>
        Public ThawStartingMonth As Integer                 'Thaw Starting Month                           size = 4                             = 112
        <System.Runtime.InteropServices.FieldOffset(112)>
        Public ThawEndingMonth As Integer                   'Thaw Ending Month                             size = 4                             = 116
        <System.Runtime.InteropServices.FieldOffset(116)>
        Public FacilityType As Integer                      'Facility Type                                 size = 4                             = 120
        <System.Runtime.InteropServices.FieldOffset(120)>
        Public TrafficArea As Integer                       'Traffic Area                                  size = 4                             = 124
        <System.Runtime.InteropServices.FieldOffset(124)>
        Public Criteria As Integer                          'PCC Failure Criteria                          size = 4                             = 128
        <System.Runtime.InteropServices.FieldOffset(128)>
        Public ConsiderDrainageEffects As Integer               'Include Drainage Effects                      size = 4                             = 132
        <System.Runtime.InteropServices.FieldOffset(132)>
        Public Service As Integer                               'Rigid Design Option                           size = 4                             = 136

    End Structure
    ''' <summary>
    ''' Rigid Layer Input
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable,
     System.Runtime.InteropServices.StructLayout(
         System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignRigidPavementLayer
        ''' <summary>
        ''' Eight doubles take bytes 0 to 63 and four 4-byte fields take 64 to 79, so ID starts at
        ''' 80. MinimumThickness at 120 ends the record at 128, the per-layer size used in
        ''' strDesignRigidPavement.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                                size = 8                                = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InKValue As Double
        '                                                size = 8                                = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InCBR As Double
        '                                                size = 8                                = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InDryWeight As Double                        'Dry Weight                              size = 8
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InMoistureContent As Double
        '                                                size = 8                                = 40

        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InFlexuralStrength As Double
        '                                                size = 8                               Total = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public InModulus As Double
        '                                                size = 8                               Total = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public InPoissonRatio As Double
        '                                                size = 8                               Total = 64

        <System.Runtime.InteropServices.FieldOffset(64)>
        Public InLayerType As LayerTypes.TypeIDs
        '                                                size = 4                               Total = 68
        <System.Runtime.InteropServices.FieldOffset(68)>
        Public InMaterialType As MaterialTypes.TypeIDs
        '                                                size = 4                               Total = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public InFrostCode As Integer
        '                                                size = 4                               Total = 76
        <System.Runtime.InteropServices.FieldOffset(76)>
        Public Compute As Integer
        '                                                size = 4                               Total = 80


        <System.Runtime.InteropServices.FieldOffset(80),
            System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                                                                      Total = 120
        <System.Runtime.InteropServices.FieldOffset(120)>
        Public MinimumThickness As Double
        '                              Total = 128 bytes

    End Structure
    ''' <summary>
    ''' Rigid Result Layer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable,
     System.Runtime.InteropServices.StructLayout(
         System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignRigidResultLayer
        ''' <summary>
        ''' ID takes bytes 40 to 79, so the record is 80 bytes, the per-layer size used in
        ''' strDesignRigidResult.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                                size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InThicknessRSS As Double
        '                                                size = 8
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InThicknessLSFP As Double
        '                                                size = 8
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public EffectiveK As Double
        '                                                size = 8
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public MiminumThickness As Double
        '                                                size = 8
        <System.Runtime.InteropServices.FieldOffset(40),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                                size = 40

    End Structure
    ''' <summary>
    ''' Unsurfaced Analysis Factors
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignUnsurfacedAnalysis
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InDesignLoad As Double                           'Load                                          size = 8         = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InDesignPasses As Double                         'Passes                                        size = 8         = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                          'saItrafficArea(STR.ITRAFFICAREA)                            size = 8         = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public FacilityType As Integer                          'facility type                                 size = 4         = 28
        <System.Runtime.InteropServices.FieldOffset(28)>
        Public Spacer As Integer                                'Spacer                                        size = 4         = 32

    End Structure
    ''' <summary>
    ''' Unsurfaced Layer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignUnsurfacedPavementLayer
        ''' <summary>
        ''' Spacer at 28 puts ID at 32. The record ends at 80, the per-layer size used in
        ''' strDesignUnsurfacedPavement.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                           size = 8                                = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InCBR As Double
        '                                           size = 8                                = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InLayerType As LayerTypes.TypeIDs
        '                                           size = 4                                = 20
        <System.Runtime.InteropServices.FieldOffset(20)>
        Public InMaterialType As MaterialTypes.TypeIDs
        '                                           size = 4                                = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public Compute As Integer
        '                                           size = 4                                = 28
        <System.Runtime.InteropServices.FieldOffset(28)>
        Public Spacer As Integer
        '                                           size = 4                                = 32

        <System.Runtime.InteropServices.FieldOffset(32),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                           size = 40                               = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public MinimumThickness As Double
        '                                                                                   = 80

    End Structure
    ''' <summary>
    ''' Unsurfaced Result Layer
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDesignUnsurfacedResultLayer
        ''' <summary>
        ''' ID takes bytes 40 to 79, so the record is 80 bytes, the per-layer size used in
        ''' strDesignUnsurfacedResult.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InCalculatedThickness As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InRequiredThicknessAbove As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public MiminumThickness As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public EquivalencyFactor As Double
        '                                           size = 8
        <System.Runtime.InteropServices.FieldOffset(40),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public ID As String
        '                                           size = 40

    End Structure
    ''' <summary>
    ''' Dowels Output
    ''' </summary>
    ''' <remarks></remarks>

    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strDowelsRequirements
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public MinimumLength As Double
        '                                           size = 8                            = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public MaximumSpacing As Double
        '                                           size = 8                            = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public MinimumDiameter As Double
        '                                           size = 8                            = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public MaximumDiameter As Double
        '                                           size = 8                            = 32

    End Structure

    ''' <summary>
    ''' Evaluation Point (Load Structure)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable> _
    Public Structure strEvaluationPoint
        Public x As Double                              'x evaluation location     size = 8       = 8
        Public y As Double                              'y evaluation location     size = 8       = 16
    End Structure

    ''' <summary>
    ''' 5 day mean climate data
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()> _
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strFiveDayMeanClimateData
        ''' <summary>
        ''' This record has no constructor. DailyTemperatures must be given exactly 5 elements
        ''' before the record is marshaled; a default value leaves it as Nothing.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0),
         System.Runtime.InteropServices.MarshalAs(
             Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=5)>
        Public DailyTemperatures() As Double
        '                                           size=5*8                = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public PavementSurfaceTemperature As Double
        '                                                               TOTAL = 48 bytes       = 48
    End Structure

    ''' <summary>
    ''' Flexible Allowable Gross Load Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strFlexibleAllowableGrossLoadParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double
        '       'thickness            size = 8                       = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double
        '     'passes                size = 8                       = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double
        '   'wander width           size = 8                      = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBR As Double
        '      'CBR                    size = 8                      = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer
        '   'use                    size = 4                      = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public InTrafficArea As Integer
        ' 'trafficarea          size = 4                      = 40
    End Structure

    ''' <summary>
    ''' Flexible allowable passes parameters (in subroutine we determine the allowednumber of passes for a flexible pavement using load, thickness, base cbr, pavement use and traffic area)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strFlexibleAllowablePassesParameters
        ''' <summary>
        ''' This record has the same 40-byte shape as strFlexibleAllowableGrossLoadParameters, but
        ''' slot 8 holds gross weight instead of passes.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double                ' allowable thickness                                    size = 8                  = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InGrossWeight As Double              ' gross weight of the vehicle                            size = 8                  = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double              ' the wander width of vehicle                            size = 8                  = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBR As Double                      ' design cbr                                             size = 8                  = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer             ' pavement use                                           size = 4                  = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public InTrafficArea As Integer             ' traffic area                                           size = 4                  = 40
    End Structure

    ''' <summary>
    ''' Flexible Required CBR Parameters (in this subroutine, we determine the required cbr for a fleible pavement using only allowed thickness, gross weight and evaluation passes)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strFlexibleRequiredCBRParameters
        ''' <summary>
        ''' This record has no CBR. Passes sit at 16 and wander width at 24, so its slots do not
        ''' line up with the other flexible parameter records.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double                ' allowable thickness                                            size = 8          = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InGrossWeight As Double              ' gross weight of vehicle                                        size = 8          = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InPasses As Double                   ' evaluation passes                                              size = 8          = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InWanderWidth As Double              ' wander width (in inches)                                       size = 8          = 32

        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer             ' pavement use                                                   size = 4          = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public InTrafficArea As Integer             ' traffic area                                                   size = 4          = 40
    End Structure

    ''' <summary>
    ''' Flexible thickness cumulative distribution function parameters (in this subroutine, we determine the cumulative distribution number of passes to failue, gross weight entering, base cbr, pavement use and traffic area)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strFlexibleThicknessCDF
        ''' <summary>
        ''' InCBR is at 16 and InWanderWidth at 24 here, the reverse of
        ''' strFlexibleThicknessParameters, although both records are 40 bytes and use the same
        ''' names. Values must be assigned by name, not copied slot by slot.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double               ' gross vehicle weight                                          size = 8         = 8 
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double                   ' cumulative distribution passes to failure                     size = 8         = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InCBR As Double                      ' design cbr                                                    size = 8         = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InWanderWidth As Double              ' wander width (inches)                                         size = 8         = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer             ' pavement use                                                  size = 4         = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public InTrafficArea As Integer             ' traffic area                                                  size = 4         = 40
    End Structure

    ''' <summary>
    ''' Flexible pavement thickness parameters (with this subroutine, we can determine the minimum allowable thickness required to support an aircraft or aircraft mix with a given gross weight, number of passes, base (surface course) CBR, pavement use and traffic area)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strFlexibleThicknessParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double                  ' gross weight of vehicle           size = 8          = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double                       ' total passes of load              size = 8          = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                  ' wander width of loading           size = 8          = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBR As Double                          ' design cbr of base course         size = 8          = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer                 ' pavement use                      size = 4          = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public InTrafficArea As Integer                 ' traffic area                      size = 4          = 40
    End Structure
    ''' <summary>
    ''' Index Representative Basin (Stryker, needs to be kept up to date with smsBO15Interface)  The FORTRAN Backculation subroutine determines an index representative basin from all of the input bains by a standard deviation analysis.  It then passes back to the controlling module.  We created this type to pass back the index represenative basin to our controlling module in VB.net
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    Public Structure strIndexRepresentativeBasin
        Public ModuliError As Integer                                       '   1 if problem with moduli
        Public ISMDeflectionArea As Integer                                 'the deflection area that is the closest to the average of the modulus strengths for all deflections areas
    End Structure
    ''' <summary>
    ''' Joint Movement Requirements
    ''' </summary>
    ''' <remarks></remarks>

    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strJointRequirements
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public MinimumSpacing As Double
        '                                               size = 8                            = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public MaximumSpacing As Double
        '                                               size = 8                            = 16

    End Structure
    ''' <summary>
    ''' Strain Structure for Viscoelastic Calculation output from the LE module
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strLEDCalcPoint
        ''' <summary>
        ''' Twenty-seven consecutive doubles, 216 bytes; their order is the order the values are
        ''' exchanged in.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public EvaluationX As Double
        '                                   size = 8                     =8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public EvaluationY As Double
        '                                   size = 8                     = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public EvaluationZ As Double
        '                                   size = 8                     = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public SigmaX As Double
        '                                   size = 8                      = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public SigmaY As Double
        '                                   size = 8                     = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public SigmaZ As Double
        '                                   size = 8                      = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public TauXZ As Double
        '                                   size = 8                      = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public TauYZ As Double
        '                                   size = 8                      = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public TauXY As Double
        '                                   size = 8                      = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public EpsilonX As Double
        '                                   size = 8                     = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public EpsilonY As Double
        '                                   size = 8                     = 88
        <System.Runtime.InteropServices.FieldOffset(88)>
        Public EpsilonZ As Double
        '                                   size = 8                      = 96
        <System.Runtime.InteropServices.FieldOffset(96)>
        Public GammaXZ As Double
        '                                   size = 8                     = 104
        <System.Runtime.InteropServices.FieldOffset(104)>
        Public GammaYZ As Double
        '                                   size = 8                      = 112
        <System.Runtime.InteropServices.FieldOffset(112)>
        Public GammaXY As Double
        '                                   size = 8                      = 120
        <System.Runtime.InteropServices.FieldOffset(120)>
        Public DispltX As Double
        '                                   size = 8                       = 128
        <System.Runtime.InteropServices.FieldOffset(128)>
        Public DispltY As Double
        '                                   size = 8                       = 136
        <System.Runtime.InteropServices.FieldOffset(136)>
        Public DispltZ As Double
        '                                   size = 8                       = 144
        <System.Runtime.InteropServices.FieldOffset(144)>
        Public Sigma1 As Double
        '                                   size = 8                       = 152
        <System.Runtime.InteropServices.FieldOffset(152)>
        Public Sigma2 As Double
        '                                   size = 8                      = 160
        <System.Runtime.InteropServices.FieldOffset(160)>
        Public Sigma3 As Double
        '                                   size = 8                       = 168
        <System.Runtime.InteropServices.FieldOffset(168)>
        Public Epsilon1 As Double
        '                                   size = 8                      = 176
        <System.Runtime.InteropServices.FieldOffset(176)>
        Public Epsilon2 As Double
        ' size = 8                      = 184
        <System.Runtime.InteropServices.FieldOffset(184)>
        Public Epsilon3 As Double
        '                                   size = 8                      = 192
        <System.Runtime.InteropServices.FieldOffset(192)>
        Public MaxShearStress As Double
        '                                   size = 8                      = 200
        <System.Runtime.InteropServices.FieldOffset(200)>
        Public OctahedralNormal As Double
        '                                   size = 8                      = 208
        <System.Runtime.InteropServices.FieldOffset(208)>
        Public OctahedralShear As Double
        'size = 8                      = 216
    End Structure
    ''' <summary>
    ''' Sequential layout: 17 doubles (136 bytes), then 14 integers (56 bytes), for 192 bytes.
    ''' </summary>
    <System.Serializable>
    Public Structure strLeAnalysisData
        'Input Variables
        Public EvaluationLoad As Double
        Public EvaluationPasses As Double
        Public PCCFlexuralStrength As Double
        Public PCCOverlayFlexuralStrength As Double
        Public JointDeflectionRatio As Double
        Public PavementConditionIndex As Double
        Public PercentLoadDistress As Double
        Public SCIOverlays As Double
        Public SCIEvaluation As Double
        Public ConditionFactorFlexible As Double
        Public ConditionFactorRigid As Double
        Public BasePavementConditionFactorFlexible As Double
        Public BasePavementConditionFactorRigid As Double
        Public FrostDepth As Double
        Public FractionLifeAllowedFrostPeriod As Double
        Public FractionLoadFrostPeriod As Double
        Public FractionPassesFrostPeriod As Double
        Public ThawStartingMonth As Integer
        Public ThawEndingMonth As Integer
        Public FacilityType As Integer
        Public TrafficArea As Integer
        Public PavementCondition As Integer
        Public CheckFlexibleCriteria As Integer
        Public IndexTopLayer As Integer
        Public IndexSubgradeLayer As Integer
        Public PerformOverlayCalculations As Integer
        Public ConsiderFrostEffects As Integer
        Public BondConditionPCCOverPCC As Integer
        Public ThawModulusReductionMethod As Integer
        Public PavementModel As Integer
        ''' <summary>
        ''' spacer1 brings the integers to fourteen, 56 bytes. Added to 17 doubles (136 bytes), that
        ''' gives 192, a multiple of 8. Adding an integer means removing the spacer or adding
        ''' another one.
        ''' </summary>
        Public spacer1 As Integer
    End Structure
    ''' <summary>
    ''' 22 doubles (176 bytes), then two 16-character strings (32), then two integers (8), for 216
    ''' bytes. Each PCN string holds at most 15 characters after the terminating null.
    ''' </summary>
    <System.Serializable>
    Public Structure strLeEvaluationData
        Public AllowableLoadNonFrost As Double     'Outputs of LE process
        Public AllowableLoadFrost As Double
        Public AllowablePassesNonFrost As Double
        Public AllowablePassesFrost As Double
        Public DamageNonFrost As Double
        Public DamageFrost As Double
        Public ACN As Double
        Public PCN As Double
        Public ACNFrost As Double
        Public PCNFrost As Double
        Public OverlayNonRigid As Double
        Public OverlayUnbonded As Double
        Public OverlayPartiallyBonded As Double
        Public OverlayFullyBonded As Double
        Public EffectiveK As Double
        Public EffectiveKFrost As Double
        Public SCI As Double
        Public SCIOverlays As Double
        Public Cb As Double
        Public Cr As Double
        Public PCCEquialentThickness As Double
        Public WeightedFlexuralStrenth As Double
        ''' <summary>
        ''' With SizeConst 16, each string holds at most 15 characters.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)>
        Public PCNString As String           'Length=16
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=16)>
        Public PCNFrostString As String      'Length=16
        Public ControllingCriteria As Integer
        Public ControllingCriteriaFrost As Integer
    End Structure
    <System.Serializable()>
    Public Structure strLeLayerData
        Public Thickness As Double
        Public Modulus As Double
        Public PoissonsRatio As Double
        Public InterfaceCondition As Double
        Public FlexuralStrength As Double
        Public FrostCode As Integer         'FrostLayer
        Public LayerTypeCode As Integer
        Public MaterialTypeCode As Integer
        ''' <summary>
        ''' This filler makes four integers, 16 bytes, so each layer ends at 64 once the two
        ''' obsolete fields are added.
        ''' </summary>
        Public Spacer As Integer
        ''' <summary>
        ''' Obsolete does not take the field out of the layout. It still occupies 4 bytes in every
        ''' layer. Deleting it and MaterialFrostIndex would shrink each layer from 64 to 56 bytes
        ''' and shift every later layer in strLEPavementData.
        ''' </summary>
        <Obsolete("This field is no longer used by the FORTRAN")>
        Public MaterialType As Integer
        <Obsolete("This field is no longer used by the FORTRAN")>
        Public MaterialFrostIndex As Integer
    End Structure
    ''' <summary>
    ''' used to be used in LED Interface (we now use straindata)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable>
    Public Structure strLedLayerData
        ''' <summary>
        ''' Five doubles (40 bytes) and four integers (16 bytes) make 56 bytes per layer.
        ''' </summary>
        Public InThickness As Double                'size = 8
        Public InModulus As Double                  'size = 8                           = 16
        Public InPoissonsRatio As Double            'size = 8                           = 24
        Public InInterfaceCondition As Double       'size = 8                           = 32
        Public InStrength As Double                 'size = 8                           = 40
        Public InLayerType As Integer               'size = 4                           = 44
        Public InIFix As Integer                    '                                   size = 4          = 48
        Public Spacer1 As Integer
        Public Spacer2 As Integer
    End Structure
    ''' <summary>
    ''' Flexible AC Overlay - Allowable Gross Load (Stryker changed to MAT Parameters and kept up to date with major.h
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strMatAllowableGrossLoadBetaParameters
        ''' <summary>
        ''' InPasses is first here, while strMatAllowablePassesBetaParameters starts with
        ''' InGrossWeight. Both records match from offset 8 onward, so only the first slot differs
        ''' in meaning.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InPasses As Double                                   ' cumulative distribution passes To failure size = 8                     = 8

        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InWanderWidth As Double                              'feet    size = 8                     = 16

        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InThickness As Double                                'inches    size = 8                     = 24

        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCbrRequired As Double                              'size = 8                     = 32

        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InCBRSubg As Double                                  'size = 8                     = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InMat As Integer                                     'size = 4                     = 44
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Spacer1 As Integer                                   'size = 4                     = 48

    End Structure
    ''' <summary>
    ''' Flexible AC Overlay - Allowable Passes (Stryker change to MAT Parameters, kept up to date with major.h
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strMatAllowablePassesBetaParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double                          'pounds  size = 8                     = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InWanderWidth As Double                          'feet   size = 8                     = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InThickness As Double                            'inches    size = 8                     = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCbrRequired As Double                          'size = 8                     = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InCBRSubg As Double                              'size = 8                     = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InMat As Integer                                    'size = 4                     = 44
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Spacer1 As Integer                                   'size = 4                     = 48
    End Structure
    ''' <summary>
    ''' Flexible AC Overlay - AC Required Thickness (STRUCTURE CHANGED FROM OLD SMS04 VERSION 2/13/03 See Major.h)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strMatThicknessBetaParameters
        ''' <summary>
        ''' Four doubles and two integers make 40 bytes. Unlike the other two MAT records there is
        ''' no thickness field.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double                      'pounds    size = 8                     = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double                           'size = 8                     = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                      'feet  size = 8                     = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSubg As Double                          'size = 8                     = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InMat As Integer                             'size = 4                     = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public Spacer1 As Integer                           'size = 4                     = 40

    End Structure

    ''' <summary>
    ''' AC Modulus Temperature Back Calc for Cold Temps (See Action Logs for UR-104)
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable,
        System.Runtime.InteropServices.StructLayout(
            System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strResultsACModulusTempBackCalc
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public PavementMeanTemperature As Double                               'size = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public AsphaltConcreteModulus As Double                                'size = 8                           Total = 16
    End Structure
    ''' <summary>
    ''' Rigid AC Overlay - Allowable Gross Load
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strRigidAllowableGrossLoadParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double                        '     'thickness                     size = 8                       = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double                           '  'passes                          size = 8                       = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                      '  'wander width                    size = 8                       = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InLoadTransfer As Double                     '    'load transfer                 size = 8                       = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InModulus As Double                          '    'modulus                       size = 8                       = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPoissonsRatio As Double                    '  'poisson ratio                   size = 8                       = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public InFlexuralStrength As Double                 '       'flexural strength          size = 8                       = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public InPercentSteel As Double                     '     'steel %                     size = 8                       = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public InBaseThickness As Double                    '     'base thickness              size = 8                       = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public InCBR As Double                              '        'subgrade thickness       size = 8                       = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public InBaseModulus As Double                      '     'base modulus               size = 8                       = 88
        <System.Runtime.InteropServices.FieldOffset(88)>
        Public InSubgradeK As Double                        '     'subgrade k                  size = 8                       = 96
        <System.Runtime.InteropServices.FieldOffset(96)>
        Public InPavementUse As Integer                     '    'use                          size = 4                       = 100
        <System.Runtime.InteropServices.FieldOffset(100)>
        Public InTrafficArea As Integer                     '  'trafficarea                    size = 4                       = 104
        <System.Runtime.InteropServices.FieldOffset(104)>
        Public InRigidCriteria As Integer                   '  'rigid criteria                 size = 4                       = 108
        <System.Runtime.InteropServices.FieldOffset(108)>
        Public InPCCType As Integer                         '  'pcc type                       size = 4                       = 112
        <System.Runtime.InteropServices.FieldOffset(112)>
        Public InBaseType As Integer                        '  'base type                      size = 4                       = 116
        ''' <summary>
        ''' Spacer1 brings the five integers to 24 bytes, so the record ends at 120.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(116)>
        Public Spacer1 As Integer               'filler                         size = 4                       = 120

        'Total = 120

    End Structure
    ''' <summary>
    ''' Rigid AC Overlay - Allowable Passes
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strRigidAllowablePassesParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double                    '     'thickness                           size = 8                       = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InGrossWeight As Double                  '       'gross weight load                size = 8                       = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                  'wander width                            size = 8                       = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InLoadTransfer As Double                 'load transfer                           size = 8                       = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InModulus As Double                      '       'modulus of rigid pavement       size = 8                       = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPoissonsRatio As Double                'poisson ratio of rigid pavement         size = 8                       = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public InFlexuralStrength As Double             'flexural strength of rigid pavement     size = 8                       = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public InPercentSteel As Double                 'percent steel of rigid pavement         size = 8                       = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public InBaseThickness As Double                'base thickness of rigid pavement        size = 8                       = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public InCBR As Double                          '      'cbr of rigid pavement            size = 8                       = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public InBaseModulus As Double                  'base modulus of rigid pavement          size = 8                       = 88
        <System.Runtime.InteropServices.FieldOffset(88)>
        Public InSubgradeK As Double                    'subgrade k of rigid pavement            size = 8                       = 96
        <System.Runtime.InteropServices.FieldOffset(96)>
        Public InPavementUse As Integer                 'use of rigid pavement                   size = 4                       = 100
        <System.Runtime.InteropServices.FieldOffset(100)>
        Public InTrafficArea As Integer                 'traffic area                            size = 4                       = 104
        <System.Runtime.InteropServices.FieldOffset(104)>
        Public InRigidCriteria As Integer               'criteria used                           size = 4                       = 108
        <System.Runtime.InteropServices.FieldOffset(108)>
        Public InPCCType As Integer                     'type of pcc                             size = 4                       = 112
        <System.Runtime.InteropServices.FieldOffset(112)>
        Public InBaseType As Integer                    'base type                               size = 4                       = 116
        <System.Runtime.InteropServices.FieldOffset(116)>
        Public Spacer1 As Integer                      'filler                                 size = 4                       = 120
        'Total = 120

    End Structure
    ''' <summary>
    ''' Rigid AC Overlay - Thickness
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strRigidThicknessParameters
        ''' <summary>
        ''' Unlike the two rigid records above, the first two slots hold gross weight and passes and
        ''' there is no thickness. From offset 16 on, all three rigid records share the same fields
        ''' at the same offsets and total 120 bytes.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double                  'gross weight vehicle                                               size = 8                       = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double                       'passes                                                             size = 8                       = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double                  'wander width                                                       size = 8                       = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InLoadTransfer As Double                 'load transfer                                                      size = 8                       = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InModulus As Double                      'modulus of rigid pavement                                           size = 8                       = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPoissonsRatio As Double                'poisson ratio of rigid pavement                                     size = 8                       = 48
        <System.Runtime.InteropServices.FieldOffset(48)>
        Public InFlexuralStrength As Double             'flexural strength of rigid pavement                                 size = 8                       = 56
        <System.Runtime.InteropServices.FieldOffset(56)>
        Public InPercentSteel As Double                 'percentsteel of rigid pavement                                      size = 8                       = 64
        <System.Runtime.InteropServices.FieldOffset(64)>
        Public InBaseThickness As Double                'base thickness of rigid pavement                                  size = 8                       = 72
        <System.Runtime.InteropServices.FieldOffset(72)>
        Public InCBR As Double                          '     'cbr of rigid pavement                                              size = 8                       = 80
        <System.Runtime.InteropServices.FieldOffset(80)>
        Public InBaseModulus As Double                  'modulus base of rigid pavement                                    size = 8                       = 88
        <System.Runtime.InteropServices.FieldOffset(88)>
        Public InSubgradeK As Double                    'subgrade k of rigid pavement                                       size = 8                       = 96
        <System.Runtime.InteropServices.FieldOffset(96)>
        Public InPavementUse As Integer                 'use of rigid pavement                                               size = 4                       = 100
        <System.Runtime.InteropServices.FieldOffset(100)>
        Public InTrafficArea As Integer                 'trafficarea of rigid pavement                                       size = 4                       = 104
        <System.Runtime.InteropServices.FieldOffset(104)>
        Public InRigidCriteria As Integer               'criteria of rigid pavement                                           size = 4                       = 108
        <System.Runtime.InteropServices.FieldOffset(108)>
        Public InPCCType As Integer                     'pc of rigid pavement                                               size = 4                       = 112
        <System.Runtime.InteropServices.FieldOffset(112)>
        Public InBaseType As Integer                    'base type of rigid pavement                                       size = 4                       = 116
        <System.Runtime.InteropServices.FieldOffset(116)>
        Public Spacer1 As Integer                      'filler                                                            size = 4                       = 120
        'Total = 120
    End Structure
    ''' <summary>
    ''' Input Data except Pavement Section
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Structure strTireData
        'APE Tire Input
        Public x As Double                      'size = 8
        Public y As Double                      'size = 8
        Public Press As Double                      'size = 8
        Public ContactArea As Double            'size = 8
        Public PCTGW As Double                      'size = 8
        Public ShapeRatio As Double                      'size = 8
        ''' <summary>
        ''' The ten integers from Shape to spacer3 total 40 bytes, an even number of 4-byte slots.
        ''' Id therefore starts at byte 88 (48 + 40), on an 8-byte boundary after the six doubles.
        ''' </summary>
        Public Shape As Integer                      'size = 4
        Public Use_PCC As Integer                      'size = 4
        Public USE_ESWL As Integer                      'size = 4
        Public USE_ACN As Integer                      'size = 4
        Public USE_PCR As Integer                      'size = 4
        Public USE_LED As Integer                           'new with this version                         size=4
        Public USE_Beta As Integer                          'new with this version                         size=4
        Public Fix_Pressure As Integer                      'this is new with this version from VB6
        Public spacer2 As Integer                           'always keep 4 byte spacers in mind for alignment
        Public spacer3 As Integer                           'always keep 4 byte spacers in mind for alignment
        <System.Runtime.InteropServices.MarshalAs(
            System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)>
        Public Id As String                      'size = 40      = 40      SMS04 had the ID here.
    End Structure

    ''' <summary>
    ''' Flexible Unsurfaced Base Allowable Gross Load Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable()>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strUnsurfacedAllowableGrossLoadBetaParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double                '     'thickness    size = 8                       = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double  '    'passes     size = 8                       = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double              '      'ww           size = 8                       = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSurf As Double                  '     'cbr surface  size = 8                       = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InCBRSubg As Double                  ' 'cbr subgrade  size = 8                       = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPavementUse As Integer             'use             size = 4                       = 44 
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Spacer1 As Integer                      ' filler      size = 4                       = 48
        'Total = 48
    End Structure
    ''' <summary>
    ''' Flexible Unsurfaced Base Allowable Gross Load Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strUnsurfacedAllowableGrossLoadParameters
        ''' <summary>
        ''' These are the same fields as strUnsurfacedAllowableGrossLoadBetaParameters in another
        ''' order. Thickness moves from 0 to 16, and passes and wander width move forward, so the
        ''' two records cannot be copied into each other byte for byte.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InPasses As Double                       '     'passes    size = 8                       = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InWanderWidth As Double                  '     'ww        size = 8                       = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InThickness As Double                    '     'thickness   size = 8                     = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSurf As Double                      '   'surface cbr   size = 8                    = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InCBRSubg As Double                      '   'subrade cbr    size = 8                   = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPavementUse As Integer                 '   'use           size = 4                    = 44 
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Spacer1 As Integer                       ' filler           size = 4                    = 48
        'Total = 48
    End Structure
    ''' <summary>
    ''' Flexible Unsurfaced Allowable Passes Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strUnsurfacedAllowablePassesBetaParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InThickness As Double            '     'thickness     size = 8                    = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InGrossWeight As Double          '     'grossweight   size = 8                    = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double          '       'ww           size = 8                       = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSurf As Double              '     'cbr surface  size = 8                       = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InCBRSubg As Double              '     'cbr subgrade    size = 8                       = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPavementUse As Integer         '     'use       size = 4                       = 44
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Spacer1 As Integer               'filler  size = 4                       = 48
        'Total = 48
    End Structure
    ''' <summary>
    ''' Flexible Unsurfaced Allowable Passes Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
     System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strUnsurfacedAllowablePassesParameters
        ''' <summary>
        ''' Compared with strUnsurfacedAllowablePassesBetaParameters, thickness moves from 0 to 16
        ''' and gross weight comes first. The names match but the offsets do not.
        ''' </summary>
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double          '     'gross weigth     size = 8                    = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InWanderWidth As Double          '     'ww        size = 8                    = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InThickness As Double            '     'thickness     size = 8                    = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSurf As Double              '     'cbr surface     size = 8                    = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InCBRSubg As Double              '      'cbr subgrade   size = 8                    = 40
        <System.Runtime.InteropServices.FieldOffset(40)>
        Public InPavementUse As Integer         '     'use        size = 4                    = 44
        <System.Runtime.InteropServices.FieldOffset(44)>
        Public Spacer1 As Integer               ' filler            size = 4                    = 48
        'Total = 48
    End Structure
    ''' <summary>
    ''' Unsurfaced Thickness Beta Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strUnsurfacedThicknessBetaParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double
        '               'gross weight      size = 8                = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double
        '                   'passes            size = 8                = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double
        '             'ww                size = 8                = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSubg As Double
        '                'cbr subgrade      size = 8                = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer
        '           'use               size = 4                  = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public Spacer1 As Integer
        '                    'filler            size = 4                = 40
        'Total = 40
    End Structure

    ''' <summary>
    ''' Unsurfaced Thickness Parameters
    ''' </summary>
    ''' <remarks></remarks>
    <System.Serializable(),
    System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
    Public Structure strUnsurfacedThicknessParameters
        <System.Runtime.InteropServices.FieldOffset(0)>
        Public InGrossWeight As Double
        '                                                               'gross vehicle weight       size = 8        = 8
        <System.Runtime.InteropServices.FieldOffset(8)>
        Public InPasses As Double
        '                                                                   'total passes                   size = 8        = 16
        <System.Runtime.InteropServices.FieldOffset(16)>
        Public InWanderWidth As Double
        '                                                             'ww - wander width of load       size = 8            = 24
        <System.Runtime.InteropServices.FieldOffset(24)>
        Public InCBRSubg As Double
        '                                                                'base cbr (for unsurfaced       size = 8            = 32
        <System.Runtime.InteropServices.FieldOffset(32)>
        Public InPavementUse As Integer
        '                                                           'ouse of resulting pavement    size = 4            = 36
        <System.Runtime.InteropServices.FieldOffset(36)>
        Public Spacer1 As Integer
        '                                                    'filler                         size = 4            = 40
        'Total = 40
    End Structure

End Module
