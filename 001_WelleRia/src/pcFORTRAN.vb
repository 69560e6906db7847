' Gives the rest of the program one shared calculator object and picks its implementation on first
' use. The RTNs property checks the pointer width through Is64BitMode. It builds either FORTRAN64
' or FORTRAN32 and keeps the result in mRTNs for the rest of the process. Both nested classes are
' stateless pass-throughs with no fields. Each member hands its arguments, in the declared order,
' to exactly one call and returns that call's result if it has one. FORTRAN64 calls a routine
' ending in _64, and FORTRAN32 calls a member of Declarations. The DCP property of each class
' returns the object itself, so the DCP routines run on the same instance.
Imports System.Runtime.InteropServices
''' <summary>
''' pcFORTRAN is where is battled begun.
''' </summary>
Public NotInheritable Class pcFORTRAN

    ''' <summary>
    ''' The private, empty constructor stops code outside the class from creating a pcFORTRAN. All
    ''' use therefore goes through the shared members, and NotInheritable means no subclass can add
    ''' a public constructor either.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Holds the one calculator instance. It starts as Nothing and is set by the first read of
    ''' RTNs, and the code shown never assigns it again, so every caller after that shares the
    ''' object chosen then.
    ''' </summary>
    Private Shared mRTNs As IAmAFORTRANCalculator = Nothing
    ''' <summary>
    ''' Main entry point for callers: it returns the cached calculator and creates it on the first
    ''' read. The width test runs only once, so the implementation cannot switch later in the same
    ''' process. Code that needs the DCP routines reads RTNs.DCP, which returns this same object
    ''' typed as ICalculateForDCP.
    ''' </summary>
    Public Shared ReadOnly Property RTNs As IAmAFORTRANCalculator
        Get
            ' The Nothing check makes creation lazy. The first read builds the implementation, and
            ' every later read goes straight to the return with the stored object.
            If mRTNs Is Nothing Then
                ' Example: in a 64-bit process IntPtr.Size is 8, so Is64BitMode is True and
                ' FORTRAN64 is built. In a 32-bit process the size is 4, the test fails, and
                ' FORTRAN32 is built instead.
                If Is64BitMode = True Then
                    mRTNs = New FORTRAN64()
                Else
                    mRTNs = New FORTRAN32()
                End If
            End If
            ' Both branches above assign mRTNs before control reaches this line, so once the
            ' getter has run the value returned is never Nothing.
            Return mRTNs
        End Get
    End Property


    ''' <summary>
    ''' Check to see if this is being run in a 64-bit environment...
    ''' </summary>
    ''' <returns></returns>
    Public Shared ReadOnly Property Is64BitMode As Boolean
        Get
            ' IntPtr.Size is the pointer width of the running process in bytes: 4 for a 32-bit
            ' process and 8 for a 64-bit one. The result follows how the process was started, not
            ' what the operating system supports, so a 32-bit process on a 64-bit system gets
            ' False.
            Return IntPtr.Size > 4
        End Get
    End Property

    'Instantiate 64-bit access to FORTRAN calls...
    Private Class FORTRAN64
        Implements IAmAFORTRANCalculator
        Implements ICalculateForDCP
        ''' <summary>
        ''' FORTRAN64 implements both IAmAFORTRANCalculator and ICalculateForDCP, so DCP can simply
        ''' return Me. The DCP routines are this object's own members seen through the narrower
        ''' interface, with no second object and no state behind them.
        ''' </summary>
        Public ReadOnly Property DCP() As ICalculateForDCP Implements IAmAFORTRANCalculator.DCP
            Get
                Return Me
            End Get
        End Property
        ''' <summary>
        ''' Passes all ten arguments in order to the 64-bit routine. PavementType and
        ''' ConsiderDrainage are ByVal, so nothing the call does can change the caller's variables
        ''' for those two. InVehicleByteArray is a single Byte passed by reference, so the callee
        ''' gets a reference to that one storage location.
        ''' </summary>
        Public Sub P7EMGETDEFAULTLAYERPROPERTIESLED(ByRef InLayerType As Integer, ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Layer As Structures.strDesignLELayer, ByRef FacilityType As Integer, ByRef TrafficArea As Integer, PavementType As Integer, ConsiderDrainage As Integer, ByRef Service As Integer, ByRef ServicePavement As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTLAYERPROPERTIESLED
            P7EMGETDEFAULTLAYERPROPERTIESLED_64(InLayerType, NumberVehicles, InVehicleByteArray, Layer, FacilityType, TrafficArea, PavementType, ConsiderDrainage, Service, ServicePavement)
        End Sub
        ''' <summary>
        ''' All four structures pass by reference. Whatever the routine writes into
        ''' OutAPEEvaluationData, and any change it makes to the input structures, lands in the
        ''' caller's own variables rather than in copies.
        ''' </summary>
        Public Sub P7EMAPEFLEXIBLEEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As Structures.strAPEFlexibleAnalysis, ByRef OutAPEEvaluationData As Structures.strAPEFlexibleResult) Implements IAmAFORTRANCalculator.P7EMAPEFLEXIBLEEVALUATION
            P7EMAPEFLEXIBLEEVALUATION_64(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub
        ''' <summary>
        ''' Has the same shape as the flexible evaluation but uses the unsurfaced/mat analysis and
        ''' result types. The pavement structure type is shared with the flexible and unsurfaced
        ''' evaluations, so one pavement variable can feed all three.
        ''' </summary>
        Public Sub P7EMAPEMATEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As Structures.strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As Structures.strAPEUnsurfacedMATResult) Implements IAmAFORTRANCalculator.P7EMAPEMATEVALUATION
            P7EMAPEMATEVALUATION_64(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub
        ''' <summary>
        ''' Rigid member of the APE evaluation family: it uses its own rigid pavement, analysis and
        ''' result structures. All four are ByRef, so the only way results come back is through
        ''' OutAPEEvaluationData and the other structures.
        ''' </summary>
        Public Sub P7EMAPERIGIDEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPERigidPavement, ByRef InAPEAnalysisData As Structures.strAPERigidAnalysis, ByRef OutAPEEvaluationData As Structures.strAPERigidResult) Implements IAmAFORTRANCalculator.P7EMAPERIGIDEVALUATION
            P7EMAPERIGIDEVALUATION_64(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub
        ''' <summary>
        ''' Takes exactly the same parameter types, in the same order, as P7EMAPEMATEVALUATION; only
        ''' the routine called differs. Calling one where the other was meant still compiles, so the
        ''' interface member chosen is the only thing that decides which evaluation runs.
        ''' </summary>
        Public Sub P7EMAPEUNSURFACEDEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As Structures.strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As Structures.strAPEUnsurfacedMATResult) Implements IAmAFORTRANCalculator.P7EMAPEUNSURFACEDEVALUATION
            P7EMAPEUNSURFACEDEVALUATION_64(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub
        ''' <summary>
        ''' Implements ICalculateForDCP rather than IAmAFORTRANCalculator, so callers reach it
        ''' through RTNs.DCP. The test count and input structure go in by reference, and the
        ''' generated layers can only come back through OutDCPOutput, since there is no return
        ''' value.
        ''' </summary>
        Public Sub P7EMAUTOGENERATEDCPLAYERS(ByRef InNumberDCPTests As Integer, ByRef InDCPInput As Structures.myDCPInput, ByRef OutDCPOutput As Structures.myDCPOutput) Implements ICalculateForDCP.P7EMAUTOGENERATEDCPLAYERS
            P7EMAUTOGENERATEDCPLAYERS_64(InNumberDCPTests, InDCPInput, OutDCPOutput)
        End Sub
        ''' <summary>
        ''' Has no return value of its own. The three Out parameters are ByRef, so the caller passes
        ''' variables and reads them after the call; the two inputs are also by reference.
        ''' </summary>
        Public Sub P7EMCALCULATECBCRSCI(ByRef InPCI As Double, ByRef InPercentLoadDistress As Double, ByRef OutCb As Double, ByRef OutCr As Double, ByRef OutSCI As Double) Implements IAmAFORTRANCalculator.P7EMCALCULATECBCRSCI
            P7EMCALCULATECBCRSCI_64(InPCI, InPercentLoadDistress, OutCb, OutCr, OutSCI)
        End Sub
        ''' <summary>
        ''' A narrower form of P7EMCALCULATECBCRSCI: it starts from an SCI value the caller already
        ''' has and yields only the two Out values, again through ByRef parameters.
        ''' </summary>
        Public Sub P7EMCALCULATECBCR(ByRef InSCI As Double, ByRef OutCb As Double, ByRef OutCr As Double) Implements IAmAFORTRANCalculator.P7EMCALCULATECBCR
            P7EMCALCULATECBCR_64(InSCI, OutCb, OutCr)
        End Sub
        ''' <summary>
        ''' The vehicle structure is the only argument and there is no return value. Anything the
        ''' routine changes can only reach the caller through this structure, which is passed by
        ''' reference.
        ''' </summary>
        Public Sub P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS(ByRef InVehicle As Structures.strVehicleData) Implements IAmAFORTRANCalculator.P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS
            P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS_64(InVehicle)
        End Sub
        ''' <summary>
        ''' OutPCNString is a String passed by reference, so the routine can replace the string the
        ''' caller's variable refers to. That is the only channel for the built text, since this
        ''' member is a Sub.
        ''' </summary>
        Public Sub P7EMCONSTRUCTPCNSTRING(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double, ByRef InSurfaceThickness As Double, ByRef InSurfaceMinimumThickness As Double, ByRef InPCI As Double, ByRef InPCN As Double, ByRef OutPCNString As String) Implements IAmAFORTRANCalculator.P7EMCONSTRUCTPCNSTRING
            P7EMCONSTRUCTPCNSTRING_64(InPavementType, InSubgradeStrength, InSurfaceThickness, InSurfaceMinimumThickness, InPCI, InPCN, OutPCNString)
        End Sub
        ''' <summary>
        ''' Vehicle, gross weight and subgrade category pass by reference, and the routine's Double
        ''' result is returned unchanged; the wrapper does no range check on SubgCat.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEPCN(ByRef Vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEPCN
            Return P7EMGETFLEXIBLEPCN_64(Vehicle, GrossWeight, SubgCat)
        End Function
        ''' <summary>
        ''' Rigid twin of P7EMGETFLEXIBLEPCN with identical parameter types and order. Only the
        ''' routine called differs, so the two are interchangeable at compile time.
        ''' </summary>
        Public Function P7EMGETRIGIDPCN(ByRef Vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDPCN
            Return P7EMGETRIGIDPCN_64(Vehicle, GrossWeight, SubgCat)
        End Function
        ''' <summary>
        ''' The interface member is named DryWeight, but the body calls the DENSITYMOISTURE routine.
        ''' A text search for one of the two names will not find the other, so both must be kept in
        ''' mind when renaming or tracing calls.
        ''' </summary>
        Public Sub P7EMDEFAULTDryWeightMOISTURE(ByRef InMaterialType As Integer, ByRef OutDryWeight As Double, ByRef OutMoisture As Double) Implements IAmAFORTRANCalculator.P7EMDEFAULTDryWeightMOISTURE
            P7EMDEFAULTDENSITYMOISTURE_64(InMaterialType, OutDryWeight, OutMoisture)
        End Sub

        ''' <summary>
        ''' The pavement argument uses the unsurfaced pavement type, the same one
        ''' P7EMDESIGNSTANDARDUNSURFACED takes; only the analysis and result types are specific to
        ''' mats.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDMATSURFACED(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef InAnalysisStructure As Structures.strDesignMatAnalysis, ByRef OutResultsStructure As Structures.strDesignMatResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDMATSURFACED
            P7EMDESIGNSTANDARDMATSURFACED_64(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsStructure)
        End Sub

        ''' <summary>
        ''' Uses the unsurfaced analysis and result types. All four structures are ByRef, so the
        ''' design results arrive in OutResultsStructure in the caller's variable.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDUNSURFACED(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef InAnalysisStructure As Structures.strDesignUnsurfacedAnalysis, ByRef OutResultsStructure As Structures.strDesignUnsurfacedResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDUNSURFACED
            P7EMDESIGNSTANDARDUNSURFACED_64(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsStructure)
        End Sub
        ''' <summary>
        ''' LayerGridProperties is passed ByVal. If its type is a structure, the wrapper forwards
        ''' its own copy and the caller's variable stays as it was; if it is a class, the routine
        ''' works on the caller's object. OutMaxNumberLayers comes back by reference.
        ''' </summary>
        Public Sub P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES(ByRef InDesignPavementType As Integer, ByRef OutMaxNumberLayers As Integer, LayerGridProperties As Structures.DesignFlexibleLayerGridProperties) Implements IAmAFORTRANCalculator.P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES
            P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES_64(InDesignPavementType, OutMaxNumberLayers, LayerGridProperties)
        End Sub
        ''' <summary>
        ''' myLayer is the only structure argument and is passed by reference. Whatever the routine
        ''' writes lands in the caller's flexible layer, while traffic area, vehicle count, vehicle
        ''' byte, service flag and layer type are passed as inputs.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSFLEXIBLE(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignFlexiblePavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSFLEXIBLE
            P7EMGETLAYERDEFAULTSFLEXIBLE_64(InTrafficArea, InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub

        ''' <summary>
        ''' Rigid form of the layer-defaults call. It keeps the flexible form's argument order
        ''' exactly, and only the layer structure type differs.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSRIGID(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignRigidPavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSRIGID
            P7EMGETLAYERDEFAULTSRIGID_64(InTrafficArea, InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub

        ''' <summary>
        ''' Unlike the flexible and rigid forms, there is no traffic area argument, so the vehicle
        ''' count moves to first place. A caller adapting a flexible call must drop that first
        ''' argument.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSUNSURFACED(ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignUnsurfacedPavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSUNSURFACED
            P7EMGETLAYERDEFAULTSUNSURFACED_64(InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub

        ''' <summary>
        ''' Same argument list as the unsurfaced layer-defaults call, with the mat layer structure
        ''' type in last place.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSMAT(ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignMatPavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSMAT
            P7EMGETLAYERDEFAULTSMAT_64(InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub
        ''' <summary>
        ''' Returns a Double and also passes IDControllingVehicle, a String, by reference. The
        ''' routine can therefore hand back a string alongside the numeric result through the
        ''' caller's variable.
        ''' </summary>
        Public Function P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer, ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef IDControllingVehicle As String) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES
            Return P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES_64(InNumberVehicles, InVehicleByteArray, iService, TrafficAreaID, BaseCBR, IDControllingVehicle)
        End Function

        ''' <summary>
        ''' Only the layer type goes in, by reference, and the routine's Double comes back as the
        ''' return value with no adjustment.
        ''' </summary>
        Public Function P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(ByRef LayerType As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS
            Return P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS_64(LayerType)
        End Function

        ''' <summary>
        ''' The dowel structure is ByRef, so requirements the routine fills go straight into the
        ''' caller's structure; the thickness is the single numeric input.
        ''' </summary>
        Public Sub P7EMPCCDOWELREQUIREMENTS(ByRef PCCThickness As Double, ByRef Dowels As Structures.strDowelsRequirements) Implements IAmAFORTRANCalculator.P7EMPCCDOWELREQUIREMENTS
            P7EMPCCDOWELREQUIREMENTS_64(PCCThickness, Dowels)
        End Sub

        ''' <summary>
        ''' Requirements come back through the Joint structure by reference. Thickness, thickness
        ''' type, layer type and percent steel are forwarded in that order.
        ''' </summary>
        Public Sub P7EMPCCJOINTREQUIREMENTS(ByRef PCCTHICKNESS As Double, ByRef PCCThicknessType As Integer, ByRef PCCLayerType As Integer, ByRef PercentSteel As Double, ByRef Joint As Structures.strJointRequirements) Implements IAmAFORTRANCalculator.P7EMPCCJOINTREQUIREMENTS
            P7EMPCCJOINTREQUIREMENTS_64(PCCTHICKNESS, PCCThicknessType, PCCLayerType, PercentSteel, Joint)
        End Sub


        ''' <summary>
        ''' The widest of the minimum-thickness calls: it adds pavement type, layer type and
        ''' subgrade material type to the asphalt version's inputs. Like that version, it returns a
        ''' Double and a string through IDControllingVehicle.
        ''' </summary>
        Public Function P7EMMINIMUBASETHICKNESSESMIXVEHICLES(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer, ByRef iPavement As Integer, ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef iLayerType As Integer, ByRef SubgradeMaterialType As Integer, ByRef IDControllingVehicle As String) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUBASETHICKNESSESMIXVEHICLES
            Return P7EMMINIMUBASETHICKNESSESMIXVEHICLES_64(InNumberVehicles, InVehicleByteArray, iService, iPavement, TrafficAreaID, BaseCBR, iLayerType, SubgradeMaterialType, IDControllingVehicle)
        End Function

        ''' <summary>
        ''' The basins go in as one strFWD passed by reference, together with a count. The id comes
        ''' back as a string through OutIdRepresentativeBasin and a Double through OutErrorValue.
        ''' </summary>
        Public Sub P7EMDETERMINEIDREPRESENTATIVEBASINUFC(ByRef InNumberBasins As Integer, ByRef InBasins As Structures.strFWD, ByRef OutIdRepresentativeBasin As String, ByRef OutErrorValue As Double) Implements IAmAFORTRANCalculator.P7EMDETERMINEIDREPRESENTATIVEBASINUFC
            P7EMDETERMINEIDREPRESENTATIVEBASINUFC_64(InNumberBasins, InBasins, OutIdRepresentativeBasin, OutErrorValue)

        End Sub

        ''' <summary>
        ''' InModulus is a two-dimensional array passed by reference, and the basin and layer counts
        ''' are separate arguments. The wrapper does not compare the counts with the array bounds,
        ''' so keeping them consistent is the caller's job.
        ''' </summary>
        Public Sub P7EMDETERMINEREPRESENTATIVEBASINPCASE(ByRef InNumberOfBasins As Integer, ByRef InNumberOfLayers As Integer, ByRef InModulus As Double(,), ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double) Implements IAmAFORTRANCalculator.P7EMDETERMINEREPRESENTATIVEBASINPCASE
            P7EMDETERMINEREPRESENTATIVEBASINPCASE_64(InNumberOfBasins, InNumberOfLayers, InModulus, OutIndexOfRepresentativeBasin, OutErrorValue)
        End Sub

        ''' <summary>
        ''' Loads and sensor offsets are one-dimensional arrays and deflections a two-dimensional
        ''' one, all by reference. The basin and sensor counts are forwarded without being checked
        ''' against those arrays' lengths.
        ''' </summary>
        Public Sub P7EMDETERMINEREPRESENTATIVEBASINUFC(ByRef InNumberOfBasins As Integer, ByRef InLoads As Double(), ByRef InNumberOfSensors As Integer, ByRef InSensorOffSets As Double(), ByRef InDeflections As Double(,), ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double) Implements IAmAFORTRANCalculator.P7EMDETERMINEREPRESENTATIVEBASINUFC
            P7EMDETERMINEREPRESENTATIVEBASINUFC_64(InNumberOfBasins, InLoads, InNumberOfSensors, InSensorOffSets, InDeflections, OutIndexOfRepresentativeBasin, OutErrorValue)
        End Sub

        ''' <summary>
        ''' Unlike the representative-basin call, loads, offsets and deflections are declared as
        ''' single Doubles by reference, not arrays. All ten arguments, including the four Out
        ''' values, pass in the declared order.
        ''' </summary>
        Public Sub P7EMESTIMATEDEPTHTOBEDROCK(ByRef InNumberOfBasins As Integer, ByRef Loads As Double, ByRef InNumberOfSensors As Integer, ByRef InOffsets As Double, ByRef InDeflections As Double, ByRef InThicknessAsphaltLayer As Double, ByRef OutDepthsToBedrock As Double, ByRef OutAverageDepthToBedrock As Double, ByRef OutMinDepthToBedrock As Double, ByRef OutMaxDepthToBedrock As Double) Implements IAmAFORTRANCalculator.P7EMESTIMATEDEPTHTOBEDROCK
            P7EMESTIMATEDEPTHTOBEDROCK_64(InNumberOfBasins, Loads, InNumberOfSensors, InOffsets, InDeflections, InThicknessAsphaltLayer, OutDepthsToBedrock, OutAverageDepthToBedrock, OutMinDepthToBedrock, OutMaxDepthToBedrock)
        End Sub

        ''' <summary>
        ''' Service, standard traffic type and traffic area are integer inputs. The compaction data
        ''' can only come back in the Pavement structure, which is passed by reference.
        ''' </summary>
        Public Sub P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION(ByRef service As Integer, ByRef standardTrafficType As Integer, ByRef trafficArea As Integer, ByRef Pavement As Structures.strCompactionPavement) Implements IAmAFORTRANCalculator.P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION
            P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION_64(service, standardTrafficType, trafficArea, Pavement)
        End Sub
        ''' <summary>
        ''' The body calls a member spelled in mixed case. Visual Basic names are case-insensitive,
        ''' so this binds exactly as an upper-case spelling would, and the Double result is returned
        ''' unchanged.
        ''' </summary>
        Public Function P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double Implements IAmAFORTRANCalculator.P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH
            Return p7emAirfieldFrostSubgradePreparationDepth_64(TrafficArea, DepthFrostPenetration, FrostTotalPavementThickness)
        End Function
        ''' <summary>
        ''' Road counterpart with the same parameter types and order as the airfield version.
        ''' Swapping the two still compiles, so the interface member the caller picks is what
        ''' decides which routine runs.
        ''' </summary>
        Public Function P7EMROADFROSTSUBGRADEPREPARATIONDEPTH(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double Implements IAmAFORTRANCalculator.P7EMROADFROSTSUBGRADEPREPARATIONDEPTH
            Return p7emRoadFrostSubgradePreparationDepth_64(TrafficArea, DepthFrostPenetration, FrostTotalPavementThickness)
        End Function
        ''' <summary>
        ''' Road compaction takes a single ESAL value instead of the airfield version's service,
        ''' traffic type and traffic area. The Pavement structure is then updated by reference.
        ''' </summary>
        Public Sub P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION(ByRef AASHTOESAL As Double, ByRef Pavement As Structures.strCompactionPavement) Implements IAmAFORTRANCalculator.P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION
            P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION_64(AASHTOESAL, Pavement)
        End Sub
        ''' <summary>
        ''' FacilityTypeID is the one ByVal argument, so the wrapper forwards its own copy. The
        ''' pavement structure and the other integers go by reference, so the routine can write back
        ''' to them.
        ''' </summary>
        Public Sub P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE(ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Pavement As Structures.strDesignLEDefaultPavement, FacilityTypeID As Integer, ByRef TrafficAreaID As Integer, ByRef PavementTypeId As Integer, ByRef iConsiderDrainage As Integer, ByRef iService As Integer, ByRef iServicepavement As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE
            P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE_64(NumberVehicles, InVehicleByteArray, Pavement, FacilityTypeID, TrafficAreaID, PavementTypeId, iConsiderDrainage, iService, iServicepavement)

        End Sub
        ''' <summary>
        ''' Three result structures of one type come back separately. If a caller passes the same
        ''' variable for two of them, both ByRef parameters refer to one storage location and the
        ''' later write wins.
        ''' </summary>
        Public Sub P7EMSTANDARDDESIGNFLEXIBLESHOULDER(ByRef Pavement As Structures.strDesignFlexiblePavement, ByRef Analysis As Structures.strDesignFlexibleAnalysis, ByRef ResultsNonFrost As Structures.strDesignFlexibleResult, ByRef ResultsRSS As Structures.strDesignFlexibleResult, ByRef ResultsLSFP As Structures.strDesignFlexibleResult) Implements IAmAFORTRANCalculator.P7EMSTANDARDDESIGNFLEXIBLESHOULDER
            P7EMSTANDARDDESIGNFLEXIBLESHOULDER_64(Pavement, Analysis, ResultsNonFrost, ResultsRSS, ResultsLSFP)
        End Sub

        ''' <summary>
        ''' Only one result structure here, unlike the flexible shoulder call, which fills three.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDRIGIDSHOULDER(ByRef Pavement As Structures.strDesignRigidPavement, ByRef Analysis As Structures.strDesignRigidAnalysis, ByRef Results As Structures.strDesignRigidResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDRIGIDSHOULDER
            P7EMDESIGNSTANDARDRIGIDSHOULDER_64(Pavement, Analysis, Results)
        End Sub
        ''' <summary>
        ''' Builds a default flexible pavement in OutPavementStructure. The seven-argument order
        ''' used here is count, vehicle byte, structure, facility, area, drainage, service. The
        ''' AC-over-AC, flexible-shoulder and every rigid default-structure member below share it.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE
            P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub
        ''' <summary>
        ''' The roads form drops facility type and traffic area. It adds a Passes value by reference
        ''' ahead of the pavement structure and puts drainage and service at the end.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS(ByRef NumberVehicles As Integer, ByRef VehicleByteArray As Byte, ByRef Passes As Double, ByRef Pavement As Structures.strDesignFlexiblePavement, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS
            P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS_64(NumberVehicles, VehicleByteArray, Passes, Pavement, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' Same parameters and structure type as the plain flexible default; only the routine
        ''' called differs.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC
            P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' Fills a rigid pavement structure while keeping the flexible default's seven-argument
        ''' order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC
            P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' Shoulder default: it uses the flexible pavement type and the common seven-argument
        ''' order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE
            P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)

        End Sub
        ''' <summary>
        ''' The mat-surfaced default uses the unsurfaced pavement type and takes only five
        ''' arguments: there is no traffic area and no service flag.
        ''' </summary>
        Public Sub P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef iFacilityType As Integer, ByRef ConsiderDrainage As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE
            P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, ConsiderDrainage)
        End Sub

        ''' <summary>
        ''' Plain rigid default with the same argument order as the other rigid structure members.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE
            P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' PCC-over-AC variant with the common signature. Its parameter is spelled trafficAreaID,
        ''' which has no effect on callers because Visual Basic names are case-insensitive.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef trafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC
            P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, trafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' PCC-over-PCC variant, with the same signature as the two rigid defaults just above.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC
            P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' Two integer codes go in by reference, and the routine's Double is the return value.
        ''' </summary>
        Public Function P7EMSTANDARDVALUESCIFAILURECRITERION(ByRef iFailureCriterion As Integer, ByRef iService As Integer) As Double Implements IAmAFORTRANCalculator.P7EMSTANDARDVALUESCIFAILURECRITERION
            Return P7EMSTANDARDVALUESCIFAILURECRITERION_64(iFailureCriterion, iService)
        End Function
        ''' <summary>
        ''' Combines a full vehicle structure with the base CBR and several integer codes, all
        ''' passed by reference. The Double result is returned unchanged.
        ''' </summary>
        Public Function P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS(ByRef iLayerType As Integer, ByRef Vehicle As Structures.strVehicleData, ByRef iTrafficArea As Integer, ByRef BaseCBR As Double, ByRef iService As Integer, ByRef iServicePavement As Integer, ByRef iPavementType As Integer, ByRef iSubgradeMaterialType As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS
            Return P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS_64(iLayerType, Vehicle, iTrafficArea, BaseCBR, iService, iServicePavement, iPavementType, iSubgradeMaterialType)

        End Function

        ''' <summary>
        ''' The roads form takes ESALs, base CBR and maximum tire pressure instead of a vehicle
        ''' structure. iStructural is an integer flag passed by reference.
        ''' </summary>
        Public Function P7EMGETMINIMUMLAYERTHICKNESSROADS(ByRef iLayerType As Integer, ByRef ESALS As Double, ByRef BaseCBR As Double, ByRef MaximumTirePressure As Double, ByRef iStructural As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETMINIMUMLAYERTHICKNESSROADS
            Return P7EMGETMINIMUMLAYERTHICKNESSROADS_64(iLayerType, ESALS, BaseCBR, MaximumTirePressure, iStructural)
        End Function
        ''' <summary>
        ''' Depths is a Double array passed by reference, so the routine may write its elements or
        ''' replace the array the caller's variable points to. A Nothing array is forwarded as
        ''' Nothing, since the wrapper does not check it.
        ''' </summary>
        Public Sub P7EMHELIPORTSDEPTHSCOMPACTION(ByRef AirfieledType As Integer, ByRef SoilType As Integer, ByRef Depths As Double()) Implements IAmAFORTRANCalculator.P7EMHELIPORTSDEPTHSCOMPACTION
            P7EMHELIPORTSDEPTHSCOMPACTION_64(AirfieledType, SoilType, Depths)
        End Sub
        ''' <summary>
        ''' Rigid shoulder default with the common seven-argument order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE
            P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE_64(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' InGrossWeights, InPasses, cdf1 and cdf2 are ByVal arrays. Because arrays are reference
        ''' types, ByVal passes the reference itself, so element writes by the routine reach the
        ''' caller's arrays; only a replacement of a whole array would not. AASHTOEstimatedESALS is
        ''' by reference.
        ''' </summary>
        Public Sub P7EMDESIGNLAYEREDELASTIC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberSeasons As Integer, InGrossWeights As Double(,), InPasses As Double(,), ByRef Pavement As Structures.strDesignLEPavement, ByRef Analysis As Structures.strDesignLEAnalysis, cdf1 As Double(,,), cdf2 As Double(,,), ByRef AASHTOEstimatedESALS As Double) Implements IAmAFORTRANCalculator.P7EMDESIGNLAYEREDELASTIC
            P7EMDESIGNLAYEREDELASTIC_64(InNumberVehicles, InVehicleByteArray, InNumberSeasons, InGrossWeights, InPasses, Pavement, Analysis, cdf1, cdf2, AASHTOEstimatedESALS)
        End Sub

        ''' <summary>
        ''' Vehicle, gross weight, passes and CBR all pass by reference, and the routine's Double is
        ''' returned as is.
        ''' </summary>
        Public Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE(ByRef vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef CBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE
            Return P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE_64(vehicle, GrossWeight, Passes, CBR)
        End Function

        ''' <summary>
        ''' Rigid form of the equivalent-vehicle call. It adds the criteria code, load transfer,
        ''' flexural strength, modulus, Poisson ratio and subgrade k, nine arguments in all,
        ''' forwarded in the declared order.
        ''' </summary>
        Public Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID(ByRef vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef iCriteria As Integer, ByRef PctLoadTransfer As Double, ByRef FlexStrength As Double, ByRef Modulus As Double, ByRef PoissonRatio As Double, ByRef SubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID
            Return P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID_64(vehicle, GrossWeight, Passes, iCriteria, PctLoadTransfer, FlexStrength, Modulus, PoissonRatio, SubgradeK)
        End Function

        ''' <summary>
        ''' passes is a Double array and Vehicle a single Byte, both by reference. NumberOfVehicles
        ''' is forwarded as given, with no check against the array's length.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSFLEXIBLE(ByRef NumberOfVehicles As Integer, ByRef Vehicle As Byte, ByRef passes As Double(), ByRef SubgradeCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSFLEXIBLE
            Return P7EMESTIMATEAASHTOESALSFLEXIBLE_64(NumberOfVehicles, Vehicle, passes, SubgradeCBR)
        End Function
        ''' <summary>
        ''' Rigid counterpart of the fleet ESAL estimate: flexural strength and subgrade k take the
        ''' place of the subgrade CBR.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSRIGID(ByRef NumberOfVehicles As Integer, ByRef Vehicle As Byte, ByRef passes As Double(), ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSRIGID
            Return P7EMESTIMATEAASHTOESALSRIGID_64(NumberOfVehicles, Vehicle, passes, FlexuralStrength, SubgradeK)
        End Function

        ''' <summary>
        ''' Single-vehicle form. A vehicle structure with one gross weight and one passes value
        ''' replaces the fleet form's count, vehicle byte and passes array.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE(ByRef Vehicle As Structures.strVehicleData, ByRef grossWeight As Double, ByRef passes As Double, ByRef SubgradeCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE
            Return P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE_64(Vehicle, grossWeight, passes, SubgradeCBR)
        End Function
        ''' <summary>
        ''' Single-vehicle rigid form: the flexible single-vehicle arguments plus flexural strength
        ''' and subgrade k.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSRIGIDVEHICLE(ByRef Vehicle As Structures.strVehicleData, ByRef grossWeight As Double, ByRef passes As Double, ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSRIGIDVEHICLE
            Return P7EMESTIMATEAASHTOESALSRIGIDVEHICLE_64(Vehicle, grossWeight, passes, FlexuralStrength, SubgradeK)
        End Function
        ''' <summary>
        ''' Argument order differs from the other default-structure members: Service and
        ''' FacilityType come first, before the vehicle count, whereas elsewhere service comes last.
        ''' A caller adapting a neighbouring call must reorder its arguments.
        ''' </summary>
        Public Sub P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE(ByRef Service As Integer, ByRef FacilityType As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef ConsiderDrainage As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE
            P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE_64(Service, FacilityType, InNumberVehicles, InVehicleByteArray, OutPavementStructure, ConsiderDrainage)
        End Sub

        ''' <summary>
        ''' The three layered-elastic systems, BELBEVIO5, YULEA and BISAR, share this exact signature.
        ''' OutResults is an IntPtr passed ByVal: the caller owns the memory it points to. This
        ''' wrapper neither allocates, frees nor checks the size of that memory, and it must stay
        ''' valid for the whole call.
        ''' </summary>
        Public Sub P7EMWES5LAYEREDELASTICSYSTEM(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InOutLePavement As Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As Structures.StrLEDCalcDepths, OutResults As IntPtr) Implements IAmAFORTRANCalculator.P7EMWES5LAYEREDELASTICSYSTEM
            P7EMWES5LAYEREDELASTICSYSTEM_64(InVehicle, InGrossWeight, InOutLePavement, InNumberOfDepths, InDepths, OutResults)
        End Sub

        ''' <summary>
        ''' This has the same parameters as BELBEVIO5. Only the entry point differs.
        ''' </summary>
        Public Sub P7EMYULEALAYEREDELASTICSYSTEM(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InOutLePavement As Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As Structures.StrLEDCalcDepths, OutResults As IntPtr) Implements IAmAFORTRANCalculator.P7EMYULEALAYEREDELASTICSYSTEM
            P7EMYULEALAYEREDELASTICSYSTEM_64(InVehicle, InGrossWeight, InOutLePavement, InNumberOfDepths, InDepths, OutResults)
        End Sub

        ''' <summary>
        ''' This has the same parameters as BELBEVIO5 and YULEA. Switching between the three systems is
        ''' only a change of member name.
        ''' </summary>
        Public Sub P7EMBISARLAYEREDELASTICSYSTEM(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InOutLePavement As Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As Structures.StrLEDCalcDepths, OutResults As IntPtr) Implements IAmAFORTRANCalculator.P7EMBISARLAYEREDELASTICSYSTEM
            P7EMBISARLAYEREDELASTICSYSTEM_64(InVehicle, InGrossWeight, InOutLePavement, InNumberOfDepths, InDepths, OutResults)
        End Sub

        ''' <summary>
        ''' Four inputs come first, six Out values follow, and InShape comes last, after the
        ''' outputs. A caller writing arguments by position must keep InShape at the end.
        ''' </summary>
        Public Sub P7EMGETTIRESFLAGGED(ByRef InVehicle As Structures.strVehicleData, ByRef InFlag As Integer, ByRef InGrossWeight As Double, ByRef InNumberOfTires As Integer, ByRef OutX As Double, ByRef OutY As Double, ByRef OutLoad As Double, ByRef OutPressure As Double, ByRef OutA As Double, ByRef OutB As Double, ByRef InShape As Integer) Implements IAmAFORTRANCalculator.P7EMGETTIRESFLAGGED
            P7EMGETTIRESFLAGGED_64(InVehicle, InFlag, InGrossWeight, InNumberOfTires, OutX, OutY, OutLoad, OutPressure, OutA, OutB, InShape)
        End Sub

        ''' <summary>
        ''' The count of evaluation points and the X and Y values come back by reference. OutX and
        ''' OutY are declared as single Doubles, not arrays.
        ''' </summary>
        Public Sub P7EMGETVEHICLEEVALUATIONPOINTS(ByRef InVehicle As Structures.strVehicleData, ByRef OutNumberOfEvaluationPoints As Integer, ByRef OutX As Double, ByRef OutY As Double) Implements IAmAFORTRANCalculator.P7EMGETVEHICLEEVALUATIONPOINTS
            P7EMGETVEHICLEEVALUATIONPOINTS_64(InVehicle, OutNumberOfEvaluationPoints, OutX, OutY)
        End Sub

        ''' <summary>
        ''' The two Byte() parameters are not forwarded as arrays: the call passes element 0 of each
        ''' by reference. An empty array throws IndexOutOfRangeException, and Nothing throws
        ''' NullReferenceException, before the routine is reached.
        ''' </summary>
        Public Sub P7EMLAYEREDELASTICBACKCALCULATION(ByRef InNumberOfBasins As Integer, ByRef InBasinsArray As Byte(), ByRef InBackCalcAnalysisData As Structures.StrBackCalcAnalysisData, ByRef InBackCalcPavementData As Structures.strBackCalcPavementData, ByRef OutBackCalResultsByteArray As Byte(), ByRef OutIndexOfRepresentativeBasin As Structures.strIndexRepresentativeBasin) Implements IAmAFORTRANCalculator.P7EMLAYEREDELASTICBACKCALCULATION
            P7EMLAYEREDELASTICBACKCALCULATION_64(InNumberOfBasins, InBasinsArray(0), InBackCalcAnalysisData, InBackCalcPavementData, OutBackCalResultsByteArray(0), OutIndexOfRepresentativeBasin)
        End Sub

        ''' <summary>
        ''' All four layered-elastic structures pass by reference, and the routine's results come
        ''' back in OutLeEvaluationData.
        ''' </summary>
        Public Sub P7EMLAYEREDELASTICEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InLEPavementData As Structures.strLEPavementData, ByRef InLEAnalysisData As Structures.strLeAnalysisData, ByRef OutLeEvaluationData As Structures.strLeEvaluationData) Implements IAmAFORTRANCalculator.P7EMLAYEREDELASTICEVALUATION
            P7EMLAYEREDELASTICEVALUATION_64(InVehicle, InLEPavementData, InLEAnalysisData, OutLeEvaluationData)
        End Sub

        ''' <summary>
        ''' Takes one structure by reference and returns nothing. Whatever the routine produces can
        ''' only reach the caller through that structure.
        ''' </summary>
        Public Sub P7EMPAVEMENTLAYEREFFECTIVEKS(ByRef InAPEPavementData As Structures.strAPERigidPavement) Implements IAmAFORTRANCalculator.P7EMPAVEMENTLAYEREFFECTIVEKS
            P7EMPAVEMENTLAYEREFFECTIVEKS_64(InAPEPavementData)

        End Sub

        ''' <summary>
        ''' A DCP member that uses the same test count and input structure as
        ''' P7EMAUTOGENERATEDCPLAYERS. It adds a manual-layer count, which the wrapper forwards
        ''' without checking it against ManualLayers.
        ''' </summary>
        Public Sub P7EMRECALCULATEMANUALLAYERCBRS(ByRef InNumberDCPTests As Integer, ByRef InDCPInput As Structures.myDCPInput, ByRef InNumberManualLayers As Integer, ByRef ManualLayers As Structures.myManualDCPLayers) Implements ICalculateForDCP.P7EMRECALCULATEMANUALLAYERCBRS
            P7EMRECALCULATEMANUALLAYERCBRS_64(InNumberDCPTests, InDCPInput, InNumberManualLayers, ManualLayers)
        End Sub

        ''' <summary>
        ''' The non-frost, RSS and LSFP results arrive in three separate structures of one type, as
        ''' in the flexible shoulder design call. Passing distinct variables keeps them from
        ''' overwriting one another.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDFLEXIBLE(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignFlexiblePavement, ByRef InAnalysisStructure As Structures.strDesignFlexibleAnalysis, ByRef OutResultsNonFrostStructure As Structures.strDesignFlexibleResult, ByRef OutResultsRSStructure As Structures.strDesignFlexibleResult, ByRef OutResultsLSFPStructure As Structures.strDesignFlexibleResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDFLEXIBLE
            P7EMDESIGNSTANDARDFLEXIBLE_64(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsNonFrostStructure, OutResultsRSStructure, OutResultsLSFPStructure)

        End Sub
        ''' <summary>
        ''' Rigid design fills a single result structure. Vehicle, pavement and analysis structures
        ''' go in by reference, in that order.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDRIGID(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignRigidPavement, ByRef InAnalysisStructure As Structures.strDesignRigidAnalysis, ByRef OutResultsStructure As Structures.strDesignRigidResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDRIGID
            P7EMDESIGNSTANDARDRIGID_64(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsStructure)

        End Sub
        ''' <summary>
        ''' Material type, dry weight and moisture go in, and two values come back by reference
        ''' through outKu and OutKF.
        ''' </summary>
        Public Sub P7EMTHERMALCONDUCTIVITYK(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef outKu As Double, ByRef OutKF As Double) Implements IAmAFORTRANCalculator.P7EMTHERMALCONDUCTIVITYK
            P7EMTHERMALCONDUCTIVITYK_64(InMaterialType, InDryWeight, InMoisture, outKu, OutKF)
        End Sub
        ''' <summary>
        ''' Same three inputs as P7EMTHERMALCONDUCTIVITYK; the two outputs here are OutCu and OutCf.
        ''' </summary>
        Public Sub P7EMVOLUMETRICHEATCAPACITYC(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef OutCu As Double, ByRef OutCf As Double) Implements IAmAFORTRANCalculator.P7EMVOLUMETRICHEATCAPACITYC
            P7EMVOLUMETRICHEATCAPACITYC_64(InMaterialType, InDryWeight, InMoisture, OutCu, OutCf)

        End Sub


        ''' <summary>
        ''' Returns the routine's Double for a vehicle, pavement type and traffic area.
        ''' P7EMROADSPASSCOVERAGERATIO has the identical signature, so the member name alone picks
        ''' the routine.
        ''' </summary>
        Public Function P7EMAIRFIELDPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMAIRFIELDPASSCOVERAGERATIO
            Return P7EMAIRFIELDPASSCOVERAGERATIO_64(InVehicle, InPavementType, InTrafficArea)
        End Function

        ''' <summary>
        ''' InUnits is an integer code forwarded untouched, and the wrapper does no unit conversion
        ''' of its own.
        ''' </summary>
        Public Function P7EMAIRFREEZINGINDEX(ByRef InUnits As Integer, ByRef InMeanAnnualFreezingDegreeDays As Double, ByRef InStdDevMeanAnnualFreezingDays As Double) As Double Implements IAmAFORTRANCalculator.P7EMAIRFREEZINGINDEX
            Return P7EMAIRFREEZINGINDEX_64(InUnits, InMeanAnnualFreezingDegreeDays, InStdDevMeanAnnualFreezingDays)
        End Function

        ''' <summary>
        ''' The station values come AFISta first and MATSta second, with Mat last.
        ''' P7EMCALCMATFROMAFI reverses the two station arguments, so copying argument lists between
        ''' them needs care.
        ''' </summary>
        Public Function P7EMCALCAFIFROMMAT(ByRef AFISta As Double, ByRef MATSta As Double, ByRef Mat As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCAFIFROMMAT
            Return P7EMCALCAFIFROMMAT_64(AFISta, MATSta, Mat)
        End Function
        ''' <summary>
        ''' All frost-analysis input travels as one FrostData structure by reference, and the result
        ''' is the return value.
        ''' </summary>
        Public Function P7EMCALCFROSTDEPTH(ByRef InFrostAnalysis As Structures.FrostData) As Double Implements IAmAFORTRANCalculator.P7EMCALCFROSTDEPTH
            Return P7EMCALCFROSTDEPTH_64(InFrostAnalysis)
        End Function

        ''' <summary>
        ''' MATSta comes before AFISta here, the opposite of P7EMCALCAFIFROMMAT.
        ''' </summary>
        Public Function P7EMCALCMATFROMAFI(ByRef MATSta As Double, ByRef AFISta As Double, ByRef AFI As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCMATFROMAFI
            Return P7EMCALCMATFROMAFI_64(MATSta, AFISta, AFI)
        End Function

        ''' <summary>
        ''' Thickness and two temperatures go in by reference, and one Double comes back.
        ''' </summary>
        Public Function P7EMCALCULATEBACKCALCULATIONACTEMPERATURE(ByRef ACThickness As Double, ByRef PavementSurfaceTemperature As Double, ByRef FiveDayMeanTemperature As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEBACKCALCULATIONACTEMPERATURE
            Return P7EMCALCULATEBACKCALCULATIONACTEMPERATURE_64(ACThickness, PavementSurfaceTemperature, FiveDayMeanTemperature)
        End Function

        ''' <summary>
        ''' Temperature and load frequency pass by reference, and the Double from the routine is
        ''' returned unchanged.
        ''' </summary>
        Public Function P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(ByRef InACTemperature As Double, ByRef InLoadFrequency As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE
            Return P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE_64(InACTemperature, InLoadFrequency)
        End Function

        ''' <summary>
        ''' Gives the caller two results: the Double return value and the OutResults structure,
        ''' which is filled by reference. The climate data goes in as one structure.
        ''' </summary>
        Public Function P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC(ByRef InACThickness As Double, ByRef InClimate As Structures.strFiveDayMeanClimateData, ByRef InLoadFrequency As Double, ByRef OutResults As Structures.strResultsACModulusTempBackCalc) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC
            Return P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC_64(InACThickness, InClimate, InLoadFrequency, OutResults)
        End Function

        ''' <summary>
        ''' DCP member: one CBR value goes in by reference, and a Double comes back.
        ''' </summary>
        Public Function P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR(ByRef CBR As Double) As Double Implements ICalculateForDCP.P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR
            Return P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR_64(CBR)
        End Function

        ''' <summary>
        ''' DCP member: hammer and soil correlation are integer codes, and the penetration rate is a
        ''' Double. All three are passed by reference.
        ''' </summary>
        Public Function P7EMCALCULATECBRFROMDCPDATA(ByRef InHammer As Integer, ByRef InSoilCorrelation As Integer, ByRef PenetrationRate As Double) As Double Implements ICalculateForDCP.P7EMCALCULATECBRFROMDCPDATA
            Return P7EMCALCULATECBRFROMDCPDATA_64(InHammer, InSoilCorrelation, PenetrationRate)
        End Function

        ''' <summary>
        ''' DCP member with the same one-CBR shape as the bearing-capacity and modulus conversions;
        ''' the three differ only in the routine called.
        ''' </summary>
        Public Function P7EMCALCULATEKVALUEFROMDCPCBR(ByRef CBR As Double) As Double Implements ICalculateForDCP.P7EMCALCULATEKVALUEFROMDCPCBR
            Return P7EMCALCULATEKVALUEFROMDCPCBR_64(CBR)
        End Function

        ''' <summary>
        ''' DCP member: single CBR in by reference, Double out.
        ''' </summary>
        Public Function P7EMCALCULATEMODULUSFROMDCPCBR(ByRef CBR As Double) As Double Implements ICalculateForDCP.P7EMCALCULATEMODULUSFROMDCPCBR
            Return P7EMCALCULATEMODULUSFROMDCPCBR_64(CBR)
        End Function

        ''' <summary>
        ''' One air temperature goes in by reference, and the Double result is returned.
        ''' </summary>
        Public Function P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(ByRef DesignAirTemperature As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE
            Return P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE_64(DesignAirTemperature)
        End Function

        ''' <summary>
        ''' An integer material code goes in, and the routine's Double comes back with no lookup
        ''' done in the wrapper.
        ''' </summary>
        Public Function P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL(ByRef InMaterial As Integer) As Double Implements IAmAFORTRANCalculator.P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL
            Return P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL_64(InMaterial)
        End Function

        ''' <summary>
        ''' Takes a percentage as a Double by reference. The wrapper does not clamp it to any range.
        ''' </summary>
        Public Function P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL(ByRef InPercentPassing200 As Double) As Double Implements IAmAFORTRANCalculator.P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL
            Return P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL_64(InPercentPassing200)
        End Function

        ''' <summary>
        ''' Subgrade k and coverages go in by reference; compare
        ''' P7EMCALCULATECRACKPROPAGATIONFACTOR, which starts from a vehicle and passes instead.
        ''' </summary>
        Public Function P7EMCRACKPROPAGATIONFACTOR(ByRef InSubgradeK As Double, ByRef InCoverages As Double) As Double Implements IAmAFORTRANCalculator.P7EMCRACKPROPAGATIONFACTOR
            Return P7EMCRACKPROPAGATIONFACTOR_64(InSubgradeK, InCoverages)
        End Function

        ''' <summary>
        ''' Takes a percent load transfer; P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO goes the other
        ''' way, from ratio to percentage.
        ''' </summary>
        Public Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(ByRef InPercentLoadTransfer As Double) As Double Implements IAmAFORTRANCalculator.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER
            Return P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER_64(InPercentLoadTransfer)
        End Function

        ''' <summary>
        ''' Subgrade k and base thickness pass by reference, and the Double is returned unchanged.
        ''' </summary>
        Public Function P7EMEFFECTIVEK(ByRef InSubgradeK As Double, ByRef InThicknessBase As Double) As Double Implements IAmAFORTRANCalculator.P7EMEFFECTIVEK
            Return P7EMEFFECTIVEK_64(InSubgradeK, InThicknessBase)
        End Function

        ''' <summary>
        ''' Integer material code in, Double out; same shape as the open-graded permeability call.
        ''' </summary>
        Public Function P7EMEFFECTIVEPOROSITY(ByRef InMaterial As Integer) As Double Implements IAmAFORTRANCalculator.P7EMEFFECTIVEPOROSITY
            Return P7EMEFFECTIVEPOROSITY_64(InMaterial)
        End Function

        ''' <summary>
        ''' Material code, thickness and the InEnPlus1 value go in by reference, in that order.
        ''' </summary>
        Public Function P7EMENLAYEREDELASTIC(ByRef InMaterial As Integer, ByRef InThickness As Double, ByRef InEnPlus1 As Double) As Double Implements IAmAFORTRANCalculator.P7EMENLAYEREDELASTIC
            Return P7EMENLAYEREDELASTIC_64(InMaterial, InThickness, InEnPlus1)
        End Function


        ''' <summary>
        ''' Frost code and combined base thickness go in; P7EMFASSIVALUE takes the frost code alone.
        ''' </summary>
        Public Function P7EMFAIRVALUE(ByRef InFrostCode As Integer, ByRef InThicknessCombinedBase As Double) As Double Implements IAmAFORTRANCalculator.P7EMFAIRVALUE
            Return P7EMFAIRVALUE_64(InFrostCode, InThicknessCombinedBase)
        End Function
        ''' <summary>
        ''' A single integer frost code by reference, Double returned.
        ''' </summary>
        Public Function P7EMFASSIVALUE(ByRef InFrostCode As Integer) As Double Implements IAmAFORTRANCalculator.P7EMFASSIVALUE
            Return P7EMFASSIVALUE_64(InFrostCode)
        End Function
        ''' <summary>
        ''' Generic form of the pass-coverage ratio. It adds pavement use and thickness to the
        ''' vehicle, pavement type and traffic area that the airfield and road forms take.
        ''' </summary>
        Public Function P7EMGENERICPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer, ByRef InThickness As Double) As Double Implements IAmAFORTRANCalculator.P7EMGENERICPASSCOVERAGERATIO
            Return P7EMGENERICPASSCOVERAGERATIO_64(InVehicle, InPavementUse, InPavementType, InTrafficArea, InThickness)
        End Function

        ''' <summary>
        ''' Returns a Double and also passes back a slope and an intercept through OutSlope and
        ''' OutIntercept by reference. Those two values are what P7GETACNGENERIC takes as inputs.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEACN(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InCBR As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEACN
            Return P7EMGETFLEXIBLEACN_64(InVehicle, InGrossWeight, InCBR, OutSlope, OutIntercept)
        End Function

        ''' <summary>
        ''' Takes a subgrade category code instead of a CBR value, and still returns slope and
        ''' intercept through the two Out parameters.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEACNSLOPEINTERCEPT(ByRef InVehicle As Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEACNSLOPEINTERCEPT
            Return P7EMGETFLEXIBLEACNSLOPEINTERCEPT_64(InVehicle, InSubgradeCategory, OutSlope, OutIntercept)
        End Function

        ''' <summary>
        ''' OutSlopes and OutIntercepts are declared as single Doubles by reference even though
        ''' their names are plural.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEACNSLOPESINTERCEPTS(ByRef InVehicle As Structures.strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEACNSLOPESINTERCEPTS
            Return P7EMGETFLEXIBLEACNSLOPESINTERCEPTS_64(InVehicle, OutSlopes, OutIntercepts)
        End Function
        ''' <summary>
        ''' InputOutput is one structure passed by reference that carries both inputs and outputs.
        ''' The returned Double is a separate result.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEGROSSLOAD(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleAllowableGrossLoadParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEGROSSLOAD
            Return P7EMGETFLEXIBLEALLOWABLEGROSSLOAD_64(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' Fleet form with twelve arguments. The vehicle byte comes second and the season count
        ''' fourth, and InOutAllowableGrossLoads and OutDamages are passed back by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer, ByRef InNumberOfSeasons As Integer, ByRef Passes As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef InOutAllowableGrossLoads As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF
            Return P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF_64(InNumberOfVehicles, InVehicleByteArray, InFixWeights, InNumberOfSeasons, Passes, InCBRs, InPavementUse, InTrafficArea, InWanderWidth, InThickness, InOutAllowableGrossLoads, OutDamages)
        End Function
        ''' <summary>
        ''' Again a single InputOutput structure by reference, this time of the allowable-passes
        ''' parameter type.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEPASSES(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleAllowablePassesParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEPASSES
            Return P7EMGETFLEXIBLEALLOWABLEPASSES_64(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' Fleet form without a fixed-weights flag. Gross weights, fractions of passes and CBRs are
        ''' single Doubles by reference, and OutDamages comes back the same way.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InFractionOfPasses As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF
            Return P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF_64(InNumberOfVehicles, InVehicleByteArray, InNumberOfSeasons, InGrossWeights, InFractionOfPasses, InCBRs, InPavementUse, InTrafficArea, InWanderWidth, InThickness, OutDamages)
        End Function

        ''' <summary>
        ''' Besides the returned Double, OutXMax and OutYMax come back by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InThickness As Double, ByRef InCBR As Double, ByRef OutXMax As Double, ByRef OutYMax As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH
            Return P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH_64(InVehicle, InGrossWeight, InThickness, InCBR, OutXMax, OutYMax)
        End Function
        ''' <summary>
        ''' Vehicle, allowable gross load and CBR pass by reference, in that order.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEPCN1(ByRef InVehicle As Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InCbr As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEPCN1
            Return P7EMGETFLEXIBLEPCN1_64(InVehicle, InAllowableGrossLoad, InCbr)
        End Function
        ''' <summary>
        ''' Uses one InputOutput structure of the required-CBR parameter type.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEREQUIREDCBR(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleRequiredCBRParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEREQUIREDCBR
            Return P7EMGETFLEXIBLEREQUIREDCBR_64(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' One CBR value in, one Double out.
        ''' </summary>
        Public Function P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA(ByRef InCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA
            Return P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA_64(InCBR)
        End Function

        ''' <summary>
        ''' Same one-CBR signature as the beta variant just above; only the routine called differs.
        ''' </summary>
        Public Function P7EMGETFLEXIBLESHOULDERTHICKNESS(ByRef InCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLESHOULDERTHICKNESS
            Return P7EMGETFLEXIBLESHOULDERTHICKNESS_64(InCBR)
        End Function
        ''' <summary>
        ''' Single InputOutput structure of the flexible-thickness parameter type, with the Double
        ''' returned.
        ''' </summary>
        Public Function P7EMGETFLEXIBLETHICKNESS(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleThicknessParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLETHICKNESS
            Return P7EMGETFLEXIBLETHICKNESS_64(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' The first of two overloads with this name: it takes a vehicle and one
        ''' strFlexibleThicknessCDF structure. The second, below, takes the fleet arguments one by
        ''' one. Both implement interface members of the same name, and the compiler picks by
        ''' argument list.
        ''' </summary>
        Public Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleThicknessCDF) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLETHICKNESSBETACDF
            Return P7EMGETFLEXIBLETHICKNESSBETACDF_64(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' Fleet overload with ten arguments. Unlike the allowable-passes fleet form it has no
        ''' thickness input, and OutDamages comes back by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLETHICKNESSBETACDF
            Return P7EMGETFLEXIBLETHICKNESSBETACDF_64(InNumberOfVehicles, InVehicleByteArray, InNumberOfSeasons, InGrossWeights, InPasses, InCBRs, InPavementUse, InTrafficArea, InWanderWidth, OutDamages)
        End Function


        ''' <summary>
        ''' Mat allowable-gross-load call with one InputOutput structure by reference.
        ''' </summary>
        Public Function P7EMGETMATAGLBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatAllowableGrossLoadBetaParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETMATAGLBETACRITERIA
            Return P7EMGETMATAGLBETACRITERIA_64(InVehicle, InputOutput)
        End Function


        ''' <summary>
        ''' Mat allowable-passes call, same pattern with its own parameter structure type.
        ''' </summary>
        Public Function P7EMGETMATALLOWABLEPASSESBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatAllowablePassesBetaParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETMATALLOWABLEPASSESBETACRITERIA
            Return P7EMGETMATALLOWABLEPASSESBETACRITERIA_64(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' Besides the returned Double, OutCBRReq is passed back by reference.
        ''' </summary>
        Public Function P7EMGETMATTHICKNESSBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatThicknessBetaParameters, ByRef OutCBRReq As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETMATTHICKNESSBETACRITERIA
            Return P7EMGETMATTHICKNESSBETACRITERIA_64(InVehicle, InputOutput, OutCBRReq)
        End Function
        ''' <summary>
        ''' The only member in this class that returns an Integer rather than a Double. The vehicle
        ''' and the integer flag go in by reference.
        ''' </summary>
        Public Function P7EMGETNUMBERTIRESFLAGGED(ByRef InVehicle As Structures.strVehicleData, ByRef InFlag As Integer) As Integer Implements IAmAFORTRANCalculator.P7EMGETNUMBERTIRESFLAGGED
            Return P7EMGETNUMBERTIRESFLAGGED_64(InVehicle, InFlag)
        End Function
        ''' <summary>
        ''' Rigid ACN takes subgrade k where the flexible form takes CBR. Slope and intercept again
        ''' come back through Out parameters.
        ''' </summary>
        Public Function P7EMGETRIGIDACN(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InSubGradeK As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDACN
            Return P7EMGETRIGIDACN_64(InVehicle, InGrossWeight, InSubGradeK, OutSlope, OutIntercept)
        End Function


        ''' <summary>
        ''' Takes a subgrade category code and returns a Double, with slope and intercept by
        ''' reference.
        ''' </summary>
        Public Function P7EMGETRIGIDACNSLOPEINTERCEPT(ByRef InVehicle As Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDACNSLOPEINTERCEPT
            Return P7EMGETRIGIDACNSLOPEINTERCEPT_64(InVehicle, InSubgradeCategory, OutSlope, OutIntercept)
        End Function

        ''' <summary>
        ''' Same shape as the flexible slopes-and-intercepts call, with single Doubles despite the
        ''' plural names.
        ''' </summary>
        Public Function P7EMGETRIGIDACNSLOPESINTERCEPTS(ByRef InVehicle As Structures.strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDACNSLOPESINTERCEPTS
            Return P7EMGETRIGIDACNSLOPESINTERCEPTS_64(InVehicle, OutSlopes, OutIntercepts)
        End Function
        ''' <summary>
        ''' Twenty-four arguments forwarded in order. The season count comes second, before the
        ''' vehicle byte, whereas the flexible fleet forms put the vehicle byte second.
        ''' InOutAllowableGrossLoads, OutJointSpacing and OutDamages come back by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLEGROSSLOADCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer, ByRef InOutAllowableGrossLoads As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InThickness As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef InBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLEGROSSLOADCDF

            Return P7EMGETRIGIDALLOWABLEGROSSLOADCDF_64(InNumberOfVehicles, InNumberOfSeasons, InVehicleByteArray, InFixWeights, InOutAllowableGrossLoads, InPasses, InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, InSubgradeK, InThickness, InBaseType, InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, OutJointSpacing, OutDamages)
        End Function

        ''' <summary>
        ''' Single InputOutput structure of the rigid allowable-gross-load type.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLELOAD(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidAllowableGrossLoadParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLELOAD
            Return P7EMGETRIGIDALLOWABLELOAD_64(InVehicle, InputOutput)
        End Function


        ''' <summary>
        ''' Single InputOutput structure of the rigid allowable-passes type.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLEPASSES(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidAllowablePassesParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLEPASSES
            Return P7EMGETRIGIDALLOWABLEPASSES_64(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' Rigid fleet allowable-passes call with twenty-three arguments. It keeps the
        ''' seasons-before-vehicle-byte order, and joint spacing and damages return by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLEPASSESCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InFractionPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InThickness As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef inBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLEPASSESCDF
            Return P7EMGETRIGIDALLOWABLEPASSESCDF_64(InNumberOfVehicles, InNumberOfSeasons, InVehicleByteArray, InGrossWeights, InFractionPasses, InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, InSubgradeK, InThickness, InBaseType, InBaseThickness, InBaseCBR, inBaseModulus, InPercentSteel, OutJointSpacing, OutDamages)
        End Function


        ''' <summary>
        ''' Vehicle, allowable gross load and subgrade k go in by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDPCN1(ByRef InVehicle As Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InSubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDPCN1
            Return P7EMGETRIGIDPCN1_64(InVehicle, InAllowableGrossLoad, InSubgradeK)
        End Function
        ''' <summary>
        ''' Subgrade k and flexural strength go in by reference, and the thickness is the returned
        ''' Double.
        ''' </summary>
        Public Function P7EMGETRIGIDSHOULDERTHICKNESS(ByRef InSubgradeK As Double, ByRef InFlexuralStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDSHOULDERTHICKNESS

            Return P7EMGETRIGIDSHOULDERTHICKNESS_64(InSubgradeK, InFlexuralStrength)
        End Function
        ''' <summary>
        ''' Besides the returned Double, OutJointSpacing comes back by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDTHICKNESS(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidThicknessParameters, ByRef OutJointSpacing As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDTHICKNESS
            Return P7EMGETRIGIDTHICKNESS_64(InVehicle, InputOutput, OutJointSpacing)
        End Function

        ''' <summary>
        ''' Rigid fleet thickness call. Unlike the allowable-load and allowable-passes fleet forms
        ''' it has no InThickness argument, so the base arguments follow InSubgradeK directly.
        ''' </summary>
        Public Function P7EMGETRIGIDTHICKNESSCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef InBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDTHICKNESSCDF
            Return P7EMGETRIGIDTHICKNESSCDF_64(InNumberOfVehicles, InNumberOfSeasons, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, InSubgradeK, InBaseType, InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, OutJointSpacing, OutDamages)
        End Function

        ''' <summary>
        ''' Returns an Integer category from a pavement type and a strength value.
        ''' </summary>
        Public Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double) As Integer Implements IAmAFORTRANCalculator.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY
            Return P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY_64(InPavementType, InSubgradeStrength)
        End Function

        ''' <summary>
        ''' Both parameters are ByVal, unlike most members here, so the wrapper forwards its own
        ''' copies and the caller's variables cannot change.
        ''' </summary>
        Public Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(InPavementType As Integer, InSubgradeStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE
            Return P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE_64(InPavementType, InSubgradeStrength)
        End Function

        ''' <summary>
        ''' Also ByVal for both parameters; pavement use and traffic area are integer codes.
        ''' </summary>
        Public Function P7EMGETSTANDARDWANDERWIDTH(InPavementUse As Integer, InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETSTANDARDWANDERWIDTH
            Return P7EMGETSTANDARDWANDERWIDTH_64(InPavementUse, InTrafficArea)
        End Function

        ''' <summary>
        ''' Same two integer codes as the wander-width call, but passed by reference.
        ''' </summary>
        Public Function P7EMGETSTANDARDPERCENTLOADTRANSFER(ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETSTANDARDPERCENTLOADTRANSFER
            Return P7EMGETSTANDARDPERCENTLOADTRANSFER_64(InPavementUse, InTrafficArea)
        End Function

        ''' <summary>
        ''' A single surface material code by reference, Double returned.
        ''' </summary>
        Public Function P7EMGETSTDFROSTNFACTORS(ByRef InSurfaceMaterialType As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETSTDFROSTNFACTORS
            Return P7EMGETSTDFROSTNFACTORS_64(InSurfaceMaterialType)

        End Function

        ''' <summary>
        ''' Gives back three results: the returned Double plus OutAGLSurf and OutAGLSubg by
        ''' reference.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDAGLBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadBetaParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDAGLBETACRITERIA
            Return P7EMGETUNSURFACEDAGLBETACRITERIA_64(InVehicle, InputOutput, OutAGLSurf, OutAGLSubg)
        End Function
        ''' <summary>
        ''' Same three results as the beta-criteria form, with the non-beta parameter structure
        ''' type.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDALLOWABLEGROSSLOAD(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDALLOWABLEGROSSLOAD
            Return P7EMGETUNSURFACEDALLOWABLEGROSSLOAD_64(InVehicle, InputOutput, OutAGLSurf, OutAGLSubg)
        End Function

        ''' <summary>
        ''' Passes for surface and subgrade come back separately by reference, in addition to the
        ''' return value.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDALLOWABLEPASSES(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowablePassesParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDALLOWABLEPASSES
            Return P7EMGETUNSURFACEDALLOWABLEPASSES_64(InVehicle, InputOutput, OutAllowablePassesSurf, OutAllowablePassesSubg)
        End Function

        ''' <summary>
        ''' Beta-criteria variant of the unsurfaced allowable-passes call, with the same two Out
        ''' parameters.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowablePassesBetaParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA
            Return P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA_64(InVehicle, InputOutput, OutAllowablePassesSurf, OutAllowablePassesSubg)

        End Function
        ''' <summary>
        ''' OutCBRSurf and OutCBRAggregate come back by reference alongside the returned Double.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDTHICKNESS(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedThicknessParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDTHICKNESS
            Return P7EMGETUNSURFACEDTHICKNESS_64(InVehicle, InputOutput, OutCBRSurf, OutCBRAggregate)
        End Function
        ''' <summary>
        ''' Beta-criteria variant of the unsurfaced thickness call, with the same two Out CBR
        ''' values.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDTHICKNESSBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedThicknessBetaParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDTHICKNESSBETACRITERIA
            Return P7EMGETUNSURFACEDTHICKNESSBETACRITERIA_64(InVehicle, InputOutput, OutCBRSurf, OutCBRAggregate)
        End Function
        ''' <summary>
        ''' Takes the category code and returns the value for it; the member two above goes from
        ''' value to category.
        ''' </summary>
        Public Function P7EMGETVALUESTANDARDSUBGRADECATEGORY(ByRef InPavementType As Integer, ByRef InSubgradeCategory As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETVALUESTANDARDSUBGRADECATEGORY
            Return P7EMGETVALUESTANDARDSUBGRADECATEGORY_64(InPavementType, InSubgradeCategory)
        End Function

        ''' <summary>
        ''' One ratio in by reference, one Double back.
        ''' </summary>
        Public Function P7EMJOINTSTRESSTRANSFERFACTOR(ByRef InJointDeflectionRatio As Double) As Double Implements IAmAFORTRANCalculator.P7EMJOINTSTRESSTRANSFERFACTOR
            Return P7EMJOINTSTRESSTRANSFERFACTOR_64(InJointDeflectionRatio)
        End Function

        ''' <summary>
        ''' Besides the returned Double, OutSlopeOfDrainagePath comes back by reference.
        ''' P7EMLENGTHDRAINAGEPATHT85 and P7EMTHICKNESSDRAINAGELAYER both take that slope as an
        ''' input.
        ''' </summary>
        Public Function P7EMLENGTHDRAINAGEPATH(ByRef InLengthOfTransverseSlope As Double, ByRef InTransverseSlope As Double, ByRef InLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double Implements IAmAFORTRANCalculator.P7EMLENGTHDRAINAGEPATH
            Return P7EMLENGTHDRAINAGEPATH_64(InLengthOfTransverseSlope, InTransverseSlope, InLongitudinalSlope, OutSlopeOfDrainagePath)
        End Function

        ''' <summary>
        ''' Time, slope, permeability and effective porosity go in, in that order.
        ''' </summary>
        Public Function P7EMLENGTHDRAINAGEPATHT85(ByRef InTimeFor85PercentDrainage As Double, ByRef InSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InEffectivePorosity As Double) As Double Implements IAmAFORTRANCalculator.P7EMLENGTHDRAINAGEPATHT85
            Return P7EMLENGTHDRAINAGEPATHT85_64(InTimeFor85PercentDrainage, InSlopeOfDrainagePath, InPermeabilityCoefficient, InEffectivePorosity)
        End Function

        ''' <summary>
        ''' Group number, traffic area and base CBR go in by reference.
        ''' </summary>
        Public Function P7EMMINIMUMBASETHICKNESS(ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer, ByRef InBaseCbr As Double) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMBASETHICKNESS
            Return P7EMMINIMUMBASETHICKNESS_64(InGroupNumber, InTrafficArea, InBaseCbr)
        End Function
        ''' <summary>
        ''' The only member with no parameters; the routine's Double is returned directly.
        ''' </summary>
        Public Function P7EMMINIMUMSUBBASETHICKNESS() As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMSUBBASETHICKNESS
            Return P7EMMINIMUMSUBBASETHICKNESS_64()
        End Function
        ''' <summary>
        ''' Adds a pavement type ahead of the minimum-base-thickness arguments.
        ''' </summary>
        Public Function P7EMMINIMUMSURFACETHICKNESS(ByRef InPavementType As Integer, ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer, ByRef InBaseCbr As Double) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMSURFACETHICKNESS
            Return P7EMMINIMUMSURFACETHICKNESS_64(InPavementType, InGroupNumber, InTrafficArea, InBaseCbr)

        End Function


        ''' <summary>
        ''' Fifteen arguments. InOutIndexControlVehicle is ByRef, so the caller's variable holds
        ''' whatever the routine leaves in it, and the five Out values come back the same way.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICFLEXIBLE(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICFLEXIBLE
            Return P7EMMIXEDTRAFFICFLEXIBLE_64(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InFlexibleCriteria, InTrafficArea, InWanderWidth, InCBR, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function


        ''' <summary>
        ''' Rigid mixed-traffic form. Load transfer, flexural strength, modulus, Poisson ratio and
        ''' subgrade k replace the CBR, and the controlling-vehicle index and Out values still
        ''' return by reference.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICRIGID(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InRigidCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InPctLoadTransfer As Double, ByRef InFlexStrength As Double, ByRef InModulus As Double, ByRef InPoissonRatio As Double, ByRef InSubGradeK As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICRIGID
            Return P7EMMIXEDTRAFFICRIGID_64(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InRigidCriteria, InTrafficArea, InWanderWidth, InPctLoadTransfer, InFlexStrength, InModulus, InPoissonRatio, InSubGradeK, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function

        ''' <summary>
        ''' Same signature as the flexible mixed-traffic form; only the routine called differs.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICUNSURFACED(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICUNSURFACED
            Return P7EMMIXEDTRAFFICUNSURFACED_64(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InFlexibleCriteria, InTrafficArea, InWanderWidth, InCBR, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function

        ''' <summary>
        ''' Mats form, again identical in signature to the flexible mixed-traffic call.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICMATS(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICMATS
            Return P7EMMIXEDTRAFFICMATS_64(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InFlexibleCriteria, InTrafficArea, InWanderWidth, InCBR, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function
        ''' <summary>
        ''' The body calls a mixed-case name, which binds normally because Visual Basic ignores
        ''' case. outCoverageValue comes back by reference alongside the returned Double.
        ''' </summary>
        Public Function P7EMCALCULATECRACKPROPAGATIONFACTOR(ByRef inVehicle As Structures.strVehicleData, ByRef inPasses As Double, ByRef inPavementType As Integer, ByRef inTrafficArea As Integer, ByRef inSubgradeKValue As Double, ByRef outCoverageValue As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATECRACKPROPAGATIONFACTOR
            Return p7emCalculateCrackPropagationFactor_64(inVehicle, inPasses, inPavementType, inTrafficArea, inSubgradeKValue, outCoverageValue)
        End Function

        ''' <summary>
        ''' A single pavement-use code in, Double out.
        ''' </summary>
        Public Function P7EMOFFSETSTEPPASSCOVERAGERATIO(ByRef InPavementUse As Integer) As Double Implements IAmAFORTRANCalculator.P7EMOFFSETSTEPPASSCOVERAGERATIO
            Return P7EMOFFSETSTEPPASSCOVERAGERATIO_64(InPavementUse)
        End Function

        ''' <summary>
        ''' InStep comes last, after the output OutCPRRatio, so positional callers must keep it at
        ''' the end.
        ''' </summary>
        Public Function P7EMPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InSigma As Double, ByRef InThickness As Double, ByRef OutCPRRatio As Double, ByRef InStep As Double) As Double Implements IAmAFORTRANCalculator.P7EMPASSCOVERAGERATIO
            Return P7EMPASSCOVERAGERATIO_64(InVehicle, InGrossWeight, InPavementUse, InPavementType, InSigma, InThickness, OutCPRRatio, InStep)
        End Function


        ''' <summary>
        ''' One compressive strength in, one Double back.
        ''' </summary>
        Public Function P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH(ByRef InCompressiveStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH
            Return P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH_64(InCompressiveStrength)
        End Function

        ''' <summary>
        ''' Flexural-strength counterpart of the compressive-strength modulus call.
        ''' </summary>
        Public Function P7EMPCCMODULUSFROMFLEXURALSTRENGTH(ByRef InFlexuralStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMPCCMODULUSFROMFLEXURALSTRENGTH
            Return P7EMPCCMODULUSFROMFLEXURALSTRENGTH_64(InFlexuralStrength)
        End Function
        ''' <summary>
        ''' Reverse direction of P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER: a ratio goes in and a
        ''' percentage comes back.
        ''' </summary>
        Public Function P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO(ByRef InDeflectionRatio As Double) As Double Implements IAmAFORTRANCalculator.P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO
            Return P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO_64(InDeflectionRatio)
        End Function
        ''' <summary>
        ''' Same signature as P7EMAIRFIELDPASSCOVERAGERATIO; the member name alone picks the
        ''' routine.
        ''' </summary>
        Public Function P7EMROADSPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMROADSPASSCOVERAGERATIO
            Return P7EMROADSPASSCOVERAGERATIO_64(InVehicle, InPavementType, InTrafficArea)
        End Function
        ''' <summary>
        ''' Mean and standard deviation of the freezing season length go in by reference.
        ''' </summary>
        Public Function P7EMSTDLENGTHFREEZINGSEASON(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double Implements IAmAFORTRANCalculator.P7EMSTDLENGTHFREEZINGSEASON
            Return P7EMSTDLENGTHFREEZINGSEASON_64(InMeanLengthFreezingSeason, InStdDevLengthFreezingSeason)
        End Function
        ''' <summary>
        ''' Seven Doubles forwarded in the declared order. The slope comes after porosity, whereas
        ''' P7EMLENGTHDRAINAGEPATHT85 takes slope before permeability and porosity.
        ''' </summary>
        Public Function P7EMTHICKNESSDRAINAGELAYER(ByRef InInfiltrationCoefficient As Double, ByRef InDesignStormIndex As Double, ByRef InLengthOfDrainagePath As Double, ByRef InLengthOfDesignStorm As Double, ByRef InEffectivePorosity As Double, ByRef InSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double) As Double Implements IAmAFORTRANCalculator.P7EMTHICKNESSDRAINAGELAYER
            Return P7EMTHICKNESSDRAINAGELAYER_64(InInfiltrationCoefficient, InDesignStormIndex, InLengthOfDrainagePath, InLengthOfDesignStorm, InEffectivePorosity, InSlopeOfDrainagePath, InPermeabilityCoefficient)
        End Function

        ''' <summary>
        ''' Porosity, path length, permeability and gradient go in, in that order.
        ''' </summary>
        Public Function P7EMTIME85DRAINAGE(ByRef InEffectivePorosity As Double, ByRef InLengthOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InHydraulicGradientSlope As Double) As Double Implements IAmAFORTRANCalculator.P7EMTIME85DRAINAGE
            Return P7EMTIME85DRAINAGE_64(InEffectivePorosity, InLengthOfDrainagePath, InPermeabilityCoefficient, InHydraulicGradientSlope)
        End Function

        ''' <summary>
        ''' Returns a Double and also passes back OutL by reference.
        ''' </summary>
        Public Function P7EMVOLUMETRICLATENTHEATL(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef OutL As Double) As Double Implements IAmAFORTRANCalculator.P7EMVOLUMETRICLATENTHEATL
            Return P7EMVOLUMETRICLATENTHEATL_64(InMaterialType, InDryWeight, InMoisture, OutL)
        End Function
        ''' <summary>
        ''' Takes a gross weight with the slope and intercept that the ACN slope-intercept members
        ''' return.
        ''' </summary>
        Public Function P7GETACNGENERIC(ByRef InGrossWeight As Double, ByRef InSlope As Double, ByRef InIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7GETACNGENERIC
            Return P7GETACNGENERIC_64(InGrossWeight, InSlope, InIntercept)
        End Function
        ''' <summary>
        ''' A single wander width in by reference, Double returned.
        ''' </summary>
        Public Function P7TRAFFICSIGMA(ByRef InWanderWidth As Double) As Double Implements IAmAFORTRANCalculator.P7TRAFFICSIGMA
            Return P7TRAFFICSIGMA_64(InWanderWidth)
        End Function
        ''' <summary>
        ''' cdf1 and cdf2 are ByVal arrays, so the routine still reaches the caller's arrays through
        ''' the passed references. The four integer results at the end, iOffset, iVehicle, iSeason
        ''' and iCDF, come back by reference.
        ''' </summary>
        Public Sub P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA(ByRef pavementType As Integer, ByRef numberVehicles As Integer, ByRef numberSeasons As Integer, ByRef vehicles As Byte, ByVal cdf1(,,) As Double, ByVal cdf2(,,) As Double, ByRef iOffset As Integer, ByRef iVehicle As Integer, ByRef iSeason As Integer, ByRef iCDF As Integer) Implements IAmAFORTRANCalculator.P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA
            P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA_64(pavementType, numberVehicles, numberSeasons, vehicles, cdf1, cdf2, iOffset, iVehicle, iSeason, iCDF)
        End Sub

        ''' <summary>
        ''' yearsPavementAge is ByVal, while every other argument is ByRef. The PavementData
        ''' structure is the only structure and the only place results can return, since this is a
        ''' Sub.
        ''' </summary>
        Public Sub P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME(ByRef PavementData As Structures.strAPELowVolumeFlexiblePavement, ByRef iFacilityType As Integer, ByRef iTrafficArea As Integer, ByRef degfPavementSurfaceTemperature As Double, ByRef degfFiveDayMeanAirTemperature As Double, ByRef kipsISM As Double, yearsPavementAge As Double) Implements IAmAFORTRANCalculator.P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME
            P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME_64(PavementData, iFacilityType, iTrafficArea, degfPavementSurfaceTemperature, degfFiveDayMeanAirTemperature, kipsISM, yearsPavementAge)
        End Sub

        ''' <summary>
        ''' The pavement structure and AASHTO parameters pass by reference, and the routine's Double
        ''' is returned.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT(ByRef pavementStructure As Structures.strDesignFlexiblePavement, ByRef aashtoParameters As Structures.strDesignAASHTOFlexibleParameters) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT
            Return P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT_64(pavementStructure, aashtoParameters)
        End Function

        ''' <summary>
        ''' Rigid form of the AASHTO ESAL estimate: it takes only the rigid parameter structure.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALRIGIDPAVEMENT(ByRef aashtoParameters As Structures.strDesignAASHTORigidParameters) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALRIGIDPAVEMENT
            Return P7EMESTIMATEAASHTOESALRIGIDPAVEMENT_64(aashtoParameters)
        End Function

    End Class

    'Instantiate 32-bit access to FORTRAN calls...
    Private Class FORTRAN32
        Implements IAmAFORTRANCalculator
        Implements ICalculateForDCP
        ''' <summary>
        ''' FORTRAN32 implements the same two interfaces as FORTRAN64, and DCP again returns Me. The
        ''' difference is in the bodies, which call the like-named member of Declarations instead of
        ''' a _64 routine.
        ''' </summary>
        Public ReadOnly Property DCP() As ICalculateForDCP Implements IAmAFORTRANCalculator.DCP
            Get
                Return Me
            End Get
        End Property
        ''' <summary>
        ''' Same contract as the 64-bit member. PavementType and ConsiderDrainage stay ByVal, so the
        ''' caller's variables for them are unaffected.
        ''' </summary>
        Public Sub P7EMGETDEFAULTLAYERPROPERTIESLED(ByRef InLayerType As Integer, ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Layer As Structures.strDesignLELayer, ByRef FacilityType As Integer, ByRef TrafficArea As Integer, PavementType As Integer, ConsiderDrainage As Integer, ByRef Service As Integer, ByRef ServicePavement As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTLAYERPROPERTIESLED
            Declarations.P7EMGETDEFAULTLAYERPROPERTIESLED(InLayerType, NumberVehicles, InVehicleByteArray, Layer, FacilityType, TrafficArea, PavementType, ConsiderDrainage, Service, ServicePavement)
        End Sub
        ''' <summary>
        ''' Forwards the four APE structures by reference to Declarations; results come back in
        ''' OutAPEEvaluationData.
        ''' </summary>
        Public Sub P7EMAPEFLEXIBLEEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As Structures.strAPEFlexibleAnalysis, ByRef OutAPEEvaluationData As Structures.strAPEFlexibleResult) Implements IAmAFORTRANCalculator.P7EMAPEFLEXIBLEEVALUATION
            Declarations.P7EMAPEFLEXIBLEEVALUATION(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub
        ''' <summary>
        ''' Mat evaluation: it shares the pavement structure type with the flexible and unsurfaced
        ''' evaluations.
        ''' </summary>
        Public Sub P7EMAPEMATEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As Structures.strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As Structures.strAPEUnsurfacedMATResult) Implements IAmAFORTRANCalculator.P7EMAPEMATEVALUATION
            Declarations.P7EMAPEMATEVALUATION(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub

        ''' <summary>
        ''' Rigid APE evaluation with its own three rigid structure types, all by reference.
        ''' </summary>
        Public Sub P7EMAPERIGIDEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPERigidPavement, ByRef InAPEAnalysisData As Structures.strAPERigidAnalysis, ByRef OutAPEEvaluationData As Structures.strAPERigidResult) Implements IAmAFORTRANCalculator.P7EMAPERIGIDEVALUATION
            Declarations.P7EMAPERIGIDEVALUATION(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub
        ''' <summary>
        ''' Identical in signature to the mat evaluation; only the Declarations member called
        ''' differs.
        ''' </summary>
        Public Sub P7EMAPEUNSURFACEDEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, ByRef InAPEAnalysisData As Structures.strAPEUnsurfacedMATAnalysis, ByRef OutAPEEvaluationData As Structures.strAPEUnsurfacedMATResult) Implements IAmAFORTRANCalculator.P7EMAPEUNSURFACEDEVALUATION
            Declarations.P7EMAPEUNSURFACEDEVALUATION(InVehicle, InAPEPavementData, InAPEAnalysisData, OutAPEEvaluationData)
        End Sub

        ''' <summary>
        ''' ICalculateForDCP member, reached through RTNs.DCP on 32-bit processes as well.
        ''' </summary>
        Public Sub P7EMAUTOGENERATEDCPLAYERS(ByRef InNumberDCPTests As Integer, ByRef InDCPInput As Structures.myDCPInput, ByRef OutDCPOutput As Structures.myDCPOutput) Implements ICalculateForDCP.P7EMAUTOGENERATEDCPLAYERS
            Declarations.P7EMAUTOGENERATEDCPLAYERS(InNumberDCPTests, InDCPInput, OutDCPOutput)
        End Sub

        ''' <summary>
        ''' The three Out values return by reference, and the Sub has no return value.
        ''' </summary>
        Public Sub P7EMCALCULATECBCRSCI(ByRef InPCI As Double, ByRef InPercentLoadDistress As Double, ByRef OutCb As Double, ByRef OutCr As Double, ByRef OutSCI As Double) Implements IAmAFORTRANCalculator.P7EMCALCULATECBCRSCI
            Declarations.P7EMCALCULATECBCRSCI(InPCI, InPercentLoadDistress, OutCb, OutCr, OutSCI)
        End Sub

        ''' <summary>
        ''' SCI-only form yielding two Out values by reference.
        ''' </summary>
        Public Sub P7EMCALCULATECBCR(ByRef InSCI As Double, ByRef OutCb As Double, ByRef OutCr As Double) Implements IAmAFORTRANCalculator.P7EMCALCULATECBCR
            Declarations.P7EMCALCULATECBCR(InSCI, OutCb, OutCr)
        End Sub

        ''' <summary>
        ''' Only the vehicle structure, by reference, can carry any change back to the caller.
        ''' </summary>
        Public Sub P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS(ByRef InVehicle As Structures.strVehicleData) Implements IAmAFORTRANCalculator.P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS
            Declarations.P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS(InVehicle)
        End Sub

        ''' <summary>
        ''' The Declarations result is returned unchanged; the arguments pass by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEPCN(ByRef Vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEPCN
            Return Declarations.P7EMGETFLEXIBLEPCN(Vehicle, GrossWeight, SubgCat)
        End Function

        ''' <summary>
        ''' Rigid twin with the same parameter types as the flexible PCN member.
        ''' </summary>
        Public Function P7EMGETRIGIDPCN(ByRef Vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef SubgCat As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDPCN
            Return Declarations.P7EMGETRIGIDPCN(Vehicle, GrossWeight, SubgCat)
        End Function

        ''' <summary>
        ''' The built text comes back only through OutPCNString, a ByRef String.
        ''' </summary>
        Public Sub P7EMCONSTRUCTPCNSTRING(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double, ByRef InSurfaceThickness As Double, ByRef InSurfaceMinimumThickness As Double, ByRef InPCI As Double, ByRef InPCN As Double, ByRef OutPCNString As String) Implements IAmAFORTRANCalculator.P7EMCONSTRUCTPCNSTRING
            Declarations.P7EMCONSTRUCTPCNSTRING(InPavementType, InSubgradeStrength, InSurfaceThickness, InSurfaceMinimumThickness, InPCI, InPCN, OutPCNString)
        End Sub

        ''' <summary>
        ''' As in the 64-bit class, the DryWeight member calls the DENSITYMOISTURE routine, so the
        ''' two names must be searched together.
        ''' </summary>
        Public Sub P7EMDEFAULTDryWeightMOISTURE(ByRef InMaterialType As Integer, ByRef OutDryWeight As Double, ByRef OutMoisture As Double) Implements IAmAFORTRANCalculator.P7EMDEFAULTDryWeightMOISTURE
            Declarations.P7EMDEFAULTDENSITYMOISTURE(InMaterialType, OutDryWeight, OutMoisture)
        End Sub

        ''' <summary>
        ''' The mat design takes the unsurfaced pavement type with mat-specific analysis and result
        ''' types.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDMATSURFACED(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef InAnalysisStructure As Structures.strDesignMatAnalysis, ByRef OutResultsStructure As Structures.strDesignMatResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDMATSURFACED
            Declarations.P7EMDESIGNSTANDARDMATSURFACED(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsStructure)
        End Sub

        ''' <summary>
        ''' Unsurfaced design: all four structures are ByRef, and results arrive in
        ''' OutResultsStructure.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDUNSURFACED(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef InAnalysisStructure As Structures.strDesignUnsurfacedAnalysis, ByRef OutResultsStructure As Structures.strDesignUnsurfacedResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDUNSURFACED
            Declarations.P7EMDESIGNSTANDARDUNSURFACED(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsStructure)
        End Sub
        ''' <summary>
        ''' LayerGridProperties is still ByVal here. A structure argument would reach Declarations
        ''' as the wrapper's copy, not the caller's variable.
        ''' </summary>
        Public Sub P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES(ByRef InDesignPavementType As Integer, ByRef OutMaxNumberLayers As Integer, LayerGridProperties As Structures.DesignFlexibleLayerGridProperties) Implements IAmAFORTRANCalculator.P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES
            Declarations.P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES(InDesignPavementType, OutMaxNumberLayers, LayerGridProperties)
        End Sub
        ''' <summary>
        ''' Flexible layer defaults, which land in myLayer by reference.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSFLEXIBLE(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignFlexiblePavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSFLEXIBLE
            Declarations.P7EMGETLAYERDEFAULTSFLEXIBLE(InTrafficArea, InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub

        ''' <summary>
        ''' Rigid layer defaults in the flexible form's argument order.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSRIGID(ByRef InTrafficArea As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignRigidPavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSRIGID
            Declarations.P7EMGETLAYERDEFAULTSRIGID(InTrafficArea, InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub

        ''' <summary>
        ''' No traffic area argument, so the vehicle count comes first.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSUNSURFACED(ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignUnsurfacedPavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSUNSURFACED
            Declarations.P7EMGETLAYERDEFAULTSUNSURFACED(InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub

        ''' <summary>
        ''' Mat layer defaults with the unsurfaced form's argument list.
        ''' </summary>
        Public Sub P7EMGETLAYERDEFAULTSMAT(ByRef InNumberVehicles As Integer, ByRef InVehicles As Byte, ByRef InIsService As Integer, ByRef LayerType As Integer, ByRef myLayer As Structures.strDesignMatPavementLayer) Implements IAmAFORTRANCalculator.P7EMGETLAYERDEFAULTSMAT
            Declarations.P7EMGETLAYERDEFAULTSMAT(InNumberVehicles, InVehicles, InIsService, LayerType, myLayer)
        End Sub
        ''' <summary>
        ''' Returns a Double and a string through IDControllingVehicle by reference.
        ''' </summary>
        Public Function P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer, ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef IDControllingVehicle As String) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES
            Return Declarations.P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES(InNumberVehicles, InVehicleByteArray, iService, TrafficAreaID, BaseCBR, IDControllingVehicle)
        End Function

        ''' <summary>
        ''' Layer type in, Double out, with no adjustment in the wrapper.
        ''' </summary>
        Public Function P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(ByRef LayerType As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS
            Return Declarations.P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS(LayerType)
        End Function

        ''' <summary>
        ''' The dowel structure is filled by reference.
        ''' </summary>
        Public Sub P7EMPCCDOWELREQUIREMENTS(ByRef PCCThickness As Double, ByRef Dowels As Structures.strDowelsRequirements) Implements IAmAFORTRANCalculator.P7EMPCCDOWELREQUIREMENTS
            Declarations.P7EMPCCDOWELREQUIREMENTS(PCCThickness, Dowels)
        End Sub

        ''' <summary>
        ''' Joint requirements come back through the Joint structure.
        ''' </summary>
        Public Sub P7EMPCCJOINTREQUIREMENTS(ByRef PCCTHICKNESS As Double, ByRef PCCThicknessType As Integer, ByRef PCCLayerType As Integer, ByRef PercentSteel As Double, ByRef Joint As Structures.strJointRequirements) Implements IAmAFORTRANCalculator.P7EMPCCJOINTREQUIREMENTS
            Declarations.P7EMPCCJOINTREQUIREMENTS(PCCTHICKNESS, PCCThicknessType, PCCLayerType, PercentSteel, Joint)
        End Sub
        ''' <summary>
        ''' Base-thickness form with pavement, layer and subgrade material codes, plus the ByRef
        ''' string.
        ''' </summary>
        Public Function P7EMMINIMUBASETHICKNESSESMIXVEHICLES(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef iService As Integer, ByRef iPavement As Integer, ByRef TrafficAreaID As Integer, ByRef BaseCBR As Double, ByRef iLayerType As Integer, ByRef SubgradeMaterialType As Integer, ByRef IDControllingVehicle As String) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUBASETHICKNESSESMIXVEHICLES
            Return Declarations.P7EMMINIMUBASETHICKNESSESMIXVEHICLES(InNumberVehicles, InVehicleByteArray, iService, iPavement, TrafficAreaID, BaseCBR, iLayerType, SubgradeMaterialType, IDControllingVehicle)
        End Function
        ''' <summary>
        ''' The id comes back as a String and the error as a Double, both by reference.
        ''' </summary>
        Public Sub P7EMDETERMINEIDREPRESENTATIVEBASINUFC(ByRef InNumberBasins As Integer, ByRef InBasins As Structures.strFWD, ByRef OutIdRepresentativeBasin As String, ByRef OutErrorValue As Double) Implements IAmAFORTRANCalculator.P7EMDETERMINEIDREPRESENTATIVEBASINUFC
            Declarations.P7EMDETERMINEIDREPRESENTATIVEBASINUFC(InNumberBasins, InBasins, OutIdRepresentativeBasin, OutErrorValue)
        End Sub
        ''' <summary>
        ''' The basin and layer counts are not checked against InModulus bounds before the call.
        ''' </summary>
        Public Sub P7EMDETERMINEREPRESENTATIVEBASINPCASE(ByRef InNumberOfBasins As Integer, ByRef InNumberOfLayers As Integer, ByRef InModulus As Double(,), ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double) Implements IAmAFORTRANCalculator.P7EMDETERMINEREPRESENTATIVEBASINPCASE
            Declarations.P7EMDETERMINEREPRESENTATIVEBASINPCASE(InNumberOfBasins, InNumberOfLayers, InModulus, OutIndexOfRepresentativeBasin, OutErrorValue)
        End Sub

        ''' <summary>
        ''' Arrays and counts go to Declarations in the declared order, unchecked.
        ''' </summary>
        Public Sub P7EMDETERMINEREPRESENTATIVEBASINUFC(ByRef InNumberOfBasins As Integer, ByRef InLoads As Double(), ByRef InNumberOfSensors As Integer, ByRef InSensorOffSets As Double(), ByRef InDeflections As Double(,), ByRef OutIndexOfRepresentativeBasin As Integer, ByRef OutErrorValue As Double) Implements IAmAFORTRANCalculator.P7EMDETERMINEREPRESENTATIVEBASINUFC
            Declarations.P7EMDETERMINEREPRESENTATIVEBASINUFC(InNumberOfBasins, InLoads, InNumberOfSensors, InSensorOffSets, InDeflections, OutIndexOfRepresentativeBasin, OutErrorValue)
        End Sub

        ''' <summary>
        ''' Loads, offsets and deflections are single Doubles by reference here too.
        ''' </summary>
        Public Sub P7EMESTIMATEDEPTHTOBEDROCK(ByRef InNumberOfBasins As Integer, ByRef Loads As Double, ByRef InNumberOfSensors As Integer, ByRef InOffsets As Double, ByRef InDeflections As Double, ByRef InThicknessAsphaltLayer As Double, ByRef OutDepthsToBedrock As Double, ByRef OutAverageDepthToBedrock As Double, ByRef OutMinDepthToBedrock As Double, ByRef OutMaxDepthToBedrock As Double) Implements IAmAFORTRANCalculator.P7EMESTIMATEDEPTHTOBEDROCK
            Declarations.P7EMESTIMATEDEPTHTOBEDROCK(InNumberOfBasins, Loads, InNumberOfSensors, InOffsets, InDeflections, InThicknessAsphaltLayer, OutDepthsToBedrock, OutAverageDepthToBedrock, OutMinDepthToBedrock, OutMaxDepthToBedrock)

        End Sub
        ''' <summary>
        ''' Airfield frost preparation depth; the Double comes straight back.
        ''' </summary>
        Public Function P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double Implements IAmAFORTRANCalculator.P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH
            Return Declarations.P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH(TrafficArea, DepthFrostPenetration, FrostTotalPavementThickness)
        End Function
        ''' <summary>
        ''' Road form with the same signature as the airfield one.
        ''' </summary>
        Public Function P7EMROADFROSTSUBGRADEPREPARATIONDEPTH(ByRef TrafficArea As Integer, ByRef DepthFrostPenetration As Double, ByRef FrostTotalPavementThickness As Double) As Double Implements IAmAFORTRANCalculator.P7EMROADFROSTSUBGRADEPREPARATIONDEPTH
            Return Declarations.P7EMROADFROSTSUBGRADEPREPARATIONDEPTH(TrafficArea, DepthFrostPenetration, FrostTotalPavementThickness)
        End Function
        ''' <summary>
        ''' Compaction data returns through the Pavement structure.
        ''' </summary>
        Public Sub P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION(ByRef service As Integer, ByRef standardTrafficType As Integer, ByRef trafficArea As Integer, ByRef Pavement As Structures.strCompactionPavement) Implements IAmAFORTRANCalculator.P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION
            Declarations.P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION(service, standardTrafficType, trafficArea, Pavement)
        End Sub
        ''' <summary>
        ''' Road compaction driven by one ESAL value.
        ''' </summary>
        Public Sub P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION(ByRef AASHTOESAL As Double, ByRef Pavement As Structures.strCompactionPavement) Implements IAmAFORTRANCalculator.P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION
            Declarations.P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION(AASHTOESAL, Pavement)
        End Sub
        ''' <summary>
        ''' FacilityTypeID remains the one ByVal argument.
        ''' </summary>
        Public Sub P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE(ByRef NumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef Pavement As Structures.strDesignLEDefaultPavement, FacilityTypeID As Integer, ByRef TrafficAreaID As Integer, ByRef PavementTypeId As Integer, ByRef iConsiderDrainage As Integer, ByRef iService As Integer, ByRef iServicepavement As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE(NumberVehicles, InVehicleByteArray, Pavement, FacilityTypeID, TrafficAreaID, PavementTypeId, iConsiderDrainage, iService, iServicepavement)
        End Sub
        ''' <summary>
        ''' Three result structures of one type; passing one variable twice would alias them.
        ''' </summary>
        Public Sub P7EMSTANDARDDESIGNFLEXIBLESHOULDER(ByRef Pavement As Structures.strDesignFlexiblePavement, ByRef Analysis As Structures.strDesignFlexibleAnalysis, ByRef ResultsNonFrost As Structures.strDesignFlexibleResult, ByRef ResultsRSS As Structures.strDesignFlexibleResult, ByRef ResultsLSFP As Structures.strDesignFlexibleResult) Implements IAmAFORTRANCalculator.P7EMSTANDARDDESIGNFLEXIBLESHOULDER
            Declarations.P7EMSTANDARDDESIGNFLEXIBLESHOULDER(Pavement, Analysis, ResultsNonFrost, ResultsRSS, ResultsLSFP)
        End Sub

        ''' <summary>
        ''' Rigid shoulder design fills a single result structure.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDRIGIDSHOULDER(ByRef Pavement As Structures.strDesignRigidPavement, ByRef Analysis As Structures.strDesignRigidAnalysis, ByRef Results As Structures.strDesignRigidResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDRIGIDSHOULDER
            Declarations.P7EMDESIGNSTANDARDRIGIDSHOULDER(Pavement, Analysis, Results)
        End Sub
        ''' <summary>
        ''' The roads default takes Passes before the structure and has no facility or area.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS(ByRef NumberVehicles As Integer, ByRef VehicleByteArray As Byte, ByRef Passes As Double, ByRef Pavement As Structures.strDesignFlexiblePavement, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS
            Declarations.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS(NumberVehicles, VehicleByteArray, Passes, Pavement, ConsiderDrainage, Service)
        End Sub
        ''' <summary>
        ''' Plain flexible default in the common seven-argument order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub
        ''' <summary>
        ''' AC-over-AC default, identical in signature to the plain flexible default.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC
            Declarations.P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' Rigid structure filled in the flexible default's argument order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC
            Declarations.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' Flexible shoulder default in the common order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub
        ''' <summary>
        ''' Mat-surfaced default with five arguments and no area or service.
        ''' </summary>
        Public Sub P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef iFacilityType As Integer, ByRef ConsiderDrainage As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, ConsiderDrainage)
        End Sub
        ''' <summary>
        ''' Plain rigid default in the common order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' PCC-over-AC default; unlike the 64-bit version, its parameter here is spelled
        ''' TrafficAreaID.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC
            Declarations.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub

        ''' <summary>
        ''' PCC-over-PCC default in the common order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC
            Declarations.P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub
        ''' <summary>
        ''' Two integer codes in, Double back.
        ''' </summary>
        Public Function P7EMSTANDARDVALUESCIFAILURECRITERION(ByRef iFailureCriterion As Integer, ByRef iService As Integer) As Double Implements IAmAFORTRANCalculator.P7EMSTANDARDVALUESCIFAILURECRITERION
            Return Declarations.P7EMSTANDARDVALUESCIFAILURECRITERION(iFailureCriterion, iService)
        End Function
        ''' <summary>
        ''' Depths is a ByRef array; Nothing is forwarded unchecked.
        ''' </summary>
        Public Sub P7EMHELIPORTSDEPTHSCOMPACTION(ByRef AirfieledType As Integer, ByRef SoilType As Integer, ByRef Depths As Double()) Implements IAmAFORTRANCalculator.P7EMHELIPORTSDEPTHSCOMPACTION
            Declarations.P7EMHELIPORTSDEPTHSCOMPACTION(AirfieledType, SoilType, Depths)
        End Sub
        ''' <summary>
        ''' Airfield minimum thickness from a vehicle structure and codes.
        ''' </summary>
        Public Function P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS(ByRef iLayerType As Integer, ByRef Vehicle As Structures.strVehicleData, ByRef iTrafficArea As Integer, ByRef BaseCBR As Double, ByRef iService As Integer, ByRef iServicePavement As Integer, ByRef iPavementType As Integer, ByRef iSubgradeMaterialType As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS
            Return Declarations.P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS(iLayerType, Vehicle, iTrafficArea, BaseCBR, iService, iServicePavement, iPavementType, iSubgradeMaterialType)
        End Function
        ''' <summary>
        ''' Roads minimum thickness from ESALs, base CBR and tire pressure.
        ''' </summary>
        Public Function P7EMGETMINIMUMLAYERTHICKNESSROADS(ByRef iLayerType As Integer, ByRef ESALS As Double, ByRef BaseCBR As Double, ByRef MaximumTirePressure As Double, ByRef iStructural As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETMINIMUMLAYERTHICKNESSROADS
            Return Declarations.P7EMGETMINIMUMLAYERTHICKNESSROADS(iLayerType, ESALS, BaseCBR, MaximumTirePressure, iStructural)
        End Function
        ''' <summary>
        ''' Rigid shoulder default in the common order.
        ''' </summary>
        Public Sub P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignRigidPavement, ByRef iFacilityType As Integer, ByRef TrafficAreaID As Integer, ByRef ConsiderDrainage As Integer, ByRef Service As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE(InNumberVehicles, InVehicleByteArray, OutPavementStructure, iFacilityType, TrafficAreaID, ConsiderDrainage, Service)
        End Sub
        ''' <summary>
        ''' The four arrays are ByVal, so element writes still reach the caller; the last parameter
        ''' is spelled AASHTOEsimatedESALs here but sits in the same place.
        ''' </summary>
        Public Sub P7EMDESIGNLAYEREDELASTIC(ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberSeasons As Integer, InGrossWeights As Double(,), InPasses As Double(,), ByRef Pavement As Structures.strDesignLEPavement, ByRef Analysis As Structures.strDesignLEAnalysis, cdf1 As Double(,,), cdf2 As Double(,,), ByRef AASHTOEsimatedESALs As Double) Implements IAmAFORTRANCalculator.P7EMDESIGNLAYEREDELASTIC
            Declarations.P7EMDESIGNLAYEREDELASTIC(InNumberVehicles, InVehicleByteArray, InNumberSeasons, InGrossWeights, InPasses, Pavement, Analysis, cdf1, cdf2, AASHTOEsimatedESALs)
        End Sub

        ''' <summary>
        ''' Flexible equivalent-vehicle ESALs; the Double is returned unchanged.
        ''' </summary>
        Public Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE(ByRef vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef CBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE
            Return Declarations.P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE(vehicle, GrossWeight, Passes, CBR)
        End Function

        ''' <summary>
        ''' Rigid equivalent-vehicle call with nine arguments in declared order.
        ''' </summary>
        Public Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID(ByRef vehicle As Structures.strVehicleData, ByRef GrossWeight As Double, ByRef Passes As Double, ByRef iCriteria As Integer, ByRef PctLoadTransfer As Double, ByRef FlexStrength As Double, ByRef Modulus As Double, ByRef PoissonRatio As Double, ByRef SubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID
            Return Declarations.P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID(vehicle, GrossWeight, Passes, iCriteria, PctLoadTransfer, FlexStrength, Modulus, PoissonRatio, SubgradeK)
        End Function

        ''' <summary>
        ''' The passes array and vehicle count go to Declarations without a length check. The byte
        ''' parameter is named Vehicles here, which does not matter to positional callers.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSFLEXIBLE(ByRef NumberOfVehicles As Integer, ByRef Vehicles As Byte, ByRef passes As Double(), ByRef SubgradeCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSFLEXIBLE
            Return Declarations.P7EMESTIMATEAASHTOESALSFLEXIBLE(NumberOfVehicles, Vehicles, passes, SubgradeCBR)
        End Function

        ''' <summary>
        ''' Rigid fleet ESAL estimate using flexural strength and subgrade k.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSRIGID(ByRef NumberOfVehicles As Integer, ByRef Vehicles As Byte, ByRef passes As Double(), ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSRIGID
            Return Declarations.P7EMESTIMATEAASHTOESALSRIGID(NumberOfVehicles, Vehicles, passes, FlexuralStrength, SubgradeK)
        End Function

        ''' <summary>
        ''' Single-vehicle flexible ESAL estimate.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE(ByRef Vehicle As Structures.strVehicleData, ByRef grossWeight As Double, ByRef passes As Double, ByRef SubgradeCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE
            Return Declarations.P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE(Vehicle, grossWeight, passes, SubgradeCBR)
        End Function

        ''' <summary>
        ''' Single-vehicle rigid ESAL estimate.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALSRIGIDVEHICLE(ByRef Vehicle As Structures.strVehicleData, ByRef grossWeight As Double, ByRef passes As Double, ByRef FlexuralStrength As Double, ByRef SubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALSRIGIDVEHICLE
            Return Declarations.P7EMESTIMATEAASHTOESALSRIGIDVEHICLE(Vehicle, grossWeight, passes, FlexuralStrength, SubgradeK)
        End Function
        ''' <summary>
        ''' Service and FacilityType come first here, as in the 64-bit class.
        ''' </summary>
        Public Sub P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE(ByRef Service As Integer, ByRef FacilityType As Integer, ByRef InNumberVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef OutPavementStructure As Structures.strDesignUnsurfacedPavement, ByRef ConsiderDrainage As Integer) Implements IAmAFORTRANCalculator.P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE
            Declarations.P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE(Service, FacilityType, InNumberVehicles, InVehicleByteArray, OutPavementStructure, ConsiderDrainage)
        End Sub
        ''' <summary>
        ''' OutResults is passed ByVal as a raw pointer value, so the caller must keep the memory it
        ''' points to valid until the call returns.
        ''' </summary>
        Public Sub P7EMWES5LAYEREDELASTICSYSTEM(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InOutLePavement As Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As Structures.StrLEDCalcDepths, OutResults As IntPtr) Implements IAmAFORTRANCalculator.P7EMWES5LAYEREDELASTICSYSTEM
            Declarations.P7EMWES5LAYEREDELASTICSYSTEM(InVehicle, InGrossWeight, InOutLePavement, InNumberOfDepths, InDepths, OutResults)
        End Sub
        ''' <summary>
        ''' Same parameters as the WES5 call; only the Declarations member called differs.
        ''' </summary>
        Public Sub P7EMYULEALAYEREDELASTICSYSTEM(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InOutLePavement As Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As Structures.StrLEDCalcDepths, OutResults As IntPtr) Implements IAmAFORTRANCalculator.P7EMYULEALAYEREDELASTICSYSTEM
            Declarations.P7EMYULEALAYEREDELASTICSYSTEM(InVehicle, InGrossWeight, InOutLePavement, InNumberOfDepths, InDepths, OutResults)
        End Sub
        ''' <summary>
        ''' Same parameters as the other two layered-elastic systems.
        ''' </summary>
        Public Sub P7EMBISARLAYEREDELASTICSYSTEM(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InOutLePavement As Structures.StrLedPavementData, ByRef InNumberOfDepths As Integer, ByRef InDepths As Structures.StrLEDCalcDepths, OutResults As IntPtr) Implements IAmAFORTRANCalculator.P7EMBISARLAYEREDELASTICSYSTEM
            Declarations.P7EMBISARLAYEREDELASTICSYSTEM(InVehicle, InGrossWeight, InOutLePavement, InNumberOfDepths, InDepths, OutResults)
        End Sub
        ''' <summary>
        ''' InShape comes last, after the six Out values.
        ''' </summary>
        Public Sub P7EMGETTIRESFLAGGED(ByRef InVehicle As Structures.strVehicleData, ByRef InFlag As Integer, ByRef InGrossWeight As Double, ByRef InNumberOfTires As Integer, ByRef OutX As Double, ByRef OutY As Double, ByRef OutLoad As Double, ByRef OutPressure As Double, ByRef OutA As Double, ByRef OutB As Double, ByRef InShape As Integer) Implements IAmAFORTRANCalculator.P7EMGETTIRESFLAGGED
            Declarations.P7EMGETTIRESFLAGGED(InVehicle, InFlag, InGrossWeight, InNumberOfTires, OutX, OutY, OutLoad, OutPressure, OutA, OutB, InShape)
        End Sub

        ''' <summary>
        ''' The point count and the X and Y values return by reference.
        ''' </summary>
        Public Sub P7EMGETVEHICLEEVALUATIONPOINTS(ByRef InVehicle As Structures.strVehicleData, ByRef OutNumberOfEvaluationPoints As Integer, ByRef OutX As Double, ByRef OutY As Double) Implements IAmAFORTRANCalculator.P7EMGETVEHICLEEVALUATIONPOINTS
            Declarations.P7EMGETVEHICLEEVALUATIONPOINTS(InVehicle, OutNumberOfEvaluationPoints, OutX, OutY)
        End Sub


        ''' <summary>
        ''' Element 0 of each Byte() is passed, so an empty array or Nothing throws here before
        ''' Declarations is reached.
        ''' </summary>
        Public Sub P7EMLAYEREDELASTICBACKCALCULATION(ByRef InNumberOfBasins As Integer, ByRef InBasinsArray As Byte(), ByRef InBackCalcAnalysisData As Structures.StrBackCalcAnalysisData, ByRef InBackCalcPavementData As Structures.strBackCalcPavementData, ByRef OutBackCalResultsByteArray As Byte(), ByRef OutIndexOfRepresentativeBasin As Structures.strIndexRepresentativeBasin) Implements IAmAFORTRANCalculator.P7EMLAYEREDELASTICBACKCALCULATION
            Declarations.P7EMLAYEREDELASTICBACKCALCULATION(InNumberOfBasins, InBasinsArray(0), InBackCalcAnalysisData, InBackCalcPavementData, OutBackCalResultsByteArray(0), OutIndexOfRepresentativeBasin)
        End Sub
        ''' <summary>
        ''' Results come back in OutLeEvaluationData.
        ''' </summary>
        Public Sub P7EMLAYEREDELASTICEVALUATION(ByRef InVehicle As Structures.strVehicleData, ByRef InLEPavementData As Structures.strLEPavementData, ByRef InLEAnalysisData As Structures.strLeAnalysisData, ByRef OutLeEvaluationData As Structures.strLeEvaluationData) Implements IAmAFORTRANCalculator.P7EMLAYEREDELASTICEVALUATION
            Declarations.P7EMLAYEREDELASTICEVALUATION(InVehicle, InLEPavementData, InLEAnalysisData, OutLeEvaluationData)
        End Sub
        ''' <summary>
        ''' Only the structure, by reference, can carry results back.
        ''' </summary>
        Public Sub P7EMPAVEMENTLAYEREFFECTIVEKS(ByRef InAPEPavementData As Structures.strAPERigidPavement) Implements IAmAFORTRANCalculator.P7EMPAVEMENTLAYEREFFECTIVEKS
            Declarations.P7EMPAVEMENTLAYEREFFECTIVEKS(InAPEPavementData)

        End Sub
        ''' <summary>
        ''' The manual-layer count is forwarded without comparing it to ManualLayers.
        ''' </summary>
        Public Sub P7EMRECALCULATEMANUALLAYERCBRS(ByRef InNumberDCPTests As Integer, ByRef InDCPInput As Structures.myDCPInput, ByRef InNumberManualLayers As Integer, ByRef ManualLayers As Structures.myManualDCPLayers) Implements ICalculateForDCP.P7EMRECALCULATEMANUALLAYERCBRS
            Declarations.P7EMRECALCULATEMANUALLAYERCBRS(InNumberDCPTests, InDCPInput, InNumberManualLayers, ManualLayers)
        End Sub
        ''' <summary>
        ''' Non-frost, RSS and LSFP results come back in three separate structures.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDFLEXIBLE(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignFlexiblePavement, ByRef InAnalysisStructure As Structures.strDesignFlexibleAnalysis, ByRef OutResultsNonFrostStructure As Structures.strDesignFlexibleResult, ByRef OutResultsRSStructure As Structures.strDesignFlexibleResult, ByRef OutResultsLSFPStructure As Structures.strDesignFlexibleResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDFLEXIBLE
            Declarations.P7EMDESIGNSTANDARDFLEXIBLE(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsNonFrostStructure, OutResultsRSStructure, OutResultsLSFPStructure)
        End Sub

        ''' <summary>
        ''' Rigid standard design with a single result structure.
        ''' </summary>
        Public Sub P7EMDESIGNSTANDARDRIGID(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementStructure As Structures.strDesignRigidPavement, ByRef InAnalysisStructure As Structures.strDesignRigidAnalysis, ByRef OutResultsStructure As Structures.strDesignRigidResult) Implements IAmAFORTRANCalculator.P7EMDESIGNSTANDARDRIGID
            Declarations.P7EMDESIGNSTANDARDRIGID(InVehicle, InPavementStructure, InAnalysisStructure, OutResultsStructure)
        End Sub
        ''' <summary>
        ''' outKu and OutKF come back by reference.
        ''' </summary>
        Public Sub P7EMTHERMALCONDUCTIVITYK(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef outKu As Double, ByRef OutKF As Double) Implements IAmAFORTRANCalculator.P7EMTHERMALCONDUCTIVITYK
            Declarations.P7EMTHERMALCONDUCTIVITYK(InMaterialType, InDryWeight, InMoisture, outKu, OutKF)
        End Sub
        ''' <summary>
        ''' OutCu and OutCf come back by reference.
        ''' </summary>
        Public Sub P7EMVOLUMETRICHEATCAPACITYC(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef OutCu As Double, ByRef OutCf As Double) Implements IAmAFORTRANCalculator.P7EMVOLUMETRICHEATCAPACITYC
            Declarations.P7EMVOLUMETRICHEATCAPACITYC(InMaterialType, InDryWeight, InMoisture, OutCu, OutCf)
        End Sub
        ''' <summary>
        ''' Airfield pass-coverage ratio; the Double is returned unchanged.
        ''' </summary>
        Public Function P7EMAIRFIELDPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMAIRFIELDPASSCOVERAGERATIO
            Return Declarations.P7EMAIRFIELDPASSCOVERAGERATIO(InVehicle, InPavementType, InTrafficArea)
        End Function
        ''' <summary>
        ''' InUnits is forwarded without any conversion in the wrapper.
        ''' </summary>
        Public Function P7EMAIRFREEZINGINDEX(ByRef InUnits As Integer, ByRef InMeanAnnualFreezingDegreeDays As Double, ByRef InStdDevMeanAnnualFreezingDays As Double) As Double Implements IAmAFORTRANCalculator.P7EMAIRFREEZINGINDEX
            Return Declarations.P7EMAIRFREEZINGINDEX(InUnits, InMeanAnnualFreezingDegreeDays, InStdDevMeanAnnualFreezingDays)
        End Function

        ''' <summary>
        ''' AFISta comes before MATSta, the reverse of P7EMCALCMATFROMAFI.
        ''' </summary>
        Public Function P7EMCALCAFIFROMMAT(ByRef AFISta As Double, ByRef MATSta As Double, ByRef Mat As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCAFIFROMMAT
            Return Declarations.P7EMCALCAFIFROMMAT(AFISta, MATSta, Mat)
        End Function
        ''' <summary>
        ''' One FrostData structure in, depth returned.
        ''' </summary>
        Public Function P7EMCALCFROSTDEPTH(ByRef InFrostAnalysis As Structures.FrostData) As Double Implements IAmAFORTRANCalculator.P7EMCALCFROSTDEPTH
            Return Declarations.P7EMCALCFROSTDEPTH(InFrostAnalysis)
        End Function
        ''' <summary>
        ''' MATSta comes before AFISta here.
        ''' </summary>
        Public Function P7EMCALCMATFROMAFI(ByRef MATSta As Double, ByRef AFISta As Double, ByRef AFI As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCMATFROMAFI
            Return Declarations.P7EMCALCMATFROMAFI(MATSta, AFISta, AFI)
        End Function
        ''' <summary>
        ''' Thickness and two temperatures in, one Double back.
        ''' </summary>
        Public Function P7EMCALCULATEBACKCALCULATIONACTEMPERATURE(ByRef ACThickness As Double, ByRef PavementSurfaceTemperature As Double, ByRef FiveDayMeanTemperature As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEBACKCALCULATIONACTEMPERATURE
            Return Declarations.P7EMCALCULATEBACKCALCULATIONACTEMPERATURE(ACThickness, PavementSurfaceTemperature, FiveDayMeanTemperature)
        End Function
        ''' <summary>
        ''' Temperature and load frequency go in by reference.
        ''' </summary>
        Public Function P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(ByRef InACTemperature As Double, ByRef InLoadFrequency As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE
            Return Declarations.P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE(InACTemperature, InLoadFrequency)
        End Function
        ''' <summary>
        ''' Returns a Double and fills OutResults by reference.
        ''' </summary>
        Public Function P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC(ByRef InACThickness As Double, ByRef InClimate As Structures.strFiveDayMeanClimateData, ByRef InLoadFrequency As Double, ByRef OutResults As Structures.strResultsACModulusTempBackCalc) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC
            Return Declarations.P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC(InACThickness, InClimate, InLoadFrequency, OutResults)
        End Function
        ''' <summary>
        ''' DCP member: CBR in, Double out.
        ''' </summary>
        Public Function P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR(ByRef CBR As Double) As Double Implements ICalculateForDCP.P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR
            Return Declarations.P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR(CBR)
        End Function
        ''' <summary>
        ''' DCP member: two integer codes and a rate.
        ''' </summary>
        Public Function P7EMCALCULATECBRFROMDCPDATA(ByRef InHammer As Integer, ByRef InSoilCorrelation As Integer, ByRef PenetrationRate As Double) As Double Implements ICalculateForDCP.P7EMCALCULATECBRFROMDCPDATA
            Return Declarations.P7EMCALCULATECBRFROMDCPDATA(InHammer, InSoilCorrelation, PenetrationRate)
        End Function
        ''' <summary>
        ''' DCP member with the one-CBR shape.
        ''' </summary>
        Public Function P7EMCALCULATEKVALUEFROMDCPCBR(ByRef CBR As Double) As Double Implements ICalculateForDCP.P7EMCALCULATEKVALUEFROMDCPCBR
            Return Declarations.P7EMCALCULATEKVALUEFROMDCPCBR(CBR)
        End Function
        ''' <summary>
        ''' DCP member: CBR in, Double out.
        ''' </summary>
        Public Function P7EMCALCULATEMODULUSFROMDCPCBR(ByRef CBR As Double) As Double Implements ICalculateForDCP.P7EMCALCULATEMODULUSFROMDCPCBR
            Return Declarations.P7EMCALCULATEMODULUSFROMDCPCBR(CBR)
        End Function
        ''' <summary>
        ''' Design air temperature in, Double out.
        ''' </summary>
        Public Function P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(ByRef DesignAirTemperature As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE
            Return Declarations.P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE(DesignAirTemperature)
        End Function
        ''' <summary>
        ''' Material code in, Double out.
        ''' </summary>
        Public Function P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL(ByRef InMaterial As Integer) As Double Implements IAmAFORTRANCalculator.P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL
            Return Declarations.P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL(InMaterial)
        End Function
        ''' <summary>
        ''' Percentage in, no clamping in the wrapper.
        ''' </summary>
        Public Function P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL(ByRef InPercentPassing200 As Double) As Double Implements IAmAFORTRANCalculator.P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL
            Return Declarations.P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL(InPercentPassing200)
        End Function
        ''' <summary>
        ''' Subgrade k and coverages in, Double out.
        ''' </summary>
        Public Function P7EMCRACKPROPAGATIONFACTOR(ByRef InSubgradeK As Double, ByRef InCoverages As Double) As Double Implements IAmAFORTRANCalculator.P7EMCRACKPROPAGATIONFACTOR
            Return Declarations.P7EMCRACKPROPAGATIONFACTOR(InSubgradeK, InCoverages)
        End Function
        ''' <summary>
        ''' Percent load transfer in, ratio out.
        ''' </summary>
        Public Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(ByRef InPercentLoadTransfer As Double) As Double Implements IAmAFORTRANCalculator.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER
            Return Declarations.P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER(InPercentLoadTransfer)
        End Function
        ''' <summary>
        ''' Subgrade k and base thickness in.
        ''' </summary>
        Public Function P7EMEFFECTIVEK(ByRef InSubgradeK As Double, ByRef InThicknessBase As Double) As Double Implements IAmAFORTRANCalculator.P7EMEFFECTIVEK
            Return Declarations.P7EMEFFECTIVEK(InSubgradeK, InThicknessBase)
        End Function
        ''' <summary>
        ''' Material code in, Double out.
        ''' </summary>
        Public Function P7EMEFFECTIVEPOROSITY(ByRef InMaterial As Integer) As Double Implements IAmAFORTRANCalculator.P7EMEFFECTIVEPOROSITY
            Return Declarations.P7EMEFFECTIVEPOROSITY(InMaterial)
        End Function
        ''' <summary>
        ''' Material, thickness and InEnPlus1, in order.
        ''' </summary>
        Public Function P7EMENLAYEREDELASTIC(ByRef InMaterial As Integer, ByRef InThickness As Double, ByRef InEnPlus1 As Double) As Double Implements IAmAFORTRANCalculator.P7EMENLAYEREDELASTIC
            Return Declarations.P7EMENLAYEREDELASTIC(InMaterial, InThickness, InEnPlus1)
        End Function
        ''' <summary>
        ''' Frost code and combined base thickness in.
        ''' </summary>
        Public Function P7EMFAIRVALUE(ByRef InFrostCode As Integer, ByRef InThicknessCombinedBase As Double) As Double Implements IAmAFORTRANCalculator.P7EMFAIRVALUE
            Return Declarations.P7EMFAIRVALUE(InFrostCode, InThicknessCombinedBase)
        End Function
        ''' <summary>
        ''' Frost code alone in.
        ''' </summary>
        Public Function P7EMFASSIVALUE(ByRef InFrostCode As Integer) As Double Implements IAmAFORTRANCalculator.P7EMFASSIVALUE
            Return Declarations.P7EMFASSIVALUE(InFrostCode)
        End Function
        ''' <summary>
        ''' Generic pass-coverage ratio with pavement use and thickness.
        ''' </summary>
        Public Function P7EMGENERICPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer, ByRef InThickness As Double) As Double Implements IAmAFORTRANCalculator.P7EMGENERICPASSCOVERAGERATIO
            Return Declarations.P7EMGENERICPASSCOVERAGERATIO(InVehicle, InPavementUse, InPavementType, InTrafficArea, InThickness)
        End Function
        ''' <summary>
        ''' Slope and intercept come back by reference with the Double.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEACN(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InCBR As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEACN
            Return Declarations.P7EMGETFLEXIBLEACN(InVehicle, InGrossWeight, InCBR, OutSlope, OutIntercept)
        End Function

        ''' <summary>
        ''' Category code instead of CBR; slope and intercept come back by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEACNSLOPEINTERCEPT(ByRef InVehicle As Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEACNSLOPEINTERCEPT
            Return Declarations.P7EMGETFLEXIBLEACNSLOPEINTERCEPT(InVehicle, InSubgradeCategory, OutSlope, OutIntercept)
        End Function
        ''' <summary>
        ''' Single Doubles despite the plural parameter names.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEACNSLOPESINTERCEPTS(ByRef InVehicle As Structures.strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEACNSLOPESINTERCEPTS
            Return Declarations.P7EMGETFLEXIBLEACNSLOPESINTERCEPTS(InVehicle, OutSlopes, OutIntercepts)
        End Function
        ''' <summary>
        ''' One InputOutput structure carries inputs and outputs.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEGROSSLOAD(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleAllowableGrossLoadParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEGROSSLOAD
            Return Declarations.P7EMGETFLEXIBLEALLOWABLEGROSSLOAD(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' Twelve arguments, with the vehicle byte second and seasons fourth.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer, ByRef InNumberOfSeasons As Integer, ByRef Passes As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef InOutAllowableGrossLoads As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF
            Return Declarations.P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF(InNumberOfVehicles, InVehicleByteArray, InFixWeights, InNumberOfSeasons, Passes, InCBRs, InPavementUse, InTrafficArea, InWanderWidth, InThickness, InOutAllowableGrossLoads, OutDamages)
        End Function
        ''' <summary>
        ''' Allowable-passes InputOutput structure by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEPASSES(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleAllowablePassesParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEPASSES
            Return Declarations.P7EMGETFLEXIBLEALLOWABLEPASSES(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' Fleet allowable passes; OutDamages comes back by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InFractionOfPasses As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF
            Return Declarations.P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF(InNumberOfVehicles, InVehicleByteArray, InNumberOfSeasons, InGrossWeights, InFractionOfPasses, InCBRs, InPavementUse, InTrafficArea, InWanderWidth, InThickness, OutDamages)
        End Function
        ''' <summary>
        ''' OutXMax and OutYMax come back alongside the Double.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InThickness As Double, ByRef InCBR As Double, ByRef OutXMax As Double, ByRef OutYMax As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH
            Return Declarations.P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH(InVehicle, InGrossWeight, InThickness, InCBR, OutXMax, OutYMax)
        End Function

        ''' <summary>
        ''' Vehicle, allowable gross load and CBR, in order.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEPCN1(ByRef InVehicle As Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InCbr As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEPCN1
            Return Declarations.P7EMGETFLEXIBLEPCN1(InVehicle, InAllowableGrossLoad, InCbr)
        End Function
        ''' <summary>
        ''' Required-CBR InputOutput structure by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLEREQUIREDCBR(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleRequiredCBRParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLEREQUIREDCBR
            Return Declarations.P7EMGETFLEXIBLEREQUIREDCBR(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' One CBR in, one Double out.
        ''' </summary>
        Public Function P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA(ByRef InCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA
            Return Declarations.P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA(InCBR)
        End Function
        ''' <summary>
        ''' Same signature as the beta shoulder thickness call.
        ''' </summary>
        Public Function P7EMGETFLEXIBLESHOULDERTHICKNESS(ByRef InCBR As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLESHOULDERTHICKNESS
            Return Declarations.P7EMGETFLEXIBLESHOULDERTHICKNESS(InCBR)
        End Function
        ''' <summary>
        ''' Flexible thickness InputOutput structure by reference.
        ''' </summary>
        Public Function P7EMGETFLEXIBLETHICKNESS(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleThicknessParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLETHICKNESS
            Return Declarations.P7EMGETFLEXIBLETHICKNESS(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' Structure overload; the fleet overload follows, and the compiler picks by argument list.
        ''' </summary>
        Public Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strFlexibleThicknessCDF) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLETHICKNESSBETACDF
            Return Declarations.P7EMGETFLEXIBLETHICKNESSBETACDF(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' Fleet overload with no thickness input.
        ''' </summary>
        Public Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InCBRs As Double, ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETFLEXIBLETHICKNESSBETACDF
            Return Declarations.P7EMGETFLEXIBLETHICKNESSBETACDF(InNumberOfVehicles, InVehicleByteArray, InNumberOfSeasons, InGrossWeights, InPasses, InCBRs, InPavementUse, InTrafficArea, InWanderWidth, OutDamages)
        End Function

        ''' <summary>
        ''' Mat allowable gross load with one InputOutput structure.
        ''' </summary>
        Public Function P7EMGETMATAGLBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatAllowableGrossLoadBetaParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETMATAGLBETACRITERIA
            Return Declarations.P7EMGETMATAGLBETACRITERIA(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' Mat allowable passes with one InputOutput structure.
        ''' </summary>
        Public Function P7EMGETMATALLOWABLEPASSESBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatAllowablePassesBetaParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETMATALLOWABLEPASSESBETACRITERIA
            Return Declarations.P7EMGETMATALLOWABLEPASSESBETACRITERIA(InVehicle, InputOutput)
        End Function
        ''' <summary>
        ''' OutCBRReq comes back by reference with the Double.
        ''' </summary>
        Public Function P7EMGETMATTHICKNESSBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strMatThicknessBetaParameters, ByRef OutCBRReq As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETMATTHICKNESSBETACRITERIA
            Return Declarations.P7EMGETMATTHICKNESSBETACRITERIA(InVehicle, InputOutput, OutCBRReq)
        End Function
        ''' <summary>
        ''' Returns an Integer, the one member here that does.
        ''' </summary>
        Public Function P7EMGETNUMBERTIRESFLAGGED(ByRef InVehicle As Structures.strVehicleData, ByRef InFlag As Integer) As Integer Implements IAmAFORTRANCalculator.P7EMGETNUMBERTIRESFLAGGED
            Return Declarations.P7EMGETNUMBERTIRESFLAGGED(InVehicle, InFlag)
        End Function
        ''' <summary>
        ''' Rigid ACN with subgrade k; slope and intercept come back by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDACN(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InSubGradeK As Double, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDACN
            Return Declarations.P7EMGETRIGIDACN(InVehicle, InGrossWeight, InSubGradeK, OutSlope, OutIntercept)
        End Function


        ''' <summary>
        ''' Category code in; slope and intercept come back by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDACNSLOPEINTERCEPT(ByRef InVehicle As Structures.strVehicleData, ByRef InSubgradeCategory As Integer, ByRef OutSlope As Double, ByRef OutIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDACNSLOPEINTERCEPT
            Return Declarations.P7EMGETRIGIDACNSLOPEINTERCEPT(InVehicle, InSubgradeCategory, OutSlope, OutIntercept)
        End Function
        ''' <summary>
        ''' Single Doubles despite the plural names.
        ''' </summary>
        Public Function P7EMGETRIGIDACNSLOPESINTERCEPTS(ByRef InVehicle As Structures.strVehicleData, ByRef OutSlopes As Double, ByRef OutIntercepts As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDACNSLOPESINTERCEPTS
            Return Declarations.P7EMGETRIGIDACNSLOPESINTERCEPTS(InVehicle, OutSlopes, OutIntercepts)
        End Function

        ''' <summary>
        ''' Twenty-four arguments, with seasons before the vehicle byte.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLEGROSSLOADCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InFixWeights As Integer, ByRef InOutAllowableGrossLoads As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InThickness As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef InBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLEGROSSLOADCDF
            Return Declarations.P7EMGETRIGIDALLOWABLEGROSSLOADCDF(InNumberOfVehicles, InNumberOfSeasons, InVehicleByteArray, InFixWeights, InOutAllowableGrossLoads, InPasses, InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, InSubgradeK, InThickness, InBaseType, InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, OutJointSpacing, OutDamages)
        End Function


        ''' <summary>
        ''' Rigid allowable-gross-load InputOutput structure.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLELOAD(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidAllowableGrossLoadParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLELOAD
            Return Declarations.P7EMGETRIGIDALLOWABLELOAD(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' Rigid allowable-passes InputOutput structure.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLEPASSES(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidAllowablePassesParameters) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLEPASSES
            Return Declarations.P7EMGETRIGIDALLOWABLEPASSES(InVehicle, InputOutput)
        End Function

        ''' <summary>
        ''' Twenty-three arguments; joint spacing and damages come back by reference.
        ''' </summary>
        Public Function P7EMGETRIGIDALLOWABLEPASSESCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InFractionPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InThickness As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef inBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDALLOWABLEPASSESCDF
            Return Declarations.P7EMGETRIGIDALLOWABLEPASSESCDF(InNumberOfVehicles, InNumberOfSeasons, InVehicleByteArray, InGrossWeights, InFractionPasses, InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, InSubgradeK, InThickness, InBaseType, InBaseThickness, InBaseCBR, inBaseModulus, InPercentSteel, OutJointSpacing, OutDamages)
        End Function

        ''' <summary>
        ''' Vehicle, allowable gross load and subgrade k, in order.
        ''' </summary>
        Public Function P7EMGETRIGIDPCN1(ByRef InVehicle As Structures.strVehicleData, ByRef InAllowableGrossLoad As Double, ByRef InSubgradeK As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDPCN1
            Return Declarations.P7EMGETRIGIDPCN1(InVehicle, InAllowableGrossLoad, InSubgradeK)
        End Function

        ''' <summary>
        ''' Subgrade k and flexural strength in.
        ''' </summary>
        Public Function P7EMGETRIGIDSHOULDERTHICKNESS(ByRef InSubgradeK As Double, ByRef InFlexuralStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDSHOULDERTHICKNESS
            Return Declarations.P7EMGETRIGIDSHOULDERTHICKNESS(InSubgradeK, InFlexuralStrength)
        End Function
        ''' <summary>
        ''' OutJointSpacing comes back by reference with the Double.
        ''' </summary>
        Public Function P7EMGETRIGIDTHICKNESS(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strRigidThicknessParameters, ByRef OutJointSpacing As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDTHICKNESS
            Return Declarations.P7EMGETRIGIDTHICKNESS(InVehicle, InputOutput, OutJointSpacing)
        End Function
        ''' <summary>
        ''' No InThickness argument, unlike the other rigid fleet forms.
        ''' </summary>
        Public Function P7EMGETRIGIDTHICKNESSCDF(ByRef InNumberOfVehicles As Integer, ByRef InNumberOfSeasons As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InPCCType As Integer, ByRef InTrafficArea As Integer, ByRef InRigidCriteria As Integer, ByRef InPctLoadTransfer As Double, ByRef InModulus As Double, ByRef InPoissonsRatio As Double, ByRef InFlexuralStrength As Double, ByRef InWanderWidth As Double, ByRef InSubgradeK As Double, ByRef InBaseType As Integer, ByRef InBaseThickness As Double, ByRef InBaseCBR As Double, ByRef InBaseModulus As Double, ByRef InPercentSteel As Double, ByRef OutJointSpacing As Double, ByRef OutDamages As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETRIGIDTHICKNESSCDF
            Return Declarations.P7EMGETRIGIDTHICKNESSCDF(InNumberOfVehicles, InNumberOfSeasons, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InPCCType, InTrafficArea, InRigidCriteria, InPctLoadTransfer, InModulus, InPoissonsRatio, InFlexuralStrength, InWanderWidth, InSubgradeK, InBaseType, InBaseThickness, InBaseCBR, InBaseModulus, InPercentSteel, OutJointSpacing, OutDamages)
        End Function
        ''' <summary>
        ''' Returns an Integer category.
        ''' </summary>
        Public Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(ByRef InPavementType As Integer, ByRef InSubgradeStrength As Double) As Integer Implements IAmAFORTRANCalculator.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY
            Return Declarations.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY(InPavementType, InSubgradeStrength)
        End Function

        ''' <summary>
        ''' Both parameters are ByVal, so the caller's variables cannot change.
        ''' </summary>
        Public Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(InPavementType As Integer, InSubgradeStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE
            Return Declarations.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(InPavementType, InSubgradeStrength)
        End Function
        ''' <summary>
        ''' Both parameters are ByVal.
        ''' </summary>
        Public Function P7EMGETSTANDARDWANDERWIDTH(InPavementUse As Integer, InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETSTANDARDWANDERWIDTH
            Return Declarations.P7EMGETSTANDARDWANDERWIDTH(InPavementUse, InTrafficArea)
        End Function
        ''' <summary>
        ''' Same codes as the wander-width call but ByRef.
        ''' </summary>
        Public Function P7EMGETSTANDARDPERCENTLOADTRANSFER(ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETSTANDARDPERCENTLOADTRANSFER
            Return Declarations.P7EMGETSTANDARDPERCENTLOADTRANSFER(InPavementUse, InTrafficArea)
        End Function
        ''' <summary>
        ''' Surface material code in, Double out.
        ''' </summary>
        Public Function P7EMGETSTDFROSTNFACTORS(ByRef InSurfaceMaterialType As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETSTDFROSTNFACTORS
            Return Declarations.P7EMGETSTDFROSTNFACTORS(InSurfaceMaterialType)
        End Function
        ''' <summary>
        ''' Returns a Double plus OutAGLSurf and OutAGLSubg.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDAGLBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadBetaParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDAGLBETACRITERIA
            Return Declarations.P7EMGETUNSURFACEDAGLBETACRITERIA(InVehicle, InputOutput, OutAGLSurf, OutAGLSubg)
        End Function

        ''' <summary>
        ''' Non-beta form with the same two Out values.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDALLOWABLEGROSSLOAD(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadParameters, ByRef OutAGLSurf As Double, ByRef OutAGLSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDALLOWABLEGROSSLOAD
            Return Declarations.P7EMGETUNSURFACEDALLOWABLEGROSSLOAD(InVehicle, InputOutput, OutAGLSurf, OutAGLSubg)
        End Function
        ''' <summary>
        ''' Surface and subgrade passes come back by reference.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDALLOWABLEPASSES(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowablePassesParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDALLOWABLEPASSES
            Return Declarations.P7EMGETUNSURFACEDALLOWABLEPASSES(InVehicle, InputOutput, OutAllowablePassesSurf, OutAllowablePassesSubg)
        End Function
        ''' <summary>
        ''' Beta variant with the same two Out values.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedAllowablePassesBetaParameters, ByRef OutAllowablePassesSurf As Double, ByRef OutAllowablePassesSubg As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA
            Return Declarations.P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA(InVehicle, InputOutput, OutAllowablePassesSurf, OutAllowablePassesSubg)
        End Function
        ''' <summary>
        ''' OutCBRSurf and OutCBRAggregate come back by reference.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDTHICKNESS(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedThicknessParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDTHICKNESS
            Return Declarations.P7EMGETUNSURFACEDTHICKNESS(InVehicle, InputOutput, OutCBRSurf, OutCBRAggregate)
        End Function
        ''' <summary>
        ''' Beta variant with the same two Out CBRs.
        ''' </summary>
        Public Function P7EMGETUNSURFACEDTHICKNESSBETACRITERIA(ByRef InVehicle As Structures.strVehicleData, ByRef InputOutput As Structures.strUnsurfacedThicknessBetaParameters, ByRef OutCBRSurf As Double, ByRef OutCBRAggregate As Double) As Double Implements IAmAFORTRANCalculator.P7EMGETUNSURFACEDTHICKNESSBETACRITERIA
            Return Declarations.P7EMGETUNSURFACEDTHICKNESSBETACRITERIA(InVehicle, InputOutput, OutCBRSurf, OutCBRAggregate)
        End Function
        ''' <summary>
        ''' Category code to value; the reverse of the value-to-category member.
        ''' </summary>
        Public Function P7EMGETVALUESTANDARDSUBGRADECATEGORY(ByRef InPavementType As Integer, ByRef InSubgradeCategory As Integer) As Double Implements IAmAFORTRANCalculator.P7EMGETVALUESTANDARDSUBGRADECATEGORY
            Return Declarations.P7EMGETVALUESTANDARDSUBGRADECATEGORY(InPavementType, InSubgradeCategory)
        End Function
        ''' <summary>
        ''' One ratio in, one Double out.
        ''' </summary>
        Public Function P7EMJOINTSTRESSTRANSFERFACTOR(ByRef InJointDeflectionRatio As Double) As Double Implements IAmAFORTRANCalculator.P7EMJOINTSTRESSTRANSFERFACTOR
            Return Declarations.P7EMJOINTSTRESSTRANSFERFACTOR(InJointDeflectionRatio)
        End Function
        ''' <summary>
        ''' OutSlopeOfDrainagePath comes back by reference.
        ''' </summary>
        Public Function P7EMLENGTHDRAINAGEPATH(ByRef InLengthOfTransverseSlope As Double, ByRef InTransverseSlope As Double, ByRef InLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double Implements IAmAFORTRANCalculator.P7EMLENGTHDRAINAGEPATH
            Return Declarations.P7EMLENGTHDRAINAGEPATH(InLengthOfTransverseSlope, InTransverseSlope, InLongitudinalSlope, OutSlopeOfDrainagePath)
        End Function

        ''' <summary>
        ''' Time, slope, permeability and porosity, in order.
        ''' </summary>
        Public Function P7EMLENGTHDRAINAGEPATHT85(ByRef InTimeFor85PercentDrainage As Double, ByRef InSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InEffectivePorosity As Double) As Double Implements IAmAFORTRANCalculator.P7EMLENGTHDRAINAGEPATHT85
            Return Declarations.P7EMLENGTHDRAINAGEPATHT85(InTimeFor85PercentDrainage, InSlopeOfDrainagePath, InPermeabilityCoefficient, InEffectivePorosity)
        End Function
        ''' <summary>
        ''' Group number, traffic area and base CBR in.
        ''' </summary>
        Public Function P7EMMINIMUMBASETHICKNESS(ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer, ByRef InBaseCbr As Double) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMBASETHICKNESS
            Return Declarations.P7EMMINIMUMBASETHICKNESS(InGroupNumber, InTrafficArea, InBaseCbr)
        End Function
        ''' <summary>
        ''' No parameters; the Double comes straight from Declarations.
        ''' </summary>
        Public Function P7EMMINIMUMSUBBASETHICKNESS() As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMSUBBASETHICKNESS
            Return Declarations.P7EMMINIMUMSUBBASETHICKNESS()
        End Function
        ''' <summary>
        ''' Pavement type ahead of the base-thickness arguments.
        ''' </summary>
        Public Function P7EMMINIMUMSURFACETHICKNESS(ByRef InPavementType As Integer, ByRef InGroupNumber As Integer, ByRef InTrafficArea As Integer, ByRef InBaseCbr As Double) As Double Implements IAmAFORTRANCalculator.P7EMMINIMUMSURFACETHICKNESS
            Return Declarations.P7EMMINIMUMSURFACETHICKNESS(InPavementType, InGroupNumber, InTrafficArea, InBaseCbr)
        End Function

        ''' <summary>
        ''' InOutIndexControlVehicle and the five Out values return by reference.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICFLEXIBLE(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICFLEXIBLE
            Return Declarations.P7EMMIXEDTRAFFICFLEXIBLE(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InFlexibleCriteria, InTrafficArea, InWanderWidth, InCBR, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function
        ''' <summary>
        ''' Rigid mixed traffic with five slab and subgrade inputs in place of CBR.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICRIGID(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InRigidCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InPctLoadTransfer As Double, ByRef InFlexStrength As Double, ByRef InModulus As Double, ByRef InPoissonRatio As Double, ByRef InSubGradeK As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICRIGID
            Return Declarations.P7EMMIXEDTRAFFICRIGID(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InRigidCriteria, InTrafficArea, InWanderWidth, InPctLoadTransfer, InFlexStrength, InModulus, InPoissonRatio, InSubGradeK, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function
        ''' <summary>
        ''' Same signature as the flexible mixed-traffic call.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICUNSURFACED(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICUNSURFACED
            Return Declarations.P7EMMIXEDTRAFFICUNSURFACED(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InFlexibleCriteria, InTrafficArea, InWanderWidth, InCBR, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function
        ''' <summary>
        ''' Mats form with the same signature.
        ''' </summary>
        Public Function P7EMMIXEDTRAFFICMATS(ByRef InNumberOfVehicles As Integer, ByRef InVehicleByteArray As Byte, ByRef InGrossWeights As Double, ByRef InPasses As Double, ByRef InPavementUse As Integer, ByRef InFlexibleCriteria As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InCBR As Double, ByRef InOutIndexControlVehicle As Integer, ByRef OutPassesControllingVehicle As Double, ByRef OutThickness As Double, ByRef OutAllowablePasses As Double, ByRef OutEquivalentPasses As Double, ByRef OutPercentLife As Double) As Double Implements IAmAFORTRANCalculator.P7EMMIXEDTRAFFICMATS
            Return Declarations.P7EMMIXEDTRAFFICMATS(InNumberOfVehicles, InVehicleByteArray, InGrossWeights, InPasses, InPavementUse, InFlexibleCriteria, InTrafficArea, InWanderWidth, InCBR, InOutIndexControlVehicle, OutPassesControllingVehicle, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        End Function
        ''' <summary>
        ''' outCoverageValue comes back by reference.
        ''' </summary>
        Public Function P7EMCALCULATECRACKPROPAGATIONFACTOR(ByRef inVehicle As Structures.strVehicleData, ByRef inPasses As Double, ByRef inPavementType As Integer, ByRef inTrafficArea As Integer, ByRef inSubgradeKValue As Double, ByRef outCoverageValue As Double) As Double Implements IAmAFORTRANCalculator.P7EMCALCULATECRACKPROPAGATIONFACTOR
            Return Declarations.P7EMCALCULATECRACKPROPAGATIONFACTOR(inVehicle, inPasses, inPavementType, inTrafficArea, inSubgradeKValue, outCoverageValue)
        End Function

        ''' <summary>
        ''' One pavement-use code in.
        ''' </summary>
        Public Function P7EMOFFSETSTEPPASSCOVERAGERATIO(ByRef InPavementUse As Integer) As Double Implements IAmAFORTRANCalculator.P7EMOFFSETSTEPPASSCOVERAGERATIO
            Return Declarations.P7EMOFFSETSTEPPASSCOVERAGERATIO(InPavementUse)
        End Function
        ''' <summary>
        ''' InStep comes last, after OutCPRRatio.
        ''' </summary>
        Public Function P7EMPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InGrossWeight As Double, ByRef InPavementUse As Integer, ByRef InPavementType As Integer, ByRef InSigma As Double, ByRef InThickness As Double, ByRef OutCPRRatio As Double, ByRef InStep As Double) As Double Implements IAmAFORTRANCalculator.P7EMPASSCOVERAGERATIO
            Return Declarations.P7EMPASSCOVERAGERATIO(InVehicle, InGrossWeight, InPavementUse, InPavementType, InSigma, InThickness, OutCPRRatio, InStep)
        End Function
        ''' <summary>
        ''' Compressive strength in, Double out.
        ''' </summary>
        Public Function P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH(ByRef InCompressiveStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH
            Return Declarations.P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH(InCompressiveStrength)
        End Function
        ''' <summary>
        ''' Flexural strength in, Double out.
        ''' </summary>
        Public Function P7EMPCCMODULUSFROMFLEXURALSTRENGTH(ByRef InFlexuralStrength As Double) As Double Implements IAmAFORTRANCalculator.P7EMPCCMODULUSFROMFLEXURALSTRENGTH
            Return Declarations.P7EMPCCMODULUSFROMFLEXURALSTRENGTH(InFlexuralStrength)
        End Function
        ''' <summary>
        ''' Ratio in, percentage out.
        ''' </summary>
        Public Function P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO(ByRef InDeflectionRatio As Double) As Double Implements IAmAFORTRANCalculator.P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO
            Return Declarations.P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO(InDeflectionRatio)
        End Function
        ''' <summary>
        ''' Same signature as the airfield pass-coverage call.
        ''' </summary>
        Public Function P7EMROADSPASSCOVERAGERATIO(ByRef InVehicle As Structures.strVehicleData, ByRef InPavementType As Integer, ByRef InTrafficArea As Integer) As Double Implements IAmAFORTRANCalculator.P7EMROADSPASSCOVERAGERATIO
            Return Declarations.P7EMROADSPASSCOVERAGERATIO(InVehicle, InPavementType, InTrafficArea)
        End Function
        ''' <summary>
        ''' Mean and standard deviation of the freezing season length in.
        ''' </summary>
        Public Function P7EMSTDLENGTHFREEZINGSEASON(ByRef InMeanLengthFreezingSeason As Double, ByRef InStdDevLengthFreezingSeason As Double) As Double Implements IAmAFORTRANCalculator.P7EMSTDLENGTHFREEZINGSEASON
            Return Declarations.P7EMSTDLENGTHFREEZINGSEASON(InMeanLengthFreezingSeason, InStdDevLengthFreezingSeason)
        End Function
        ''' <summary>
        ''' Seven Doubles in declared order.
        ''' </summary>
        Public Function P7EMTHICKNESSDRAINAGELAYER(ByRef InInfiltrationCoefficient As Double, ByRef InDesignStormIndex As Double, ByRef InLengthOfDrainagePath As Double, ByRef InLengthOfDesignStorm As Double, ByRef InEffectivePorosity As Double, ByRef InSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double) As Double Implements IAmAFORTRANCalculator.P7EMTHICKNESSDRAINAGELAYER
            Return Declarations.P7EMTHICKNESSDRAINAGELAYER(InInfiltrationCoefficient, InDesignStormIndex, InLengthOfDrainagePath, InLengthOfDesignStorm, InEffectivePorosity, InSlopeOfDrainagePath, InPermeabilityCoefficient)
        End Function
        ''' <summary>
        ''' Porosity, path length, permeability and gradient, in order.
        ''' </summary>
        Public Function P7EMTIME85DRAINAGE(ByRef InEffectivePorosity As Double, ByRef InLengthOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InHydraulicGradientSlope As Double) As Double Implements IAmAFORTRANCalculator.P7EMTIME85DRAINAGE
            Return Declarations.P7EMTIME85DRAINAGE(InEffectivePorosity, InLengthOfDrainagePath, InPermeabilityCoefficient, InHydraulicGradientSlope)
        End Function
        ''' <summary>
        ''' OutL comes back by reference with the Double.
        ''' </summary>
        Public Function P7EMVOLUMETRICLATENTHEATL(ByRef InMaterialType As Integer, ByRef InDryWeight As Double, ByRef InMoisture As Double, ByRef OutL As Double) As Double Implements IAmAFORTRANCalculator.P7EMVOLUMETRICLATENTHEATL
            Return Declarations.P7EMVOLUMETRICLATENTHEATL(InMaterialType, InDryWeight, InMoisture, OutL)
        End Function
        ''' <summary>
        ''' Gross weight with a slope and intercept from the ACN members.
        ''' </summary>
        Public Function P7GETACNGENERIC(ByRef InGrossWeight As Double, ByRef InSlope As Double, ByRef InIntercept As Double) As Double Implements IAmAFORTRANCalculator.P7GETACNGENERIC
            Return Declarations.P7GETACNGENERIC(InGrossWeight, InSlope, InIntercept)

        End Function
        ''' <summary>
        ''' Wander width in, Double out.
        ''' </summary>
        Public Function P7TRAFFICSIGMA(ByRef InWanderWidth As Double) As Double Implements IAmAFORTRANCalculator.P7TRAFFICSIGMA
            Return Declarations.P7TRAFFICSIGMA(InWanderWidth)
        End Function
        ''' <summary>
        ''' ByVal arrays still expose their elements to Declarations; the four indexes come back by
        ''' reference.
        ''' </summary>
        Public Sub P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA(ByRef pavementType As Integer, ByRef numberVehicles As Integer, ByRef numberSeasons As Integer, ByRef vehicles As Byte, ByVal cdf1(,,) As Double, ByVal cdf2(,,) As Double, ByRef iOffset As Integer, ByRef iVehicle As Integer, ByRef iSeason As Integer, ByRef iCDF As Integer) Implements IAmAFORTRANCalculator.P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA
            Declarations.P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA(pavementType, numberVehicles, numberSeasons, vehicles, cdf1, cdf2, iOffset, iVehicle, iSeason, iCDF)
        End Sub

        ''' <summary>
        ''' yearsPavementAge is the only ByVal argument.
        ''' </summary>
        Public Sub P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME(ByRef PavementData As Structures.strAPELowVolumeFlexiblePavement, ByRef iFacilityType As Integer, ByRef iTrafficArea As Integer, ByRef degfPavementSurfaceTemperature As Double, ByRef degfFiveDayMeanAirTemperature As Double, ByRef kipsISM As Double, yearsPavementAge As Double) Implements IAmAFORTRANCalculator.P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME
            Declarations.P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME(PavementData, iFacilityType, iTrafficArea, degfPavementSurfaceTemperature, degfFiveDayMeanAirTemperature, kipsISM, yearsPavementAge)
        End Sub

        ''' <summary>
        ''' Pavement structure and AASHTO parameters by reference.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT(ByRef pavementStructure As Structures.strDesignFlexiblePavement, ByRef aashtoParameters As Structures.strDesignAASHTOFlexibleParameters) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT
            Return Declarations.P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT(pavementStructure, aashtoParameters)
        End Function

        ''' <summary>
        ''' Rigid AASHTO ESAL estimate from the parameter structure alone.
        ''' </summary>
        Public Function P7EMESTIMATEAASHTOESALRIGIDPAVEMENT(ByRef aashtoParameters As Structures.strDesignAASHTORigidParameters) As Double Implements IAmAFORTRANCalculator.P7EMESTIMATEAASHTOESALRIGIDPAVEMENT
            Return Declarations.P7EMESTIMATEAASHTOESALRIGIDPAVEMENT(aashtoParameters)
        End Function
    End Class

End Class
