Imports System.Runtime.InteropServices
Imports WelleRia.Structures

Public Module Declarations64

#Region "Pavement Intialize 64"

    ''' <summary>
    ''' Get the default layer properties given the layer type
    ''' </summary>
    ''' <param name="InLayerType">- ordinal value of layertype</param>
    ''' <param name="NumberVehicles">- number of vehicles</param>
    ''' <param name="InVehicleByteArray">- vehicle list</param>
    ''' <param name="Layer">- default layer data to be returned</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTLAYERPROPERTIESLED_64", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTLAYERPROPERTIESLED_64(ByRef InLayerType As Integer, ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Layer As strDesignLELayer, ByRef FacilityType As Integer, ByRef TrafficArea As Integer, PavementType As Integer, ConsiderDrainage As Integer, ByRef Service As Integer, ByRef ServicePavement As Integer)
    End Sub

    ''' <summary>
    ''' Gets the suggested compaction percentages for the passed pavement (Airfield version)
    ''' </summary>
    ''' <param name="service">- pavement service</param>
    ''' <param name="standardTrafficType">- the road standard traffic type (Mil1100_01 hack)</param>
    ''' <param name="trafficArea">- the airfield traffic area</param>
    ''' <param name="Pavement">- Pavement with compaction percents</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION_64(ByRef service As Integer, ByRef standardTrafficType As Integer, ByRef trafficArea As Integer, ByRef Pavement As strCompactionPavement)
    End Sub

    ''' <summary>
    ''' Airfield counterpart of p7emRoadFrostSubgradePreparationDepth_64 just below. It takes the
    ''' same three arguments in the same order: traffic area ordinal, frost penetration depth and
    ''' total pavement thickness. Because the argument lists match, calling one in place of the
    ''' other compiles without complaint, so choose between them by facility type. The road sibling
    ''' documents its inputs and its result in inches.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function p7emAirfieldFrostSubgradePreparationDepth_64(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double

    End Function

    ''' <summary>
    ''' Calculates the depth of the subgrade preparation in inches.
    ''' </summary>
    ''' <param name="TrafficArea">- road traffic area</param>
    ''' <param name="DepthFrostPenetration">- frost penetration depth (in)</param>
    ''' <param name="FrostTotalPavementThickness">- total pavement thickness (in)</param>
    ''' <returns>Depth (in)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMROADFROSTSUBGRADEPREPARATIONDEPTH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function p7emRoadFrostSubgradePreparationDepth_64(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double
    End Function

    ''' <summary>
    ''' Gets the suggested compaction percentages for the passed pavement (roads version)
    ''' </summary>
    ''' <param name="AASHTOESAL">- design aashto esals</param>
    ''' <param name="Pavement">- pavement with compaction percents</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION_64(ByRef AASHTOESAL As Double, ByRef Pavement As strCompactionPavement)
    End Sub

    ''' <summary>
    ''' Return the layered elastic system default pavemen structure given traffic data and type of facility conditions
    ''' </summary>
    ''' <param name="NumberVehicles">- number vehicles in mix</param>
    ''' <param name="InVehicleByteArray">- vehicle types</param>
    ''' <param name="Pavement">- default pavement structure</param>
    ''' <param name="FaciltyType">- airfield or road ordinal</param>
    ''' <param name="TrafficArea">- A,B or C ordinal road or airfield</param>
    ''' <param name="iConsiderDrainage"></param>
    ''' <param name="iService"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE_64(ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Pavement As strDesignLEDefaultPavement, ByRef FaciltyType As Integer, ByRef TrafficArea As Integer, ByRef pavementtype As Integer, ByRef iConsiderDrainage As Integer, ByRef iService As Integer, ByRef iServicePavement As Integer)
    End Sub

#End Region

#Region "Airfields Other"

    ''' <summary>
    '''  Provides design for rural flexible shoulder pavements
    ''' </summary>
    ''' <param name="Pavement">pivement structure data</param>
    ''' <param name="Analysis">analysis parameters</param>
    ''' <param name="ResultsNonFrost">resultant data</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMSTANDARDDESIGNFLEXIBLESHOULDER", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMSTANDARDDESIGNFLEXIBLESHOULDER_64(ByRef Pavement As strDesignFlexiblePavement,
                                          ByRef Analysis As strDesignFlexibleAnalysis,
                                          ByRef ResultsNonFrost As strDesignFlexibleResult,
                                          ByRef ResultsRSS As strDesignFlexibleResult,
                                          ByRef ResultsLSFP As strDesignFlexibleResult)
    End Sub

    ''' <summary>
    '''  Provides design for rural rigid shoulder pavements
    ''' </summary>
    ''' <param name="Pavement">pivement structure data</param>
    ''' <param name="Analysis">analysis parameters</param>
    ''' <param name="Results">resultant data</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDDESIGNSTANDARRIGIDSHOULDER", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDESIGNSTANDARDRIGIDSHOULDER_64(ByRef Pavement As strDesignRigidPavement,
                                           ByRef Analysis As strDesignRigidAnalysis,
                                           ByRef Results As strDesignRigidResult)
    End Sub


    ''' <summary>
    ''' Return the flexible pavement default pavement structure given traffic data and type of facility conditions
    ''' </summary>
    ''' <param name="InNumberVehicles">- number vehicles in mix</param>
    ''' <param name="InVehicleByteArray">- vehicle types</param>
    ''' <param name="OutPavementStructure">- default pavement structure</param>
    ''' <param name="iFacilityType">- airfield or road ordinal</param>
    ''' <param name="TrafficAreaID">- A,B or C ordinal road or airfield</param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE_64(ByRef InNumberVehicles As Integer,
                                          ByRef InVehicleByteArray As Byte,
                                          ByRef OutPavementStructure As strDesignFlexiblePavement,
                                          ByRef iFacilityType As Integer,
                                          ByRef TrafficAreaID As Integer,
                                          ByRef ConsiderDrainage As Integer,
                                          ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the road flexible pavement default pavement structure given traffic data and type of facility conditions
    ''' </summary>
    ''' <param name="NumberVehicles"></param>
    ''' <param name="VehicleByteArray"></param>
    ''' <param name="Passes"></param>
    ''' <param name="Pavement">- default pavement structure</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS_64(ByRef NumberVehicles As Integer,
                                          ByRef VehicleByteArray As Byte, ByRef Passes As Double,
                                         ByRef Pavement As strDesignFlexiblePavement,
                                          ByRef ConsiderDrainage As Integer,
                                          ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the rigid pavement default pavement structure given traffic data and type of facility conditions
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="OutPavementStructure"></param>
    ''' <param name="iFacilityType"></param>
    ''' <param name="TrafficAreaID"></param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE_64(ByRef InNumberVehicles As Integer,
                                    ByRef InVehicleByteArray As Byte,
                                    ByRef OutPavementStructure As strDesignRigidPavement,
                                    ByRef iFacilityType As Integer,
                                    ByRef TrafficAreaID As Integer,
                                    ByRef ConsiderDrainage As Integer,
                                    ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the matting pavement default pavement structure given traffic data and type of facility conditions
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="OutPavementStructure"></param>
    ''' <param name="iFacilityType"></param>
    ''' <param name="ConsiderDrainage"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE_64(ByRef InNumberVehicles As Integer,
                                          ByRef InVehicleByteArray As Byte,
                                         ByRef OutPavementStructure As strDesignUnsurfacedPavement,
                                         ByRef iFacilityType As Integer,
                                          ByRef ConsiderDrainage As Integer)
    End Sub

    ''' <summary>
    ''' Return the flexible pavement default pavement structure given traffic data and type of facility conditions
    ''' for flexible shoulder.  Note it uses the the flexible pavement procedure
    ''' </summary>
    ''' <param name="InNumberVehicles">- number vehicles in mix</param>
    ''' <param name="InVehicleByteArray">- vehicle types</param>
    ''' <param name="OutPavementStructure">- default pavement structure</param>
    ''' <param name="iFacilityType">- airfield or road ordinal</param>
    ''' <param name="TrafficAreaID">- A,B or C ordinal road or airfield</param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE_64(ByRef InNumberVehicles As Integer,
                                          ByRef InVehicleByteArray As Byte,
                                          ByRef OutPavementStructure As strDesignFlexiblePavement,
                                          ByRef iFacilityType As Integer,
                                          ByRef TrafficAreaID As Integer,
                                          ByRef ConsiderDrainage As Integer,
                                          ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the rigid pavement default pavement structure given traffic data and type of facility conditions
    ''' for rigid shoulder. Note it uses the the rigid pavement procedure
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="OutPavementStructure"></param>
    ''' <param name="iFacilityType"></param>
    ''' <param name="TrafficAreaID"></param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE_64(ByRef InNumberVehicles As Integer,
                                    ByRef InVehicleByteArray As Byte,
                                    ByRef OutPavementStructure As strDesignRigidPavement,
                                    ByRef iFacilityType As Integer,
                                    ByRef TrafficAreaID As Integer,
                                    ByRef ConsiderDrainage As Integer,
                                    ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Gets a unsurfaced pavement's default structure. An unsurfaced pavement
    ''' consists of subgrade, aggregate (if not an access road), and surface.
    ''' </summary>
    ''' <param name="Service">- service level</param>
    ''' <param name="FacilityType">- airfield or road</param>
    ''' <param name="InNumberVehicles">- # of design vehicles</param>
    ''' <param name="InVehicleByteArray">- design vehicle array</param>
    ''' <param name="OutPavementStructure">- default unsurfaced pavement structure</param>
    ''' <param name="ConsiderDrainage">- if the pavement takes into account drainage</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE_64(ByRef Service As Integer,
                                                  ByRef FacilityType As Integer,
                                                  ByRef InNumberVehicles As Integer,
                                                  ByRef InVehicleByteArray As Byte,
                                                  ByRef OutPavementStructure As strDesignUnsurfacedPavement,
                                                  ByRef ConsiderDrainage As Integer)
    End Sub

    ''' <summary>
    ''' Return the flexible pavement default pavement structure given traffic data and type of facility conditions
    ''' for flexible shoulder.  Note it uses the the flexible pavement procedure
    ''' </summary>
    ''' <param name="InNumberVehicles">- number vehicles in mix</param>
    ''' <param name="InVehicleByteArray">- vehicle types</param>
    ''' <param name="OutPavementStructure">- default pavement structure</param>
    ''' <param name="iFacilityType">- airfield or road ordinal</param>
    ''' <param name="TrafficAreaID">- A,B or C ordinal road or airfield</param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC_64(ByRef InNumberVehicles As Integer,
                                          ByRef InVehicleByteArray As Byte,
                                          ByRef OutPavementStructure As strDesignFlexiblePavement,
                                          ByRef iFacilityType As Integer,
                                          ByRef TrafficAreaID As Integer,
                                          ByRef ConsiderDrainage As Integer,
                                          ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the rigid pavement default pavement structure AC surface PCC Base given traffic data and type
    ''' of facility conditions
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="OutPavementStructure"></param>
    ''' <param name="iFacilityType"></param>
    ''' <param name="TrafficAreaID"></param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC_64(ByRef InNumberVehicles As Integer,
                                    ByRef InVehicleByteArray As Byte,
                                    ByRef OutPavementStructure As strDesignRigidPavement,
                                    ByRef iFacilityType As Integer,
                                    ByRef TrafficAreaID As Integer,
                                    ByRef ConsiderDrainage As Integer,
                                    ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the rigid pavement default pavement structure PCC Surface AC BAse given traffic data and type
    ''' of facility conditions
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="OutPavementStructure"></param>
    ''' <param name="iFacilityType"></param>
    ''' <param name="TrafficAreaID"></param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC_64(ByRef InNumberVehicles As Integer,
                                    ByRef InVehicleByteArray As Byte,
                                    ByRef OutPavementStructure As strDesignRigidPavement,
                                    ByRef iFacilityType As Integer,
                                    ByRef TrafficAreaID As Integer,
                                    ByRef ConsiderDrainage As Integer,
                                    ByRef Service As Integer)
    End Sub

    ''' <summary>
    ''' Return the rigid pavement default pavement structure PCC Surface PCC Base given traffic data and type
    ''' of facility conditions
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="OutPavementStructure"></param>
    ''' <param name="iFacilityType"></param>
    ''' <param name="TrafficAreaID"></param>
    ''' <param name="ConsiderDrainage"></param>
    ''' <param name="Service"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC_64(ByRef InNumberVehicles As Integer,
                                    ByRef InVehicleByteArray As Byte,
                                    ByRef OutPavementStructure As strDesignRigidPavement,
                                    ByRef iFacilityType As Integer,
                                    ByRef TrafficAreaID As Integer,
                                    ByRef ConsiderDrainage As Integer,
                                    ByRef Service As Integer)
    End Sub

#End Region

#Region "Airfield and Road Failure Criterion"


    ''' <summary>
    ''' Return the failure criteria value for championship (i.e.lowest) or 
    ''' standard for service type
    ''' </summary>
    ''' <param name="iFailureCriterion"></param>
    ''' <param name="iService"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMSTANDARDVALUESCIFAILURECRITERION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMSTANDARDVALUESCIFAILURECRITERION_64(ByRef iFailureCriterion As Integer,
                                                        ByRef iService As Integer) As Double
    End Function

#End Region

#Region "Airfield Multiple Layers"

    ''' <summary>
    ''' Returns paved (flexible, rigid and rigid shoulder) layers minimum thickness
    ''' </summary>
    ''' <param name="iLayerType">layer type (base, surface, subbase, subgrade)</param>
    ''' <param name="Vehicle">strVehicleData vehicle</param>
    ''' <param name="iTrafficArea">Traffic area (A,B,C) only B or C needed</param>
    ''' <param name="BaseCBR">base cbr when type is sub-base or subgrade</param>
    ''' <param name="iService">facility severice</param>
    ''' <param name="iServicePavement">paving code</param>
    ''' <param name="iPavementType">pavement type (rigid shoudler, rigid, flexible, matting surfaced, unsurfaced)</param>
    ''' <param name="iSubgradeMaterialType">Subgrade soil type</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS_64(ByRef iLayerType As Integer,
                                                        ByRef Vehicle As strVehicleData,
                                                        ByRef iTrafficArea As Integer,
                                                        ByRef BaseCBR As Double,
                                                        ByRef iService As Integer,
                                                        ByRef iServicePavement As Integer,
                                                        ByRef iPavementType As Integer,
                                                        ByRef iSubgradeMaterialType As Integer) As Double
    End Function

    ''' <summary>
    ''' Returns paved (flexible, rigid and rigid shoulder) layers minimum thickness
    ''' </summary>
    ''' <param name="iLayerType">layer type (base, surface, subbase, subgrade)</param>
    ''' <param name="ESALS">- design esals (in millions)</param>
    ''' <param name="BaseCBR">base cbr used for roads minimum base thickness when type is sub-base</param>
    ''' <param name="MaximumTirePressure">- used for asphalt subbase asphalt mixture type</param>
    ''' <param name="iStructural">= Structural or Base Thickness Requirements (road only)</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETMINIMUMLAYERTHICKNESSROADS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETMINIMUMLAYERTHICKNESSROADS_64(ByRef iLayerType As Integer,
                                                        ByRef ESALS As Double,
                                                        ByRef BaseCBR As Double,
                                                        ByRef MaximumTirePressure As Double,
                                                        ByRef iStructural As Integer) As Double
    End Function

    ''' <summary>
    ''' The depths come back in Depths, so the caller must allocate that array before the call. No
    ''' length travels with it, and nothing in the declaration tells the native side how many
    ''' elements it holds. AirfieledType and SoilType are ordinals passed by reference. This is a
    ''' Sub with no return value, so check the filled-in depths rather than a status.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMHELIPORTSDEPTHSCOMPACTION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMHELIPORTSDEPTHSCOMPACTION_64(ByRef AirfieledType As Integer, ByRef SoilType As Integer, ByRef Depths() As Double)
    End Sub


#End Region

#Region "Layered Elastic Procedure"

    ''' <summary>
    ''' Determine the depths and number of Depths for calculating results
    ''' </summary>
    ''' <param name="NumberVehicles"> number vehicles </param>
    ''' <param name="Vehicles"> vehicles list </param>
    ''' <param name="NumberSeasons"> number seasons (max 4) </param>
    ''' <param name="Grossweights"> 4 seasons by 5 data rows gross weights </param>
    ''' <param name="Passes"> 4 seasons by 5 data rows passes list </param>
    ''' <param name="Pavement"> layer elastic pavement data </param>
    ''' <param name="Analysis"> analysis options</param>
    ''' <returns></returns>
    ''' 
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDESIGNLAYEREDELASTIC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDESIGNLAYEREDELASTIC_64(ByRef NumberVehicles As Int32,
                                    ByRef Vehicles As Byte,
                                    ByRef NumberSeasons As Int32,
                                    ByVal Grossweights(,) As Double,
                                    ByVal Passes(,) As Double,
                                    ByRef Pavement As strDesignLEPavement,
                                    ByRef Analysis As strDesignLEAnalysis,
                                    ByVal cdf1(,,) As Double, ByVal cdf2(,,) As Double,
                                    ByRef AASHTOEstimatedESALs As Double)
    End Sub

    ''' <summary>
    ''' Given the design pavement type get the max number of layers, the layer codes
    ''' and the material types sub-arrays
    ''' </summary>
    ''' <param name="InDesignPavementType"></param>
    ''' <param name="OutMaxNumberLayers"></param>
    ''' <param name="LayerGridProperties"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES_64(ByRef InDesignPavementType As Integer,
                                                           ByRef OutMaxNumberLayers As Integer,
                                                           ByVal LayerGridProperties As DesignFlexibleLayerGridProperties)
    End Sub

#End Region

#Region "Flexible Pavements Evaluation"

#Region "Pavement Evaluation"

    ''' <summary>
    ''' Given traffic characteristic estimate the 18 kip esals to correspond to the aashto flexible
    ''' structural number given the layer thicknesses and AASHTO layer coefficients.  Currently used in
    ''' PCASE mix vehicle rigid
    ''' </summary>
    ''' <param name="pavementStructure">roadway section data</param>
    ''' <param name="aashtoParameters">AASHTO design parameters (p0, pt, reliability, standard error, resilient modulus)</param>
    ''' <returns>estimated 18 kip esals (in actual # not millions)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT_64(ByRef pavementStructure As strDesignFlexiblePavement,
                                            ByRef aashtoParameters As strDesignAASHTOFlexibleParameters) As Double
    End Function

    ''' <summary>
    ''' Given traffic characteristic estimate the 18 kip esals to correspond to the aashto rigid
    ''' structural number given the layer thicknesses and AASHTO layer coefficients.  Currently used in
    ''' PCASE mix vehicle rigid
    ''' </summary>
    ''' <param name="aashtoParameters">AASHTO design parameters (p0, pt, reliability, standard error, resilient modulus)</param>
    ''' <returns>estimated 18 kip esals (in actual # not millions)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALRIGIDPAVEMENT", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMESTIMATEAASHTOESALRIGIDPAVEMENT_64(ByRef aashtoParameters As strDesignAASHTORigidParameters) As Double
    End Function

#End Region

#Region "Standard Design  Equations Flexible"

    ''' <summary>
    ''' Provides design for flexible airfield pavements.
    ''' </summary>
    ''' <param name="InVehicle">vehicle structure data</param>
    ''' <param name="InPavementStructure">pavement data</param>
    ''' <param name="InAnalysisStructure">analysis parameters</param>
    ''' <param name="OutResultsNonFrostStructure">resultant data non-frost condition</param>
    ''' <param name="OutResultsRSStructure">resultant data in the case of remove/replace subgrade materials</param>
    ''' <param name="OutResultsLSFPStructure">resultant data in the case of lime subgrade preparation</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDESIGNSTANDARDFLEXIBLE_64(ByRef InVehicle As strVehicleData,
                                    ByRef InPavementStructure As strDesignFlexiblePavement,
                                    ByRef InAnalysisStructure As strDesignFlexibleAnalysis,
                                    ByRef OutResultsNonFrostStructure As strDesignFlexibleResult,
                                    ByRef OutResultsRSStructure As strDesignFlexibleResult,
                                    ByRef OutResultsLSFPStructure As strDesignFlexibleResult)
    End Sub

#End Region

#Region "Standard Design Equations"

    ''' <summary>
    ''' Provides design for rigid airfield pavements.
    ''' </summary>
    ''' <param name="InVehicle">vehicle structure data</param>
    ''' <param name="InPavementStructure">pavement data</param>
    ''' <param name="InAnalysisStructure">analysis parameters</param>
    ''' <param name="OutResultsStructure">resultant data</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDRIGID", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDESIGNSTANDARDRIGID_64(ByRef InVehicle As strVehicleData,
                                   ByRef InPavementStructure As strDesignRigidPavement,
                                   ByRef InAnalysisStructure As strDesignRigidAnalysis,
                                   ByRef OutResultsStructure As strDesignRigidResult)
    End Sub

    ''' <summary>
    ''' Provides design for unsurfaced airfield pavements.
    ''' </summary>
    ''' <param name="InVehicle">vehicle structure data</param>
    ''' <param name="InPavementStructure">pavement data</param>
    ''' <param name="InAnalysisStructure">analysis parameters</param>
    ''' <param name="OutResultsStructure">resultant data</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDUNSURFACED", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDESIGNSTANDARDUNSURFACED_64(ByRef InVehicle As strVehicleData,
                                        ByRef InPavementStructure As strDesignUnsurfacedPavement,
                                        ByRef InAnalysisStructure As strDesignUnsurfacedAnalysis,
                                        ByRef OutResultsStructure As strDesignUnsurfacedResult)
    End Sub

    ''' <summary>
    ''' Provides design for matting surfaced airifield pavements.
    ''' </summary>
    ''' <param name="InVehicle">vehicle structure data</param>
    ''' <param name="InPavementStructure">pavement data</param>
    ''' <param name="InAnalysisStructure">analysis parameters</param>
    ''' <param name="OutResultsStructure">resultant data</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDMATSURFACED", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDESIGNSTANDARDMATSURFACED_64(ByRef InVehicle As strVehicleData,
                                        ByRef InPavementStructure As strDesignUnsurfacedPavement,
                                        ByRef InAnalysisStructure As strDesignMatAnalysis,
                                        ByRef OutResultsStructure As strDesignMatResult)
    End Sub

#End Region

#Region "Pavement Layers Defaults"

    ''' <summary>
    ''' Gets a flexible pavement layer default values. This includes
    ''' the material and the percent cbr used in search optimization.
    ''' </summary>
    ''' <param name="InTrafficArea">traffic area of the pavement to be deigned</param>
    ''' <param name="InNumberVehicles">number of vehicles in the spectrum</param>
    ''' <param name="InVehicles">vehicle list id array</param>
    ''' <param name="InIsService">Flag that depicts if pavement is for service or contingency</param>
    ''' <param name="LayerType"> type of layer to get default values for</param>
    ''' <param name="myLayer"> pavement layer with known default information filled in</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETLAYERDEFAULTSFLEXIBLE_64(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer,
                          ByRef InVehicles As Byte, ByRef InIsService As Integer,
                          ByRef LayerType As Integer, ByRef myLayer As strDesignFlexiblePavementLayer)

    End Sub

    ''' <summary>
    ''' Gets a rigid pavement layer default values. This includes
    ''' the material and the percent cbr used in search optimization.
    ''' </summary>
    ''' <param name="InTrafficArea">traffic area of the pavement to be deigned</param>
    ''' <param name="InNumberVehicles">number of vehicles in the spectrum</param>
    ''' <param name="InVehicles">vehicle list id array</param>
    ''' <param name="InIsService">Flag that depicts if pavement is for service or contingency</param>
    ''' <param name="LayerType"> type of layer to get default values for</param>
    ''' <param name="myLayer"> pavement layer with known default information filled in</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSRIGID", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETLAYERDEFAULTSRIGID_64(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer,
                          ByRef InVehicles As Byte, ByRef InIsService As Integer,
                          ByRef LayerType As Integer, ByRef myLayer As strDesignRigidPavementLayer)

    End Sub

    ''' <summary>
    ''' Gets a unsurfaced pavement layer default values. This includes
    ''' the material and the percent cbr used in search optimization.
    ''' </summary>
    ''' <param name="InNumberVehicles">number of vehicles in the spectrum</param>
    ''' <param name="InVehicles">vehicle list id array</param>
    ''' <param name="InIsService">Flag that depicts if pavement is for service or contingency</param>
    ''' <param name="LayerType"> type of layer to get default values for</param>
    ''' <param name="myLayer"> pavement layer with known default information filled in</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSUNSURFACED", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETLAYERDEFAULTSUNSURFACED_64(ByRef InNumberVehicles As Integer,
                          ByRef InVehicles As Byte, ByRef InIsService As Integer,
                          ByRef LayerType As Integer, ByRef myLayer As strDesignUnsurfacedPavementLayer)

    End Sub

    ''' <summary>
    ''' Gets a matting pavement layer default values. This includes
    ''' the percent cbr used in search optimization.
    ''' </summary>
    ''' <param name="InNumberVehicles">number of vehicles in the spectrum</param>
    ''' <param name="InVehicles">vehicle list id array</param>
    ''' <param name="InIsService">Flag that depicts if pavement is for service or contingency</param>
    ''' <param name="LayerType"> type of layer to get default values for</param>
    ''' <param name="myLayer"> pavement layer with known default information filled in</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSMAT", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETLAYERDEFAULTSMAT_64(ByRef InNumberVehicles As Integer,
                          ByRef InVehicles As Byte, ByRef InIsService As Integer,
                          ByRef LayerType As Integer, ByRef myLayer As strDesignMatPavementLayer)

    End Sub

#End Region

#Region "Standard Failure Criteria Asphalt Thicknesses"

    ''' <summary>
    ''' Return the minimum supporting aisphalt themickness (in) required for
    ''' heaviest mix vehicle.
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES_64(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte,
                                                       ByRef iService As Integer,
                                                       ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef IDControllingVehicle As String) As Double
    End Function

    ''' <summary>
    ''' Return the minimum supporting base or subbase CBR (%) for a heaviest mix vehicle.
    ''' made for base that rests on subbase or sub Grade
    ''' </summary>
    ''' <param name="InNumberVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMINIMUBASETHICKNESSESMIXVEHICLES", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMINIMUBASETHICKNESSESMIXVEHICLES_64(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer,
                                                    ByRef iPavement As Integer,
                                                    ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef iLayerType As Integer,
                                                    ByRef SubgradeMaterialType As Integer,
                                               IDControllingVehicle As String) As Double
    End Function

#End Region

#Region "Trucking Layers"

    ''' <summary>
    ''' Returns minimum truckingthickness
    ''' </summary>
    ''' <param name="LayerType">layer type (base, surface, subbase, subgrade)</param>
    ''' <returns>minimum truckable thickness of the layer</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS_64(ByRef LayerType As Integer) As Double
    End Function

#End Region

#Region "PCC Dowel and Joint Requirements"

    ''' <summary>
    ''' Returns the pcc dowel bar requirements (does not take into account drainage.
    ''' </summary>
    ''' <param name="PCCThickness">pcc layer thickness, inchesseeds pcc layer thickness already calculated using other design procedure/ number</param>
    ''' <param name="Dowels"> output dowel bar requirement data includes length diameter and spacing, inches</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPCCDOWELREQUIREMENTS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMPCCDOWELREQUIREMENTS_64(ByRef PCCThickness As Double, ByRef Dowels As strDowelsRequirements)
    End Sub

    ''' <summary>
    ''' Returns the pcc joint requirements
    ''' </summary>
    ''' <param name="PCCTHICKNESS"></param>
    ''' <param name="PCCThicknessType"></param>
    ''' <param name="PCCLayerType"></param>
    ''' <param name="percentSteel"></param>
    ''' <param name="Joint"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPCCJOINTREQUIREMENTS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMPCCJOINTREQUIREMENTS_64(ByRef PCCTHICKNESS As Double,
                                           ByRef PCCThicknessType As Integer,
                                           ByRef PCCLayerType As Integer,
                                           ByRef percentSteel As Double,
                                           ByRef Joint As strJointRequirements)
    End Sub

#End Region

#Region "Calculate Equavelant Aircraft Esals"

    ''' <summary>
    ''' Flexible counterpart of P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID_64 below. Here a
    ''' single CBR describes the support, where the rigid routine takes a criterion, load transfer,
    ''' flexural strength, modulus, Poisson's ratio and subgrade k. Vehicle, gross weight and passes
    ''' come first in both, so code that switches between the two changes only the trailing support
    ''' arguments. The equivalent ESAL figure is returned directly as a Double.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE_64(ByRef vehicle As strVehicleData, ByRef GrossWeight As Double,
                                                 ByRef Passes As Double,
                                                 ByRef CBR As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the calculate equivalent vehicle 18 kip esals given the passes
    ''' test vehicle, pavement thickness and the passes.
    ''' </summary>
    ''' <param name="vehicle">vehicle to calculate equivalent 18 kip esals</param>
    ''' <param name="GrossWeight">design gross weighe</param>
    ''' <param name="Passes">design passes (in millions) esals</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID_64(ByRef vehicle As strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef iCriteria As Integer,
                                                 ByRef PctLoadTransfer As Double,
                                                 ByRef FlexStrength As Double,
                                                 ByRef Modulus As Double, ByRef PoissonRatio As Double, ByRef SubgradeK As Double) As Double

    End Function

#End Region

#End Region

#Region "Unsuraced Pavement"

    ''' <summary>
    ''' Returns the estimated 18 kip esal function given subgrade cbr
    ''' </summary>
    ''' <param name="NumberOfVehicles"></param>
    ''' <param name="Vehicles"></param>
    ''' <param name="passes"></param>
    ''' <param name="SubgradeCBR"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMESTIMATEAASHTOESALSFLEXIBLE_64(ByRef NumberOfVehicles As Integer, ByRef Vehicles As Byte,
                                       ByRef passes() As Double, ByRef SubgradeCBR As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the estimated 18 kip esal function given subgrade cbr
    ''' </summary>
    ''' <param name="NumberOfVehicles"></param>
    ''' <param name="Vehicles"></param>
    ''' <param name="passes"></param>
    ''' <param name="FlexuralStrength"></param>
    ''' <param name="SubgradeK"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSRIGID", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMESTIMATEAASHTOESALSRIGID_64(ByRef NumberOfVehicles As Integer, ByRef Vehicles As Byte,
                                       ByRef passes() As Double, ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the estimated 18 kip esal function given subgrade cbr
    ''' </summary>
    ''' <param name="vehicle">-airfield vehicle</param>
    ''' <param name="grossWeight">- vehicle gross weight</param>
    ''' <param name="passes">- coverages in terms of eighteen kip equivalent (esal)</param>
    ''' <param name="SubgradeCBR">- cbr of the subgrade</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE_64(ByRef vehicle As strVehicleData,
                                                ByRef grossWeight As Double, ByRef passes As Double, ByRef SubgradeCBR As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the estimated 18 kip esal function given subgrade cbr
    ''' </summary>
    ''' <param name="vehicle">- airfield vehicle</param>
    ''' <param name="grossWeight">- vehicle gross weight</param>
    ''' <param name="passes">- coverage (esals)</param>
    ''' <param name="FlexuralStrength">- pcc flexural strength</param>
    ''' <param name="SubgradeK">- subgrade k value</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSRIGIDVEHICLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMESTIMATEAASHTOESALSRIGIDVEHICLE_64(ByRef vehicle As strVehicleData, ByRef grossWeight As Double,
                    ByRef passes As Double, ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double

    End Function
#End Region

#Region "Flexible Pavements"

#Region "Code Design Equations"

    ''' <summary>
    ''' Given the arcfrost code returns the fassi value
    ''' </summary>
    ''' <param name="InFrostCode">ncode 0 -highly-frost-susceptible, 1 - moderately-frost-susceptible, 2 - slightly-to-nonfrost-susceptible</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMFASSIVALUE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMFASSIVALUE_64(ByRef InFrostCode As Integer) As Double

    End Function


#End Region

#Region "Flexible Thickness"

    ''' <summary>
    ''' Calculates thickness of the structural combined base and subbase increases (surface is assumed)
    ''' </summary>
    ''' <param name="InVehicle">vehicle</param>
    ''' <param name="InputOutput">Parameter for determing which type of thickness request and requirements to calculate</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLETHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLETHICKNESS_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strFlexibleThicknessParameters) As Double

    End Function

#End Region

#Region "Flexible Thickness Beta CDF"

    ''' <summary>
    ''' Calculates thickness of the structural combined base and subbase increases (surface is assumed)
    ''' 
    ''' NOT USING THIS NO CDF
    ''' </summary>
    ''' <param name="InVehicle">vehicle to calculate distress for</param>
    ''' <param name="InputOutput">Thickness parameters</param>
    ''' <returns> remaining available life or 0 depending on the criteria chosen in the thickness parameters.</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLETHICKNESSBETACDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLETHICKNESSBETACDF_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strFlexibleThicknessCDF) As Double
    End Function


#End Region

#Region "Flexible Allowable Gross Load"

    ''' <summary>
    ''' Given the pavement surface, base, subbase thickness and subgrade support (CBR) determine
    ''' the allowable gross load.
    ''' </summary>
    ''' <param name="InVehicle">vehicle</param>
    ''' <param name="InputOutput">- allowable gross load parameters and results</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEGROSSLOAD", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEALLOWABLEGROSSLOAD_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strFlexibleAllowableGrossLoadParameters) As Double

    End Function

#End Region

#Region "Flexible Allowable Passes"

    ''' <summary>
    ''' Given the vehicle passes, gross load and the required thickness (of the entire pavement
    ''' structure return the percent life consumed for the given season vehicle configuration.
    ''' </summary>
    ''' <param name="InVehicle">vehicle </param>
    ''' <param name="InputOutput">- allowable pass parameters</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEPASSES", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEALLOWABLEPASSES_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strFlexibleAllowablePassesParameters) As Double

    End Function

#End Region

#Region "Flexible Required CBR"

    ''' <summary>
    ''' Given the pavement surface, base, subbase thickness and the pass and gross load values,
    ''' determine the reqired subgrade CBR
    ''' </summary>
    ''' <param name="InVehicle">vehicle structure data</param>
    ''' <param name="InputOutput">Parameter for determing which type of thickness request and requirements to calculate</param>
    ''' <returns>subgrade or base CBR required</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEREQUIREDCBR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEREQUIREDCBR_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strFlexibleRequiredCBRParameters) As Double

    End Function
#End Region

#Region "Calculation Cbr from ACN"
    ''' <summary>
    ''' Returns Cbr from gross Weight and the ACN using the appropriate
    ''' procedure either flexible or rigid
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InGrossWeight"></param>
    ''' <param name="InCBR"></param>
    ''' <param name="OutSlope"></param>
    ''' <param name="OutIntercept"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEACN", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEACN_64(ByRef InVehicle As strVehicleData, ByRef InGrossWeight As Double, ByRef InCBR As Double,
                               ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the design gross load given vehicle and the ACN using the flexibel procedure
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InAllowableGrossLoad"></param>
    ''' <param name="InCbr"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEPCN1", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEPCN1_64(ByRef InVehicle As strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InCbr As Double) As Double

    End Function

#End Region

#Region "Get Slope and Intercept for Clasification"

    ''' <summary>
    ''' Returns the slope and intercept for the ACN subgrde category cbr
    ''' </summary>
    ''' <param name="InVehicle">given vehicle</param>
    ''' <param name="InSubgradeCategory">given subgrade category</param>
    ''' <param name="OutSlope">flexible pavement slope between gross weight and cbr</param>
    ''' <param name="OutIntercept">flexible pavement slope between gross weight and cbr</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEACNSLOPEINTERCEPT", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEACNSLOPEINTERCEPT_64(ByRef InVehicle As strVehicleData, ByRef InSubgradeCategory As Integer,
                             ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the array of 4 user defined category slopes and intercepts
    ''' </summary>
    ''' <param name="InVehicle">given vehicle</param>
    ''' <param name="OutSlopes">flexible pavement slopes between gross weight and cbr</param>
    ''' <param name="OutIntercepts">flexible pavement slopes between gross weight and cbr</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEACNSLOPESINTERCEPTS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEACNSLOPESINTERCEPTS_64(ByRef InVehicle As strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double

    End Function

#End Region

#End Region

#Region "Flexible Shoulder"

    ''' <summary>
    ''' Provides design for flexible shoulder of airfield pavements.
    ''' </summary>
    ''' <param name="InCBR">CBR of subgrade</param>
    ''' <returns>thickness of the flexible shoulder</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLESHOULDERTHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLESHOULDERTHICKNESS_64(ByRef InCBR As Double) As Double

    End Function

#End Region

#Region "Mixed Traffic Flexible"

    ''' <summary>
    ''' Given a list of vehicles and their passes returns the 
    ''' index of the controlling vehicle.
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InGrossWeights">design vehicle gross weights array</param>
    ''' <param name="InPasses">design vehicle passes array</param>
    ''' <param name="InPavementUse">Pavement use choice</param>
    ''' <param name="InFlexibleCriteria">Choice of criteria -maximum (99%), average (50%), Standard</param>
    ''' <param name="InTrafficArea">Traffic Area (airfields and heliports only)</param>
    ''' <param name="InWanderWidth">Traffic wander width in inches </param>
    ''' <param name="InCBR">critical subgrade cbr</param>
    ''' <returns>Returns  subgrade thickness (out) the total pavement is multiple by the 4</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMIXEDTRAFFICFLEXIBLE_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                               ByRef InGrossWeights As Double,
                               ByRef InPasses As Double,
                               ByRef InPavementUse As Integer,
                               ByRef InFlexibleCriteria As Integer,
                               ByRef InTrafficArea As Integer,
                               ByRef InWanderWidth As Double,
                               ByRef InCBR As Double,
                               ByRef InOutIndexControlVehicle As Integer,
                               ByRef OutPassesControllingVehicle As Double,
                               ByRef OutThickness As Double,
                               ByRef OutAllowablePasses As Double,
                               ByRef OutEquivalentPasses As Double,
                               ByRef OutPercentLife As Double) As Double

    End Function

#End Region

#Region "Flexible Beta CDF"

    ''' <summary>
    ''' Calculates the flexible pavement thickness for a mix of vehicles over the seasons using the beta cdf criteria
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InNumberOfSeasons">Number of seasons of use</param>
    ''' <param name="InGrossWeights">Gross weight by season</param>
    ''' <param name="InPasses">Passes by season</param>
    ''' <param name="InCBRs">Subgrade cbr by season</param>
    ''' <param name="InPavementUse">Pavement use choice</param>
    ''' <param name="InTrafficArea">Traffic Area (airfields and heliports only)</param>
    ''' <param name="InWanderWidth">Wander width (inches)</param>
    ''' <param name="OutDamages">Out Cumulative Damages</param>
    ''' <returns>Returns pavement thickness</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLETHICKNESSBETACDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLETHICKNESSBETACDF_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                             ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InPasses As Double,
                             ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer,
                             ByRef InWanderWidth As Double, ByRef OutDamages As Double) As Double
    End Function

    ''' <summary>
    ''' Gives the allowable gross load for a mix of vehicles over the seasons using the beta cdf criteria
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InFixWeights">flag to fix the gross weight during one season</param>
    ''' <param name="InNumberOfSeasons">Number of seasons of use</param>
    ''' <param name="Passes">Passes by season</param>
    ''' <param name="InCBRs">Subgrade cbr by season</param>
    ''' <param name="InPavementUse">Pavement use choice</param>
    ''' <param name="InTrafficArea">Traffic Area (airfields and heliports only)</param>
    ''' <param name="InWanderWidth">Wander width (inches)</param>
    ''' <param name="InThickness">Pavement thickness</param>
    ''' <param name="InOutAllowableGrossLoads">Allowable gross loads in pounds</param>
    ''' <param name="OutDamages">Out Cumulative Damages</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                             ByRef InFixWeights As Integer, ByRef InNumberOfSeasons As Integer, ByRef Passes As Double,
                             ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer,
                             ByRef InWanderWidth As Double, ByRef InThickness As Double,
                             ByRef InOutAllowableGrossLoads As Double, ByRef OutDamages As Double) As Double
    End Function

    ''' <summary>
    ''' Gives the allowable passes for a mix of vehicles over the seasons using the beta cdf criteria
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InNumberOfSeasons">Number of seasons of use</param>
    ''' <param name="InGrossWeights">Gross weight by season</param>
    ''' <param name="InFractionOfPasses">Fraction of total passes by season</param>
    ''' <param name="InCBRs">Subgrade cbr by season</param>
    ''' <param name="InPavementUse">Pavement use choice</param>
    ''' <param name="InTrafficArea">Traffic Area (airfields and heliports only)</param>
    ''' <param name="InWanderWidth">Wander width (inches)</param>
    ''' <param name="InThickness">Pavement thickness</param>
    ''' <param name="OutDamages">Out Cumulative Damages</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                             ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InFractionOfPasses As Double,
                             ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer,
                             ByRef InWanderWidth As Double, ByRef InThickness As Double,
                             ByRef OutDamages As Double) As Double
    End Function

    ''' <summary>
    ''' Provides the standard flexible shoulder thickness using the beta criteria.
    ''' </summary>
    ''' <param name="InCBR">CBR of subgrade</param>
    ''' <returns>thickness of the flexible shoulder</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA_64(ByRef InCBR As Double) As Double
    End Function

#End Region

#Region "Rigid Pavements"

#Region "Rigid Thickness CDF Beta"

    ''' <summary>
    ''' Returns the pavement minimum required thickness for an analysis period) based
    ''' on month snder snow removal equipsubgrade failure
    ''' Subgrade failure modes are curling stops (also Subgrade failure when Curling stress
    ''' less than 50 psi) and subgrade stress test for progressive subgrade deformation. 
    ''' </summary>
    ''' <param name="InNumberOfVehicles">list of design vehicles</param>
    ''' <param name="InNumberOfSeasons">number of seasons</param>
    ''' <param name="InVehicleByteArray">vehicles</param>
    ''' <param name="InGrossWeights">design gross weight by season</param>
    ''' <param name="InPasses">design pass by season</param>
    ''' <param name="InPavementUse">Ruleset Choice: service, contingency.. Currently not used.</param>
    ''' <param name="InPCCType">PCC Paving Type; Jointed Plain Concrete Pavement (JPCP), Jointed Reinforced Concrete Pavement (JRCP) or Continuously Reinforced Concrete Pavement (CRCP)</param>
    ''' <param name="InTrafficArea">Traffic Area (used for rigid shoulder only)</param>
    ''' <param name="InRigidCriteria">Design Criteria method for evaluating the controling vehicle; corners only, edge only, and average stress</param>
    ''' <param name="InPctLoadTransfer">Percent Load Transfer across joints (default 2.893 GL^2/k)</param>
    ''' <param name="InModulus">Portland Cement Elastic Modulus</param>
    ''' <param name="InPoissonsRatio">Portland Cement Poisson's Ratio</param>
    ''' <param name="InFlexuralStrength">Flexural Strength</param>
    ''' <param name="InWanderWidth">Wander width (inches)</param>
    ''' <param name="InSubgradeK">Subgrade k-value (psi/in)</param>
    ''' <param name="InBaseType">base material type (nonstabilized, stabilized cr bituminous, or rigid). Also overlay if the rigid pavement type is an acover
    ''' or if it is a pcc cover it is the underlying paving type</param>
    ''' <param name="InBaseThickness">Thickness of the  layer (surfacebasesubbase depending on the type of rigid pavement being designed)</param>
    ''' <param name="InBaseCBR">base Base CBR when base type is non-stabilized </param>
    ''' <param name="InBaseModulus">base Modulus when base type is stabilized or rigid</param>
    ''' <param name="InPercentSteel">base Percent steel reinforcing in a stabilized or rigid base</param>
    ''' <returns>Returns pavement thickness</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDTHICKNESSCDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDTHICKNESSCDF_64(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer,
                             ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double,
                             ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer,
                             ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double,
                             ByRef InModulus As Double, ByRef InPoissonsRatio As Double,
                             ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double,
                             ByRef InSubgradeK As Double,
                             ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double,
                             ByRef InBaseModulus As Double, ByRef InPercentSteel As Double,
                             ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double

    End Function

#End Region

#Region "Rigid Allowable Gross Load CDF"

    ''' <summary>
    ''' Gives the greatest allowable gross load for a series of passes (in seasons) in terms of the percent life consumed by each season. 
    ''' Uses the standard and DOD vehicles characteristics to calculate the allowable gross load. 
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InNumberOfSeasons">Number of seasons of use</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InFixWeights">flag to fix the gross weight during one season</param>
    ''' <param name="InOutAllowableGrossLoads">Array by number of vehicles and the number of seasons. This array is the allowable gross load in pounds and some of the output values</param>
    ''' <param name="InPasses">Passes by season</param>
    ''' <param name="InPavementUse">Ruleset Choice: service, contingency.. Currently not used.</param>
    ''' <param name="InPCCType">PCC Paving Type; Jointed Plain Concrete Pavement (JPCP), Jointed Reinforced Concrete Pavement (JRCP) or Continuously Reinforced Concrete Pavement (CRCP)</param>
    ''' <param name="InTrafficArea">Traffic Area (used for rigid shoulder only)</param>
    ''' <param name="InRigidCriteria">Design Criteria method for evaluating the controling vehicle; corners only, edge only, and average stress</param>
    ''' <param name="InPctLoadTransfer">Percent Load Transfer across joints (default 2.893 GL^2/k)</param>
    ''' <param name="InModulus">Portland Cement Elastic Modulus</param>
    ''' <param name="InPoissonsRatio">Portland Cement Poisson's Ratio</param>
    ''' <param name="InFlexuralStrength">Flexural Strength</param>
    ''' <param name="InWanderWidth">Wander width (inches)</param>
    ''' <param name="InSubgradeK">Subgrade k-value (psi/in)</param>
    ''' <param name="InThickness">Surface layer thickness</param>
    ''' <param name="InBaseType">base material type (nonstabilized, stabilized cr bituminous, or rigid). Also overlay if the rigid pavement type is an acover
    ''' or if it is a pcc cover it is the underlying paving type</param>
    ''' <param name="InBaseThickness">Thickness of the  layer (surfacebasesubbase depending on the type of rigid pavement being designed)</param>
    ''' <param name="InBaseCBR">base Base CBR when base type is non-stabilized </param>
    ''' <param name="InBaseModulus">base Modulus when base type is stabilized or rigid</param>
    ''' <param name="InPercentSteel">Percent steel reinforcing in a stabilized or rigid base</param>
    ''' <param name="OutJointSpacing">Out Control joint spacing for the current vehicle</param>
    ''' <param name="OutDamages">Out Cumulative Damages</param>
    ''' <returns>Percent life ratio damage accumulation for all vehicles x all seasons</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLEGROSSLOADCDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDALLOWABLEGROSSLOADCDF_64(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer,
                             ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer,
                             ByRef InOutAllowableGrossLoads As Double, ByRef InPasses As Double,
                             ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer,
                             ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double,
                             ByRef InModulus As Double, ByRef InPoissonsRatio As Double,
                             ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double,
                             ByRef InSubgradeK As Double, ByRef InThickness As Double,
                             ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double,
                             ByRef InBaseModulus As Double, ByRef InPercentSteel As Double,
                             ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double

    End Function

#End Region

#Region "Rigid Allowable Passes CDF"

    ''' <summary>
    ''' Given the pavement surface, base, subbase thickness and the esal values
    ''' determine the allowable passes over all seasons expressed as percent life consumed. 
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InNumberOfSeasons">Number of seasons of use</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InGrossWeights">Gross weight by season</param>
    ''' <param name="InFractionPasses">Fraction of total passes that vehicle </param>
    ''' <param name="InPavementUse">Taxiway Hardstand Ruleset Choice: service, contingency.. Currently not used.</param>
    ''' <param name="InPCCType">PCC Paving Type; Jointed Plain Concrete Pavement (JPCP), Jointed Reinforced Concrete Pavement (JRCP) or Continuously Reinforced Concrete Pavement (CRCP)</param>
    ''' <param name="InTrafficArea">Traffic Area (used for rigid shoulder only)</param>
    ''' <param name="InRigidCriteria">Design Criteria method for evaluating the controling vehicle; corners only, edge only, and average stress</param>
    ''' <param name="InPctLoadTransfer">Percent Load Transfer across joints (default 2.893 GL^2/k)</param>
    ''' <param name="InModulus">Portland Cement Elastic Modulus</param>
    ''' <param name="InPoissonsRatio">Portland Cement Poisson's Ratio</param>
    ''' <param name="InFlexuralStrength">Portland Cement Flexural Strength</param>
    ''' <param name="InWanderWidth">Wander width (inches)</param>
    ''' <param name="InSubgradeK">Subgrade k-value psi/in</param>
    ''' <param name="InThickness">Surface layer thickness</param>
    ''' <param name="InBaseType">base material type (nonstabilized, stabilized cr bituminous, or rigid). Also overlay if the rigid pavement type is an acover
    ''' or if it is a pcc cover it is the underlying paving type</param>
    ''' <param name="InBaseThickness">Thickness of the  layer (surfacebasesubbase depending on the type of rigid pavement being designed)</param>
    ''' <param name="InBaseCBR">base Base CBR when base type is non-stabilized </param>
    ''' <param name="inBaseModulus">base Modulus when base type is stabilized or rigid</param>
    ''' <param name="InPercentSteel">Percent steel reinforcing in a stabilized or rigid base</param>
    ''' <param name="OutJointSpacing">Out Control joint spacing for the current vehicle</param>
    ''' <param name="OutDamages">Out Cumulative Damages</param>
    ''' <returns>Cumulative percent life for all vehicles and all seasons</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLEPASSESCDF", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDALLOWABLEPASSESCDF_64(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer,
                             ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InFractionPasses As Double,
                             ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer,
                             ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double,
                             ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double,
                             ByRef InSubgradeK As Double, ByRef InThickness As Double,
                             ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double,
                             ByRef inBaseModulus As Double, ByRef InPercentSteel As Double,
                             ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double
    End Function

#End Region


#Region "Rigid Design Equations"

    ''' <summary>
    ''' Given the arcfrost code returns the fassi value or ratios of the Zero/Thaw subgrade 
    ''' strenght to seasonal frost subgrade strenght (Only used in Airfields)
    ''' </summary>
    ''' <param name="InFrostCode">arcfrost code 0 -highly-frost-susceptible, 1 - moderately-frost-susceptible, 2 - slightly-to-nonfrost-susceptible</param>
    ''' <param name="InThicknessCombinedBase">is a string containing either the surface or sum of surface and base layer
    ''' thicknesses which is needed to determine the fregez- thawweakening code when
    ''' calculating fases for a rigid pavement</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMFAIRVALUE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMFAIRVALUE_64(ByRef InFrostCode As Integer, ByRef InThicknessCombinedBase As Double) As Double

    End Function

#End Region

#Region "RigidThickness"

    ''' <summary>
    ''' Calculates thickness of the structural subbase and/or flexible base.
    ''' </summary>
    ''' <param name="InVehicle">vehicle</param>
    ''' <param name="InputOutput">Parameter for determing which type of thickness request and requirements to calculate</param>
    ''' <param name="OutJointSpacing">output for control joint spacing</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDTHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDTHICKNESS_64(ByRef InVehicle As strVehicleData,
                                            ByRef InputOutput As strRigidThicknessParameters,
                                            ByRef OutJointSpacing As Double) As Double

    End Function

#End Region

#Region "Rigid Allowable gross load"

    ''' <summary>
    ''' Given the pavement surface, base, subbase thickness and subgrade support (CBR) determine
    ''' the allowable gross load.
    ''' </summary>
    ''' <param name="InVehicle">vehicle</param>
    ''' <param name="InputOutput">- allowable gross load parameters and results</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLELOAD", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDALLOWABLELOAD_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strRigidAllowableGrossLoadParameters) As Double

    End Function

#End Region

#Region "Rigid Allowable Passes"

    ''' <summary>
    ''' Given the surface, base, subbase thickness and gross load values estimate the pass value at which
    ''' the desired failure criterion of the controlling vehicle will be satisfied.
    ''' </summary>
    ''' <param name="InVehicle">vehicle structure data</param>
    ''' <param name="InputOutput">parameter for determing which type of thickness request and requirements to calculate</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLEPASSES", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDALLOWABLEPASSES_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strRigidAllowablePassesParameters) As Double

    End Function

#End Region

#Region "Clasification Rigid"

    ''' <summary>
    ''' Returns the ACN for a given gross weight assuming the standard subgrade category
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InGrossWeight"></param>
    ''' <param name="InSubGradeK">gross weight to get the ACN</param>
    ''' <param name="OutSlope">flexible pavement slope between gross weight and cbr</param>
    ''' <param name="OutIntercept">flexible pavement slope between gross weight and cbr</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDACN", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDACN_64(ByRef InVehicle As strVehicleData, ByRef InGrossWeight As Double, ByRef InSubGradeK As Double,
                                            ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double

    End Function

    ''' <summary>
    ''' ''Given an all weather gross weight returns the rigig PCN 1
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InAllowableGrossLoad"></param>
    ''' <param name="InSubgradeK"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDPCN1", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDPCN1_64(ByRef InVehicle As strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InSubgradeK As Double) As Double

    End Function

    ''' <summary>
    ''' Get the slope and intercept value for the rigid vehicle given the subgrade category
    ''' </summary>
    ''' <param name="InVehicle">given vehicl</param>
    ''' <param name="InSubgradeCategory">Category A =1, C = 3</param>
    ''' <param name="OutSlope">flexible pavement slope between gross weight and cbr</param>
    ''' <param name="OutIntercept">flexible pavement slope between gross weight and cbr</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDACNSLOPEINTERCEPT", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDACNSLOPEINTERCEPT_64(ByRef InVehicle As strVehicleData, ByRef InSubgradeCategory As Integer,
                             ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double

    End Function

    ''' <summary>
    ''' Get the slope and intercept value for the rigid vehicle given the subgrade category
    ''' </summary>
    ''' <param name="InVehicle">given vehicle</param>
    ''' <param name="OutSlopes">flexible pavement slope between gross weight and cbr</param>
    ''' <param name="OutIntercepts">flexible pavement slope between gross weight and cbr</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDACNSLOPESINTERCEPTS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDACNSLOPESINTERCEPTS_64(ByRef InVehicle As strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double

    End Function

#End Region


#Region "Rigid Shoulder"

    ''' <summary>
    ''' Provides design for rigid shoulder of airfield pavements.
    ''' </summary>
    ''' <param name="InSubgradeK">pcc subgrade k-value based on extrapolated deflection</param>
    ''' <param name="InFlexuralStrength"></param>
    ''' <returns>thickness of rigid shoulder (inches) </returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDSHOULDERTHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDSHOULDERTHICKNESS_64(ByRef InSubgradeK As Double,
                               ByRef InFlexuralStrength As Double) As Double

    End Function

#End Region

#Region "Mixed Traffic Rigid"

    ''' <summary>
    ''' Given a list of vehicles and their passes returns the 
    ''' index of the controlling vehicle.
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of vehicles in the mix</param>
    ''' <param name="InVehicleByteArray">Vehicle list</param>
    ''' <param name="InGrossWeights">design vehicle gross weights array</param>
    ''' <param name="InPasses">design vehicle passes array</param>
    ''' <param name="InPavementUse">Pavement use choice</param>
    ''' <param name="InRigidCriteria">Choice of criteria -maximum (99%), average (50%), Standard</param>
    ''' <param name="InTrafficArea">Traffic Area (airfields and heliports only)</param>
    ''' <param name="InWanderWidth">Traffic wander width in inches </param>
    ''' <param name="InPctLoadTransfer">Percent Load Transfer across joints (default 2.893 GL^2/k)</param>
    ''' <param name="InFlexStrength"></param>
    ''' <param name="InModulus"></param>
    ''' <param name="InPoissonRatio"></param>
    ''' <param name="InSubGradeK"></param>
    ''' <returns>Returns  subgrade thickness (out) the total pavement is multiple by the 4</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICRIGID", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMIXEDTRAFFICRIGID_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                               ByRef InGrossWeights As Double,
                               ByRef InPasses As Double,
                               ByRef InPavementUse As Integer,
                               ByRef InRigidCriteria As Integer,
                               ByRef InTrafficArea As Integer,
                               ByRef InWanderWidth As Double,
                               ByRef InPctLoadTransfer As Double,
                               ByRef InFlexStrength As Double,
                               ByRef InModulus As Double,
                               ByRef InPoissonRatio As Double,
                               ByRef InSubGradeK As Double,
                               ByRef InOutIndexControlVehicle As Integer,
                               ByRef OutPassesControllingVehicle As Double,
                               ByRef OutThickness As Double,
                               ByRef OutAllowablePasses As Double,
                               ByRef OutEquivalentPasses As Double,
                               ByRef OutPercentLife As Double) As Double

    End Function

#End Region

#Region "Calculate Crack Coverages for Taxiways"

    ''' <summary>
    ''' Calculates and returns the Crack Propagation Factor coverage used to calculate the serviceability condition
    ''' index for Jointed Plain Concrete Pavement with asphalt overlay for taxiway pavements
    ''' </summary>
    ''' <param name="inVehicle">specific mixed vehicle # for the failure criteria used to design the pavement</param>
    ''' <param name="inPasses">passes used to design the asphalt overlay pavement</param>
    ''' <param name="inPavementType">ordinal flag for 'component being designed'</param>
    ''' <param name="inTrafficArea">traffic area A, B, &C</param>
    ''' <param name="inSubgradeKValue">extrapolate subgrade k-value for the uneroded joint</param>
    ''' <returns> Crack Propagation factor TMM is in the range of 15 to 17.</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECRACKPROPAGATIONFACTOR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATECRACKPROPAGATIONFACTOR_64(ByRef inVehicle As strVehicleData, ByRef inPasses As Double, ByRef inPavementType As Integer, ByRef inTrafficArea As Integer, ByRef inSubgradeKValue As Double,
                                                        ByRef outCoverageValue As Double) As Double

    End Function

#End Region

#Region "Unsurfaced Pavement"

    ''' <summary>
    ''' Returns the minimum subgraode plus surfaced pavement thickness for a heaviest mix vehicle.
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InputOutput"></param>
    ''' <param name="OutCBRSurf"></param>
    ''' <param name="OutCBRAggregate"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDTHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETUNSURFACEDTHICKNESS_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strUnsurfacedThicknessParameters,
                                               ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double
    End Function

    ''' <summary>
    ''' ''Given an accumulative aircraft traffic returns the 
    ''' matting pavement field required CBR.
    ''' </summary>
    ''' <param name="InVehicle">design traffic</param>
    ''' <param name="InputOutput">thickness parameters</param>
    ''' <param name="OutAGLSubg">design callout gross load</param>
    ''' <param name="OutAGLSurf"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDALLOWABLEGROSSLOAD", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETUNSURFACEDALLOWABLEGROSSLOAD_64(ByRef InVehicle As strVehicleData,
                                                       ByRef InputOutput As strUnsurfacedAllowableGrossLoadParameters,
                                                       ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double
    End Function

    ''' <summary>
    ''' Given the pavement surface aggregate and subgrade support (CBR) determine
    ''' the allowable gross load for unsurfaced pavements.
    ''' </summary>
    ''' <param name="InVehicle">vehicle</param>
    ''' <param name="InputOutput">- allowable gross load parameters and results</param>
    ''' <param name="OutAllowablePassesSurf"></param>
    ''' <param name="OutAllowablePassesSubg"></param>
    ''' <returns>allowable pass index used for all other unsurfaced pavement equations</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDALLOWABLEPASSES", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETUNSURFACEDALLOWABLEPASSES_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strUnsurfacedAllowablePassesParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double

    End Function


    ''' <summary>
    ''' Given a list of heavyweight mix vehicles and their passes return the 
    ''' index of the controlling vehicle, and the remaiing passes supported
    ''' by the Unsurfaced pavement that was designed based on the standard controlling vehicle passes.
    ''' This function is useful in fall checks.
    ''' </summary>
    ''' <param name="InNumberOfVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="InGrossWeights"></param>
    ''' <param name="InPasses"></param>
    ''' <param name="InPavementUse"></param>
    ''' <param name="InFlexibleCriteria"></param>
    ''' <param name="InTrafficArea"></param>
    ''' <param name="InWanderWidth"></param>
    ''' <param name="InCBR"></param>
    ''' <param name="InOutIndexControlVehicle">1 based number of standard options for matting service. 2 otherwise</param>
    ''' <param name="OutPassesControllingVehicle">Out passes of the conerollign vehicle after the mix exposure.</param>
    ''' <param name="OutThickness">Structural thickess</param>
    ''' <param name="OutAllowablePasses">list of structural thicknesses, one for each design spectrum vehicle before the mix occured</param>
    ''' <param name="OutEquivalentPasses">list of equivalent passes, one for each design spectrum vehicle</param>
    ''' <param name="OutPercentLife">list of percent life used during the mix-vehicle</param>
    ''' <returns>Percent life of the controlling vehicle</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICUNSURFACED", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMIXEDTRAFFICUNSURFACED_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                               ByRef InGrossWeights As Double,
                               ByRef InPasses As Double,
                               ByRef InPavementUse As Integer,
                               ByRef InFlexibleCriteria As Integer,
                               ByRef InTrafficArea As Integer,
                               ByRef InWanderWidth As Double,
                               ByRef InCBR As Double,
                               ByRef InOutIndexControlVehicle As Integer,
                               ByRef OutPassesControllingVehicle As Double,
                               ByRef OutThickness As Double,
                               ByRef OutAllowablePasses As Double,
                               ByRef OutEquivalentPasses As Double,
                               ByRef OutPercentLife As Double) As Double

    End Function


#End Region

#Region "Matting Surface Surfaced Pavement"

    ''' <summary>
    ''' Given a list of heavyweight mix vehicles and their passes return the 
    ''' index of the controlling vehicle, and the remaiing passes supported
    ''' by the Unsurfaced pavement that was designed based on the standard controlling vehicle passes.
    ''' This function is useful in fall checks.
    ''' This function is for matting pavements and calls the unsurfaced procedures for subsurfaced layers
    ''' </summary>
    ''' <param name="InNumberOfVehicles"></param>
    ''' <param name="InVehicleByteArray"></param>
    ''' <param name="InGrossWeights"></param>
    ''' <param name="InPasses"></param>
    ''' <param name="InPavementUse"></param>
    ''' <param name="InFlexibleCriteria"></param>
    ''' <param name="InTrafficArea"></param>
    ''' <param name="InWanderWidth"></param>
    ''' <param name="InCBR"></param>
    ''' <param name="InOutIndexControlVehicle"></param>
    ''' <param name="OutPassesControllingVehicle"></param>
    ''' <param name="OutThickness"></param>
    ''' <param name="OutAllowablePasses"></param>
    ''' <param name="OutEquivalentPasses"></param>
    ''' <param name="OutPercentLife"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICMATS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMIXEDTRAFFICMATS_64(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                               ByRef InGrossWeights As Double,
                               ByRef InPasses As Double,
                               ByRef InPavementUse As Integer,
                               ByRef InFlexibleCriteria As Integer,
                               ByRef InTrafficArea As Integer,
                               ByRef InWanderWidth As Double,
                               ByRef InCBR As Double,
                               ByRef InOutIndexControlVehicle As Integer,
                               ByRef OutPassesControllingVehicle As Double,
                               ByRef OutThickness As Double,
                               ByRef OutAllowablePasses As Double,
                               ByRef OutEquivalentPasses As Double,
                               ByRef OutPercentLife As Double) As Double

    End Function

#End Region

#Region "Beta CDF Design Equations"

#Region "Beta Unsurfaced Pavement"

    ''' <summary>
    ''' Returns the minimum subgrade plus surfaced pavement thickness for a heaviest mix vehicle for Beta Unsurfaced Criteria.
    ''' </summary>
    ''' <param name="InVehicle">- critical mixed vehicle</param>
    ''' <param name="InputOutput">- thickness structure</param>
    ''' <param name="OutCBRSurf">- cbr to use for surface material</param>
    ''' <param name="OutCBRAggregate">- cbr to use for aggregate material</param>
    ''' <returns>- total pavement thickness</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDTHICKNESSBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETUNSURFACEDTHICKNESSBETACRITERIA_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strUnsurfacedThicknessBetaParameters,
                                               ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double
    End Function

    ''' <summary>
    ''' ''Given an accumulative aircraft traffic returns the 
    ''' Unsurfaced pavement allowable gross loads for Beta Unsurfaced Criteria.
    ''' </summary>
    ''' <param name="InVehicle">- design vehicle</param>
    ''' <param name="InputOutput">- agl input structure</param>
    ''' <param name="OutAGLSurf">- allowable gross load for the surface layer</param>
    ''' <param name="OutAGLSubg">- allowable gross load for the subgrade layer</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDAGLBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETUNSURFACEDAGLBETACRITERIA_64(ByRef InVehicle As strVehicleData,
                                                       ByRef InputOutput As strUnsurfacedAllowableGrossLoadBetaParameters,
                                                       ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double
    End Function

    ''' <summary>
    ''' Given the vehicle, layer thickness for an unsurfaced airfield pavement system determine the passes
    ''' for the surface and subgrade based on the chosen criterion.
    ''' </summary>
    ''' <param name="InVehicle">vehicle-design vehicle</param>
    ''' <param name="InputOutput">InputOutput-allowable passes parameters</param>
    ''' <param name="OutAllowablePassesSurf">OutAllowablePassesSurf-allowable passes for surface layer</param>
    ''' <param name="OutAllowablePassesSubg">OutAllowablePassesSubg-allowable passes for subgradelayer</param>
    ''' <returns> percent life</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strUnsurfacedAllowablePassesBetaParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double

    End Function

#End Region

#Region "Betal Criteria Matting Surfaced"

    ''' <summary>
    ''' Returns the minimum subaggregate plus  matting field total thickness for a given design vehicle.
    ''' </summary>
    ''' <param name="InVehicle">design vehicle</param>
    ''' <param name="InputOutput">design parameters look up table surface +instantaneous pressure, passes, unserviceable CBR</param>
    ''' <param name="OutCBRReq">total study callout off road CBR (percent CBR)</param>
    ''' <returns>total matting field thickness (in)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETMATTHICKNESSBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETMATTHICKNESSBETACRITERIA_64(ByRef InVehicle As strVehicleData,
                                               ByRef InputOutput As strMatThicknessBetaParameters,
                                               ByRef OutCBRReq As Double) As Double
    End Function

    ''' <summary>
    ''' Given an accumulative aircraft traffic returns the 
    ''' matting pavement field required CBR.
    ''' </summary>
    ''' <param name="InVehicle">design vehicle</param>
    ''' <param name="InputOutput">thickness parameters</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETMATAGLBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETMATAGLBETACRITERIA_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strMatAllowableGrossLoadBetaParameters) As Double
    End Function

    ''' <summary>
    ''' Returns the number of passes from a callout gross wieght and thickess using comp files.
    ''' </summary>
    ''' <param name="InVehicle">design vehicle</param>
    ''' <param name="InputOutput">matting pavement data required fields are: required flag, accumulted orginal asphalt overlay pci, cbr , cbr required, percents</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETMATALLOWABLEPASSESBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETMATALLOWABLEPASSESBETACRITERIA_64(ByRef InVehicle As strVehicleData, ByRef InputOutput As strMatAllowablePassesBetaParameters) As Double
    End Function

#End Region

#End Region

#End Region

#Region "Layered Elastic Procedure"

    ''' <summary>
    ''' Given x, y and z coordinates (in) of a point in a layered elastic system
    ''' returns the vertical radial and lateral movements as well as stress values
    ''' </summary>
    ''' <param name="InVehicle">vehicle data</param>
    ''' <param name="InGrossWeight">vehicle gross wieght (lbs)</param>
    ''' <param name="InOutLePavement"> pavement data</param>
    ''' <param name="InNumberOfDepths">1 based number of depth, z (in)</param>
    ''' <param name="InDepths">coordinates</param>
    ''' <param name="OutResults">LE results below the surface X</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMWES5LAYEREDELASTICSYSTEM", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMWES5LAYEREDELASTICSYSTEM_64(ByRef InVehicle As strVehicleData,
                                        ByRef InGrossWeight As Double,
                                        ByRef InOutLePavement As StrLedPavementData,
                                        ByRef InNumberOfDepths As Integer,
                                        ByRef InDepths As StrLEDCalcDepths,
                                        ByVal OutResults As IntPtr)

    End Sub

    ''' <summary>
    ''' Given x, y and z coordinates (in) of a point in a layered elastic system
    ''' returns the vertical radial and lateral movements as well as stress values for
    ''' Yule a
    ''' </summary>
    ''' <param name="InVehicle">vehicle data</param>
    ''' <param name="InGrossWeight">vehicle gross wieght (lbs)</param>
    ''' <param name="InOutLePavement"> pavement data</param>
    ''' <param name="InNumberOfDepths">1 based number of depth, z (in)</param>
    ''' <param name="InDepths">coordinates</param>
    ''' <param name="OutResults">LE results below the surface X</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMYULEALAYEREDELASTICSYSTEM", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMYULEALAYEREDELASTICSYSTEM_64(ByRef InVehicle As strVehicleData,
                                        ByRef InGrossWeight As Double,
                                        ByRef InOutLePavement As StrLedPavementData,
                                        ByRef InNumberOfDepths As Integer,
                                        ByRef InDepths As StrLEDCalcDepths,
                                        ByVal OutResults As IntPtr)

    End Sub

    ''' <summary>
    ''' Given x, y and z coordinates (in) of a point in a layered elastic system
    ''' returns the vertical radial and lateral movements as well as stress values for
    ''' Bisar
    ''' </summary>
    ''' <param name="InVehicle">vehicle data</param>
    ''' <param name="InGrossWeight">vehicle gross wieght (lbs)</param>
    ''' <param name="InOutLePavement"> pavement data</param>
    ''' <param name="InNumberOfDepths">1 based number of depth, z (in)</param>
    ''' <param name="InDepths">coordinates</param>
    ''' <param name="OutResults">LE results below the surface X</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMBISARLAYEREDELASTICSYSTEM", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMBISARLAYEREDELASTICSYSTEM_64(ByRef InVehicle As strVehicleData,
                                        ByRef InGrossWeight As Double,
                                        ByRef InOutLePavement As StrLedPavementData,
                                        ByRef InNumberOfDepths As Integer,
                                        ByRef InDepths As StrLEDCalcDepths,
                                        ByVal OutResults As IntPtr)

    End Sub

    ''' <summary>
    ''' Gets critical points damage Layered elastic data for current pavement and current analysis parameters.
    ''' </summary>
    ''' <param name="pavementType">- pavement type (not currently used)</param>
    ''' <param name="numberVehicles">- number of vehicles in the user defined list for the analysis</param>
    ''' <param name="numberSeasons">- number of seasons in the user defined list for the analysis</param>
    ''' <param name="vehicles">- array of vehicle index numbers based on the analyis vehicle list. TMM pass in the ordinal</param>
    ''' <param name="cdf1">- damage array at tip of cracks </param>
    ''' <param name="cdf2">- damage array at surface of pavement</param>
    ''' <param name="iOffset">- representative basin offset</param>
    ''' <param name="iVehicle">- iVehicle Index of maximum vehilce</param>
    ''' <param name="iSeason">- iSeason Index of maximum Season</param>
    ''' <param name="iCDF">- iCDF Index of maximum criteria 1 (tip) 2 (surface) or 3 (subgrade)</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA_64(ByRef pavementType As Integer,
                                                            ByRef numberVehicles As Integer, ByRef numberSeasons As Integer, ByRef vehicles As Byte,
        cdf1(,,) As Double, cdf2(,,) As Double, ByRef iOffset As Integer, ByRef iVehicle As Integer, ByRef iSeason As Integer, ByRef iCDF As Integer)
    End Sub

