Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports pc07.NDT_FWD_Readers
Imports pcToolsCore
Imports pcToolsCore.StaticLibraryTypes
Imports WelleRia
Imports WelleRia.PCASE
Imports Xunit

''' <summary>
''' xUnit tests that check pavement design formulas, evaluation helpers and the packing and calling
''' of the native engine against hand-worked numbers. Most inputs are built by the nested Fake, a
''' RealProxy that serves any interface from a name/value dictionary and logs every member called on
''' it. EngineCalls puts a Fake into the private shared mRTNs field of pcFORTRAN for the span of one
''' action, then puts the earlier value back and returns the Fake's call log, so tests can assert
''' which engine routines were reached. Layer, Basin, Drop and Ndt build fakes carrying only the
''' properties the tests read. The thread culture and the engine field are restored in Finally
''' blocks, so a failing test leaves neither changed.
''' </summary>
Public Class WelleRiaTests

    <Fact>
    Public Sub PCCThicknessAndOverlayFormulas()
        ' 1 % steel: log10 = 0, so the MAT A factor is 1.5812 both ways; 0.05 % or less leaves the slab.
        Assert.Equal(10.0, Utilities.PCCReinforcedThickness(1.0, 15.812), 9)
        Assert.Equal(15.812, Utilities.PCCPlainThickness(1.0, 10.0), 9)
        ' No precision argument is given, so the comparison is exact: the routine must hand back
        ' the input 10.0 itself rather than a recomputed value.
        Assert.Equal(10.0, Utilities.PCCReinforcedThickness(0.05, 10.0))
        Assert.Equal(10.0, Utilities.PCCPlainThickness(0.05, 10.0))
        Assert.Equal(10.0, Utilities.PCCPlainThickness(0.001, 10.0))
        ' Unbonded: sqrt(10^2 - 1 * 6^2) = 8. Partially bonded: (10^1.4 - 5^1.4)^(1/1.4) = 7.116.
        Assert.Equal(8.0, Utilities.PCCUnbondedOverlay(10, 10, 6, 1), 9)
        ' A precision of 3 rounds both values to three decimal places before comparing, so any
        ' result from about 7.1155 to 7.1165 passes.
        Assert.Equal(7.116, Utilities.PCCPartiallyBondedOverlay(10, 10, 5, 1), 3)
        ' Modular ratio 0.125 has a cube root of 0.5: a 6 in. base counts as 3 in. of slab,
        ' and (10^1.4 + 3^1.4)^(1/1.4) = 11.291 is the one slab that the slab and base stand for.
        Assert.Equal(11.291, Utilities.PCCEquivalentThickness(10, 6, 4000000.0, 500000.0), 3)
        ' The 500000 modulus comes before the 4000000 one here, the reverse of the order in the
        ' call above.
        Assert.Equal(7.809, Utilities.StabBaseThicknessRequired(10, 8, 500000.0, 4000000.0), 3)
        ' With no base thickness the result is exactly 0, not the 10 in. slab on its own.
        Assert.Equal(0.0, Utilities.PCCEquivalentThickness(10, 0, 4000000.0, 500000.0))
    End Sub

    <Fact>
    Public Sub PCCOverlayDefaultStructuresComeFromTheirOwnRoutines()
        ' The method is found by name among non-public shared members; if it is renamed, GetMethod
        ' returns Nothing and the Invoke below fails.
        Dim defaults = GetType(Design).GetMethod("DefaultLayerset_CBR_K", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim calls = EngineCalls(Sub()
                                    ' Both overlay types run inside one EngineCalls, so the log
                                    ' holds their engine calls in loop order.
                                    For Each type In {PavementStructureType.IDs.PCCOverlayOverPCC, PavementStructureType.IDs.PCCOverlayOverAC}
                                        Dim layerSet = Fake.[New](Of IDesignLayerset)("FDR", Fake.[New](Of IFeatureDataRecord)())
                                        ' The argument array must match the method's ten
                                        ' parameters in count and type, or Invoke throws before
                                        ' any engine call.
                                        defaults.Invoke(Nothing, {layerSet, Nothing, type, 0, 1, New Byte(0) {}, 0, 0, 0, 0})
                                    Next
                                End Sub)
        ' Every logged entry has the form "Name(args)", so cutting at the first "(" leaves the
        ' routine name. The sequence must match in count and order.
        Assert.Equal({"P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERPCC", "P7EMGETDEFAULTRIGIDPAVEMENTSTRUCTUREPCCOVERAC"},
                     calls.Where(Function(c) c.StartsWith("P7EMGETDEFAULT")).Select(Function(c) c.Substring(0, c.IndexOf("("c))))
    End Sub

    <Fact>
    Public Sub FlexibleDesignThicknessTakesThePatternsTrafficAreaAndUse()
        ' Only the properties named here have values; any other getter on the pattern answers
        ' Nothing or the default of its value type.
        Dim pattern = Fake.[New](Of ITrafficPattern)("UID_TPTrafficArea", "1 - area parking", "UID_TPPavementUseCategory", "Roadway/Parking",
            "TrafficCollection", Fake.[New](Of SMS04AddIn.ORMapping.ICollectItems(Of ITrafficItem))("Members", New List(Of ITrafficItem)))
        ' One load object serves as the maximum, minimum and standard load of the truck.
        Dim load = New SMS04AddIn.ORMapping.Mass(30000, True)
        Dim truck = Fake.[New](Of SMS04AddIn.ORMapping.IVehicle)("MaximumLoadValue", load, "MinimumLoadValue", load, "StandardLoadValue", load,
            "GearTireList", New List(Of SMS04AddIn.ORMapping.IGearTire), "EvaluationPointList", New List(Of SMS04AddIn.ORMapping.IAmAnEvaluationPoint))
        Dim layers = New List(Of IDesignLayer) From {Fake.[New](Of IDesignLayer)("LayerType", LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.AC))}
        ' Roads are use 1 and parking is area 1.
        Dim calls = EngineCalls(Sub() FlexibleCBR.GetFlexibleDesignThickness(pattern, New List(Of SMS04AddIn.ORMapping.IVehicle) From {truck}, layers,
                                                                             New List(Of ISeason), New List(Of ISeasonalValue)))
        ' Fake joins arguments with commas and no spaces, so the expected text must be written the
        ' same way.
        Assert.Contains("P7EMGETSTANDARDWANDERWIDTH(1,1)", calls)
    End Sub

    <Fact>
    Public Sub CBRAndKFromModulus()
        ' Up to 15000 psi CBR = E / 1500; above, (E / 3214)^(1 / 0.669); always within 1 to 100.
        Assert.Equal(4.0, Utilities.CBRFromModulus(New SMS04AddIn.ORMapping.Pressure(6000, True)), 9)
        Assert.Equal(28.186, Utilities.CBRFromModulus(New SMS04AddIn.ORMapping.Pressure(30000, True)), 3)
        ' 1000 / 1500 = 0.667 falls below the floor and is raised to 1.
        Assert.Equal(1.0, Utilities.CBRFromModulus(New SMS04AddIn.ORMapping.Pressure(1000, True)))
        ' k = (E / 26)^(1 / 1.284): 2600 psi gives 100^0.7788 = 36.11.
        Assert.Equal(36.11, Utilities.KValueFromModulus(New SMS04AddIn.ORMapping.Pressure(2600, True)), 2)
    End Sub

    <Fact>
    Public Sub DepthToBedrockGivesTheRockLayerTheDepthLeft()
        ' The rock layer starts at zero thickness; only DepthToBedrock can give it the 72 asserted
        ' below.
        Dim rock = Fake.[New](Of IAmALEEP_Layer)("LayerTypeID", LayerTypes.TypeIDs.BEDROCK, "Thickness", 0.0, "engThickness", 0.0)
        Dim layers = New List(Of ILayer) From {
            Layer(LayerTypes.TypeIDs.AC, 6), Layer(LayerTypes.TypeIDs.BASE, 12), Layer(LayerTypes.TypeIDs.SUBG, 30), rock}
        Dim layerSet = Fake.[New](Of ILayerSet)("OrderedLayers", layers)
        ' The layers above total 6 + 12 + 30 = 48, and the rock is expected to get 72 of the
        ' 120.004 depth at nine-place precision, so the extra 0.004 must not reach the result.
        Assert.True(Utilities.DepthToBedrock(layerSet, 120.004))
        Assert.Equal(72.0, rock.engThickness, 9)
    End Sub

    <Fact>
    Public Sub ApeEvaluationTakesANaNCBRAsZeroInAnyCulture()
        ' Russian writes NaN as "не число", so a test of the text misses it.
        Dim layer = Fake.[New](Of IAmAnAPE_Layer)("CBR", Double.NaN)
        Dim layerSet = Fake.[New](Of IAmAnAPE_LayerSet)("OrderedLayers", New List(Of ILayer) From {layer}, "FDR", Fake.[New](Of IFeatureDataRecord)())
        ' The culture is saved before the switch and restored in Finally, so a throw cannot leave
        ' later tests running in ru-RU.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
        Try
            DirectCast(New APECalucationsHelperRigid(layerSet, Fake.[New](Of ITrafficPattern)(), Nothing), IDoAPE_LEEPCalculations).BeforeCalculation()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        ' The NaN CBR must be replaced by zero, not left as NaN.
        Assert.Equal(0.0, layer.CBR)
    End Sub

    <Fact>
    Public Sub LeepEvaluationEndsOnAFlexibleSetWithoutASubgrade()
        Dim layers = New List(Of ILayer) From {
            Fake.[New](Of IAmALEEP_Layer)("LayerType", LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.AC), "CBR", 20.0),
            Fake.[New](Of IAmALEEP_Layer)("LayerType", LayerTypes.ItemByTypeID(LayerTypes.TypeIDs.BASE), "CBR", 80.0)}
        ' There is no SUBG layer in the list; AfterCalculation must return normally and leave both
        ' CBR values unchanged.
        Dim layerSet = Fake.[New](Of ILayerSet)("IsFlexible", True, "OrderedLayers", layers)
        DirectCast(New LEEPCalculationHelper(layerSet, Fake.[New](Of ITrafficPattern)(), Nothing), IDoAPE_LEEPCalculations).AfterCalculation()
        Assert.Equal({20.0, 80.0}, layers.Select(Function(l) l.CBR))
    End Sub

    <Fact>
    Public Sub ThawWeakenedFractionCountsMonthsOverTheYearEnd()
        ' The season wraps the year end: November, December, January and February are 4 of 12
        ' months.
        Assert.Equal(4 / 12.0, Utilities.ThawWeakenedYearFraction(Fake.[New](Of ILayerSet)("ThawSeasonStartMonth", 11, "ThawSeasonEndMonth", 2)), 9)
        ' Both end months count: March to May is 3 months.
        Assert.Equal(3 / 12.0, Utilities.ThawWeakenedYearFraction(Fake.[New](Of ILayerSet)("ThawSeasonStartMonth", 3, "ThawSeasonEndMonth", 5)), 9)
    End Sub

    <Fact>
    Public Sub RepresentativeBasinsByModulusAndByUFCError()
        ' Moduli 500/300, 300/300 and 400/300 average 400/300: the third basin has no error.
        Dim basins = {Basin(500, 300), Basin(300, 300), Basin(400, 300)}
        ' errors starts as Nothing and is filled by the routine, so it must be passed by
        ' reference.
        Dim errors As IDictionary(Of IAmALEEP_NDT, Double) = Nothing
        Assert.Same(basins(2), BackCalculation.RepresentativeBasin_Modulus(basins, errors))
        ' Basin 0 is off by 100 / 400 = 0.25 on the first layer and 0 on the second, giving the
        ' root mean square sqrt((0.0625 + 0) / 2).
        Assert.Equal(Math.Sqrt(0.0625 / 2), errors(basins(0)), 9)

        ' Equal loads, sensors at 0 and 12: drops 10/6, 10/6 and 20/12. Load over peak is 900,
        ' 900, 450 (mean 750); areas 96000, 96000, 192000 (mean 128000); sensor means 13.33 and 8.
        ' The first drop scores 0.04 + 0.0625 + 0.0625 + 0.0625 = 0.2275 and is kept on the tie.
        Dim s1 = Fake.[New](Of IAmAnNDTFWDSensorRaw)("engXOffset", 0.0)
        Dim s2 = Fake.[New](Of IAmAnNDTFWDSensorRaw)("engXOffset", 12.0)
        Dim ndts = {Ndt(Drop(s1, 10, s2, 6)), Ndt(Drop(s1, 10, s2, 6)), Ndt(Drop(s1, 20, s2, 12))}
        Assert.Same(ndts(0), BackCalculation.RepresentativeAssignedBasin_UFC(ndts, errors))
        Assert.Equal(0.2275, errors(ndts(0)), 9)
        ' The third drop is twice the others: (300 / 750)^2 + (64000 / 128000)^2 + (6.67 /
        ' 13.33)^2 + (4 / 8)^2 = 0.16 + 0.25 + 0.25 + 0.25 = 0.91.
        Assert.Equal(0.91, errors(ndts(2)), 9)
    End Sub

    <Fact>
    Public Sub VehiclesArePackedOneRecordAfterAnother()
        ' Only the second record is changed, so the reads below check that it starts exactly one
        ' structure size into the byte array.
        Dim vehicles = {New Structures.strVehicleData(1), New Structures.strVehicleData(1)}
        vehicles(1).MAXLOAD = 123000
        vehicles(1).Tires(0).Press = 210
        ' Marshal.SizeOf gives the unmanaged size of the structure, which is what each record
        ' takes in the array.
        Dim size = Marshal.SizeOf(GetType(Structures.strVehicleData))
        Dim bytes = Fortran.Utility.GetVehicleArray(vehicles)
        ' 48 bytes of loads and counts, 100 tires of 128 (six doubles, ten integers, a 40-byte Id),
        ' 100 points of 16, then the 40-byte Id and 120-byte name.
        Assert.Equal(48 + 100 * 128 + 100 * 16 + 40 + 120, size)
        Assert.Equal(2 * size, bytes.Length)
        ' MAXLOAD opens the record; the first tire's pressure sits after 48 bytes of header and x, y.
        Assert.Equal(123000.0, BitConverter.ToDouble(bytes, size))
        Assert.Equal(210.0, BitConverter.ToDouble(bytes, size + 48 + 16))
    End Sub

    <Fact>
    Public Sub FrostDepthReachesTheEngine()
        Dim layerSet = Fake.[New](Of ILayerSet)("OrderedLayers", New List(Of ILayer) From {
            Layer(LayerTypes.TypeIDs.AC, 4), Layer(LayerTypes.TypeIDs.SUBG, 0)})
        ' -1 would mean the call failed; the engine stand-in answers 0.
        Assert.Equal(0.0, Fortran.Frost.GetDepthOfFrostResults(50, 1000, 100, 3, 0.5, layerSet))
    End Sub

    ''' <summary>
    ''' Runs the code with a fake engine in place of the native one and gives back the engine's calls.
    ''' </summary>
    Private Shared Function EngineCalls(run As Action) As List(Of String)
        ' The engine is reached through this private shared field, looked up by name; renaming it
        ' makes GetField return Nothing.
        Dim field = GetType(pcFORTRAN).GetField("mRTNs", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim native = field.GetValue(Nothing)
        Dim engine = Fake.[New](Of IAmAFORTRANCalculator)()
        field.SetValue(Nothing, engine)
        Try
            run()
        Finally
            ' Restored in Finally, so an exception in run cannot leave the fake engine in place
            ' for other tests.
            field.SetValue(Nothing, native)
        End Try
        ' GetRealProxy yields the Fake behind the transparent proxy; its log also holds any
        ' getters and setters the code called on the engine.
        Return DirectCast(RemotingServices.GetRealProxy(engine), Fake).Calls
    End Function

    ''' <summary>
    ''' Thickness and engThickness start equal, and MaterialTypeID is AC whatever the layer type.
    ''' </summary>
    Private Shared Function Layer(type As LayerTypes.TypeIDs, thickness As Double) As IAmALEEP_Layer
        Return Fake.[New](Of IAmALEEP_Layer)("LayerTypeID", type, "Thickness", thickness, "engThickness", thickness,
                                             "MaterialTypeID", MaterialTypes.TypeIDs.AC)
    End Function

    Private Shared Function Basin(ParamArray moduli() As Double) As IAmALEEP_NDT
        ' The index from Select numbers the layers from 1, and every layer is marked Final.
        Return Fake.[New](Of IAmALEEP_NDT)("Layers", moduli.Select(Function(m, i) Fake.[New](Of IAmALEEP_BackCalculationLayer)(
            "LayerNumber", i + 1, "engModulus", m, "Final", True)).ToList())
    End Function

    Private Shared Function Drop(sensorA As IAmAnNDTFWDSensorRaw, deflA As Double, sensorB As IAmAnNDTFWDSensorRaw, deflB As Double) As IAmAnNDTFWDDropRaw
        ' Every drop has the same 9000 load, and DeflValue equals engDeflValue, so the tests vary
        ' deflections only.
        Return Fake.[New](Of IAmAnNDTFWDDropRaw)("engLoadValue", 9000.0, "DropDeflections", New List(Of IAmAnNDTFWDDropDeflectionRaw) From {
            Fake.[New](Of IAmAnNDTFWDDropDeflectionRaw)("Sensor", sensorA, "DeflValue", deflA, "engDeflValue", deflA),
            Fake.[New](Of IAmAnNDTFWDDropDeflectionRaw)("Sensor", sensorB, "DeflValue", deflB, "engDeflValue", deflB)})
    End Function

    Private Shared Function Ndt(d As IAmAnNDTFWDDropRaw) As IAmALEEP_NDT
        Return Fake.[New](Of IAmALEEP_NDT)("Drop", d)
    End Function

    ''' <summary>
    ''' A stand-in for the add-in's data objects: an object of any interface whose properties read
    ''' and write a dictionary; other members answer the default of their type.
    ''' </summary>
    Private Class Fake
        Inherits RealProxy
        Implements IRemotingTypeInfo

        ''' <summary>
        ''' Keyed by property name without the get_ or set_ prefix, so a getter and its setter share
        ''' one entry.
        ''' </summary>
        Private ReadOnly mValues As New Dictionary(Of String, Object)
        ''' <summary>Every member called, with its arguments: "Name(a,b)".</summary>
        Public ReadOnly Calls As New List(Of String)

        Private Sub New(t As Type)
            MyBase.New(t)
        End Sub

        ''' <summary>
        ''' Arguments alternate name and value; an odd count throws on the missing value, and a
        ''' repeated name keeps its last value.
        ''' </summary>
        Public Shared Function [New](Of T)(ParamArray nameValues() As Object) As T
            Dim f As New Fake(GetType(T))
            For i = 0 To nameValues.Length - 1 Step 2
                f.mValues(CStr(nameValues(i))) = nameValues(i + 1)
            Next
            ' The cast to T succeeds for any T because CanCastTo answers True.
            Return DirectCast(f.GetTransparentProxy(), T)
        End Function

        Public Overrides Function Invoke(msg As IMessage) As IMessage
            Dim c = DirectCast(msg, IMethodCallMessage)
            Dim returnType = DirectCast(c.MethodBase, Reflection.MethodInfo).ReturnType
            Dim name = c.MethodName
            ' Every call is logged before it is handled, getters and setters included; a Nothing
            ' argument shows as empty text.
            Calls.Add(name & "(" & String.Join(",", c.Args) & ")")
            Dim result As Object = Nothing
            If name.StartsWith("set_") Then
                ' A setter's value is its last in-argument; any index arguments come before it.
                mValues(name.Substring(4)) = c.InArgs(c.InArgs.Length - 1)
            ElseIf name = "GetHashCode" Then
                ' The hash comes from the identity of the proxy object, so a fake works as a
                ' dictionary key, as the errors maps above rely on.
                result = RuntimeHelpers.GetHashCode(Me)
            ElseIf name = "Equals" Then
                ' A fake equals only its own transparent proxy, so dictionary lookups find exactly
                ' the object that was stored.
                result = c.Args(0) Is GetTransparentProxy()
            ElseIf Not mValues.TryGetValue(If(name.StartsWith("get_"), name.Substring(4), name), result) AndAlso
                returnType.IsValueType AndAlso returnType IsNot GetType(Void) Then
                ' With no stored value, a value type answers its default instance; a reference
                ' type or a Sub answers Nothing.
                result = Activator.CreateInstance(returnType)
            End If
            Return New ReturnMessage(result, Nothing, 0, c.LogicalCallContext, c)
        End Function

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        ''' <summary>
        ''' Answering True lets the transparent proxy be cast to any type that is asked for.
        ''' </summary>
        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return True
        End Function
    End Class

End Class
