''' <summary>
''' Declares the contract that a calculator class has to fulfil: one read-only DCP property and a
''' long set of Subs and Functions. Their names cover default pavement structures, design,
''' thickness, allowable loads and passes, ACN and PCN, frost, drainage, layered-elastic analysis
''' and back-calculation. Most parameters are ByRef, so an implementation can return results through
''' the caller's variables and structures as well as through return values. Vehicle mixes are passed
''' as a count plus a ByRef Byte, and single vehicles as strVehicleData. No fields or shared state
''' are declared, and nothing here fixes a call order; any ordering or state belongs to the
''' implementing class.
''' </summary>
Public Interface IAmAFORTRANCalculator
    ''' <summary>
    ''' The property is read-only, so a caller can get the ICalculateForDCP object through this
    ''' contract but cannot replace it.
    ''' </summary>
    ReadOnly Property DCP As ICalculateForDCP
    ''' <summary>
    ''' PavementType and ConsiderDrainage are ByVal, so literals are harmless there. The other codes
    ''' are ByRef, and if a literal or expression is passed to one of them, VB uses a temporary and
    ''' any value written back is discarded. Layer is ByRef so that defaults can be written into the
    ''' caller's strDesignLELayer.
    ''' </summary>
    Sub P7EMGETDEFAULTLAYERPROPERTIESLED(ByRef InLayerType As Integer, ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Layer As WelleRia.Structures.strDesignLELayer, ByRef FacilityType As Integer, ByRef TrafficArea As Integer, ByVal PavementType As Integer, ByVal ConsiderDrainage As Integer, ByRef Service As Integer, ByRef ServicePavement As Integer)
    ''' <summary>
    ''' This airfield variant is keyed by three integer codes, while the road variant below takes an
    ''' AASHTO ESAL Double instead. Both fill the same strCompactionPavement type through a ByRef
    ''' parameter.
    ''' </summary>
    Sub P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION(ByRef service As Integer, ByRef standardTrafficType As Integer, ByRef trafficArea As Integer, ByRef Pavement As WelleRia.Structures.strCompactionPavement)
    ''' <summary>
    ''' Its parameter list is identical to the road function on the next line. A caller can
    ''' therefore switch between airfield and road by picking the function, without reshaping its
    ''' arguments; both return the depth as a Double.
    ''' </summary>
    Function P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double
    Function P7EMROADFROSTSUBGRADEPREPARATIONDEPTH(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double
    ''' <summary>
    ''' This road compaction routine has no service, traffic-type or traffic-area codes. Its only
    ''' input is the ESAL Double, and the result goes into the ByRef structure.
    ''' </summary>
    Sub P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION(ByRef AASHTOESAL As Double, ByRef Pavement As WelleRia.Structures.strCompactionPavement)
    ''' <summary>
    ''' It takes the same codes in the same order as P7EMGETDEFAULTLAYERPROPERTIESLED, minus the
    ''' layer type, and fills a whole strDesignLEDefaultPavement. The ByVal/ByRef choice is
    ''' reversed, though: FacilityTypeID is ByVal here, while PavementTypeId and iConsiderDrainage
    ''' are ByRef.
    ''' </summary>
    Sub P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE(ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Pavement As WelleRia.Structures.strDesignLEDefaultPavement, ByVal FacilityTypeID As Integer, ByRef TrafficAreaID As Integer, ByRef PavementTypeId As Integer, ByRef iConsiderDrainage As Integer, ByRef iService As Integer, ByRef iServicePavement As Integer)
    ''' <summary>
    ''' Unlike P7EMDESIGNSTANDARDFLEXIBLE, this takes no vehicle and writes three
    ''' strDesignFlexibleResult outputs. If one variable is passed for all three, every write lands
    ''' on the same storage, so only the last value would survive.
    ''' </summary>
    Sub P7EMSTANDARDDESIGNFLEXIBLESHOULDER(ByRef Pavement As WelleRia.Structures.strDesignFlexiblePavement, ByRef Analysis As WelleRia.Structures.strDesignFlexibleAnalysis, ByRef ResultsNonFrost As WelleRia.Structures.strDesignFlexibleResult, ByRef ResultsRSS As WelleRia.Structures.strDesignFlexibleResult, ByRef ResultsLSFP As WelleRia.Structures.strDesignFlexibleResult)
    ''' <summary>
    ''' The rigid shoulder counterpart also takes no vehicle parameter and returns a single
    ''' strDesignRigidResult.
    ''' </summary>
    Sub P7EMDESIGNSTANDARDRIGIDSHOULDER(ByRef Pavement As WelleRia.Structures.strDesignRigidPavement, ByRef Analysis As WelleRia.Structures.strDesignRigidAnalysis, ByRef Results As WelleRia.Structures.strDesignRigidResult)
    ''' <summary>
    ''' The same seven-parameter order is shared with the rigid, shoulder, AC-over-AC and overlay
    ''' default-structure subs below: vehicle count, vehicle Byte, output structure, facility code,
    ''' traffic area, drainage, service. A dispatcher can call any of them with the same arguments,
    ''' changing only the output structure type.
    ''' </summary>
    Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    ''' <summary>
    ''' The road variant drops the facility and traffic-area codes and takes a Passes Double ahead
    ''' of the output structure.
    ''' </summary>
    Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS(ByRef NumberVehicles As Integer, ByRef VehicleByteArray As Byte, ByRef Passes As Double, ByRef Pavement As WelleRia.Structures.strDesignFlexiblePavement, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    ''' <summary>
    ''' Unlike the seven-parameter default-structure subs, this one has no traffic-area or service
    ''' code. It fills strDesignUnsurfacedPavement, the same type that the unsurfaced default sub
    ''' fills.
    ''' </summary>
    Sub P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignUnsurfacedPavement, ByRef iFacilityType As Integer, ByRef ConsiderDrainage As Integer)
    Sub P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    ''' <summary>
    ''' InGrossWeights, InPasses, cdf1 and cdf2 are ByVal arrays, and .NET copies only the array
    ''' reference. The implementation therefore cannot hand back different arrays, but any element
    ''' writes would be visible to the caller. cdf1 and cdf2 have three dimensions, while the
    ''' weights and passes have two. The ESAL estimate returns through the ByRef
    ''' AASHTOEstimatedESALS.
    ''' </summary>
    Sub P7EMDESIGNLAYEREDELASTIC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberSeasons As Integer, ByVal InGrossWeights(,) As Double, ByVal InPasses(,) As Double,
                                         ByRef Pavement As WelleRia.Structures.strDesignLEPavement, ByRef Analysis As WelleRia.Structures.strDesignLEAnalysis,
                                              ByVal cdf1(,,) As Double, ByVal cdf2(,,) As Double, ByRef AASHTOEstimatedESALS As Double)
    ''' <summary>
    ''' The flexible per-vehicle ESAL equivalent depends on one vehicle, its gross weight, passes
    ''' and CBR. The rigid function below replaces CBR with a criterion code and five slab and
    ''' support values.
    ''' </summary>
    Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE(ByRef vehicle As WelleRia.Structures.strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef CBR As Double) As Double
    Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID(ByRef vehicle As WelleRia.Structures.strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef iCriteria As Integer, ByRef PctLoadTransfer As Double, ByRef FlexStrength As Double, ByRef Modulus As Double, ByRef PoissonRatio As Double, ByRef SubgradeK As Double) As Double
    ''' <summary>
    ''' passes() is a ByRef array, so an implementation could replace the caller's array object, not
    ''' just its elements. The vehicles arrive as a count plus one ByRef Byte rather than as
    ''' strVehicleData.
    ''' </summary>
    Function P7EMESTIMATEAASHTOESALSFLEXIBLE(ByRef NumberOfVehicles As Integer, ByRef Vehicles As Byte, ByRef passes() As Double, ByRef SubgradeCBR As Double) As Double
    Function P7EMESTIMATEAASHTOESALSRIGID(ByRef NumberOfVehicles As Integer, ByRef Vehicles As Byte, ByRef passes() As Double, ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double
    ''' <summary>
    ''' This is the single-vehicle counterpart of the mix estimate above: it takes strVehicleData
    ''' and scalar gross weight and passes in place of a vehicle count and a passes array.
    ''' </summary>
    Function P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE(ByRef Vehicle As WelleRia.Structures.strVehicleData, ByRef grossWeight As Double, ByRef passes As Double, ByRef SubgradeCBR As Double) As Double
    Function P7EMESTIMATEAASHTOESALSRIGIDVEHICLE(ByRef Vehicle As WelleRia.Structures.strVehicleData, ByRef grossWeight As Double, ByRef passes As Double, ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double
    Sub P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    ''' <summary>
    ''' The parameter order differs from the other default-structure subs: Service and FacilityType
    ''' come first, and there is no traffic-area code. A call copied from a sibling and only renamed
    ''' would put its arguments in the wrong positions.
    ''' </summary>
    Sub P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE(ByRef Service As Integer, ByRef FacilityType As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignUnsurfacedPavement, ByRef ConsiderDrainage As Integer)
    Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As WelleRia.Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer)
    ''' <summary>
    ''' The result is a Double chosen from two integer codes. Both codes are ByRef, so a literal
    ''' argument goes through a VB temporary.
    ''' </summary>
    Function P7EMSTANDARDVALUESCIFAILURECRITERION(ByRef iFailureCriterion As Integer, ByRef iService As Integer) As Double
    ''' <summary>
    ''' The airfield minimum works from codes plus one strVehicleData. The road version below needs
    ''' ESALS, BaseCBR, MaximumTirePressure and iStructural instead. Both return a Double for the
    ''' given iLayerType.
    ''' </summary>
    Function P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS(ByRef iLayerType As Integer, ByRef Vehicle As WelleRia.Structures.strVehicleData, ByRef iTrafficArea As Integer, ByRef BaseCBR As Double, ByRef iService As Integer, ByRef iServicePavement As Integer, ByRef iPavementType As Integer, ByRef iSubgradeMaterialType As Integer) As Double
    Function P7EMGETMINIMUMLAYERTHICKNESSROADS(ByRef iLayerType As Integer, ByRef ESALS As Double, ByRef BaseCBR As Double, ByRef MaximumTirePressure As Double, ByRef iStructural As Integer) As Double
    ''' <summary>
    ''' Depths is a ByRef array, so after the call the caller's variable may refer to a different
    ''' array that the implementation allocated or resized. Read its length only after the call.
    ''' </summary>
    Sub P7EMHELIPORTSDEPTHSCOMPACTION(ByRef AirfieledType As Integer, ByRef SoilType As Integer, ByRef Depths() As Double)
    ''' <summary>
    ''' The vehicle, pavement and analysis inputs are ByRef as well, so an implementation is able to
    ''' change them. A caller reusing one InPavementStructure across several vehicles cannot rely on
    ''' it staying as it was passed.
    ''' </summary>
    Sub P7EMDESIGNSTANDARDFLEXIBLE(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementStructure As WelleRia.Structures.strDesignFlexiblePavement, ByRef InAnalysisStructure As WelleRia.Structures.strDesignFlexibleAnalysis, ByRef OutResultsNonFrostStructure As WelleRia.Structures.strDesignFlexibleResult, ByRef OutResultsRSStructure As WelleRia.Structures.strDesignFlexibleResult, ByRef OutResultsLSFPStructure As WelleRia.Structures.strDesignFlexibleResult)
    Sub P7EMDESIGNSTANDARDRIGID(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementStructure As WelleRia.Structures.strDesignRigidPavement, ByRef InAnalysisStructure As WelleRia.Structures.strDesignRigidAnalysis, ByRef OutResultsStructure As WelleRia.Structures.strDesignRigidResult)
    ''' <summary>
    ''' Unsurfaced and mat design share strDesignUnsurfacedPavement as their pavement input, but
    ''' their analysis and result types differ.
    ''' </summary>
    Sub P7EMDESIGNSTANDARDUNSURFACED(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementStructure As WelleRia.Structures.strDesignUnsurfacedPavement, ByRef InAnalysisStructure As WelleRia.Structures.strDesignUnsurfacedAnalysis, ByRef OutResultsStructure As WelleRia.Structures.strDesignUnsurfacedResult)
    Sub P7EMDESIGNSTANDARDMATSURFACED(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementStructure As WelleRia.Structures.strDesignUnsurfacedPavement, ByRef InAnalysisStructure As WelleRia.Structures.strDesignMatAnalysis, ByRef OutResultsStructure As WelleRia.Structures.strDesignMatResult)
    ''' <summary>
    ''' LayerGridProperties is ByVal, so the caller's variable cannot be rebound. Whether field
    ''' writes reach the caller depends on whether DesignFlexibleLayerGridProperties is a class or a
    ''' structure. OutMaxNumberLayers is ByRef.
    ''' </summary>
    Sub P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES(ByRef InDesignPavementType As Integer, ByRef OutMaxNumberLayers As Integer, ByVal LayerGridProperties As WelleRia.Structures.DesignFlexibleLayerGridProperties)
    ''' <summary>
    ''' The flexible and rigid layer-default subs start with a traffic-area code; the unsurfaced and
    ''' mat versions below omit it and start with the vehicle count. The tail is the same in all
    ''' four: service flag, layer type, layer structure.
    ''' </summary>
    Sub P7EMGETLAYERDEFAULTSFLEXIBLE(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As WelleRia.Structures.strDesignFlexiblePavementLayer)
    Sub P7EMGETLAYERDEFAULTSRIGID(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As WelleRia.Structures.strDesignRigidPavementLayer)
    Sub P7EMGETLAYERDEFAULTSUNSURFACED(ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As WelleRia.Structures.strDesignUnsurfacedPavementLayer)
    Sub P7EMGETLAYERDEFAULTSMAT(ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As WelleRia.Structures.strDesignMatPavementLayer)
    ''' <summary>
    ''' ControllingVehicle is a ByRef String. .NET strings cannot be changed in place, so ByRef is
    ''' what lets the implementation hand a new string back.
    ''' </summary>
    Function P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer, ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef ControllingVehicle As String) As Double
    ''' <summary>
    ''' It takes the asphalt function's inputs plus iPavement, iLayerType and SubgradeMaterialType.
    ''' Positions shift: iPavement sits between iService and TrafficAreaID, so calls cannot be
    ''' copied between the two positionally.
    ''' </summary>
    Function P7EMMINIMUBASETHICKNESSESMIXVEHICLES(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer, ByRef iPavement As Integer, ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef iLayerType As Integer, ByRef SubgradeMaterialType As Integer, ByRef ControllingVehicle As String) As Double
    ''' <summary>
    ''' The only input is the LayerType code, so the result varies with nothing but that code and
    ''' the implementation's own data.
    ''' </summary>
    Function P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(ByRef LayerType As Integer) As Double
    ''' <summary>
    ''' The dowel requirements take only the PCC thickness. The joint requirements on the next line
    ''' also depend on thickness type, layer type and steel percentage. Both fill ByRef structures.
    ''' </summary>
    Sub P7EMPCCDOWELREQUIREMENTS(ByRef PCCThickness As Double, ByRef Dowels As WelleRia.Structures.strDowelsRequirements)
    Sub P7EMPCCJOINTREQUIREMENTS(ByRef PCCTHICKNESS As Double, ByRef PCCThicknessType As Integer, ByRef PCCLayerType As Integer, ByRef PercentSteel As Double, ByRef Joint As WelleRia.Structures.strJointRequirements)
    ''' <summary>
    ''' The flexible estimate needs the pavement structure as well as the AASHTO parameters; the
    ''' rigid one below takes only its parameter structure.
    ''' </summary>
    Function P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT(ByRef pavementStructure As WelleRia.Structures.strDesignFlexiblePavement, ByRef aashtoParameters As WelleRia.Structures.strDesignAASHTOFlexibleParameters) As Double
    Function P7EMESTIMATEAASHTOESALRIGIDPAVEMENT(ByRef aashtoParameters As WelleRia.Structures.strDesignAASHTORigidParameters) As Double
    ''' <summary>
    ''' This maps a frost code to a Double. P7EMFAIRVALUE further down takes the same code plus a
    ''' combined base thickness.
    ''' </summary>
    Function P7EMFASSIVALUE(ByRef InFrostCode As Integer) As Double
    ''' <summary>
    ''' Each of these flexible single-vehicle functions pairs a vehicle with one ByRef InputOutput
    ''' structure. The implementation can therefore write results into the same structure it reads
    ''' inputs from, besides returning a Double.
    ''' </summary>
    Function P7EMGETFLEXIBLETHICKNESS(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strFlexibleThicknessParameters) As Double
    ''' <summary>
    ''' The name is overloaded by the ten-argument form further down. VB binds a call with a vehicle
    ''' and a strFlexibleThicknessCDF here, and a call starting with a vehicle count and Byte there.
    ''' </summary>
    Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strFlexibleThicknessCDF) As Double
    Function P7EMGETFLEXIBLEALLOWABLEGROSSLOAD(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strFlexibleAllowableGrossLoadParameters) As Double
    Function P7EMGETFLEXIBLEALLOWABLEPASSES(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strFlexibleAllowablePassesParameters) As Double
    Function P7EMGETFLEXIBLEREQUIREDCBR(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strFlexibleRequiredCBRParameters) As Double
    ''' <summary>
    ''' OutSlope and OutIntercept are Doubles of the same shape as the InSlope and InIntercept
    ''' inputs of P7GETACNGENERIC.
    ''' </summary>
    Function P7EMGETFLEXIBLEACN(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InCBR As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double
    Function P7EMGETFLEXIBLEPCN1(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InCbr As Double) As Double
    ''' <summary>
    ''' InSubgradeCategory is an Integer, the same type that P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY
    ''' returns.
    ''' </summary>
    Function P7EMGETFLEXIBLEACNSLOPEINTERCEPT(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double
    Function P7EMGETFLEXIBLEACNSLOPESINTERCEPTS(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double
    Function P7EMGETFLEXIBLESHOULDERTHICKNESS(ByRef InCBR As Double) As Double
    ''' <summary>
    ''' Besides its Double return, this writes up to five Out values. InOutIndexControlVehicle is
    ''' ByRef in both directions, so reusing the variable across calls passes in whatever an earlier
    ''' call left in it. The unsurfaced and mat mixed-traffic functions have exactly this parameter
    ''' list.
    ''' </summary>
    Function P7EMMIXEDTRAFFICFLEXIBLE(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double,
                                        ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer,
                                        ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double,
                                        ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double,
                                        ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double
    ''' <summary>
    ''' The vehicle Byte precedes InNumberOfSeasons here and in the next two BETACDF functions. The
    ''' rigid CDF functions reverse that order.
    ''' </summary>
    Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte,
                                             ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InCBRs As Double,
                                             ByRef InPavementUse As Integer,
                                             ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef OutDamages As Double) As Double
    ''' <summary>
    ''' InOutAllowableGrossLoads is ByRef and named for both directions; InFixWeights is an integer
    ''' passed alongside it.
    ''' </summary>
    Function P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer, ByRef InNumberOfSeasons As Integer, ByRef Passes As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef InOutAllowableGrossLoads As Double, ByRef OutDamages As Double) As Double
    Function P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InFractionOfPasses As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef OutDamages As Double) As Double
    Function P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA(ByRef InCBR As Double) As Double
    ''' <summary>
    ''' This signature has 22 ByRef parameters, many of them adjacent Doubles, so two swapped
    ''' positions still compile. Named arguments make each binding explicit. InNumberOfSeasons comes
    ''' before InVehicleByteArray here, unlike the flexible CDF functions.
    ''' </summary>
    Function P7EMGETRIGIDTHICKNESSCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef InBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double
    ''' <summary>
    ''' InThickness sits between InSubgradeK and the base-layer values, here and in the
    ''' allowable-passes function below.
    ''' </summary>
    Function P7EMGETRIGIDALLOWABLEGROSSLOADCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer, ByRef InOutAllowableGrossLoads As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InThickness As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef InBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double
    Function P7EMGETRIGIDALLOWABLEPASSESCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InFractionPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InThickness As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef inBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double
    Function P7EMFAIRVALUE(ByRef InFrostCode As Integer, ByRef InThicknessCombinedBase As Double) As Double
    ''' <summary>
    ''' The joint spacing comes back as a separate ByRef Double, outside the
    ''' strRigidThicknessParameters structure.
    ''' </summary>
    Function P7EMGETRIGIDTHICKNESS(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strRigidThicknessParameters, ByRef OutJointSpacing As Double) As Double
    Function P7EMGETRIGIDALLOWABLELOAD(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strRigidAllowableGrossLoadParameters) As Double
    Function P7EMGETRIGIDALLOWABLEPASSES(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strRigidAllowablePassesParameters) As Double
    Function P7EMGETRIGIDACN(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InSubGradeK As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double
    Function P7EMGETRIGIDPCN1(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InSubgradeK As Double) As Double
    Function P7EMGETRIGIDACNSLOPEINTERCEPT(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double
    Function P7EMGETRIGIDACNSLOPESINTERCEPTS(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double
    Function P7EMGETRIGIDSHOULDERTHICKNESS(ByRef InSubgradeK As Double, ByRef InFlexuralStrength As Double) As Double
    ''' <summary>
    ''' The order follows the flexible mixed-traffic function, with InRigidCriteria in place of
    ''' InFlexibleCriteria. Five slab and support Doubles are inserted after InWanderWidth, in the
    ''' same order that P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID uses.
    ''' </summary>
    Function P7EMMIXEDTRAFFICRIGID(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double,
                         ByRef InPavementUse As Integer, ByRef InRigidCriteria As Integer,
                         ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InPctLoadTransfer As Double, ByRef InFlexStrength As Double, ByRef InModulus As Double, ByRef InPoissonRatio As Double, ByRef InSubGradeK As Double,
                         ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double,
                         ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double
    ''' <summary>
    ''' outCoverageValue is a Double of the same shape as InCoverages of P7EMCRACKPROPAGATIONFACTOR.
    ''' </summary>
    Function P7EMCALCULATECRACKPROPAGATIONFACTOR(ByRef inVehicle As WelleRia.Structures.strVehicleData, ByRef inPasses As Double, ByRef inFacilityType As Integer, ByRef inTrafficArea As Integer, ByRef inSubgradeKValue As Double, ByRef outCoverageValue As Double) As Double
    ''' <summary>
    ''' Each unsurfaced function returns a Double and also writes a separate pair of outputs, one
    ''' named for the surface and one for the subgrade or aggregate.
    ''' </summary>
    Function P7EMGETUNSURFACEDTHICKNESS(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strUnsurfacedThicknessParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double
    Function P7EMGETUNSURFACEDALLOWABLEGROSSLOAD(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strUnsurfacedAllowableGrossLoadParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double
    Function P7EMGETUNSURFACEDALLOWABLEPASSES(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strUnsurfacedAllowablePassesParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double
    Function P7EMMIXEDTRAFFICUNSURFACED(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double,
                     ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer,
                     ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double,
                     ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double,
                     ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double
    Function P7EMMIXEDTRAFFICMATS(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double,
                     ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer,
                     ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double,
                     ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double,
                     ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double
    ''' <summary>
    ''' The beta-criteria versions keep the same output pairs but take their own parameter
    ''' structures.
    ''' </summary>
    Function P7EMGETUNSURFACEDTHICKNESSBETACRITERIA(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strUnsurfacedThicknessBetaParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double
    Function P7EMGETUNSURFACEDAGLBETACRITERIA(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strUnsurfacedAllowableGrossLoadBetaParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double
    Function P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strUnsurfacedAllowablePassesBetaParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double
    ''' <summary>
    ''' Only the mat thickness function writes an extra output, OutCBRReq; the mat load and passes
    ''' functions return just a Double.
    ''' </summary>
    Function P7EMGETMATTHICKNESSBETACRITERIA(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strMatThicknessBetaParameters, ByRef OutCBRReq As Double) As Double
    Function P7EMGETMATAGLBETACRITERIA(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strMatAllowableGrossLoadBetaParameters) As Double
    Function P7EMGETMATALLOWABLEPASSESBETACRITERIA(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InputOutput As WelleRia.Structures.strMatAllowablePassesBetaParameters) As Double
    ''' <summary>
    ''' OutResults is a ByVal IntPtr, so the implementation gets an address and cannot change the
    ''' caller's pointer. Results can reach the caller only through the memory at that address,
    ''' which has to be valid for the whole call. The next two subs share this exact parameter list.
    ''' </summary>
    Sub P7EMWES5LAYEREDELASTICSYSTEM(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InLEPavement As WelleRia.Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As WelleRia.Structures.StrLEDCalcDepths, ByVal OutResults As IntPtr)
    Sub P7EMYULEALAYEREDELASTICSYSTEM(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InLEPavement As WelleRia.Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As WelleRia.Structures.StrLEDCalcDepths, ByVal OutResults As IntPtr)
    Sub P7EMBISARLAYEREDELASTICSYSTEM(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InLEPavement As WelleRia.Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As WelleRia.Structures.StrLEDCalcDepths, ByVal OutResults As IntPtr)
    ''' <summary>
    ''' cdf1 and cdf2 are passed as ByVal array references. The four trailing Integers are ByRef, so
    ''' the implementation can return values through them.
    ''' </summary>
    Sub P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA(ByRef pavementType As Integer, ByRef numberVehicles As Integer, ByRef numberSeasons As Integer, ByRef vehicles As Byte,
                                           ByVal cdf1(,,) As Double, ByVal cdf2(,,) As Double, ByRef iOffset As Integer,
                                           ByRef iVehicle As Integer, ByRef iSeason As Integer, ByRef iCDF As Integer)
    ''' <summary>
    ''' Both inputs are ByVal, unlike the ByRef codes of the percent-load-transfer function below.
    ''' Its Double result has the shape of the InWanderWidth input of P7TRAFFICSIGMA.
    ''' </summary>
    Function P7EMGETSTANDARDWANDERWIDTH(ByVal InPavementUse As Integer, ByVal InTrafficArea As Integer) As Double
    Function P7EMGETSTANDARDPERCENTLOADTRANSFER(ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer) As Double
    ''' <summary>
    ''' These two are near twins but differ: the first takes ByVal inputs and returns a Double,
    ''' while the second takes ByRef inputs and returns an Integer category.
    ''' </summary>
    Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(ByVal InPavementType As Integer, ByVal InSubgradeStrength As Double) As Double
    Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double) As Integer
    Function P7EMGETVALUESTANDARDSUBGRADECATEGORY(ByRef InPavementType As Integer, ByRef InSubgradeCategory As Integer) As Double
    Function P7EMOFFSETSTEPPASSCOVERAGERATIO(ByRef InPavementUse As Integer) As Double
    Function P7EMGENERICPASSCOVERAGERATIO(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer, ByRef InThickness As Double) As Double
    ''' <summary>
    ''' OutCPRRatio sits between InThickness and the input InStep, so the outputs are not all
    ''' trailing. InSigma matches the Double returned by P7TRAFFICSIGMA.
    ''' </summary>
    Function P7EMPASSCOVERAGERATIO(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InSigma As Double, ByRef InThickness As Double, ByRef OutCPRRatio As Double, ByRef InStep As Double) As Double
    ''' <summary>
    ''' The airfield and road pass-coverage functions have identical parameter lists, so the caller
    ''' picks one by facility.
    ''' </summary>
    Function P7EMAIRFIELDPASSCOVERAGERATIO(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double
    Function P7EMROADSPASSCOVERAGERATIO(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double
    Function P7TRAFFICSIGMA(ByRef InWanderWidth As Double) As Double
    Function P7GETACNGENERIC(ByRef InGrossWeight As Double, ByRef InSlope As Double, ByRef InIntercept As Double) As Double
    Function P7EMEFFECTIVEK(ByRef InSubgradeK As Double, ByRef InThicknessBase As Double) As Double
    ''' <summary>
    ''' P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS has no output parameter and is a Sub. Any effect
    ''' it has reaches the caller through the ByRef vehicle or through state the implementation
    ''' keeps.
    ''' </summary>
    Sub P7EMGETVEHICLEEVALUATIONPOINTS(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef OutNumberOfEvaluationPoints As Integer, ByRef OutX As Double, ByRef OutY As Double)
    Sub P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS(ByRef InVehicle As WelleRia.Structures.strVehicleData)
    ''' <summary>
    ''' The Integer count has the type of InNumberOfTires in P7EMGETTIRESFLAGGED, which takes the
    ''' same flag. A caller can count first and then pass the count.
    ''' </summary>
    Function P7EMGETNUMBERTIRESFLAGGED(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InFlag As Integer) As Integer
    Sub P7EMGETTIRESFLAGGED(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InFlag As Integer, ByRef InGrossWeight As Double, ByRef InNumberOfTires As Integer, ByRef OutX As Double, ByRef OutY As Double, ByRef OutLoad As Double, ByRef OutPressure As Double, ByRef OutA As Double, ByRef OutB As Double, ByRef InShape As Integer)
    ''' <summary>
    ''' Besides the returned Double, this writes an X and a Y position through OutXMax and OutYMax.
    ''' </summary>
    Function P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InThickness As Double, ByRef InCBR As Double, ByRef OutXMax As Double, ByRef OutYMax As Double) As Double
    ''' <summary>
    ''' Both subs write OutCb and OutCr. The first derives them from InPCI and InPercentLoadDistress
    ''' and also writes OutSCI; the second starts from an SCI input.
    ''' </summary>
    Sub P7EMCALCULATECBCRSCI(ByRef InPCI As Double, ByRef InPercentLoadDistress As Double, ByRef OutCb As Double, ByRef OutCr As Double, ByRef OutSCI As Double)
    Sub P7EMCALCULATECBCR(ByRef InSCI As Double, ByRef OutCb As Double, ByRef OutCr As Double)
    Function P7EMCRACKPROPAGATIONFACTOR(ByRef InSubgradeK As Double, ByRef InCoverages As Double) As Double
    Function P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(ByRef DesignAirTemperature As Double) As Double
    Function P7EMJOINTSTRESSTRANSFERFACTOR(ByRef InJointDeflectionRatio As Double) As Double
    Function P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO(ByRef InDeflectionRatio As Double) As Double
    Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(ByRef InPercentLoadTransfer As Double) As Double
    ''' <summary>
    ''' All three inputs are adjacent ByRef Doubles, so swapped arguments compile unnoticed.
    ''' </summary>
    Function P7EMCALCULATEBACKCALCULATIONACTEMPERATURE(ByRef ACThickness As Double, ByRef PavementSurfaceTemperature As Double, ByRef FiveDayMeanTemperature As Double) As Double
    Function P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(ByRef InACTemperature As Double, ByRef InLoadFrequency As Double) As Double
    ''' <summary>
    ''' The function returns a Double and also fills strResultsACModulusTempBackCalc from the
    ''' climate structure, the thickness and the load frequency.
    ''' </summary>
    Function P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC(ByRef InACThickness As Double, ByRef InClimate As WelleRia.Structures.strFiveDayMeanClimateData, ByRef InLoadFrequency As Double, ByRef OutResults As WelleRia.Structures.strResultsACModulusTempBackCalc) As Double
    Function P7EMMINIMUMSURFACETHICKNESS(ByRef InPavementType As Integer, ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer, ByRef InBaseCbr As Double) As Double
    Function P7EMMINIMUMBASETHICKNESS(ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer, ByRef InBaseCbr As Double) As Double
    ''' <summary>
    ''' It takes no parameters, so its result can vary only with the implementation's own data.
    ''' </summary>
    Function P7EMMINIMUMSUBBASETHICKNESS() As Double
    ''' <summary>
    ''' The PCN text returns through a ByRef String. The function takes the PCI and the computed PCN
    ''' along with the thickness values.
    ''' </summary>
    Sub P7EMCONSTRUCTPCNSTRING(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double, ByRef InSurfaceThickness As Double, ByRef InSurfaceMinimumThickness As Double, ByRef InPCI As Double, ByRef InPCN As Double, ByRef OutPCNString As String)
    Function P7EMGETFLEXIBLEPCN(ByRef Vehicle As WelleRia.Structures.strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double
    Function P7EMGETRIGIDPCN(ByRef Vehicle As WelleRia.Structures.strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double
    ''' <summary>
    ''' Frost inputs arrive in one ByRef FrostData structure, and the depth is returned as a Double.
    ''' </summary>
    Function P7EMCALCFROSTDEPTH(ByRef InFrostAnalysis As WelleRia.Structures.FrostData) As Double
    Function P7EMGETSTDFROSTNFACTORS(ByRef InSurfaceMaterialType As Integer) As Double
    Function P7EMAIRFREEZINGINDEX(ByRef InUnits As Integer, ByRef InMeanAnnualFreezingDegreeDays As Double, ByRef InStdDevMeanAnnualFreezingDays As Double) As Double
    Function P7EMSTDLENGTHFREEZINGSEASON(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double
    ''' <summary>
    ''' The thermal conductivity and volumetric heat capacity subs each write a pair of outputs. The
    ''' latent-heat function writes OutL and also returns a Double.
    ''' </summary>
    Sub P7EMTHERMALCONDUCTIVITYK(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef outKu As Double, ByRef OutKF As Double)
    Sub P7EMVOLUMETRICHEATCAPACITYC(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef OutCu As Double, ByRef OutCf As Double)
    Function P7EMVOLUMETRICLATENTHEATL(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef OutL As Double) As Double
    Sub P7EMDEFAULTDryWeightMOISTURE(ByRef InMaterialType As Integer, ByRef OutDryWeight As Double, ByRef OutMoisture As Double)
    ''' <summary>
    ''' Both conversions take MATSta and AFISta, but in opposite positions: AFISta comes first in
    ''' P7EMCALCAFIFROMMAT and second in P7EMCALCMATFROMAFI. All are Doubles, so a swap compiles.
    ''' </summary>
    Function P7EMCALCAFIFROMMAT(ByRef AFISta As Double, ByRef MATSta As Double, ByRef Mat As Double) As Double
    Function P7EMCALCMATFROMAFI(ByRef MATSta As Double, ByRef AFISta As Double, ByRef AFI As Double) As Double
    Function P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL(ByRef InMaterial As Integer) As Double
    Function P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL(ByRef InPercentPassing200 As Double) As Double
    Function P7EMEFFECTIVEPOROSITY(ByRef InMaterial As Integer) As Double
    ''' <summary>
    ''' The returned Double and OutSlopeOfDrainagePath match, in type, the InLengthOfDrainagePath
    ''' and InSlopeOfDrainagePath parameters of the next function.
    ''' </summary>
    Function P7EMLENGTHDRAINAGEPATH(ByRef InLengthOfTransverseSlope As Double, ByRef InTransverseSlope As Double, ByRef InLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double
    Function P7EMTHICKNESSDRAINAGELAYER(ByRef InInfiltrationCoefficient As Double, ByRef InDesignStormIndex As Double, ByRef InLengthOfDrainagePath As Double, ByRef InLengthOfDesignStorm As Double, ByRef InEffectivePorosity As Double, ByRef InSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double) As Double
    ''' <summary>
    ''' InEffectivePorosity is first here but last in P7EMLENGTHDRAINAGEPATHT85, and the other
    ''' Doubles shift position too.
    ''' </summary>
    Function P7EMTIME85DRAINAGE(ByRef InEffectivePorosity As Double, ByRef InLengthOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InHydraulicGradientSlope As Double) As Double
    Function P7EMLENGTHDRAINAGEPATHT85(ByRef InTimeFor85PercentDrainage As Double, ByRef InSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InEffectivePorosity As Double) As Double
    ''' <summary>
    ''' The layered-elastic and APE evaluation subs each take a vehicle, pavement data and analysis
    ''' data, and fill a separate ByRef result structure.
    ''' </summary>
    Sub P7EMLAYEREDELASTICEVALUATION(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InLEPavementData As WelleRia.Structures.strLEPavementData, ByRef InLEAnalysisData As WelleRia.Structures.strLeAnalysisData, ByRef OutLeEvaluationData As WelleRia.Structures.strLeEvaluationData)
    Sub P7EMAPEFLEXIBLEEVALUATION(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InAPEPavementData As WelleRia.Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As WelleRia.Structures.strAPEFlexibleAnalysis, ByRef OutAPEEvaluationData As WelleRia.Structures.strAPEFlexibleResult)
    Sub P7EMAPERIGIDEVALUATION(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InAPEPavementData As WelleRia.Structures.strAPERigidPavement, ByRef InAPEAnalysisData As WelleRia.Structures.strAPERigidAnalysis, ByRef OutAPEEvaluationData As WelleRia.Structures.strAPERigidResult)
    ''' <summary>
    ''' This is a Sub with a single ByRef structure, so any effective K values can reach the caller
    ''' only by being written into InAPEPavementData or held by the implementation.
    ''' </summary>
    Sub P7EMPAVEMENTLAYEREFFECTIVEKS(ByRef InAPEPavementData As WelleRia.Structures.strAPERigidPavement)
    Sub P7EMAPEUNSURFACEDEVALUATION(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InAPEPavementData As WelleRia.Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As WelleRia.Structures.strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As WelleRia.Structures.strAPEUnsurfacedMATResult)
    Sub P7EMAPEMATEVALUATION(ByRef InVehicle As WelleRia.Structures.strVehicleData, ByRef InAPEPavementData As WelleRia.Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As WelleRia.Structures.strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As WelleRia.Structures.strAPEUnsurfacedMATResult)
    ''' <summary>
    ''' yearsPavementAge has no modifier and so is ByVal in VB.NET; every other parameter here is
    ''' ByRef.
    ''' </summary>
    Sub P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME(ByRef PavementData As WelleRia.Structures.strAPELowVolumeFlexiblePavement, ByRef iFacilityType As Integer, ByRef iTrafficArea As Integer, ByRef degfPavementSurfaceTemperature As Double, ByRef degfFiveDayMeanAirTemperature As Double, ByRef kipsISM As Double, yearsPavementAge As Double)
    ''' <summary>
    ''' Both Byte arrays are ByRef, so the implementation can hand back a newly allocated results
    ''' array. The representative basin comes back as a strIndexRepresentativeBasin rather than an
    ''' Integer.
    ''' </summary>
    Sub P7EMLAYEREDELASTICBACKCALCULATION(ByRef InNumberOfBasins As Integer, ByRef InBasinsArray() As Byte, ByRef InBackCalcAnalysisData As WelleRia.Structures.StrBackCalcAnalysisData, ByRef InBackCalcPavementData As WelleRia.Structures.strBackCalcPavementData, ByRef OutBackCalResultsByteArray() As Byte, ByRef OutIndexOfRepresentativeBasin As WelleRia.Structures.strIndexRepresentativeBasin)
    ''' <summary>
    ''' Both representative-basin subs return an Integer index and an error Double; the ID variant
    ''' below returns a String ID instead.
    ''' </summary>
    Sub P7EMDETERMINEREPRESENTATIVEBASINPCASE(ByRef InNumberOfBasins As Integer, ByRef InNumberOfLayers As Integer, ByRef InModulus(,) As Double, ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double)
    Sub P7EMDETERMINEREPRESENTATIVEBASINUFC(ByRef InNumberOfBasins As Integer, ByRef InLoads() As Double, ByRef InNumberOfSensors As Integer, ByRef InSensorOffSets() As Double, ByRef InDeflections(,) As Double, ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double)
    Sub P7EMDETERMINEIDREPRESENTATIVEBASINUFC(ByRef InNumberBasins As Integer, ByRef InBasins As WelleRia.Structures.strFWD, ByRef OutIdRepresentativeBasin As String, ByRef OutErrorValue As Double)
    Function P7EMENLAYEREDELASTIC(ByRef InMaterial As Integer, ByRef InThickness As Double, ByRef InEnPlus1 As Double) As Double
    Function P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH(ByRef InCompressiveStrength As Double) As Double
    Function P7EMPCCMODULUSFROMFLEXURALSTRENGTH(ByRef InFlexuralStrength As Double) As Double
    ''' <summary>
    ''' This writes a per-basin result through OutDepthsToBedrock, plus the average, minimum and
    ''' maximum, each as a ByRef Double.
    ''' </summary>
    Sub P7EMESTIMATEDEPTHTOBEDROCK(ByRef InNumberOfBasins As Integer, ByRef Loads As Double, ByRef InNumberOfSensors As Integer, ByRef InOffsets As Double, ByRef InDeflections As Double, ByRef InThicknessAsphaltLayer As Double, ByRef OutDepthsToBedrock As Double, ByRef OutAverageDepthToBedrock As Double, ByRef OutMinDepthToBedrock As Double, ByRef OutMaxDepthToBedrock As Double)
End Interface