#End Region

#Region "Common Airfield And Road"

    ''' <summary>
    ''' Returns a Double wander width for a pavement use ordinal and a traffic area ordinal, the
    ''' same pair that P7EMGETSTANDARDPERCENTLOADTRANSFER_64 takes next. The result is the kind of
    ''' value the InWanderWidth arguments of the mixed-traffic and beta CDF routines expect, and
    ''' those declarations document it in inches. It is also the input to P7TRAFFICSIGMA_64. Per
    ''' that routine's own comment, an airfield width of 70 in gives sigma 8.33 + 0.23*70 = 24.43,
    ''' and a road width of 70 in gives 0.2*70 = 14.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDWANDERWIDTH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETSTANDARDWANDERWIDTH_64(ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer) As Double

    End Function

    ''' <summary>
    ''' Calcualtes the standard percent load transfer given the traffic area and pavement component
    ''' For airfields only. For roads, use Percent Load Transfer of 69.62
    ''' </summary>
    ''' <param name="InPavementUse">pavement use code : airfield base and surface</param>
    ''' <param name="InTrafficArea">traffic area: airfields and heliports only</param>
    ''' <returns>returns percent load transfer</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDPERCENTLOADTRANSFER", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETSTANDARDPERCENTLOADTRANSFER_64(ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer) As Double
    End Function

    ''' <summary>
    ''' Pairs with P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY_64 below. Both take the same pavement
    ''' type ordinal and subgrade strength, but this one returns a Double value while that one
    ''' returns the Integer category. Pass the same InPavementType to both so that the value and the
    ''' category describe one classification.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE_64(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the category as an Integer, the only Integer result among these subgrade lookups.
    ''' The PCN declarations document categories A, B, C, D as the numbers 1 to 4, so treat the
    ''' result as 1-based, not as a zero-based index. To get the category's standard value back,
    ''' pass the result to P7EMGETVALUESTANDARDSUBGRADECATEGORY_64 with the same pavement type.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY_64(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double) As Integer

    End Function

    ''' <summary>
    ''' Reverse of the category lookup above: a category ordinal goes in and a Double value comes
    ''' out. Pass the same InPavementType that produced the category, so both calls refer to one
    ''' pavement type.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETVALUESTANDARDSUBGRADECATEGORY", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETVALUESTANDARDSUBGRADECATEGORY_64(ByRef InPavementType As Integer, ByRef InSubgradeCategory As Integer) As Double

    End Function

    ''' <summary>
    ''' Given pavement use return the advance in passes expected due successive use of the pavement
    ''' over the same area. The result refers to step
    ''' </summary>
    ''' <param name="InPavementUse">pavement use ordinal</param>
    ''' <returns>passes number</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMOFFSETSTEPPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMOFFSETSTEPPASSCOVERAGERATIO_64(ByRef InPavementUse As Integer) As Double

    End Function

    ''' <summary>
    ''' Given Pavement Type and Use, returns the value of the GWIS (Generic Gross Weight Individual Step) Coverage Ratio.
    ''' </summary>
    ''' <param name="InVehicle">vehicle characteristics</param>
    ''' <param name="InPavementUse">Pavement use, contingency or service</param>
    ''' <param name="InPavementType">pavement type</param>
    ''' <param name="InTrafficArea">traffic area: airfields and heliports only</param>
    ''' <returns>The value of the GWIS, i.e. guidance for individual steps in Instruction Aid FOUO-04-02-091</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGENERICPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGENERICPASSCOVERAGERATIO_64(ByRef InVehicle As strVehicleData, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer, ByRef InThickness As Double) As Double
    End Function

    ''' <summary>
    ''' Given pavement use, pavement type, gross weight and thickness return the
    ''' coverage ratio factor.
    ''' </summary>
    ''' <param name="InVehicle">vehicle characteristics</param>
    ''' <param name="InGrossWeight">vehicle gross weight</param>
    ''' <param name="InPavementUse">pavement use, contingency or service</param>
    ''' <param name="InPavementType">pavement to be designed</param>
    ''' <param name="InSigma">normal distribution standard deviation</param>
    ''' <param name="InThickness">design pavement thickness</param>
    ''' <param name="OutCPRRatio"> coverage ratio</param>
    ''' <param name="InStep">acp coverage ratio at midpoint or step</param>
    ''' <returns>Pass Coverage Ratio a value, or 0 if layer not Base or Subbase.</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMPASSCOVERAGERATIO_64(ByRef InVehicle As strVehicleData, ByRef InGrossWeight As Double, ByRef InPavementUse As Integer,
                                           ByRef InPavementType As Integer, ByRef InSigma As Double, ByRef InThickness As Double,
                                           ByRef OutCPRRatio As Double, ByRef InStep As Double) As Double
    End Function

    ''' <summary>
    ''' Given pavement use, pavement type and traffic area characteristics return the
    ''' coverage ratio factor for airfield pavements
    ''' </summary>
    ''' <param name="InVehicle">vehicle characteristics</param>
    ''' <param name="InPavementType">pavement to be designed</param>
    ''' <param name="InTrafficArea">traffic area for airfields and heliports</param>
    ''' <returns>CPR surface 0.0.</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAIRFIELDPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMAIRFIELDPASSCOVERAGERATIO_64(ByRef InVehicle As strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double
    End Function

    ''' <summary>
    ''' Given pavement use, pavement type and return the
    ''' coverage ration factor for roads pavements
    ''' </summary>
    ''' <param name="InVehicle">vehicle characteristics</param>
    ''' <param name="InPavementType">pavement to be designed</param>
    ''' <param name="InTrafficArea">traffic area for airfields and heliports, set to 0 for road</param>
    ''' <returns>CPR surface 0.0.</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMROADSPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMROADSPASSCOVERAGERATIO_64(ByRef InVehicle As strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double
    End Function

    ''' <summary>
    ''' Given wander width calculates the sigma value for the wheel cover.
    ''' For airfields Sigma is 8.33 + (0.23 WanderWidth)
    ''' For Roads Sigma is 0.2*Wander Width (in inches)
    ''' </summary>
    ''' <param name="InWanderWidth">Width of wander area (normal distribution), in inches</param>
    ''' <returns>sigma for normal distribution</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7TRAFFICSIGMA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7TRAFFICSIGMA_64(ByRef InWanderWidth As Double) As Double
    End Function

    ''' <summary>
    ''' Get the acn of a vehicle in the ACN format of an Airfield using the slope and the intercept value
    ''' </summary>
    ''' <param name="InGrossWeight">gross weight of the vehicle in lbs</param>
    ''' <param name="InSlope">slope of the ACN ranges In use by the Flexible pavement procedure is the flexible slope In use by Rigid pavement is the rigid pavement slope</param>
    ''' <param name="InIntercept">intercept of the ACN ranges In use by the Flexible pavement procedure is the flexible intercept In use by Rigid pavement is the rigid pavement intercept</param>
    ''' <returns>ACN number</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7GETACNGENERIC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7GETACNGENERIC_64(ByRef InGrossWeight As Double, ByRef InSlope As Double, ByRef InIntercept As Double) As Double

    End Function

#End Region

#Region "Road Specific"

#Region "Calculate Eeffective k"

    ''' <summary>
    ''' Calculates the pavement effective Knot value as a function of the pavement thickness 
    ''' and the extrapolated k-value of the subgrade.
    ''' Note: For airfield pavement, use the default effective k-value, i.e. subgrade k-value for
    ''' </summary>
    ''' <param name="InSubgradeK"></param>
    ''' <param name="InThicknessBase"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMEFFECTIVEK", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMEFFECTIVEK_64(ByRef InSubgradeK As Double, ByRef InThicknessBase As Double) As Double

    End Function

