' Declares the managed entry points into one native engineering library so the rest of the
' assembly can call its routines as ordinary shared methods. Each declaration binds one method to
' one exported name with the Cdecl convention. The runtime loads the library and looks up that
' name on the first call, so a missing file or export surfaces as an exception at that call rather
' than at startup. Most data crosses by address: Int32 and Double scalars, records from
' Structures, and the first elements of buffers are passed ByRef, so the native code can read them
' and write back into the caller's variables.
Imports System.Runtime.InteropServices

''' <summary>
''' Members of a Module are shared, and every declaration here is Friend, so code anywhere in this
''' assembly can call them unqualified while nothing outside it can. All of them name the same
''' relative library path. The loader therefore resolves the file once through its normal search
''' order, and every later entry binds into that one loaded image. The library's bitness must match
''' the process, or the first call fails with BadImageFormatException.
''' </summary>
Public Module Declarations
   
    ''' <summary>
    ''' PavementType and ConsiderDrainage are passed by value and every other argument by address,
    ''' and this must mirror the export exactly. Flipping either mode hands the native side a number
    ''' where it reads a pointer, or the reverse, and it then touches the wrong memory instead of
    ''' failing with a clear error. InVehicleByteArray is a single Byte by reference, so to hand
    ''' over a whole byte buffer a caller passes its first element and the native code reads on from
    ''' that address. Layer, iService and iServicePavement are ByRef, so anything written to them
    ''' shows up in the caller's variables.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTLAYERPROPERTIESLED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTLAYERPROPERTIESLED( _
          ByRef InLayerType As Int32, _
          ByRef NumberVehicles As Int32, _
          ByRef InVehicleByteArray As Byte, _
          ByRef Layer As Structures.strDesignLELayer, _
          ByRef FacilityType As Int32, _
          ByRef TrafficArea As Int32, _
          ByVal PavementType As Int32, _
          ByVal ConsiderDrainage As Int32, _
          ByRef iService As Int32, _
          ByRef iServicePavement As Int32)
    End Sub

    ''' <summary>
    ''' Three Int32 codes and a Structures.strCompactionPavement, all passed by address. The
    ''' marshaler builds the native view of the record from its declared fields, so their order,
    ''' types and packing must match what the export expects; a mismatch raises no error but shifts
    ''' every later field. Passing a literal for one of the codes is allowed, because VB copies it
    ''' into a hidden temporary, but anything the native side writes into that temporary is lost.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMAIRFIELDPAVEMENTLAYERSPERCENTCOMPACTION( _
        ByRef service As Int32, _
        ByRef standardTrafficType As Int32, _
        ByRef trafficArea As Int32, _
        ByRef Pavement As Structures.strCompactionPavement)
    End Sub

    ''' <summary>
    ''' Road counterpart of the call above: one Double by address takes the place of the three
    ''' integer codes, and the same strCompactionPavement type is handed over by address. Any change
    ''' to that record's layout must therefore keep both exports working.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMROADPAVEMENTLAYERSPERCENTCOMPACTION( _
       ByRef AASHTOESAL As Double, _
       ByRef Pavement As Structures.strCompactionPavement)
    End Sub

    ''' <summary>
    ''' All nine arguments travel by address here, including PavementType and iConsiderDrainage,
    ''' which the layer-properties call above takes by value. Each declaration mirrors its own
    ''' export, so the passing modes must not be copied from one to the other. Being a Sub, this
    ''' routine can only report results by writing through its ByRef arguments, chiefly the
    ''' strDesignLEDefaultPavement record.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTLAYEREDELASTICPAVEMENTSTRUCTURE( _
       ByRef NumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef Pavement As Structures.strDesignLEDefaultPavement, _
       ByRef FaciltyType As Int32, _
       ByRef TrafficArea As Int32, _
       ByRef PavementType As Int32, _
       ByRef iConsiderDrainage As Int32, _
       ByRef iService As Int32, _
       ByRef iServicePavement As Int32)
    End Sub

    ''' <summary>
    ''' Takes three result records of the same strDesignFlexibleResult type in a row, each by
    ''' address. A caller must pass three distinct variables: passing one variable three times gives
    ''' the native code a single shared block, and whatever it writes for a later result would
    ''' overwrite an earlier one.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMSTANDARDDESIGNFLEXIBLESHOULDER", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMSTANDARDDESIGNFLEXIBLESHOULDER( _
       ByRef Pavement As Structures.strDesignFlexiblePavement, _
       ByRef Analysis As Structures.strDesignFlexibleAnalysis, _
       ByRef ResultsNonFrost As Structures.strDesignFlexibleResult, _
       ByRef ResultsRSS As Structures.strDesignFlexibleResult, _
       ByRef ResultsLSFP As Structures.strDesignFlexibleResult)
    End Sub

    ''' <summary>
    ''' Rigid counterpart with a single strDesignRigidResult. Unlike P7EMDESIGNSTANDARDRIGID further
    ''' down, its parameter list holds no strVehicleData, only the pavement, analysis and result
    ''' records.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDRIGIDSHOULDER", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDESIGNSTANDARDRIGIDSHOULDER( _
       ByRef Pavement As Structures.strDesignRigidPavement, _
       ByRef Analysis As Structures.strDesignRigidAnalysis, _
       ByRef Results As Structures.strDesignRigidResult)
    End Sub

    ''' <summary>
    ''' Passes, like VehicleByteArray, is a single element by address. Passing the first element of
    ''' a Double array gives the native code the elements that follow it; passing a lone variable
    ''' gives it exactly one readable value. This variant has no facility or traffic-area code, and
    ''' ConsiderDrainage and Service are the only integer switches after the pavement record.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREROADS( _
      ByRef NumberVehicles As Int32, _
      ByRef VehicleByteArray As Byte, _
      ByRef Passes As Double, _
      ByRef Pavement As Structures.strDesignFlexiblePavement, _
      ByRef ConsiderDrainage As Int32, _
      ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' Shares its parameter order with the rigid, shoulder, AC-over-AC and PCC variants below:
    ''' vehicle count, vehicle buffer, output record, facility code, traffic-area code, drainage
    ''' switch, service code. Only the export name and the output record type differ, so a caller
    ''' can move between them by changing just those two things.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTURE( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, _
       ByRef iFacilityType As Int32, _
       ByRef TrafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' The output record is a strDesignRigidPavement written back into the caller's own variable
    ''' through its address. A caller that needs the variable's earlier contents must copy them
    ''' before the call.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTURE( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignRigidPavement, _
       ByRef iFacilityType As Int32, _
       ByRef trafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' Shorter than the flexible and rigid defaults: after the output record come only the facility
    ''' code and the drainage switch, with no traffic-area or service code. The record is a
    ''' strDesignUnsurfacedPavement, the same type the unsurfaced default below takes.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTMATSURFACEDPAVEMENTSTRUCTURE( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignUnsurfacedPavement, _
       ByRef iFacilityType As Int32, _
       ByRef ConsiderDrainage As Int32)
    End Sub

    ''' <summary>
    ''' Flexible-shoulder variant with the same seven-argument shape and strDesignFlexiblePavement
    ''' output as the plain flexible default above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTFLEXIBLESHOULDERPAVEMENTSTRUCTURE( _
    ByRef InNumberVehicles As Int32, _
    ByRef InVehicleByteArray As Byte, _
    ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, _
    ByRef iFacilityType As Int32, _
    ByRef trafficAreaID As Int32, _
    ByRef ConsiderDrainage As Int32, _
    ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' Rigid-shoulder variant that mirrors the rigid default above argument for argument, including
    ''' the strDesignRigidPavement output.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTRIGIDSHOULDERPAVEMENTSTRUCTURE( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignRigidPavement, _
       ByRef iFacilityType As Int32, _
       ByRef trafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this export takes Service and FacilityType first, then the vehicle
    ''' count and buffer, with ConsiderDrainage last. Both leading codes are ByRef Int32, so
    ''' swapping them compiles silently and passes each code where the other is read.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTUNSURFACEDPAVEMENTSTRUCTURE( _
       ByRef Service As Int32, _
       ByRef FacilityType As Int32, _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignUnsurfacedPavement, _
       ByRef ConsiderDrainage As Int32)
    End Sub

    ''' <summary>
    ''' AC-over-AC variant of the flexible default, with the same argument order and
    ''' strDesignFlexiblePavement output.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTFLEXIBLEPAVEMENTSTRUCTUREACOVERAC( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignFlexiblePavement, _
       ByRef iFacilityType As Int32, _
       ByRef trafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' AC-over-PCC variant. Its output record is a strDesignRigidPavement, not the flexible
    ''' structure used by the AC-over-AC call above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREACOVERPCC( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignRigidPavement, _
       ByRef iFacilityType As Int32, _
       ByRef trafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' PCC-over-AC variant. It also writes a strDesignRigidPavement and keeps the shared
    ''' seven-argument order.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignRigidPavement, _
       ByRef iFacilityType As Int32, _
       ByRef trafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' PCC-over-PCC variant, with the same shape as the three declarations before it.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC( _
       ByRef InNumberVehicles As Int32, _
       ByRef InVehicleByteArray As Byte, _
       ByRef OutPavementStructure As Structures.strDesignRigidPavement, _
       ByRef iFacilityType As Int32, _
       ByRef trafficAreaID As Int32, _
       ByRef ConsiderDrainage As Int32, _
       ByRef Service As Int32)
    End Sub

    ''' <summary>
    ''' Returns its value directly as a Double. Both integer codes go by address, so a caller can
    ''' still pass expressions or literals: VB copies each into a hidden temporary, passes that
    ''' address, and discards any change the native side makes to it.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMSTANDARDVALUESCIFAILURECRITERION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMSTANDARDVALUESCIFAILURECRITERION( _
       ByRef iFailureCriterion As Int32, _
       ByRef iService As Int32) As Double
    End Function

    ''' <summary>
    ''' Depths is declared as a ByRef array, not as a single Double by reference or as a ByVal array
    ''' as elsewhere in this module. The marshaler treats these three forms differently, so
    ''' switching this declaration to another form also requires a matching change on the native
    ''' side.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMHELIPORTSDEPTHSCOMPACTION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMHELIPORTSDEPTHSCOMPACTION( _
       ByRef AirfieledType As Int32, _
       ByRef SoilType As Int32, _
       ByRef Depths() As Double)
    End Sub

    ''' <summary>
    ''' Takes one strVehicleData record per call instead of the vehicle count and byte buffer used
    ''' by the mixed-traffic defaults. The other seven arguments are Int32 codes and one Double, all
    ''' by address, and the answer comes back as the Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETMINIMUMLAYERTHICKNESSAIRFIELDS( _
      ByRef iLayerType As Int32, _
      ByRef Vehicle As Structures.strVehicleData, _
      ByRef iTrafficArea As Int32, _
      ByRef BaseCBR As Double, _
      ByRef iService As Int32, _
      ByRef iServicePavement As Int32, _
      ByRef iPavementType As Int32, _
      ByRef iSubgradeMaterialType As Int32) As Double
    End Function

    ''' <summary>
    ''' Roads counterpart that needs no vehicle record. ESALS, BaseCBR and MaximumTirePressure are
    ''' Doubles, iLayerType and iStructural are Int32 codes, all passed by address, and the
    ''' thickness is the Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETMINIMUMLAYERTHICKNESSROADS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETMINIMUMLAYERTHICKNESSROADS( _
       ByRef iLayerType As Int32, _
       ByRef ESALS As Double, _
       ByRef BaseCBR As Double, _
       ByRef MaximumTirePressure As Double, _
       ByRef iStructural As Int32) As Double
    End Function

    ''' <summary>
    ''' Grossweights, Passes, cdf1 and cdf2 are ByVal arrays of Double. The marshaler pins such
    ''' blittable arrays and passes the address of their first element, so the native code works in
    ''' the caller's own storage and anything it writes there is visible after return. .NET lays out
    ''' multidimensional arrays with the last index varying fastest, so the caller's index order
    ''' must match how the native code walks them. No bounds are passed; only NumberVehicles and
    ''' NumberSeasons tell the native side how far to go.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDESIGNLAYEREDELASTIC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDESIGNLAYEREDELASTIC( _
       ByRef NumberVehicles As Int32, _
       ByRef Vehicles As Byte, _
       ByRef NumberSeasons As Int32, _
       ByVal Grossweights(,) As Double, _
       ByVal Passes(,) As Double, _
       ByRef Pavement As Structures.strDesignLEPavement, _
       ByRef Analysis As Structures.strDesignLEAnalysis, _
       ByVal cdf1(,,) As Double, _
       ByVal cdf2(,,) As Double, _
       ByRef AASHTOEstimatedESALs As Double)
    End Sub

    ''' <summary>
    ''' Single-vehicle conversion that returns a Double from one strVehicleData plus GrossWeight,
    ''' Passes and CBR, all four passed by address.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSFLEXIBLE( _
       ByRef vehicle As Structures.strVehicleData, _
       ByRef GrossWeight As Double, _
       ByRef Passes As Double, _
       ByRef CBR As Double) As Double
    End Function

    ''' <summary>
    ''' Rigid counterpart of the call above. After the vehicle, weight and passes come iCriteria and
    ''' five Doubles: load transfer, flexural strength, modulus, Poisson's ratio and subgrade K, in
    ''' that fixed order. Because they share a type, a transposed pair compiles and silently changes
    ''' the answer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEEQUIVALENTVEHICLEPCASEESALSRIGID( _
        ByRef vehicle As Structures.strVehicleData, _
        ByRef GrossWeight As Double, _
        ByRef Passes As Double, _
        ByRef iCriteria As Int32, _
        ByRef PctLoadTransfer As Double, _
        ByRef FlexStrength As Double, _
        ByRef Modulus As Double, _
        ByRef PoissonRatio As Double, _
        ByRef SubgradeK As Double) As Double
    End Function

    ''' <summary>
    ''' Mixes two buffer styles: Vehicles is one Byte by reference, so the caller passes a buffer's
    ''' first element, while passes() is a ByRef array. No length travels with either apart from
    ''' NumberOfVehicles, and the estimate comes back as the Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMESTIMATEAASHTOESALSFLEXIBLE( _
    ByRef NumberOfVehicles As Int32, _
    ByRef Vehicles As Byte, _
    ByRef passes() As Double, _
    ByRef SubgradeCBR As Double) As Double
    End Function

    ''' <summary>
    ''' Rigid counterpart with FlexuralStrength and SubgradeK in place of SubgradeCBR. The same two
    ''' buffer styles apply to Vehicles and passes().
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSRIGID", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMESTIMATEAASHTOESALSRIGID( _
    ByRef NumberOfVehicles As Int32, _
    ByRef Vehicles As Byte, _
    ByRef passes() As Double, _
    ByRef FlexuralStrength As Double, _
    ByRef SubgradeK As Double) As Double
    End Function

    ''' <summary>
    ''' Per-vehicle form that takes one strVehicleData, a gross weight and a passes count as single
    ''' Doubles, instead of the vehicle buffer and passes array.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMESTIMATEAASHTOESALSFLEXIBLEVEHICLE( _
    ByRef vehicle As Structures.strVehicleData, _
    ByRef grossWeight As Double, _
    ByRef passes As Double, _
    ByRef SubgradeCBR As Double) As Double
    End Function

    ''' <summary>
    ''' Rigid per-vehicle form, with FlexuralStrength and SubgradeK following the passes.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALSRIGIDVEHICLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMESTIMATEAASHTOESALSRIGIDVEHICLE( _
    ByRef vehicle As Structures.strVehicleData, _
    ByRef grossWeight As Double, _
    ByRef passes As Double, _
    ByRef FlexuralStrength As Double, _
    ByRef SubgradeK As Double) As Double
    End Function


    '-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Flexible
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDESIGNSTANDARDFLEXIBLE( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InPavementStructure As Structures.strDesignFlexiblePavement, _
        ByRef InAnalysisStructure As Structures.strDesignFlexibleAnalysis, _
        ByRef OutResultsNonFrostStructure As Structures.strDesignFlexibleResult, _
        ByRef OutResultsRSStructure As Structures.strDesignFlexibleResult, _
        ByRef OutResultsLSFPStructure As Structures.strDesignFlexibleResult)
    End Sub

    '-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Rigid 
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDRIGID", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDESIGNSTANDARDRIGID( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InPavementStructure As Structures.strDesignRigidPavement, _
        ByRef InAnalysisStructure As Structures.strDesignRigidAnalysis, _
        ByRef OutResultsStructure As Structures.strDesignRigidResult)
    End Sub


    '-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Unsurfaced
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDUNSURFACED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDESIGNSTANDARDUNSURFACED( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InPavementStructure As Structures.strDesignUnsurfacedPavement, _
        ByRef InAnalysisStructure As Structures.strDesignUnsurfacedAnalysis, _
        ByRef OutResultsStructure As Structures.strDesignUnsurfacedResult)
    End Sub

    '-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Matting
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDESIGNSTANDARDMATSURFACED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDESIGNSTANDARDMATSURFACED( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InPavementStructure As Structures.strDesignUnsurfacedPavement, _
        ByRef InAnalysisStructure As Structures.strDesignMatAnalysis, _
        ByRef OutResultsStructure As Structures.strDesignMatResult)
    End Sub

    ''' <summary>
    ''' InDesignPavementType is read by address. OutMaxNumberLayers is also passed by address, so
    ''' any count the native code stores there lands in the caller's variable.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETLAYERGRIDPROPERTIESFORDESIGNTYPES( _
       ByRef InDesignPavementType As Int32, _
       ByRef OutMaxNumberLayers As Int32, _
       ByVal LayerGridProperties As Structures.DesignFlexibleLayerGridProperties)
    End Sub

    ''' <summary>
    ''' Flexible layer defaults. Traffic area, vehicle count, vehicle buffer (the first element of a
    ''' byte buffer), service flag and layer type come first, then one
    ''' strDesignFlexiblePavementLayer by address for the native code to write into.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETLAYERDEFAULTSFLEXIBLE( _
        ByRef InTrafficArea As Int32, _
        ByRef InNumberVehicles As Int32, _
        ByRef InVehicles As Byte, _
        ByRef InIsService As Int32, _
        ByRef LayerType As Int32, _
        ByRef myLayer As Structures.strDesignFlexiblePavementLayer)
    End Sub


    ''' <summary>
    ''' Rigid form with the same argument order, writing into a strDesignRigidPavementLayer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSRIGID", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETLAYERDEFAULTSRIGID( _
        ByRef InTrafficArea As Int32, _
        ByRef InNumberVehicles As Int32, _
        ByRef InVehicles As Byte, _
        ByRef InIsService As Int32, _
        ByRef LayerType As Int32, _
        ByRef myLayer As Structures.strDesignRigidPavementLayer)

    End Sub

    ''' <summary>
    ''' Unsurfaced form with no traffic-area argument, so the list starts at the vehicle count. The
    ''' record is a strDesignUnsurfacedPavementLayer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSUNSURFACED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETLAYERDEFAULTSUNSURFACED( _
        ByRef InNumberVehicles As Int32, _
        ByRef InVehicles As Byte, _
        ByRef InIsService As Int32, _
        ByRef LayerType As Int32, _
        ByRef myLayer As Structures.strDesignUnsurfacedPavementLayer)

    End Sub


    ''' <summary>
    ''' Mat form, shaped like the unsurfaced one above but taking a strDesignMatPavementLayer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETLAYERDEFAULTSMAT", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETLAYERDEFAULTSMAT( _
        ByRef InNumberVehicles As Int32, _
        ByRef InVehicles As Byte, _
        ByRef InIsService As Int32, _
        ByRef LayerType As Int32, _
        ByRef myLayer As Structures.strDesignMatPavementLayer)

    End Sub

    ''' <summary>
    ''' IDControllingVehicle is a ByRef String. With no CharSet on the attribute it is marshaled as
    ''' ANSI text. Because it is ByRef, the marshaler builds a new managed string from what the
    ''' native side leaves behind and stores it in the caller's variable. A caller therefore reads
    ''' the identifier from that variable after the call, while the thickness arrives as the Double
    ''' result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMINIMUMASPHALTTHICKNESSESMIXVEHICLES( _
        ByRef InNumberVehicles As Int32, _
        ByRef InVehicleByteArray As Byte, _
        ByRef iService As Int32, _
        ByRef TrafficAreaID As Int32, _
        ByRef BaseCBR As Double, _
        ByRef IDControllingVehicle As String) As Double
    End Function

    ''' <summary>
    ''' Needs only a layer-type code and returns a Double, so it can be called before any vehicle or
    ''' pavement data exists.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETCONSTRUCTIBLEMINIMUMTHICKNESS( _
        ByRef LayerType As Int32) As Double
    End Function

    ''' <summary>
    ''' PCCThickness is passed by address. The declaration is a Sub with no return value, so any
    ''' result can only come back through the strDowelsRequirements record or the thickness
    ''' variable.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPCCDOWELREQUIREMENTS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMPCCDOWELREQUIREMENTS( _
        ByRef PCCThickness As Double, _
        ByRef Dowels As Structures.strDowelsRequirements)
    End Sub

    ''' <summary>
    ''' Joint counterpart. The thickness, thickness-type code, layer-type code and PercentSteel come
    ''' before the strJointRequirements record, which is last. Being a Sub, it reports only through
    ''' its ByRef arguments.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPCCJOINTREQUIREMENTS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMPCCJOINTREQUIREMENTS( _
    ByRef PCCTHICKNESS As Double, _
    ByRef PCCThicknessType As Int32, _
    ByRef PCCLayerType As Int32, _
    ByRef PercentSteel As Double, _
    ByRef Joint As Structures.strJointRequirements)
    End Sub

    ''' <summary>
    ''' Base-layer counterpart of the asphalt call above, with iPavement, iLayerType and
    ''' SubgradeMaterialType added. IDControllingVehicle follows the same ByRef ANSI string rules,
    ''' and the thickness is the Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMINIMUBASETHICKNESSESMIXVEHICLES", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMINIMUBASETHICKNESSESMIXVEHICLES( _
        ByRef InNumberVehicles As Int32, _
        ByRef InVehicleByteArray As Byte, _
        ByRef iService As Int32, _
        ByRef iPavement As Int32, _
        ByRef TrafficAreaID As Int32, _
        ByRef BaseCBR As Double, _
        ByRef iLayerType As Int32, _
        ByRef SubgradeMaterialType As Int32, _
        ByRef IDControllingVehicle As String) As Double
    End Function
    ''' <summary>
    ''' Takes a pavement record and a strDesignAASHTOFlexibleParameters record, both by address, and
    ''' returns its estimate as a Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMESTIMATEAASHTOESALFLEXIBLEPAVEMENT(ByRef pavementStructure As Structures.strDesignFlexiblePavement, ByRef aashtoParameters As Structures.strDesignAASHTOFlexibleParameters) As Double
    End Function
    ''' <summary>
    ''' The rigid form needs only the strDesignAASHTORigidParameters record; no pavement structure
    ''' is passed.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEAASHTOESALRIGIDPAVEMENT", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMESTIMATEAASHTOESALRIGIDPAVEMENT(ByRef aashtoParameters As Structures.strDesignAASHTORigidParameters) As Double
    End Function

    '-------------------------------Flexible Single Ve
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMFASSIVALUE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMFASSIVALUE( _
        ByRef InFrostCode As Int32) As Double
    End Function

    ''' <summary>
    ''' InputOutput is one strFlexibleThicknessParameters record passed by address. The native
    ''' routine can read its fields and write fields back into the caller's copy, in addition to
    ''' returning a Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLETHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLETHICKNESS( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strFlexibleThicknessParameters) As Double
    End Function

    ''' <summary>
    ''' Same two-argument shape, with a strFlexibleThicknessCDF record as InputOutput that can be
    ''' updated in place.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLETHICKNESSBETACDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLETHICKNESSBETACDF( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strFlexibleThicknessCDF) As Double
    End Function

    'flexible alow
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEGROSSLOAD", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEALLOWABLEGROSSLOAD( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strFlexibleAllowableGrossLoadParameters) As Double
    End Function


    ''' <summary>
    ''' Passes counterpart with a strFlexibleAllowablePassesParameters record, which is read and
    ''' written through its address.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEPASSES", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEALLOWABLEPASSES( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strFlexibleAllowablePassesParameters) As Double
    End Function

    '----------

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEREQUIREDCBR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEREQUIREDCBR( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strFlexibleRequiredCBRParameters) As Double
    End Function

    ''' <summary>
    ''' Returns a Double and can also write OutSlope and OutIntercept through their addresses, so
    ''' one call gives the caller three values. InGrossWeight and InCBR are passed by address too.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEACN", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEACN( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InCBR As Double, _
        ByRef OutSlope As Double, _
        ByRef OutIntercept As Double) As Double
    End Function

    ''' <summary>
    ''' Takes a vehicle, an allowable gross load and a CBR and returns a Double. Unlike the call
    ''' above, it has no slope or intercept outputs.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEPCN1", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEPCN1( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InAllowableGrossLoad As Double, _
        ByRef InCbr As Double) As Double
    End Function

    ''' <summary>
    ''' Takes an Int32 subgrade category instead of a CBR value. Like P7EMGETFLEXIBLEACN, it hands
    ''' back OutSlope and OutIntercept by address alongside its Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEACNSLOPEINTERCEPT", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEACNSLOPEINTERCEPT( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InSubgradeCategory As Int32, _
        ByRef OutSlope As Double, _
        ByRef OutIntercept As Double) As Double
    End Function

    ''' <summary>
    ''' OutSlopes and OutIntercepts are single Doubles by address even though their names are
    ''' plural. To receive more than one value, a caller passes the first element of each array and
    ''' the native code writes onward from there, so each array must be long enough for every value
    ''' written.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEACNSLOPESINTERCEPTS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEACNSLOPESINTERCEPTS( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef OutSlopes As Double, _
        ByRef OutIntercepts As Double) As Double
    End Function

    ''' <summary>
    ''' Needs only a CBR and returns a Double; no vehicle or traffic data is involved.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLESHOULDERTHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLESHOULDERTHICKNESS( _
              ByRef InCBR As Double) As Double
    End Function

    '-------------------------------Flexible Mixed traffic
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICFLEXIBLE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMIXEDTRAFFICFLEXIBLE( _
            ByRef InNumberOfVehicles As Int32, _
            ByRef InVehicleByteArray As Byte, _
            ByRef InGrossWeights As Double, _
            ByRef InPasses As Double, _
            ByRef InPavementUse As Int32, _
            ByRef InFlexibleCriteria As Int32, _
            ByRef InTrafficArea As Int32, _
            ByRef InWanderWidth As Double, _
            ByRef InCBR As Double, _
            ByRef InOutIndexControlVehicle As Int32, _
            ByRef OutPassesControllingVehicle As Double, _
            ByRef OutThickness As Double, _
            ByRef OutAllowablePasses As Double, _
            ByRef OutEquivalentPasses As Double, _
            ByRef OutPercentLife As Double) As Double

    End Function

    '------------------------------ Flexible parametric -------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLETHICKNESSBETACDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLETHICKNESSBETACDF(ByRef InNumberOfVehicles As Int32, _
                                         ByRef InVehicleByteArray As Byte, _
                                         ByRef InNumberOfSeasons As Int32, _
                                         ByRef InGrossWeights As Double, _
                                         ByRef InPasses As Double, _
                                         ByRef InCBRs As Double, _
                                         ByRef InPavementUse As Int32, _
                                         ByRef InTrafficArea As Int32, _
                                         ByRef InWanderWidth As Double, _
                                         ByRef OutDamages As Double) As Double

    End Function

    ''' <summary>
    ''' InOutAllowableGrossLoads and OutDamages are single Doubles by address, so the caller passes
    ''' the first element of arrays. The native side can read the loads from that storage and write
    ''' updated loads and damages back into it. InFixWeights is an Int32 switch. Unlike the rigid
    ''' CDF calls below, the vehicle buffer comes before the season count here.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF(ByRef InNumberOfVehicles As Int32, _
                                         ByRef InVehicleByteArray As Byte, _
                                         ByRef InFixWeights As Int32, _
                                         ByRef InNumberOfSeasons As Int32, _
                                         ByRef Passes As Double, _
                                         ByRef InCBRs As Double, _
                                         ByRef InPavementUse As Int32, _
                                         ByRef InTrafficArea As Int32, _
                                         ByRef InWanderWidth As Double, _
                                         ByRef InThickness As Double, _
                                         ByRef InOutAllowableGrossLoads As Double, _
                                         ByRef OutDamages As Double) As Double

    End Function

    ''' <summary>
    ''' Passes variant with InFractionOfPasses in place of gross loads. InGrossWeights,
    ''' InFractionOfPasses, InCBRs and OutDamages must likewise be first elements of arrays whenever
    ''' more than one value is involved.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF(ByRef InNumberOfVehicles As Int32, _
                                         ByRef InVehicleByteArray As Byte, _
                                         ByRef InNumberOfSeasons As Int32, _
                                         ByRef InGrossWeights As Double, _
                                         ByRef InFractionOfPasses As Double, _
                                         ByRef InCBRs As Double, _
                                         ByRef InPavementUse As Int32, _
                                         ByRef InTrafficArea As Int32, _
                                         ByRef InWanderWidth As Double, _
                                         ByRef InThickness As Double, _
                                         ByRef OutDamages As Double) As Double
    End Function

    ''' <summary>
    ''' Takes one CBR by address and returns a Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA(ByRef InCBR As Double) As Double
    End Function
    '-----------------------------Rigid single vehicle parametric-------------------------------------------

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDTHICKNESSCDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDTHICKNESSCDF( _
                ByRef InNumberOfVehicles As Int32, _
                ByRef InNumberOfSeasons As Int32, _
                ByRef InVehicleByteArray As Byte, _
                ByRef InGrossWeights As Double, _
                ByRef InPasses As Double, _
                ByRef InPavementUse As Int32, _
                ByRef InPCCType As Int32, _
                ByRef InTrafficArea As Int32, _
                ByRef InRigidCriteria As Int32, _
                ByRef InPctLoadTransfer As Double, _
                ByRef InModulus As Double, _
                ByRef InPoissonsRatio As Double, _
                ByRef InFlexuralStrength As Double, _
                ByRef InWanderWidth As Double, _
                ByRef InSubgradeK As Double, _
                ByRef InBaseType As Int32, _
                ByRef InBaseThickness As Double, _
                ByRef InBaseCBR As Double, _
                ByRef InBaseModulus As Double, _
                ByRef InPercentSteel As Double, _
                ByRef OutJointSpacing As Double, _
                ByRef OutDamages As Double) As Double
    End Function

    ''' <summary>
    ''' Twenty-four positional arguments, most of them Doubles, so a transposed pair compiles and
    ''' silently changes the result; named arguments in the call guard against that.
    ''' InNumberOfSeasons comes before InVehicleByteArray here, the reverse of the flexible CDF
    ''' calls above. InOutAllowableGrossLoads and OutDamages take the first element of caller-owned
    ''' arrays, and OutJointSpacing returns through its address.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLEGROSSLOADCDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDALLOWABLEGROSSLOADCDF( _
                ByRef InNumberOfVehicles As Int32, _
                ByRef InNumberOfSeasons As Int32, _
                ByRef InVehicleByteArray As Byte, _
                ByRef InFixWeights As Int32, _
                ByRef InOutAllowableGrossLoads As Double, _
                ByRef InPasses As Double, _
                ByRef InPavementUse As Int32, _
                ByRef InPCCType As Int32, _
                ByRef InTrafficArea As Int32, _
                ByRef InRigidCriteria As Int32, _
                ByRef InPctLoadTransfer As Double, _
                ByRef InModulus As Double, _
                ByRef InPoissonsRatio As Double, _
                ByRef InFlexuralStrength As Double, _
                ByRef InWanderWidth As Double, _
                ByRef InSubgradeK As Double, _
                ByRef InThickness As Double, _
                ByRef InBaseType As Int32, _
                ByRef InBaseThickness As Double, _
                ByRef InBaseCBR As Double, _
                ByRef InBaseModulus As Double, _
                ByRef InPercentSteel As Double, _
                ByRef OutJointSpacing As Double, _
                ByRef OutDamages As Double) As Double
    End Function

    ''' <summary>
    ''' Twenty-three arguments. The allowable-passes form drops InFixWeights, and InGrossWeights and
    ''' InFractionPasses take the places of InOutAllowableGrossLoads and InPasses. The season count
    ''' again comes before the vehicle buffer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLEPASSESCDF", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDALLOWABLEPASSESCDF( _
                ByRef InNumberOfVehicles As Int32, _
                ByRef InNumberOfSeasons As Int32, _
                ByRef InVehicleByteArray As Byte, _
                ByRef InGrossWeights As Double, _
                ByRef InFractionPasses As Double, _
                ByRef InPavementUse As Int32, _
                ByRef InPCCType As Int32, _
                ByRef InTrafficArea As Int32, _
                ByRef InRigidCriteria As Int32, _
                ByRef InPctLoadTransfer As Double, _
                ByRef InModulus As Double, _
                ByRef InPoissonsRatio As Double, _
                ByRef InFlexuralStrength As Double, _
                ByRef InWanderWidth As Double, _
                ByRef InSubgradeK As Double, _
                ByRef InThickness As Double, _
                ByRef InBaseType As Int32, _
                ByRef InBaseThickness As Double, _
                ByRef InBaseCBR As Double, _
                ByRef inBaseModulus As Double, _
                ByRef InPercentSteel As Double, _
                ByRef OutJointSpacing As Double, _
                ByRef OutDamages As Double) As Double
    End Function
    '-----------------------------Rigid Single vehicle----------------------------------------------

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMFAIRVALUE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMFAIRVALUE( _
        ByRef InFrostCode As Int32, _
        ByRef InThicknessCombinedBase As Double) As Double
    End Function

    ''' <summary>
    ''' Besides the Double result, OutJointSpacing is written through its address and the
    ''' InputOutput record can be updated in place, so one call may leave values in three places.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDTHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDTHICKNESS( _
         ByRef InVehicle As Structures.strVehicleData, _
         ByRef InputOutput As Structures.strRigidThicknessParameters, _
         ByRef OutJointSpacing As Double) As Double
    End Function

    ''' <summary>
    ''' Single-vehicle rigid allowable load. Apart from the vehicle, every input and output other
    ''' than the Double result lives in the strRigidAllowableGrossLoadParameters record.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLELOAD", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDALLOWABLELOAD( _
         ByRef InVehicle As Structures.strVehicleData, _
         ByRef InputOutput As Structures.strRigidAllowableGrossLoadParameters) As Double
    End Function

    ''' <summary>
    ''' Same shape as the call above, with a strRigidAllowablePassesParameters record.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDALLOWABLEPASSES", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDALLOWABLEPASSES( _
         ByRef InVehicle As Structures.strVehicleData, _
         ByRef InputOutput As Structures.strRigidAllowablePassesParameters) As Double
    End Function

    ''' <summary>
    ''' Rigid form of the flexible ACN call: InSubGradeK replaces InCBR, and OutSlope and
    ''' OutIntercept come back by address along with the Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDACN", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDACN( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InSubGradeK As Double, _
        ByRef OutSlope As Double, _
        ByRef OutIntercept As Double) As Double
    End Function

    ''' <summary>
    ''' Rigid form of PCN1, taking InSubgradeK where the flexible form takes a CBR.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDPCN1", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDPCN1( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InAllowableGrossLoad As Double, _
        ByRef InSubgradeK As Double) As Double
    End Function

    ''' <summary>
    ''' Category-based rigid slope and intercept, mirroring the flexible form with an Int32 category
    ''' and two outputs by address.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDACNSLOPEINTERCEPT", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDACNSLOPEINTERCEPT( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InSubgradeCategory As Int32, _
        ByRef OutSlope As Double, _
        ByRef OutIntercept As Double) As Double
    End Function
    '----------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDACNSLOPESINTERCEPTS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDACNSLOPESINTERCEPTS( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef OutSlopes As Double, _
        ByRef OutIntercepts As Double) As Double
    End Function

    ''' <summary>
    ''' Two Doubles in, InSubgradeK then InFlexuralStrength, and one Double out. Since they share a
    ''' type, swapping them compiles but gives a different answer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDSHOULDERTHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDSHOULDERTHICKNESS( _
                    ByRef InSubgradeK As Double, _
                    ByRef InFlexuralStrength As Double) As Double
    End Function

   
    '-------------------------------Rigid Mixed traffic
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICRIGID", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMIXEDTRAFFICRIGID( _
            ByRef InNumberOfVehicles As Int32, _
            ByRef InVehicleByteArray As Byte, _
            ByRef InGrossWeights As Double, _
            ByRef InPasses As Double, _
            ByRef InPavementUse As Int32, _
            ByRef InRigidCriteria As Int32, _
            ByRef InTrafficArea As Int32, _
            ByRef InWanderWidth As Double, _
            ByRef InPctLoadTransfer As Double, _
            ByRef InFlexStrength As Double, _
            ByRef InModulus As Double, _
            ByRef InPoissonRatio As Double, _
            ByRef InSubGradeK As Double, _
            ByRef InOutIndexControlVehicle As Int32, _
            ByRef OutPassesControllingVehicle As Double, _
            ByRef OutThickness As Double, _
            ByRef OutAllowablePasses As Double, _
            ByRef OutEquivalentPasses As Double, _
            ByRef OutPercentLife As Double) As Double

    End Function

    '-----------------------------Crack Propagation Factor----------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECRACKPROPAGATIONFACTOR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATECRACKPROPAGATIONFACTOR( _
                    ByRef inVehicle As Structures.strVehicleData, _
                    ByRef inPasses As Double, _
                    ByRef inPavementType As Int32, _
                    ByRef inTrafficArea As Int32, _
                    ByRef inSubgradeKValue As Double, _
                    ByRef outCoverages As Double) As Double
    End Function

    '-------------------------------Unsurfaced single vehicle----------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDTHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETUNSURFACEDTHICKNESS( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strUnsurfacedThicknessParameters, _
        ByRef OutCBRSurf As Double, _
        ByRef OutCBRAggregate As Double) As Double
    End Function

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDALLOWABLEGROSSLOAD", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETUNSURFACEDALLOWABLEGROSSLOAD( _
                   ByRef InVehicle As Structures.strVehicleData, _
                   ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadParameters, _
                   ByRef OutAGLSurf As Double, _
                   ByRef OutAGLSubg As Double) As Double

    End Function

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDALLOWABLEPASSES", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETUNSURFACEDALLOWABLEPASSES( _
                   ByRef InVehicle As Structures.strVehicleData, _
                   ByRef InputOutput As Structures.strUnsurfacedAllowablePassesParameters, _
                   ByRef OutAllowablePassesSurf As Double, _
                   ByRef OutAllowablePassesSubg As Double) As Double
    End Function
    '-------------------------------Unsurfaced mixed traffic----------------------------------------_
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICUNSURFACED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMIXEDTRAFFICUNSURFACED( _
            ByRef InNumberOfVehicles As Int32, _
            ByRef InVehicleByteArray As Byte, _
            ByRef InGrossWeights As Double, _
            ByRef InPasses As Double, _
            ByRef InPavementUse As Int32, _
            ByRef InFlexibleCriteria As Int32, _
            ByRef InTrafficArea As Int32, _
            ByRef InWanderWidth As Double, _
            ByRef InCBR As Double, _
            ByRef InOutIndexControlVehicle As Int32, _
            ByRef OutPassesControllingVehicle As Double, _
            ByRef OutThickness As Double, _
            ByRef OutAllowablePasses As Double, _
            ByRef OutEquivalentPasses As Double, _
            ByRef OutPercentLife As Double) As Double

    End Function

    '-------------------------------Matting mixed traffic--------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMIXEDTRAFFICMATS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMIXEDTRAFFICMATS( _
            ByRef InNumberOfVehicles As Int32, _
            ByRef InVehicleByteArray As Byte, _
            ByRef InGrossWeights As Double, _
            ByRef InPasses As Double, _
            ByRef InPavementUse As Int32, _
            ByRef InFlexibleCriteria As Int32, _
            ByRef InTrafficArea As Int32, _
            ByRef InWanderWidth As Double, _
            ByRef InCBR As Double, _
            ByRef InOutIndexControlVehicle As Int32, _
            ByRef OutPassesControllingVehicle As Double, _
            ByRef OutThickness As Double, _
            ByRef OutAllowablePasses As Double, _
            ByRef OutEquivalentPasses As Double, _
            ByRef OutPercentLife As Double) As Double

    End Function

    '-------------------------------Unsurfaced Beta Criteria------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDTHICKNESSBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETUNSURFACEDTHICKNESSBETACRITERIA( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InputOutput As Structures.strUnsurfacedThicknessBetaParameters, _
        ByRef OutCBRSurf As Double, _
        ByRef OutCBRAggregate As Double) As Double
    End Function

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDAGLBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETUNSURFACEDAGLBETACRITERIA( _
                   ByRef InVehicle As Structures.strVehicleData, _
                   ByRef InputOutput As Structures.strUnsurfacedAllowableGrossLoadBetaParameters, _
                   ByRef OutAGLSurf As Double, _
                   ByRef OutAGLSubg As Double) As Double

    End Function

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETUNSURFACEDALLOWABLEPASSESBETACRITERIA( _
                   ByRef InVehicle As Structures.strVehicleData, _
                   ByRef InputOutput As Structures.strUnsurfacedAllowablePassesBetaParameters, _
                   ByRef OutAllowablePassesSurf As Double, _
                   ByRef OutAllowablePassesSubg As Double) As Double
    End Function

    '-------------------------------Matting Beta Criteria------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETMATTHICKNESSBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETMATTHICKNESSBETACRITERIA( _
            ByRef InVehicle As Structures.strVehicleData, _
            ByRef InputOutput As Structures.strMatThicknessBetaParameters, _
            ByRef OutCBRReq As Double) As Double
    End Function

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETMATAGLBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETMATAGLBETACRITERIA( _
            ByRef InVehicle As Structures.strVehicleData, _
            ByRef InputOutput As Structures.strMatAllowableGrossLoadBetaParameters) As Double
    End Function

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETMATALLOWABLEPASSESBETACRITERIA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETMATALLOWABLEPASSESBETACRITERIA( _
            ByRef InVehicle As Structures.strVehicleData, _
            ByRef InputOutput As Structures.strMatAllowablePassesBetaParameters) As Double

    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Layered Elastic Single Vehicle ------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMWES5LAYEREDELASTICSYSTEM", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMWES5LAYEREDELASTICSYSTEM( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InOutLePavement As Structures.StrLedPavementData, _
        ByRef InNumberOfDepths As Int32, _
        ByRef InDepths As Structures.StrLEDCalcDepths, _
        ByVal OutResults As IntPtr)
    End Sub

    ''' <summary>
    ''' Takes exactly the same arguments as the WES5 and BISAR entries around it, so a caller can
    ''' choose among the three exports without reshaping its data. OutResults is a raw address
    ''' passed as is. The caller allocates that unmanaged memory, sizes it for everything the
    ''' routine writes, reads it back with Marshal methods and frees it, because the runtime does
    ''' none of this for an IntPtr.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMYULEALAYEREDELASTICSYSTEM", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMYULEALAYEREDELASTICSYSTEM( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InOutLePavement As Structures.StrLedPavementData, _
        ByRef InNumberOfDepths As Int32, _
        ByRef InDepths As Structures.StrLEDCalcDepths, _
        ByVal OutResults As IntPtr)
    End Sub

    ''' <summary>
    ''' Third exchangeable engine with the same signature. InOutLePavement is passed by address, so
    ''' changes the native side makes to it survive the call.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMBISARLAYEREDELASTICSYSTEM", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMBISARLAYEREDELASTICSYSTEM( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InOutLePavement As Structures.StrLedPavementData, _
        ByRef InNumberOfDepths As Int32, _
        ByRef InDepths As Structures.StrLEDCalcDepths, _
        ByVal OutResults As IntPtr)
    End Sub

    ''' <summary>
    ''' cdf1 and cdf2 are three-dimensional ByVal arrays, pinned and passed by the address of their
    ''' first element like those in P7EMDESIGNLAYEREDELASTIC, with the last index varying fastest in
    ''' memory. iOffset, iVehicle, iSeason and iCDF are Int32 variables passed by address, so values
    ''' the native side writes to them reach the caller.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDETERMINELAYEREDELASTICCRITICALDAMAGEDATA( _
        ByRef pavementType As Int32, _
        ByRef numberVehicles As Int32, _
        ByRef numberSeasons As Int32, _
        ByRef vehicles As Byte, _
        ByVal cdf1(,,) As Double, _
        ByVal cdf2(,,) As Double, _
        ByRef iOffset As Int32, _
        ByRef iVehicle As Int32, _
        ByRef iSeason As Int32, _
        ByRef iCDF As Int32)
    End Sub


    '-------------------------------------------------------------------------------------------------
    '----------------------------------- parametric  act functions -----------------------------------
    '-------------------------------------------------------------------------------------------------
    'traffic
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDWANDERWIDTH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETSTANDARDWANDERWIDTH( _
        ByRef InPavementUse As Int32, _
        ByRef InTrafficArea As Int32) As Double

    End Function

    ''' <summary>
    ''' Pavement-use and traffic-area codes, both by address, map to one Double result. The
    ''' wander-width call above takes the same pair of codes.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDPERCENTLOADTRANSFER", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETSTANDARDPERCENTLOADTRANSFER( _
        ByRef InPavementUse As Int32, _
        ByRef InTrafficArea As Int32) As Double
    End Function

    ''' <summary>
    ''' Returns a Double for a pavement type and a strength value. A sibling declaration with the
    ''' same parameters returns an Int32 instead, so callers pick whichever result type they need.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE( _
        ByRef InPavementType As Int32, _
        ByRef InSubgradeStrength As Double) As Double
    End Function
    '--------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORY( _
    ByRef InPavementType As Int32, _
    ByRef InSubgradeStrength As Double) As Int32
    End Function

    ''' <summary>
    ''' Works in the other direction, from a pavement type and an Int32 category to a Double value.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETVALUESTANDARDSUBGRADECATEGORY", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETVALUESTANDARDSUBGRADECATEGORY( _
        ByRef InPavementType As Int32, _
        ByRef InSubgradeCategory As Int32) As Double
    End Function
    'passes
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMOFFSETSTEPPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMOFFSETSTEPPASSCOVERAGERATIO( _
        ByRef InPavementUse As Int32) As Double
    End Function

    ''' <summary>
    ''' Takes a vehicle, three Int32 codes and a thickness, all by address, and returns one Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGENERICPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGENERICPASSCOVERAGERATIO( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InPavementUse As Int32, _
        ByRef InPavementType As Int32, _
        ByRef InTrafficArea As Int32, _
        ByRef InThickness As Double) As Double
    End Function

    ''' <summary>
    ''' InStep comes last, after OutCPRRatio, so an output sits between inputs. The call's argument
    ''' order must follow this list exactly, because the surrounding Doubles share a type and a slip
    ''' compiles without complaint.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMPASSCOVERAGERATIO( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InPavementUse As Int32, _
        ByRef InPavementType As Int32, _
        ByRef InSigma As Double, _
        ByRef InThickness As Double, _
        ByRef OutCPRRatio As Double, _
        ByRef InStep As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Passes Act functions ----------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAIRFIELDPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMAIRFIELDPASSCOVERAGERATIO( _
            ByRef InVehicle As Structures.strVehicleData, _
            ByRef InPavementType As Int32, _
            ByRef InTrafficArea As Int32) As Double
    End Function

    ''' <summary>
    ''' Roads counterpart that takes the same vehicle, pavement type and traffic area as the
    ''' airfield call above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMROADSPASSCOVERAGERATIO", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMROADSPASSCOVERAGERATIO( _
    ByRef InVehicle As Structures.strVehicleData, _
    ByRef InPavementType As Int32, _
    ByRef InTrafficArea As Int32) As Double
    End Function

    ''' <summary>
    ''' One wander width in, one Double out.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7TRAFFICSIGMA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7TRAFFICSIGMA( _
        ByRef InWanderWidth As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- ACN Act functions -------------------------------------------
    '-------------------------------------------------------------------------------------------------

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7GETACNGENERIC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7GETACNGENERIC( _
        ByRef InGrossWeight As Double, _
        ByRef InSlope As Double, _
        ByRef InIntercept As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Misc Act functions ------------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMEFFECTIVEK", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMEFFECTIVEK( _
        ByRef InSubgradeK As Double, _
        ByRef InThicknessBase As Double) As Double
    End Function

    ''' <summary>
    ''' OutNumberOfEvaluationPoints, OutX and OutY are written through their addresses. OutX and
    ''' OutY are single Doubles, so to receive several points a caller passes the first element of
    ''' arrays large enough for every point the routine writes.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETVEHICLEEVALUATIONPOINTS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETVEHICLEEVALUATIONPOINTS( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef OutNumberOfEvaluationPoints As Int32, _
        ByRef OutX As Double, _
        ByRef OutY As Double)
    End Sub


    ''' <summary>
    ''' Its only argument is the vehicle record by address. Any change the native side makes lands
    ''' in the caller's strVehicleData, and later calls that take that variable see it.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMCALCULATEUPDATEVEHICLEEVALUATIONPOINTS( _
        ByRef InVehicle As Structures.strVehicleData)
    End Sub

    ''' <summary>
    ''' Takes a gross weight and an Int32 subgrade category, rather than the raw CBR the PCN1 calls
    ''' take, and returns a Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEPCN", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEPCN( _
        ByRef Vehicle As Structures.strVehicleData, _
        ByRef GrossWeight As Double, _
        ByRef SubgCat As Int32) As Double
    End Function

    ''' <summary>
    ''' Rigid counterpart with the same three arguments.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETRIGIDPCN", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETRIGIDPCN( _
        ByRef Vehicle As Structures.strVehicleData, _
        ByRef GrossWeight As Double, _
        ByRef SubgCat As Int32) As Double
    End Function

    ''' <summary>
    ''' Returns an Int32 for a vehicle and an InFlag code. The next call takes the same vehicle and
    ''' flag plus an InNumberOfTires count.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETNUMBERTIRESFLAGGED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETNUMBERTIRESFLAGGED( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InFlag As Int32) As Int32

    End Function

    ''' <summary>
    ''' OutX, OutY, OutLoad, OutPressure, OutA and OutB are single Doubles by address. To get more
    ''' than one value each, a caller passes first elements of arrays that are long enough for every
    ''' entry the routine writes. InShape comes last, after all the outputs.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETTIRESFLAGGED", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMGETTIRESFLAGGED( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InFlag As Int32, _
        ByRef InGrossWeight As Double, _
        ByRef InNumberOfTires As Int32, _
        ByRef OutX As Double, _
        ByRef OutY As Double, _
        ByRef OutLoad As Double, _
        ByRef OutPressure As Double, _
        ByRef OutA As Double, _
        ByRef OutB As Double, _
        ByRef InShape As Int32)
    End Sub

    ''' <summary>
    ''' Returns a Double and also writes OutXMax and OutYMax through their addresses.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETFLEXIBLEMAXIMUMVERTICALSTRESSFROHLICH( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InGrossWeight As Double, _
        ByRef InThickness As Double, _
        ByRef InCBR As Double, _
        ByRef OutXMax As Double, _
        ByRef OutYMax As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Model Calibration Act functions -----------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBCRSCI", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMCALCULATECBCRSCI( _
        ByRef InPCI As Double, _
        ByRef InPercentLoadDistress As Double, _
        ByRef OutCb As Double, _
        ByRef OutCr As Double, _
        ByRef OutSCI As Double)
    End Sub

    ''' <summary>
    ''' Takes only InSCI and writes OutCb and OutCr through their addresses. The call before it
    ''' starts instead from InPCI and InPercentLoadDistress and writes OutSCI as well.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBCR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMCALCULATECBCR( _
        ByRef InSCI As Double, _
        ByRef OutCb As Double, _
        ByRef OutCr As Double)
    End Sub


    ''' <summary>
    ''' Two Doubles in, subgrade K then coverages, and one Double out.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCRACKPROPAGATIONFACTOR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCRACKPROPAGATIONFACTOR( _
        ByRef InSubgradeK As Double, _
        ByRef InCoverages As Double) As Double

    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Air & Road Designs Act functions ----------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEPAVEMENTDESIGNTEMPERATURE( _
        ByRef DesignAirTemperature As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Airfields  Act functions ------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMJOINTSTRESSTRANSFERFACTOR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMJOINTSTRESSTRANSFERFACTOR( _
      ByRef InJointDeflectionRatio As Double) As Double
    End Function

    ''' <summary>
    ''' Goes from a deflection ratio to a Double; the next declaration takes the opposite direction.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMPERCENTLOADTRANSFERFROMDEFLECTIONRATIO( _
        ByRef InDeflectionRatio As Double) As Double
    End Function

    ''' <summary>
    ''' Inverse partner of the previous call, taking a percent load transfer.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMDEFLECTIONRATIOFROMPERCENTLOADTRANSFER( _
        ByRef InPercentLoadTransfer As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Asphalt Concrete Act functions ------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEBACKCALCULATIONACTEMPERATURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEBACKCALCULATIONACTEMPERATURE( _
        ByRef ACThickness As Double, _
        ByRef PavementSurfaceTemperature As Double, _
        ByRef FiveDayMeanTemperature As Double) As Double

    End Function

    ''' <summary>
    ''' Temperature and load frequency in, Double out, both passed by address.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEACMODULUSFROMMEANTEMPERATURE( _
        ByRef InACTemperature As Double, _
        ByRef InLoadFrequency As Double) As Double
    End Function

    ''' <summary>
    ''' InClimate and OutResults are both records passed by address, and a Double result comes back
    ''' as well.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEASPHALTMODULUSBASEDONTEMPERATUREBACKCALC( _
        ByRef InACThickness As Double, _
        ByRef InClimate As Structures.strFiveDayMeanClimateData, _
        ByRef InLoadFrequency As Double, _
        ByRef OutResults As Structures.strResultsACModulusTempBackCalc) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Layer minimum thickness Act functions -----------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMSURFACETHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMINIMUMSURFACETHICKNESS( _
        ByRef InPavementType As Int32, _
        ByRef InGroupNumber As Int32, _
        ByRef InTrafficArea As Int32, _
        ByRef InBaseCbr As Double) As Double
    End Function

    ''' <summary>
    ''' Same pattern as the surface minimum above, without the pavement-type code.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMBASETHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMINIMUMBASETHICKNESS( _
        ByRef InGroupNumber As Int32, _
        ByRef InTrafficArea As Int32, _
        ByRef InBaseCbr As Double) As Double
    End Function

    ''' <summary>
    ''' Takes no arguments and returns a Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMMINIMUMSUBBASETHICKNESS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMMINIMUMSUBBASETHICKNESS() As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Construct PCN String Act functions --------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCONSTRUCTPCNSTRING", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMCONSTRUCTPCNSTRING( _
        ByRef InPavementType As Int32, _
        ByRef InSubgradeStrength As Double, _
        ByRef InSurfaceThickness As Double, _
        ByRef InSurfaceMinimumThickness As Double, _
        ByRef InPCI As Double, _
        ByRef InPCN As Double, _
        ByRef OutPCNString As String)
    End Sub

    '-------------------------------------------------------------------------------------------------
    '----------------------------------------- Frost functions ---------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCFROSTDEPTH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCFROSTDEPTH( _
        ByRef InFrostAnalysis As Structures.FrostData) As Double
    End Function


    ''' <summary>
    ''' A single material-type code in, a Double out.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMGETSTDFROSTNFACTORS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMGETSTDFROSTNFACTORS( _
        ByRef InSurfaceMaterialType As Int32) As Double
    End Function

    ''' <summary>
    ''' InUnits is an Int32 code that comes ahead of the two Doubles.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAIRFREEZINGINDEX", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMAIRFREEZINGINDEX( _
        ByRef InUnits As Int32, _
        ByRef InMeanAnnualFreezingDegreeDays As Double, _
        ByRef InStdDevMeanAnnualFreezingDays As Double) As Double
    End Function

    ''' <summary>
    ''' Takes the mean and the standard deviation, in that order.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMSTDLENGTHFREEZINGSEASON", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMSTDLENGTHFREEZINGSEASON( _
        ByRef InMeanLengthFreezingSeason As Double, _
        ByRef InStdDevLengthFreezingSeason As Double) As Double
    End Function

    ''' <summary>
    ''' A Sub, so the two values it produces come back only through outKu and OutKF.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMTHERMALCONDUCTIVITYK", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMTHERMALCONDUCTIVITYK( _
        ByRef InMaterialType As Int32, _
        ByRef InDryWeight As Double, _
        ByRef InMoisture As Double, _
        ByRef outKu As Double, _
        ByRef OutKF As Double)
    End Sub


    ''' <summary>
    ''' Same input trio as the conductivity call, with outputs OutCu and OutCf.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMVOLUMETRICHEATCAPACITYC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMVOLUMETRICHEATCAPACITYC( _
        ByRef InMaterialType As Int32, _
        ByRef InDryWeight As Double, _
        ByRef InMoisture As Double, _
        ByRef OutCu As Double, _
        ByRef OutCf As Double)
    End Sub


    ''' <summary>
    ''' Declared as a Function but also takes OutL by address, so the caller can read both OutL and
    ''' the Double result.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMVOLUMETRICLATENTHEATL", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMVOLUMETRICLATENTHEATL( _
            ByRef InMaterialType As Int32, _
            ByRef InDryWeight As Double, _
            ByRef InMoisture As Double, _
            ByRef OutL As Double) As Double
    End Function

    ''' <summary>
    ''' The only input is the material type. OutDryWeight and OutMoisture come back by address, and
    ''' their names match the InDryWeight and InMoisture inputs of the three calls above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDEFAULTDENSITYMOISTURE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDEFAULTDENSITYMOISTURE( _
        ByRef InMaterialType As Int32, _
        ByRef OutDryWeight As Double, _
        ByRef OutMoisture As Double)
    End Sub

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- AFI & MAT functions ----------------------------------------
    '-------------------------------------------------------------------------------------------------

    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCAFIFROMMAT", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCAFIFROMMAT( _
            ByRef AFISta As Double, _
            ByRef MATSta As Double, _
            ByRef Mat As Double) As Double
    End Function

    ''' <summary>
    ''' The station values come in the reverse order of P7EMCALCAFIFROMMAT, MATSta first and then
    ''' AFISta. Mixing up the two Doubles compiles without complaint.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCMATFROMAFI", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCMATFROMAFI(ByRef MATSta As Double, _
            ByRef AFISta As Double, _
            ByRef AFI As Double) As Double
    End Function


    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Drainage functions ------------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL( _
                ByRef InMaterial As Int32) As Double
    End Function
    ''' <summary>
    ''' A percent passing in, a Double out.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL( _
                ByRef InPercentPassing200 As Double) As Double
    End Function

    ''' <summary>
    ''' A material code in, a Double out.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMEFFECTIVEPOROSITY", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMEFFECTIVEPOROSITY( _
                ByRef InMaterial As Int32) As Double
    End Function

    ''' <summary>
    ''' Returns one Double and writes OutSlopeOfDrainagePath by address. P7EMTHICKNESSDRAINAGELAYER
    ''' and P7EMLENGTHDRAINAGEPATHT85 take that value as InSlopeOfDrainagePath.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMLENGTHDRAINAGEPATH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMLENGTHDRAINAGEPATH( _
            ByRef InLengthOfTransverseSlope As Double, _
            ByRef InTransverseSlope As Double, _
            ByRef InLongitudinalSlope As Double, _
            ByRef OutSlopeOfDrainagePath As Double) As Double
    End Function


    ''' <summary>
    ''' Seven Doubles in a fixed order, all by address. Since every one is a Double, an ordering
    ''' mistake compiles silently.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMTHICKNESSDRAINAGELAYER", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMTHICKNESSDRAINAGELAYER( _
            ByRef InInfiltrationCoefficient As Double, _
            ByRef InDesignStormIndex As Double, _
            ByRef InLengthOfDrainagePath As Double, _
            ByRef InLengthOfDesignStorm As Double, _
            ByRef InEffectivePorosity As Double, _
            ByRef InSlopeOfDrainagePath As Double, _
            ByRef InPermeabilityCoefficient As Double) As Double

    End Function

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMTIME85DRAINAGE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMTIME85DRAINAGE( _
            ByRef InEffectivePorosity As Double, _
            ByRef InLengthOfDrainagePath As Double, _
            ByRef InPermeabilityCoefficient As Double, _
            ByRef InHydraulicGradientSlope As Double) As Double

    End Function


    ''' <summary>
    ''' Returns a Double from four inputs, with the time value first.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMLENGTHDRAINAGEPATHT85", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMLENGTHDRAINAGEPATHT85( _
            ByRef InTimeFor85PercentDrainage As Double, _
            ByRef InSlopeOfDrainagePath As Double, _
            ByRef InPermeabilityCoefficient As Double, _
            ByRef InEffectivePorosity As Double) As Double

    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Layered Elastic & Apef Act functions ------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMLAYEREDELASTICEVALUATION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMLAYEREDELASTICEVALUATION( _
            ByRef InVehicle As Structures.strVehicleData, _
            ByRef InLEPavementData As Structures.strLEPavementData, _
            ByRef InLEAnalysisData As Structures.strLeAnalysisData, _
            ByRef OutLeEvaluationData As Structures.strLeEvaluationData)
    End Sub

    ''' <summary>
    ''' Four records passed by address: the vehicle, the pavement data, the analysis data and the
    ''' result record the routine writes into.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAPEFLEXIBLEEVALUATION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMAPEFLEXIBLEEVALUATION( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, _
        ByRef InAPEAnalysisData As Structures.strAPEFlexibleAnalysis, _
        ByRef OutAPEEvaluationData As Structures.strAPEFlexibleResult)
    End Sub

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAPERIGIDEVALUATION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMAPERIGIDEVALUATION( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InAPEPavementData As Structures.strAPERigidPavement, _
        ByRef InAPEAnalysisData As Structures.strAPERigidAnalysis, _
        ByRef OutAPEEvaluationData As Structures.strAPERigidResult)

    End Sub


    ''' <summary>
    ''' Its only argument is the pavement record by address, so it can only report by changing
    ''' fields of the caller's strAPERigidPavement in place.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPAVEMENTLAYEREFFECTIVEKS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMPAVEMENTLAYEREFFECTIVEKS( _
        ByRef InAPEPavementData As Structures.strAPERigidPavement)
    End Sub

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAPEUNSURFACEDEVALUATION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMAPEUNSURFACEDEVALUATION( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, _
        ByRef InAPEAnalysisData As Structures.strAPEUnsurfacedMATAnalysis, _
        ByRef OutAPEEvaluationData As Structures.strAPEUnsurfacedMATResult)
    End Sub

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAPEMATEVALUATION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMAPEMATEVALUATION( _
        ByRef InVehicle As Structures.strVehicleData, _
        ByRef InAPEPavementData As Structures.strAPEFlexibleUnsurfacedMATPavement, _
        ByRef InAPEAnalysisData As Structures.strAPEUnsurfacedMATAnalysis, _
        ByRef OutAPEEvaluationData As Structures.strAPEUnsurfacedMATResult)
    End Sub

    ''' <summary>
    ''' A pavement data record plus two codes and four Doubles, all passed by address. As a Sub, its
    ''' results can only land in those arguments.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMCALCULATECBRFLEXIBLEPAVEMENTLOWVOLUME( _
        ByRef PavementData As Structures.strAPELowVolumeFlexiblePavement, _
        ByRef iFacilityType As Int32, _
        ByRef iTrafficArea As Int32, _
        ByRef degfPavementSurfaceTemperature As Double, _
        ByRef degfFiveDayMeanAirTemperature As Double, _
        ByRef kipsISM As Double, _
        ByRef yearsPavementAge As Double)
    End Sub

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Back Calculation Act functions ------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMLAYEREDELASTICBACKCALCULATION", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMLAYEREDELASTICBACKCALCULATION( _
        ByRef InNumberOfBasins As Int32, _
        ByRef InBasinArray As Byte, _
        ByRef InBackCalcAnalysisData As Structures.StrBackCalcAnalysisData, _
        ByRef InBackCalcPavementData As Structures.strBackCalcPavementData, _
        ByRef OutBackCalResultsByteArray As Byte, _
        ByRef OutIndexOfRepresentativeBasin As Structures.strIndexRepresentativeBasin)
    End Sub

    ''' <summary>
    ''' InModulus is a ByRef two-dimensional array. OutIndexOfRepresentativeBasin and OutErrorValue
    ''' are written through their addresses.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDETERMINEREPRESENTATIVEBASINPCASE", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDETERMINEREPRESENTATIVEBASINPCASE( _
        ByRef InNumberOfBasins As Int32, _
        ByRef InNumberOfLayers As Int32, _
        ByRef InModulus(,) As Double, _
        ByRef OutIndexOfRepresentativeBasin As Int32, _
        ByRef OutErrorValue As Double)
    End Sub

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDETERMINEREPRESENTATIVEBASINUFC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDETERMINEREPRESENTATIVEBASINUFC( _
        ByRef InNumberOfBasins As Int32, _
        ByRef InLoads() As Double, _
        ByRef InNumberOfSensors As Int32, _
        ByRef InSensorOffSets() As Double, _
        ByRef InDeflections(,) As Double, _
        ByRef OutIndexOfRepresentativeBasin As Int32, _
        ByRef OutErrorValue As Double)
    End Sub

    '- needs IDs
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMDETERMINEIDREPRESENTATIVEBASINUFC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMDETERMINEIDREPRESENTATIVEBASINUFC( _
        ByRef InNumberBasins As Int32, _
        ByRef InBasins As Structures.strFWD, _
        ByRef OutIdRepresentativeBasin As String, _
        ByRef OutErrorValue As Double)

    End Sub

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Layered Elastic Moduli Act functions ------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMENLAYEREDELASTIC", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMENLAYEREDELASTIC( _
        ByRef InMaterial As Int32, _
        ByRef InThickness As Double, _
        ByRef InEnPlus1 As Double) As Double

    End Function

    ''' <summary>
    ''' A compressive strength in, a Double out.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMPCCMODULUSFROMCOMPRESSIVESTRENGTH( _
        ByRef InCompressiveStrength As Double) As Double
    End Function

    ''' <summary>
    ''' Flexural-strength counterpart of the call above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMPCCMODULUSFROMFLEXURALSTRENGTH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMPCCMODULUSFROMFLEXURALSTRENGTH( _
        ByRef InFlexuralStrength As Double) As Double
    End Function

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMESTIMATEDEPTHTOBEDROCK", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMESTIMATEDEPTHTOBEDROCK( _
        ByRef InNumberOfBasins As Int32, _
        ByRef Loads As Double, _
        ByRef InNumberOfSensors As Int32, _
        ByRef InOffsets As Double, _
        ByRef InDeflections As Double, _
        ByRef InThicknessAsphaltLayer As Double, _
        ByRef OutDepthsToBedrock As Double, _
        ByRef OutAverageDepthToBedrock As Double, _
        ByRef OutMinDepthToBedrock As Double, _
        ByRef OutMaxDepthToBedrock As Double)
    End Sub

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Airfields Act functions -------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMAIRFIELDFROSTSUBGRADEPREPARATIONDEPTH( _
            ByRef TrafficArea As Int32, _
            ByRef DepthFrostPenetration As Double, _
            ByRef FrostTotalPavementThickness As Double) As Double
    End Function

    ''' <summary>
    ''' Road counterpart with the same three arguments as the airfield call above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMROADFROSTSUBGRADEPREPARATIONDEPTH", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMROADFROSTSUBGRADEPREPARATIONDEPTH( _
            ByRef TrafficArea As Int32, _
            ByRef DepthFrostPenetration As Double, _
            ByRef FrostTotalPavementThickness As Double) As Double
    End Function

    '-------------------------------------------------------------------------------------------------
    '----------------------------------- Dcp Act functions -------------------------------------------
    '-------------------------------------------------------------------------------------------------
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMAUTOGENERATEDCPLAYERS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMAUTOGENERATEDCPLAYERS( _
        ByRef InNumberDCPTests As Int32, _
        ByRef InDCPInput As Structures.myDCPInput, _
        ByRef OutDCPOutput As Structures.myDCPOutput)


    End Sub
    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATECBRFROMDCPDATA", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATECBRFROMDCPDATA( _
        ByRef InHammer As Int32, _
        ByRef InSoilCorrelation As Int32, _
        ByRef PenetrationRate As Double) As Double
    End Function


    ''' <summary>
    ''' Takes a single CBR by address and returns a Double.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEMODULUSFROMDCPCBR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEMODULUSFROMDCPCBR( _
        ByRef CBR As Double) As Double
    End Function

    ''' <summary>
    ''' Same CBR-in, Double-out shape as the call above.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEBEARINGCAPACITYFROMDCPCBR( _
        ByRef CBR As Double) As Double
    End Function


    ''' <summary>
    ''' Same CBR-in, Double-out shape, the last of the DCP CBR conversions.
    ''' </summary>
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMCALCULATEKVALUEFROMDCPCBR", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Function P7EMCALCULATEKVALUEFROMDCPCBR( _
        ByRef CBR As Double) As Double
    End Function

    '-
    <DllImport("x86\\EngMod2.DLL", EntryPoint:="P7EMRECALCULATEMANUALLAYERCBRS", CallingConvention:=CallingConvention.Cdecl)> _
    Friend Sub P7EMRECALCULATEMANUALLAYERCBRS( _
        ByRef InNumberDCPTests As Int32, _
        ByRef InDCPInput As Structures.myDCPInput, _
        ByRef InNumberManualLayers As Int32, _
        ByRef ManualLayers As Structures.myManualDCPLayers)
    End Sub

End Module