#End Region

#End Region

#Region "Towplate"

    ''' <summary>
    ''' Returns the vehicles max tire standard ground contact points in XY plane.
    ''' It does not change the orgin to be at the center of the contact patch.
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="OutNumberOfEvaluationPoints">returns number of evaluation points</param>
    ''' <param name="OutX">returns x values</param>
    ''' <param name="OutY">returns y values</param>
    ''' <remarks></remarks>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETVEHICLEEVALUATIONPOINTS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETVEHICLEEVALUATIONPOINTS_64(ByRef InVehicle As strVehicleData, ByRef OutNumberOfEvaluationPoints As Integer, ByRef OutX As Double, ByRef OutY As Double)

    End Sub

    ''' <summary>
    ''' Calculates given the Y (or x) the X (or Y) considering the vehicle as being SYM1 EXTernal
    ''' dual, single or SYM2 Internal Dual tires. Returns -999 if Y (or x) is outside the envelope.
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <remarks></remarks>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS_64(ByRef InVehicle As strVehicleData)

    End Sub

    ''' <summary>
    ''' Returns the number of tires pressure meeting pressure flag characteristic. Current flag, note is that a tire
    ''' is iflag +1. where iFlag is 0 or 1 means that the iflag requirements has to be computed
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InFlag"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETNUMBERTIRESFLAGGED", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETNUMBERTIRESFLAGGED_64(ByRef InVehicle As strVehicleData, ByRef InFlag As Integer) As Integer

    End Function

    ''' <summary>
    ''' Returns the array of tires grossload position, load, and pressure
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InFlag"></param>
    ''' <param name="InGrossWeight"></param>
    ''' <param name="InNumberOfTires"></param>
    ''' <param name="OutX"></param>
    ''' <param name="OutY"></param>
    ''' <param name="OutLoad"></param>
    ''' <param name="OutPressure"></param>
    ''' <param name="OutA"></param>
    ''' <param name="OutB"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETTIRESFLAGGED", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMGETTIRESFLAGGED_64(ByRef InVehicle As strVehicleData, ByRef InFlag As Integer, ByRef InGrossWeight As Double, ByRef InNumberOfTires As Integer, ByRef OutX As Double, ByRef OutY As Double, ByRef OutLoad As Double, ByRef OutPressure As Double, ByRef OutA As Double, ByRef OutB As Double, ByRef InShape As Integer)
    End Sub

    ''' <summary>
    ''' Calculates the frolich vertical stress for a gross weight and asphalt concrete thickness assuming
    '''  one pressure area with half the load distributed over two tires
    ''' </summary>
    ''' <param name="InVehicle">- vehicle structure data</param>
    ''' <param name="InGrossWeight"></param>
    ''' <param name="InThickness"></param>
    ''' <param name="InCBR"></param>
    ''' <param name="OutXMax">- output x-point</param>
    ''' <param name="OutYMax">- output y-point (this is always 0) </param>
    ''' <returns>Returns  vertical stress at XMax,YMax</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH_64(ByRef InVehicle As strVehicleData, ByRef InGrossWeight As Double, ByRef InThickness As Double, ByRef InCBR As Double,
                                            ByRef OutXMax As Double, ByRef OutYMax As Double) As Double

    End Function

#End Region

#Region "Pavement Condition Index"

#Region "Airfield Specific"

    ''' <summary>
    ''' Rigid distress manuver impact equations.
    ''' Calculates Condition Factor Backwards (Cb) and the Condition Factor Repair (Cr)
    ''' which are used to calculated the Optimum Maintenance Schedule for different work items.
    ''' </summary>
    ''' <param name="InPCI">PCI</param>
    ''' <param name="InPercentLoadDistress">Percent Load Distress</param>
    ''' <param name="OutCb">Condition Factor Backwards</param>
    ''' <param name="OutCr">Condition Factor Repair</param>
    ''' <param name="OutSCI">Structural Condition Index used to calculate Cb and Cr</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBCRSCI", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMCALCULATECBCRSCI_64(ByRef InPCI As Double, ByRef InPercentLoadDistress As Double, ByRef OutCb As Double, ByRef OutCr As Double,
                                    ByRef OutSCI As Double) ' This one returns the value of SCI in addition to Cb and Cr
    End Sub

    ''' <summary>
    ''' Rigid distress manuver impact equations. Calculates Condition Factor Backwards (Cb) and the Condition Factor Repair (Cr)
    ''' PCI (Pavement Condition Index)
    ''' </summary>
    ''' <param name="InSCI">Structural Condition Index used to calculate Cb and Cr</param>
    ''' <param name="OutCb">Condition Factor Backwards</param>
    ''' <param name="OutCr">Condition Factor Repair</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBCR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMCALCULATECBCR_64(ByRef InSCI As Double, ByRef OutCb As Double, ByRef OutCr As Double) ' This one returns only the values for Cb and Cr
    End Sub

    ''' <summary>
    ''' Calculates and returns the Crack Propagation Factor.
    ''' Crack propagation's coverage value for jointed plain concrete pavement with asphalt overlay
    ''' is used to calculate the serviceability condition index.
    ''' </summary>
    ''' <param name="InSubgradeK"></param>
    ''' <param name="InCoverages">Default values if the number of coverages are less than 10.</param>
    ''' <returns>Crack Propagation factor TMM is in the range of 15 to 17.</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCRACKPROPAGATIONFACTOR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCRACKPROPAGATIONFACTOR_64(ByRef InSubgradeK As Double, ByRef InCoverages As Double) As Double

    End Function

#End Region

#End Region

#Region "Backcalculation"

#Region "Asphalt Temperature"

    ''' <summary>
    ''' The pavemnt design mid-depth AC temperature.  Also referred to as the effective temperature
    ''' </summary>
    ''' <param name="DesignAirTemperature">5-day (120 hr.) mean air temperature (F)</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE_64(ByRef DesignAirTemperature As Double) As Double

    End Function
#End Region

#Region "Percent Load Transfer and Deflection Ratio"

    ''' <summary>
    ''' Calculates the joint stress transfer factor JSTF as a function of
    ''' the rigid pavement joint deflection ratio (JDR) for the
    ''' calculation of % load transfer using pavment design steel (%LT_DEF) across rigid pavement joints.
    ''' THE AMOUNT OF LOAD TRANSFER ACROSS A RIGID PCC JOINT (%LT_DELF) FROM DEFLECTION DATA
    '''FROM BOUSSINESQ'S HALF SPACE METHOD IS FOR EDGE LOADING CONDITIONS:
    '''%LT_DEF=100*2/(1+JSTF) WHERE 2 IS A CONSTANT ANG THE JSTF IS A FUNCTION OF THE JDR
    '''JSTF = JOINT STRESS TRANSFER FACTOR BASED ON RELATIVE DEFLECTION RATIO
    '''JDR= JOINT DEFLECTION RATIO AND IS A FUNCTION OF THE UNLOADED AND LOADED DEFLECTIONS (USED TO CALCULATE % LT_DEF)
    ''' </summary>
    ''' <param name="InJointDeflectionRatio">Joint Deflection Ratio (JDR = Wuj/wj)</param>
    ''' <returns>the joint stress transfer factor JSTF</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMJOINTSTRESSTRANSFERFACTOR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMJOINTSTRESSTRANSFERFACTOR_64(ByRef InJointDeflectionRatio As Double) As Double

    End Function

    ''' <summary>
    ''' Calculates the percent load transfer as a function of
    ''' the rigid pavement joint deflection data for the
    ''' calculation of pavement design steel (%LT_DEF) across rigid pavement joints.
    ''' THE AMOUNT OF LOAD TRANSFER ACROSS A RIGID PCC JOINT (%LT_DELF) FROM DEFLECTION DATA
    '''FROM BOUSSINESQ'S HALF SPACE METHOD IS FOR EDGE LOADING CONDITIONS:
    '''%LT_DEF=100*2/(1+JSTF) WHERE 2 IS A CONSTANT ANG THE JSTF IS A FUNCTION OF THE JDR
    '''JSTF = JOINT STRESS TRANSFER FACTOR BASED ON RELATIVE DEFLECTION RATIO
    '''JDR= JOINT DEFLECTION RATIO AND IS A FUNCTION OF THE UNLOADED AND LOADED DEFLECTIONS (USED TO CALCULATE % LT_DEF)
    ''' </summary>
    ''' <param name="InDeflectionRatio">rigid pavement joint deflection ratio (JDR)</param>
    ''' <returns>the percent load transfer</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO_64(ByRef InDeflectionRatio As Double) As Double

    End Function

    ''' <summary>
    ''' Calculates the joint deflection ratio as a function of
    ''' percent load transfer for the
    ''' compute pavement design steel across rigid pavement joints.
    ''' JOINT DEFLECTION RATIO AND IS A FUNCTION OF THE UNLOADED AND LOADED DEFLECTIONS
    '''(USED TO CALCULATE % LT_DEF) ARE CALCULATED FROM % LT_DEF
    ''' </summary>
    ''' <param name="InPercentLoadTransfer">percent load transfer</param>
    ''' <returns>joint deflection ratio (JDR)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER_64(ByRef InPercentLoadTransfer As Double) As Double

    End Function

#End Region

#End Region

#Region "pCASE Related Equations"

#Region "5 Day Mean Temperature"

    ''' <summary>
    '''  '''Gets the five day mean pavement temperature based on the pavement surface temperature asphalt thickness and the five day mean air temperature
    '''Based on the reverse simplex optimization of the pavement temperature model from Shahin    '''
    ''' </summary>
    ''' <param name="ACThickness">pavement asphalt concrete thickness, inches</param>
    ''' <param name="PavementSurfaceTemperature">mean pavement surface temperature, degrees F</param>
    ''' <param name="FiveDayMeanTemperature">five day mean air temperature</param>
    '''  '''Gets the five day mean pavement temperature based on the pavement surface temperature asphalt thickness and the five day mean air temperature
    ''' <returns> </returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEBACKCALCULATIONACTEMPERATURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEBACKCALCULATIONACTEMPERATURE_64(ByRef ACThickness As Double, ByRef PavementSurfaceTemperature As Double,
        ByRef FiveDayMeanTemperature As Double) As Double

    End Function

#End Region

#Region "Calculate AC Modulus"

    ''' <summary>
    '''  '''Calculates the asphalt concrete elastic modulus from the 5 day mean asphalt temperature
    ''' </summary>
    ''' <param name="InACTemperature">- five day mean asphalt concrete temperature, degrees F</param>
    ''' <param name="InLoadFrequency">- default = 10 Hz</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE_64(ByRef InACTemperature As Double, ByRef InLoadFrequency As Double) As Double
    End Function

#End Region

#Region "Asphalt Modulus from Temperature"

    ''' <summary>
    '''  '''Calculates the asphalt concrete elastic modulus from the 5 day mean asphalt temperature
    '''Not used for pCase.
    ''' </summary>
    ''' <param name="InACThickness">pavement asphalt concrete thickness, inches</param>
    ''' <param name="InClimate">Location (Zip Code), month</param>
    ''' <param name="InLoadFrequency">Base elastic modulus at month, psi</param>
    ''' <param name="OutResults">asphalt concrete temperature, degrees F, asphalt concrete elastic modulus, psi</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC_64(ByRef InACThickness As Double,
                                           ByRef InClimate As strFiveDayMeanClimateData,
                                           ByRef InLoadFrequency As Double,
                                           ByRef OutResults As strResultsACModulusTempBackCalc) As Double

    End Function

#End Region

#Region "Minimum Layer Thicknesses pcase"


#Region " Airfields and Roads Minimum Layer Thicknesses  "

    ''' <summary>
    ''' Given the design pavement type, traffic area (if applicable) the subgrade strength category minimum
    ''' layer thichness can be obtained
    ''' </summary>
    ''' <param name="InPavementType"></param>
    ''' <param name="InGroupNumber"></param>
    ''' <param name="InTrafficArea"></param>
    ''' <param name="InBaseCbr"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMSURFACETHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMINIMUMSURFACETHICKNESS_64(ByRef InPavementType As Integer, ByRef InGroupNumber As Integer,
                                                ByRef InTrafficArea As Integer,
                                                ByRef InBaseCbr As Double) As Double

    End Function

    ''' <summary>
    ''' Given the design pavement type, traffic area (if applicable) the subgrade strength category minimum
    ''' layer thichness can be obtained
    ''' </summary>
    ''' <param name="InGroupNumber"></param>
    ''' <param name="InTrafficArea"></param>
    ''' <param name="InBaseCbr"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMBASETHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMINIMUMBASETHICKNESS_64(ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer,
                                                ByRef InBaseCbr As Double) As Double

    End Function

    ''' <summary>
    ''' Given the design pavement type, traffic area (if applicable) the subgrade strength category minimum
    ''' layer thichness can be obtained
    ''' </summary>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMSUBBASETHICKNESS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMMINIMUMSUBBASETHICKNESS_64() As Double

    End Function
#End Region

#End Region

#Region "PCN String Construction"
    ''' <summary>
    ''' Construct the pcn string based on the subgrade cbr, pavement type and pavement layers thicknesses
    ''' </summary>
    ''' <param name="InPavementType">pavement type - flexible or rigid or its overlay</param>
    ''' <param name="InSubgradeStrength">subgrade cbr used for categorization</param>
    ''' <param name="InSurfaceThickness">thickness of the flexible pavement surface layer for flexible pavement and asphalt overlay in rigid pavement</param>
    ''' <param name="InSurfaceMinimumThickness">minimum accepted surface thickness used to check if the pavement strement is uq uniform cross-section throughout the projected life</param>
    ''' <param name="InPCI">Required Pavement Condition Index</param>
    ''' <param name="InPCN">Pavement Classification Number</param>
    ''' <param name="OutPCNString">Fully constructed Pavement Classificaton Number string</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCONSTRUCTPCNSTRING", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMCONSTRUCTPCNSTRING_64(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double,
                                         ByRef InSurfaceThickness As Double, ByRef InSurfaceMinimumThickness As Double,
                                         ByRef InPCI As Double, ByRef InPCN As Double, ByRef OutPCNString As String)

    End Sub
#End Region

#End Region

#Region "PCASE  also Airfield"
    ''' <summary>
    ''' Gets the flexible pavement PCN for the given gross vehicle weight and subgrade category.
    ''' </summary>
    ''' <param name="Vehicle">Given vehicle</param>
    ''' <param name="GrossWeight">Given vehicle gross weight</param>
    ''' <param name="SubgCat">Subgrade Category (A,B,C,D as numbers 1,2,3,4)</param>
    ''' <returns>Flexible Pavement's PCN</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEPCN", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETFLEXIBLEPCN_64(ByRef Vehicle As strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double
    End Function

    ''' <summary>
    ''' Gets the rigid pavement PCN given vehicle weight and subgrade category
    ''' </summary>
    ''' <param name="Vehicle">Given vehicle</param>
    ''' <param name="GrossWeight">Given vehicle gross weight</param>
    ''' <param name="SubgCat">Subgrade Category</param>
    ''' <returns>rigid pavement PCN</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDPCN", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETRIGIDPCN_64(ByRef Vehicle As strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double

    End Function
#End Region

#Region "NDT-FWD Airfield and Road"

#Region "Backcalculation-BellsFreezingIndex"


    ''' <summary>
    ''' Calculates the freezing index at frost depth
    ''' </summary>
    ''' <param name="InFrostAnalysis">input fordepth of frost and air freezeing index</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCFROSTDEPTH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCFROSTDEPTH_64(ByRef InFrostAnalysis As FrostData) As Double
    End Function

    ''' <summary>
    ''' Returns the standard percent frost Normal distribitted factors for surface materials.  One list of values
    ''' is returned for the entire surface
    ''' </summary>
    ''' <param name="InSurfaceMaterialType">surface material type</param>
    ''' <returns>lower ubound of normal distribution that takes into account surface layer uncertainty</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMGETSTDFROSTNFACTORS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMGETSTDFROSTNFACTORS_64(ByRef InSurfaceMaterialType As Integer) As Double

    End Function

    ''' <summary>
    ''' Calculates the design air freezing index given the mean and deviation of the air freezing index
    ''' </summary>
    ''' <param name="InUnits">type of units: 0 - deg C days, 1 - deg F days</param>
    ''' <param name="InMeanAnnualFreezingDegreeDays">mean annual freezing degree days</param>
    ''' <param name="InStdDevMeanAnnualFreezingDays">the standard deviation of the annual freenzing degree days</param>
    ''' <returns>The design air freezing index K degree days</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAIRFREEZINGINDEX", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMAIRFREEZINGINDEX_64(ByRef InUnits As Integer, ByRef InMeanAnnualFreezingDegreeDays As Double, ByRef InStdDevMeanAnnualFreezingDays As Double) As Double

    End Function

    ''' <summary>
    ''' Returns the std lenght of the freezing season with uncertainty factors
    ''' </summary>
    ''' <param name="InMeanLengthFreezingSeason">mean number of days of the annual freezing season</param>
    ''' <param name="InStdDevLengthFreezingSeason">std deviation for the annual freezing season</param>
    ''' <returns>freezing season days, number</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMSTDLENGTHFREEZINGSEASON", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMSTDLENGTHFREEZINGSEASON_64(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double

    End Function

#End Region


    ''' <summary>
    ''' Given the enumerated material type code return the soil thermal conductivity (K) in BTU's/hr-ft-F.
    ''' </summary>
    ''' <param name="InMaterialType">material type ordinal</param>
    ''' <param name="InDryWeight">Input Dry Weight (pcf)</param>
    ''' <param name="InMoisture">Input Moisture (%)</param>
    ''' <param name="outKu">Unfrozen Soil thermal conductivity (BTU's/hr-ft-F)</param>
    ''' <param name="OutKF">Frozen Soil thermal conductivity (BTU's/hr-ft-F)</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMTHERMALCONDUCTIVITYK", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMTHERMALCONDUCTIVITYK_64(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double,
                                        ByRef outKu As Double, ByRef OutKF As Double)

    End Sub

    ''' <summary>
    ''' Given the enumerated material type code return the soil volumetric heat capacity (C) in BTU's/F-ft^3
    ''' </summary>
    ''' <param name="InMaterialType">material type ordinal</param>
    ''' <param name="InDryWeight">Input Dry Weight (pcf)</param>
    ''' <param name="InMoisture">Input Moisture (%)</param>
    ''' <param name="OutCu">Unfrozen Soil volumetric heat capacity (BTU's/hr-ft-F)</param>
    ''' <param name="OutCf">Frozen Soil volumetric heat capacity (BTU's/hr-ft-F)</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMVOLUMETRICHEATCAPACITYC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMVOLUMETRICHEATCAPACITYC_64(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double,
                                           ByRef OutCu As Double, ByRef OutCf As Double)
    End Sub

    ''' <summary>
    ''' Given the enumerated material type code return the soil volumetric latent heat (L) in BTU's/f-ft^3
    ''' </summary>
    ''' <param name="InMaterialType">material type ordinal</param>
    ''' <param name="InDryWeight">Input Dry Weight (pcf)</param>
    ''' <param name="InMoisture">Input Moisture (%)</param>
    ''' <param name="OutL">Volumetric latent heat (BTU's/hr-ft^3)</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMVOLUMETRICLATENTHEATL", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMVOLUMETRICLATENTHEATL_64(ByRef InMaterialType As Integer, ByRef InDryWeight As Double,
                                              ByRef InMoisture As Double, ByRef OutL As Double) As Double
    End Function

    ''' <summary>
    ''' Given a material return the default soil density it is the average of the possible values
    ''' and the default moisture.
    ''' </summary>
    ''' <param name="InMaterialType"></param>
    ''' <param name="OutDryWeight">Default Soil Dry Unit Weight (pcf)</param>
    ''' <param name="OutMoisture">Default Soil Moisture Content (%)</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDEFAULTDENSITYMOISTURE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDEFAULTDENSITYMOISTURE_64(ByRef InMaterialType As Integer, ByRef OutDryWeight As Double, ByRef OutMoisture As Double)
    End Sub

    ''' <summary>
    ''' Given the justification value of an AFI and the mat cbr return the equivalent AFI value.
    ''' </summary>
    ''' <param name="AFISta">AFISta AFI Standard value (random, gravel, sand, crushed stone 30, stabilized base course 40, crushed stone 50, stabilized base course 60)</param>
    ''' <param name="MATSta">MATSta Mat standard cbr given AFI standard</param>
    ''' <param name="Mat">Mat = Justification CBR value of a Material</param>
    ''' <returns>The AFI justification value</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCAFIFROMMAT", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCAFIFROMMAT_64(ByRef AFISta As Double, ByRef MATSta As Double, ByRef Mat As Double) As Double
    End Function

    ''' <summary>
    ''' Given the AFI justification value return the justtification Mat Cbr.  The returned value lies
    ''' between the standard values for Sand, Gravel, Gravel30 or gravel40, gravel40 or gravel50, Gravel50/60.
    ''' It also has a low and a high mat value.
    ''' </summary>
    ''' <param name="MATSta">given the afi standard</param>
    ''' <param name="AFISta">given the afi standard</param>
    ''' <param name="AFI">Calcualte the AFI</param>
    ''' <returns>The equivalent mat CBR value needed to support the material in question</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCMATFROMAFI", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCMATFROMAFI_64(ByRef MATSta As Double, ByRef AFISta As Double, ByRef AFI As Double) As Double

    End Function

    ''' <summary>
    '''  Given the design open graded material type code return the coefficient of permeability k (10-3cm/sec) for the material
    '''  '''Used for Roads
    ''' </summary>
    ''' <param name="InMaterial">material type ordinal</param>
    ''' <returns>permeability coefficient value</returns>

    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL_64(ByRef InMaterial As Integer) As Double

    End Function

    ''' <summary>
    '''  Given the design sand or gravel grade material type code return the coefficient of permeability k (10-3cm/sec) for the material,
    '''  '''Used for Roads
    '''  '''Not used in AC Base and it is "BSMM" but BSMM is open ended.
    ''' </summary>
    ''' <param name="InPercentPassing200"></param>
    ''' <returns>permeability coefficient</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL_64(ByRef InPercentPassing200 As Double) As Double

    End Function

    ''' <summary>
    '''  '''Given the design aggregate material type code return the effective porosity percent (%) for the 
    '''</summary>
    ''' <param name="InMaterial">aggregate material type</param>
    ''' <returns> effective porosity of a material assuming that (added to this layer's subbase thickness) = 0 for bituminous stabilized materials (dense, open, cement, or lime-cement-flyash). </returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMEFFECTIVEPOROSITY", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMEFFECTIVEPOROSITY_64(ByRef InMaterial As Integer) As Double

    End Function

    ''' <summary>
    ''' '''Given the traffic area code, pavement layer code, and the pavement layer slopes optionally calculates the equivalent design aggregate
    ''' subbase thickness (inches) and returns the average length of the drainage path (3-1) (feet).
    ''' </summary>
    ''' <param name="InLengthOfTransverseSlope">feet (not used)</param>
    ''' <param name="InTransverseSlope">Pavement transverse slope (%)</param>
    ''' <param name="InLongitudinalSlope">pavement longitudinal slope (%)</param>
    ''' <param name="OutSlopeOfDrainagePath">Slope of the drainage path (%)</param>
    ''' <returns>returns average length of the drainage (feet)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMLENGTHDRAINAGEPATH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMLENGTHDRAINAGEPATH_64(ByRef InLengthOfTransverseSlope As Double, ByRef InTransverseSlope As Double,
                                           ByRef InLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double
    End Function

    ''' <summary>
    ''' Calculates the required thickness of the subbase and base layers for a flexible or overlayed rigid pavement
    ''' using the Corp of Engineers Micro Computer Program Hwyfpva.
    ''' 
    ''' Based on the instructions of the corp of engineer program HWYFPVA to calculate the water filled porosity.
    ''' in developping the equation the saturation S was assume to be field saturation. Current equation calculates
    ''' thickness given the design storm time.
    ''' </summary>
    ''' <param name="InInfiltrationCoefficient">represents the selected infiltration line (lowest to highest percentage) in Figure 27-INFILTRATION COEFFICIENT FACTORS; average to supervisor judgement 0.58 to 0.80 (%)</param>
    ''' <param name="InDesignStormIndex">Design storm intensity depth-duration index (in)</param>
    ''' <param name="InLengthOfDrainagePath">length of drainage path (ft)</param>
    ''' <param name="InLengthOfDesignStorm">Length of the design storm (hr)</param>
    ''' <param name="InEffectivePorosity">Effective porosity (%)</param>
    ''' <param name="InSlopeOfDrainagePath">Slope of the drainage path (%)</param>
    ''' <param name="InPermeabilityCoefficient">"Coefficient of permeability, k, 10-3 cm/s"</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMTHICKNESSDRAINAGELAYER", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMTHICKNESSDRAINAGELAYER_64(ByRef InInfiltrationCoefficient As Double,
                                                  ByRef InDesignStormIndex As Double,
                                                  ByRef InLengthOfDrainagePath As Double,
                                                  ByRef InLengthOfDesignStorm As Double,
                                                  ByRef InEffectivePorosity As Double,
                                                  ByRef InSlopeOfDrainagePath As Double,
                                                  ByRef InPermeabilityCoefficient As Double) As Double
    End Function

    ''' <summary>
    ''' Given material properties of the base or subbase layer calculate the time for 85 percent drainage of the layer
    ''' </summary>
    ''' <param name="InEffectivePorosity">Effective porosity (%)</param>
    ''' <param name="InLengthOfDrainagePath">Length drainage path (ft)</param>
    ''' <param name="InPermeabilityCoefficient">"Coefficient of permeability, k, 10-3 cm/s"</param>
    ''' <param name="InHydraulicGradientSlope">Hydraulic radient di/dL (slope drainage path) (%)</param>
    ''' <returns>Time for 85 percent drainage of a layer (days)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMTIME85DRAINAGE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMTIME85DRAINAGE_64(ByRef InEffectivePorosity As Double, ByRef InLengthOfDrainagePath As Double,
                                             ByRef InPermeabilityCoefficient As Double, ByRef InHydraulicGradientSlope As Double) As Double
    End Function

    ''' <summary>
    ''' Given material properties of the open graded or stone matrix base or subbase layer, the design time of drainage,
    ''' calculate the required length to have the designed time of drainage.
    ''' </summary>
    ''' <param name="InTimeFor85PercentDrainage">the time needed for 85 percent drainage (days)</param>
    ''' <param name="InSlopeOfDrainagePath">pavement transverse slope (%)</param>
    ''' <param name="InPermeabilityCoefficient"> cy. Permeablility coefficient of layer material (10e-3 cm/s)</param>
    ''' <param name="InEffectivePorosity">effective porosity</param>
    ''' <returns>Time for 85 percent drainage of a layer or zero if not OGDL Material (days)</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMLENGTHDRAINAGEPATHT85", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMLENGTHDRAINAGEPATHT85_64(ByRef InTimeFor85PercentDrainage As Double, ByRef InSlopeOfDrainagePath As Double,
                                                 ByRef InPermeabilityCoefficient As Double, ByRef InEffectivePorosity As Double) As Double
    End Function

#Region "APEs"

    ''' <summary>
    ''' Using the layered elastic theory calculates the stresses, strains, and deflections and resulting damaged or passes need to produce an specific damage for a withaaa
    ''' multilayered pavement system
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InLEPavementData"></param>
    ''' <param name="InLEAnalysisData"></param>
    ''' <param name="OutLeEvaluationData"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMLAYEREDELASTICEVALUATION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMLAYEREDELASTICEVALUATION_64(ByRef InVehicle As strVehicleData, ByRef InLEPavementData As strLEPavementData, ByRef InLEAnalysisData As strLeAnalysisData, ByRef OutLeEvaluationData As strLeEvaluationData)

    End Sub

    ''' <summary>
    ''' Calculates single wheel load, dual wheel load and time at load and gives APEs
    ''' per season per pass depending on the selected design layer structure whether flexible or rigid
    ''' </summary>
    ''' <param name="InVehicle"></param>
    ''' <param name="InAPEPavementData"></param>
    ''' <param name="InAPEAnalysisData"></param>
    ''' <param name="OutAPEEvaluationData"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAPEFLEXIBLEEVALUATION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMAPEFLEXIBLEEVALUATION_64(ByRef InVehicle As strVehicleData, ByRef InAPEPavementData As strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As strAPEFlexibleAnalysis, ByRef OutAPEEvaluationData As strAPEFlexibleResult)
    End Sub

    ''' <summary>
    ''' Rigid counterpart of P7EMAPEFLEXIBLEEVALUATION_64 above, with rigid pavement, analysis and
    ''' result structures in place of the flexible ones. All four arguments are ByRef structures,
    ''' copied in before the call and copied back afterwards. Results therefore appear in
    ''' OutAPEEvaluationData, and any change the export makes to the inputs also reaches the
    ''' caller's variables.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAPERIGIDEVALUATION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMAPERIGIDEVALUATION_64(ByRef InVehicle As strVehicleData, ByRef InAPEPavementData As strAPERigidPavement, ByRef InAPEAnalysisData As strAPERigidAnalysis, ByRef OutAPEEvaluationData As strAPERigidResult)
    End Sub

    ''' <summary>
    ''' Takes only the rigid APE pavement structure and returns nothing. Whatever it computes can
    ''' therefore come back only through fields of InAPEPavementData, despite the In prefix. It
    ''' accepts the same strAPERigidPavement type as P7EMAPERIGIDEVALUATION_64, so one variable can
    ''' pass through both calls. If the original field values must be kept, call it on a copy.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPAVEMENTLAYEREFFECTIVEKS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMPAVEMENTLAYEREFFECTIVEKS_64(ByRef InAPEPavementData As strAPERigidPavement)
    End Sub

    ''' <summary>
    ''' Unsurfaced evaluation. It shares the pavement structure type with the flexible and mat
    ''' evaluations, and its analysis and result types with P7EMAPEMATEVALUATION_64 next. The
    ''' unsurfaced and mat calls thus differ only by entry point, and the compiler cannot catch one
    ''' being called in place of the other.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAPEUNSURFACEDEVALUATION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMAPEUNSURFACEDEVALUATION_64(ByRef InVehicle As strVehicleData, ByRef InAPEPavementData As strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As strAPEUnsurfacedMATResult)
    End Sub

    ''' <summary>
    ''' Mat evaluation, declared with exactly the argument types of P7EMAPEUNSURFACEDEVALUATION_64.
    ''' Either one accepts the other's data, so choose between them by pavement type. Results come
    ''' back in OutAPEEvaluationData through the ByRef copy-back.
    ''' </summary>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAPEMATEVALUATION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMAPEMATEVALUATION_64(ByRef InVehicle As strVehicleData, ByRef InAPEPavementData As strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As strAPEUnsurfacedMATResult)
    End Sub


    ''' <summary>
    ''' Calculates the cbr of the asphalt concrete layer of the low volume airfield pavement being evaluated.
    ''' </summary>
    ''' <param name="PavementData">Airfield low volume pavemen data</param>
    ''' <param name="iFacilityType">- Airfield or Heliport ordinal</param>
    ''' <param name="iTrafficArea">- Traffic Area ordinal, refer to the traffic area enumeration for ordinal values</param>
    ''' <param name="degfPavementSurfaceTemperature">Pavement Surface Temperature degree in fahrenheit</param>
    ''' <param name="degfFiveDayMeanAirTemperature">Five Day Mean Air Temperature degree in fahrenheit</param>
    ''' <param name="kipsISM">Input Single Gross Load (kips)</param>
    ''' <param name="yearsPavementAge">Current pavement Age in years</param>
    ''' <remarks></remarks>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME_64(ByRef PavementData As strAPELowVolumeFlexiblePavement, ByRef iFacilityType As Integer, ByRef iTrafficArea As Integer, ByRef degfPavementSurfaceTemperature As Double, ByRef degfFiveDayMeanAirTemperature As Double, ByRef kipsISM As Double, ByRef yearsPavementAge As Double)
    End Sub

#End Region

#Region "Backcalculation- Layered Elastic"

    ''' <summary>
    ''' Given the test load measurements, temperature and layer of known thickness backcalculates the cbrs of the subgrade and subbase and base if needed.
    ''' </summary>
    ''' <param name="InNumberOfBasins">The number of basins in the BasinsArray</param>
    ''' <param name="InBasinsArray">Measured pavement deflection array</param>
    ''' <param name="InBackCalcAnalysisData">Backcalculation parameters (load, temperature, pavement type, convergence criteria</param>
    ''' <param name="InBackCalcPavementData">Known data (layer thickness)</param>
    ''' <param name="OutBackCalResultsByteArray">Backcalculation results requires an appropriate sized backcalculating data structure eitherpcc elastic modulus and deflcorrected or LMLR results</param>
    ''' <param name="OutIndexOfRepresentativeBasin">Representative basin parameters</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMLAYEREDELASTICBACKCALCULATION", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMLAYEREDELASTICBACKCALCULATION_64(ByRef InNumberOfBasins As Integer, ByRef InBasinsArray As Byte, ByRef InBackCalcAnalysisData As StrBackCalcAnalysisData,
                                               ByRef InBackCalcPavementData As strBackCalcPavementData, ByRef OutBackCalResultsByteArray As Byte,
                                               ByRef OutIndexOfRepresentativeBasin As strIndexRepresentativeBasin)
    End Sub

    ''' <summary>
    ''' Given a two dimensional array of cbr values for a given location for n basins and the number of elastic layers select the closest basin data to and with a multilayered
    ''' elastic pavement system.  Using Eisenmann-Hilmer procedure solutions average a representative basin.
    ''' </summary>
    ''' <param name="InNumberOfBasins">number of basins</param>
    ''' <param name="InNumberOfLayers">number of layers</param>
    ''' <param name="InModulus">Deflection data for a given gross half of load half of the moduli</param>
    ''' <param name="OutIndexOfRepresentativeBasin">ordinal of the representative basin this index is a number line with only one column.  The determined basin is chained with all the data for all the layers.</param>
    ''' <param name="OutErrorValue">1. Representative basin has less than 2 layers. 2. Number of basin has to be greater than 1.</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDETERMINEREPRESENTATIVEBASINPCASE", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDETERMINEREPRESENTATIVEBASINPCASE_64(ByRef InNumberOfBasins As Integer, ByRef InNumberOfLayers As Integer, ByRef InModulus(,) As Double,
                                               ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double)
    End Sub

    ''' <summary>
    ''' Given a n matric of deflections values for n basins and m sensors with m offsets and m loads the routine
    ''' recalculate the surface modulus of elasticity of the pavement (known asphalt layer and assumed poisson's 
    ''' ration of the pavement (0.35).  It also selects the representative basin.  If there is only one basin,
    ''' then the representative basin is the one first basin.  If there are more than one basin then the representative
    ''' basin is the one whose surface modulus falls in the average of all modulii calculated.
    ''' </summary>
    ''' <param name="InNumberOfBasins">number of basins in the basins list</param>
    ''' <param name="InLoads">m-loads for n-basins</param>
    ''' <param name="InNumberOfSensors">m-sensors</param>
    ''' <param name="InSensorOffSets">offsets assumed equal for all basins</param>
    ''' <param name="InDeflections">Deflections for n-basins at m-sensors (bassins are row-wise, and receptors as columns)</param>
    ''' <param name="OutIndexOfRepresentativeBasin">index of the number line defining the number of basins the each number is a basin and the values their deflections</param>
    ''' <param name="OutErrorValue">Number of basins to be greater than 0</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDETERMINEREPRESENTATIVEBASINUFC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDETERMINEREPRESENTATIVEBASINUFC_64(ByRef InNumberOfBasins As Integer, ByRef InLoads() As Double, ByRef InNumberOfSensors As Integer,
                                                   ByRef InSensorOffSets() As Double, ByRef InDeflections(,) As Double,
                                                   ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double)
    End Sub

    ''' <summary>
    ''' Given a list of deflections for n basins, the number of basins, pavement moduli (load, section), and simplex and pcase options
    ''' choice, calculate the representative basin.
    ''' </summary>
    ''' <param name="InNumberBasins">Number of Basins</param>
    ''' <param name="InBasins">List of Basins</param>
    ''' <param name="OutIdRepresentativeBasin">Representative basin id</param>
    ''' <param name="OutErrorValue">Flags errors</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMDETERMINEIDREPRESENTATIVEBASINUFC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMDETERMINEIDREPRESENTATIVEBASINUFC_64(ByRef InNumberBasins As Integer, ByRef InBasins As strFWD,
                                                      ByRef OutIdRepresentativeBasin As String, ByRef OutErrorValue As Double)
    End Sub

    ''' <summary>
    ''' Given a material and a thickness calculate the backcalculated in the field elastic modulus of the message
    ''' </summary>
    ''' <param name="InMaterial">Material to be evaluated</param>
    ''' <param name="InThickness">Total Thickness to be used to calculate the elastic layer modulus</param>
    ''' <param name="InEnPlus1">"Deflection ratio E(n+1)/En at offset ""n"
    ''' A value of -1 if E2&lt;E1</param>
    ''' <returns>Back calculated in the field elastic modulus</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMENLAYEREDELASTIC", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMENLAYEREDELASTIC_64(ByRef InMaterial As Integer, ByRef InThickness As Double, ByRef InEnPlus1 As Double) As Double
    End Function

    ''' <summary>
    ''' Given a pcc modulus of rupture calculate the pcc modulus elasticity in psi
    ''' </summary>
    ''' <param name="InCompressiveStrength">Compressive strength psi</param>
    ''' <returns>pcc modulus of elasticity, psi</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH_64(ByRef InCompressiveStrength As Double) As Double
    End Function

    ''' <summary>
    ''' Given a pcc modulus of rupture calculate the pcc modulus elasticity in psi
    ''' </summary>
    ''' <param name="InFlexuralStrength">Flexural strenght psi</param>
    ''' <returns>pcc modulus of elasticity, psi</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMPCCMODULUSFROMFLEXURALSTRENGTH", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMPCCMODULUSFROMFLEXURALSTRENGTH_64(ByRef InFlexuralStrength As Double) As Double
    End Function

    ''' <summary>
    ''' Estimates the depth to bedrock for all basin sources of data
    ''' </summary>
    ''' <param name="InNumberOfBasins"> "Maximum size elements of variables"
    ''' NumberOfBasins   """InBasins""
    ''' NumberOfSensors</param>
    ''' <param name="Loads">Gross weight applied at each basin</param>
    ''' <param name="InNumberOfSensors"></param>
    ''' <param name="InOffsets">Offsets for each basin</param>
    ''' <param name="InDeflections">Pavement deflection measured during each basin</param>
    ''' <param name="InThicknessAsphaltLayer">Thickness of the asphalt layer (inches)</param>
    ''' <param name="OutDepthsToBedrock">Array of Depth estimated for each basin using the BISAR procedure (mils)</param>
    ''' <param name="OutAverageDepthToBedrock">the average depth to bedrock (mils)</param>
    ''' <param name="OutMinDepthToBedrock">Is the minimum depth to bedrock (mils)</param>
    ''' <param name="OutMaxDepthToBedrock">Is the maximum depth to bedrock (mils)</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEDEPTHTOBEDROCK", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMESTIMATEDEPTHTOBEDROCK_64(ByRef InNumberOfBasins As Integer, ByRef Loads As Double, ByRef InNumberOfSensors As Integer,
                                             ByRef InOffsets As Double, ByRef InDeflections As Double, ByRef InThicknessAsphaltLayer As Double,
                                             ByRef OutDepthsToBedrock As Double, ByRef OutAverageDepthToBedrock As Double, ByRef OutMinDepthToBedrock As Double,
                                             ByRef OutMaxDepthToBedrock As Double)
    End Sub

#End Region


#Region "Backcalculation Dynamic Cone Penetrometer"
    ''' <summary>
    ''' Given a structure of DCPs together with the structure of their subgrade layer, subbase layer, or base layer
    ''' order returns new structures of subbase, basepavement layers after calculating their properties given the average dcp values.
    ''' The user overrides have priority However, acbra limited number of tests need to be specificed before a retest is performed on erroroneous point.
    ''' SouthAfrica Cbr performance procedure, limits embedded.
    ''' </summary>
    ''' <param name="InNumberDCPTests">InNumberDCPTests of dcp layers to be processed together as a group.</param>
    ''' <param name="InDCPInput">strDCPInput handle to the DCP structure</param>
    ''' <param name="OutDCPOutput">strDCPOutput DCP structure generator.</param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMAUTOGENERATEDCPLAYERS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMAUTOGENERATEDCPLAYERS_64(ByRef InNumberDCPTests As Integer, ByRef InDCPInput As myDCPInput, ByRef OutDCPOutput As myDCPOutput)
    End Sub

    ''' <summary>
    ''' Calcualte CBR given Dynamic cone Penetrometer data
    ''' </summary>
    ''' <param name="InHammer">5 pounds = 1 or 9.45 pounds =2</param>
    ''' <param name="InSoilCorrelation">Clay or Sand</param>
    ''' <param name="PenetrationRate">Given the Art code and the rate of penetration return the CBR value</param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBRFROMDCPDATA", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATECBRFROMDCPDATA_64(ByRef InHammer As Integer, ByRef InSoilCorrelation As Integer, ByRef PenetrationRate As Double) As Double
    End Function

    ''' <summary>
    ''' Given the cbr value return the modulus in pounds per inch by geting cbr results and using
    ''' pcase procedures
    ''' </summary>
    ''' <param name="CBR"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEMODULUSFROMDCPCBR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEMODULUSFROMDCPCBR_64(ByRef CBR As Double) As Double
    End Function

    ''' <summary>
    ''' Get the bearing capacity from the dcp test using correlation measured
    ''' relationships of test results
    ''' </summary>
    ''' <param name="CBR"></param>
    ''' <returns></returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR_64(ByRef CBR As Double) As Double
    End Function

    ''' <summary>
    ''' Get the bearing capacity from the dcp test using correlation measured
    ''' relationships of test results
    ''' </summary>
    ''' <param name="CBR">in percent</param>
    ''' <returns>k-value used for rigid pavement in psi per inch</returns>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEKVALUEFROMDCPCBR", CallingConvention:=CallingConvention.Cdecl)>
    Friend Function P7EMCALCULATEKVALUEFROMDCPCBR_64(ByRef CBR As Double) As Double
    End Function

    ''' <summary>
    ''' Given a structure of DCPs together with the structure of their subgrade layer, subbase layer, or base layer
    ''' order returns new structures of subbase, basepavement layers after calculating their properties given the average dcp values.
    ''' The user overrides have priority However, acbra limited number of tests need to be specificed before a retest is performed on erroroneous point.
    ''' SouthAfrica Cbr performance procedure, limits embedded.
    ''' </summary>
    ''' <param name="InNumberDCPTests"></param>
    ''' <param name="InDCPInput"></param>
    ''' <param name="InNumberManualLayers"></param>
    ''' <param name="ManualLayers"></param>
    <DllImport("x64\\EngMod2.DLL", EntryPoint:="P7EMRECALCULATEMANUALLAYERCBRS", CallingConvention:=CallingConvention.Cdecl)>
    Friend Sub P7EMRECALCULATEMANUALLAYERCBRS_64(ByRef InNumberDCPTests As Integer, ByRef InDCPInput As myDCPInput, ByRef InNumberManualLayers As Integer, ByRef ManualLayers As myManualDCPLayers)
    End Sub

#End Region

#End Region


End Module
