Imports System.Reflection
Imports WelleRia.PCASE.Enumerations
Imports pcToolsCore.StaticLibraryTypes
Imports pcToolsCore.ApplicationRules.ThickNess
Imports pcToolsCore.ApplicationRules
Imports SMS04.ApplicationAddIns
Imports pcToolsCore.Admin.Calculation
Imports pcToolsCore.ApplicationRules.REV

Namespace PCASE
''' <summary>
''' The private constructor leaves only shared members. The same holds for the classes below.
''' </summary>
Public Class Vehicles

#Region "Constructor"

    Private Sub New()

    End Sub

#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Gets a structure from a Vehicle object.
    ''' </summary>
    ''' <param name="Vehicle"></param>
    ''' <returns></returns>
    Public Shared Function GetVehicleStructure(ByVal Vehicle As SMS04AddIn.ORMapping.IVehicle) As WelleRia.Structures.strVehicleData
        '' Setup
        Dim O As New WelleRia.Structures.strVehicleData(1)
        O.Id = Vehicle.UniqueID
        O.Name = Vehicle.Name
        ' Loads and coordinates are taken in English units, and tire pressure in PSI, for the
        ' native routines.
        O.MAXLOAD = Vehicle.MaximumLoadValue.EnglishValue
        O.MINLOAD = Vehicle.MinimumLoadValue.EnglishValue
        O.STDLOAD = Vehicle.StandardLoadValue.EnglishValue
        O.NEVAL = Vehicle.EvaluationPointList.Count
        O.NTIRES = Vehicle.GearTireList.Count
        ' In VB, CInt(True) is -1. Negating and taking the absolute value stores flags as 1 for
        ' True and 0 for False.
        O.VehicleType = Math.Abs(-CInt(Vehicle.IsAircraft))
        '' Tires
        Dim i As Integer = 0
        Dim V As SMS04AddIn.ORMapping.IGearTire
        Dim x As Integer
        ' Tires are filled by index in list order, so the Tires array must have room for every
        ' entry in GearTireList. The same applies to Points and EvaluationPointList below.
        For Each V In Vehicle.GearTireList
            O.Tires(i).ContactArea = V.ContactAreaForTire.EnglishValue
            x = 0
            ' A fix type not found in EMFixTypes.List leaves Fix_Pressure at 0.
            If Not (EMFixTypes.List(V.FixType) Is Nothing) Then x = CType(EMFixTypes.List(V.FixType), DefCommon).Enumeration
            O.Tires(i).Fix_Pressure = x
            O.Tires(i).PCTGW = V.PercentLoad
            O.Tires(i).Press = V.PressureForTire.PSI
            O.Tires(i).Shape = V.ShapeType
            O.Tires(i).ShapeRatio = V.ShapeRatioForTire
            O.Tires(i).USE_ACN = Math.Abs(-CInt(V.UseInAcn))
            O.Tires(i).USE_Beta = Math.Abs(-CInt(V.UseInBeta))
            O.Tires(i).USE_ESWL = Math.Abs(-CInt(V.UseInEswl))
            O.Tires(i).USE_LED = Math.Abs(-CInt(V.UseInLed))
            O.Tires(i).Use_PCC = Math.Abs(-CInt(V.UseInStress))
            O.Tires(i).USE_PCR = Math.Abs(-CInt(V.UseInPcr))
            O.Tires(i).x = V.X.EnglishValue
            O.Tires(i).y = V.Y.EnglishValue
            O.Tires(i).Id = V.UniqueID
            i += 1
        Next
        '' Points
        i = 0
        For Each P As SMS04AddIn.ORMapping.IAmAnEvaluationPoint In Vehicle.EvaluationPointList
            O.Points(i).x = P.X.EnglishValue
            O.Points(i).y = P.Y.EnglishValue
            i += 1
        Next

        Return O
    End Function

#End Region

End Class

Public NotInheritable Class FlexibleCBR

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Gets the Flexible Design Thickness and updates the design layers.
    ''' </summary>
    ''' <param name="InTrafficPattern">Traffic Pattern</param>
    ''' <param name="InVehicles">Vehicle</param>
    ''' <param name="Layers">Design Layers</param>
    ''' <param name="Seasons">Seasons</param>
    ''' <param name="SeasonalValues">Seasonal Values</param>
    ''' <returns></returns>
    Public Shared Function GetFlexibleDesignThickness(ByRef InTrafficPattern As pcToolsCore.ITrafficPattern, ByRef InVehicles As List(Of SMS04AddIn.ORMapping.IVehicle), ByRef Layers As List(Of pcToolsCore.IDesignLayer), ByRef Seasons As List(Of pcToolsCore.ISeason), ByRef SeasonalValues As List(Of pcToolsCore.ISeasonalValue)) As Boolean

        '' Setup
        Dim Results As Boolean
        Dim N As Integer
        Dim M As Integer
        With InTrafficPattern
            Dim Parameters As WelleRia.Structures.strFlexibleThicknessParameters
            Dim CDF As WelleRia.Structures.strFlexibleThicknessCDF
            Dim Vehicle As WelleRia.Structures.strVehicleData
            Dim Layer As pcToolsCore.IDesignLayer
            Dim SurfaceRequiredThickness As Double
            Dim T As Integer
            Dim j As Integer
            Dim BaseGroup As Integer
            Dim SurfaceGroup As Integer

            '' Traffic Area enumeration
            N = GetTrafficAreaEnumeration(.UID_TPTrafficArea)
            Parameters.InTrafficArea = N
            Parameters.InPavementUse = GetPavementUseCategoryEnumeration(.UID_TPPavementUseCategory)
            '' Pull in traffic pattern
            CDF.InGrossWeight = InTrafficPattern.engLoad
            CDF.InPasses = InTrafficPattern.Passes
            '' Get the wander width
            Parameters.InWanderWidth = WelleRia.Fortran.Flexible.GetStandardWanderWidth(Parameters.InPavementUse, Parameters.InTrafficArea)
            CDF.InWanderWidth = Parameters.InWanderWidth
            '' Traffic pattern is created with unique list of vehicles from controlling designs.
            '' So, compare the vehicle ids in the lists to determine index
            M = TrafficPatterns.GetIndexOfControllingVehicle(.TrafficCollection.Members, .UID_VehicleId)
            '' Get the vehicle in thickness form
            Vehicle = Vehicles.GetVehicleStructure(InVehicles(M))
            '' Get the group enumerations
            BaseGroup = GetBaseGroupEnumeration(InVehicles(M).BaseThicknessNumber)
            SurfaceGroup = GetSurfaceGroupEnumeration(InVehicles(M).SurfaceThicknessNumber)

            '' Minimum thickness
            For T = 0 To Layers.Count - 1
                '' Get the layer
                Layer = Layers(T)
                '' Determine thicknessing method
                With Layer
                    '' Base
                    If (Layer.IsBase) Then
                        ' InCBR still holds the value set on the previous layer, because the
                        ' seasonal update comes after this step. On the first layer it is the
                        ' structure's default. Moving the update above this block changes the
                        ' minimum thicknesses.
                        .engMinimumThickness = WelleRia.Fortran.Flexible.MinimumBaseThickness(BaseGroup, N, Parameters.InCBR)
                    ElseIf (Layer.IsSubbase) Then
                        .engMinimumThickness = WelleRia.Fortran.Flexible.MinimumSubbaseThickness()
                    ElseIf Layer.LayerType.Category.IsSubgrade Then
                        ' Subgrade layers get no minimum thickness.
                        .engMinimumThickness = 0.0
                    Else
                        .engMinimumThickness = WelleRia.Fortran.Flexible.MinimumSurfaceThickness(0, SurfaceGroup, N, Parameters.InCBR)
                    End If
                    '' Update seasonal value for CBR, if possible
                    If (T < Seasons.Count) Then
                        Parameters.InCBR = AllowNull.DoubleValue(SeasonalValues(T).CBR)
                        CDF.InCBR = AllowNull.DoubleValue(SeasonalValues(T).CBR)
                    Else
                        Parameters.InCBR = Layer.CBR
                        CDF.InCBR = Layer.CBR
                    End If
                    CDF.InPavementUse = Parameters.InPavementUse
                    CDF.InTrafficArea = Parameters.InTrafficArea
                    ' The required thickness is rounded to 2 decimals before it is used in the
                    ' design pass below. Every layer's equivalent thickness is set to 3.0.
                    .engRequiredThickness = Math.Round(WelleRia.Fortran.Flexible.GetFlexibleThicknessCDF(Vehicle, CDF), 2)
                    .engEquivalentThickness = 3.0#
                End With
            Next

            '' Design thicknesses
            j = Layers.Count - 1
            Layer = Layers(j)
            SurfaceRequiredThickness = 0.0#
            SurfaceRequiredThickness = Layer.engRequiredThickness
            For T = 0 To Layers.Count - 1
                '' Get the layer
                Layer = Layers(T)
                If (T < Layers.Count - 1) Then
                    ' The layer just above the last gets whatever total is left. It must come
                    ' after the other layers in the list, because it only sees subtractions made
                    ' earlier in the loop.
                    If (T = j - 1) Then
                        Layer.engThickness = Math.Round(SurfaceRequiredThickness, 2)
                    Else
                        ' A layer whose minimum exceeds its required thickness is set to that
                        ' minimum, and the amount is taken from the remaining total. For example,
                        ' a total of 20 and a layer minimum of 6 against a required 4 leave 14 for
                        ' the layer above the last. Other layers keep their existing engThickness.
                        If (Layer.engMinimumThickness > Layer.engRequiredThickness) Then
                            Layer.engThickness = Layer.engMinimumThickness
                            SurfaceRequiredThickness -= Layer.engMinimumThickness
                        End If
                    End If
                End If
            Next
            Results = True
        End With

        Return Results
    End Function

End Class


End Namespace

Namespace Fortran
Public NotInheritable Class Drainage

    Private Sub New()
    End Sub

    ''' <summary>
    '''  Returns the coefficient of permeability (ft/day) for open-graded material.
    ''' </summary>
    ''' <param name="InMaterial">1.) Crushed Stone or Gravel
    '''                          2.) Filter Aggregates</param>
    ''' <returns></returns>
    Public Shared Function CoefficientOFPermeabilityOpenGradedMaterial(ByRef InMaterial As Integer) As Double
        ' Failures are logged under the full type and method name, and -1 is returned instead of
        ' throwing. Callers must treat -1 as a failed calculation. The same pattern is used in the
        ' routines below.
        Try
            Return pcFORTRAN.RTNs.P7EMCOEFFICIENTPERMEABILITYOPENGRADEDMATERIAL(InMaterial)
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the permeability coefficient (ft/day) for sands and gravel materials.
    ''' </summary>
    ''' <param name="InPercentPassing200">Percent passing the #200 sieve</param>
    ''' <returns></returns>
    Public Shared Function CoefficientOfPermeabilitySandsGravel(ByRef InPercentPassing200 As Double) As Double
        Try
            Return pcFORTRAN.RTNs.P7EMCOEFFICIENTPERMEABILITYSANDSGRAVEL(InPercentPassing200)
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the effective porosity for open-graded material.
    ''' </summary>
    ''' <param name="InMaterial">1.) Crushed Stone or Gravel
    '''                          2.) Filter Aggregates</param>
    ''' <returns></returns>
    Public Shared Function EffectivePorosity(ByRef InMaterial As Integer) As Double
        Try
            Return pcFORTRAN.RTNs.P7EMEFFECTIVEPOROSITY(InMaterial)
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Gets the length of the Drainage path in feet.
    ''' </summary>
    ''' <param name="InLengthOfTransverseSlope">Length of transverse slope (ft.)</param>
    ''' <param name="InPercentTransverseSlope">Transverse slope (%)</param>
    ''' <param name="InPercentLongitudinalSlope">Longitudinal slope (%)</param>
    ''' <param name="OutSlopeOfDrainagePath">Slope of drainage path.</param>
    ''' <returns></returns>
    Public Shared Function LengthOfDrainagePath(ByRef InLengthOfTransverseSlope As Double, ByRef InPercentTransverseSlope As Double, ByRef InPercentLongitudinalSlope As Double, ByRef OutSlopeOfDrainagePath As Double) As Double
        Dim Results As Double
        Dim A As Double
        Dim B As Double
        Dim C As Double
        Try
            '' Conversion is for 2 BASE 10 percentages input and fractions return.
            A = InPercentTransverseSlope / 100.0#
            B = InPercentLongitudinalSlope / 100.0#
            ' C is filled by the native routine with the drainage path slope as a fraction.
            Results = pcFORTRAN.RTNs.P7EMLENGTHDRAINAGEPATH(InLengthOfTransverseSlope, A, B, C)
            ' The slope is converted back to a percent with 2 decimals. For example, 0.02236
            ' becomes 2.24.
            OutSlopeOfDrainagePath = Math.Round(C * 100.0#, 2)

            Return Results
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Gets the thickness of the drainage layer. 
    ''' </summary>
    ''' <param name="InInfiltrationCoefficient">InInfiltrationCoefficient (fraction)</param>
    ''' <param name="InDesignStormIndex">Design Storm Index</param>
    ''' <param name="InLengthOfDrainagePath">Length of Drainage path (converts inch-feet)</param>
    ''' <param name="InLengthOfDesignStorm">Length of Design Storm</param>
    ''' <param name="InEffectivePorosity">Effective porosity (fraction)</param>
    ''' <param name="InPercentSlopeOfDrainagePath">Slope of Drainage Path (%)</param>
    ''' <param name="InPermeabilityCoefficient">Permeability coefficient (converts to inch/hour)</param>
    ''' <param name="OutMinimumThickness">Minimum thickness</param>
    ''' <param name="OutCalculatedThickness">Calculated thickness</param>
    ''' <param name="OutRequiredThickness">Required thickness (inches)</param>
    ''' <remarks></remarks>
    Public Shared Sub ThicknessOfDrainageLayer(ByRef InInfiltrationCoefficient As Double, ByRef InDesignStormIndex As Double, ByRef InLengthOfDrainagePath As Double, ByRef InLengthOfDesignStorm As Double, ByRef InEffectivePorosity As Double, ByRef InPercentSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef OutMinimumThickness As Double, ByRef OutCalculatedThickness As Double, ByRef OutRequiredThickness As Double)
        ' This routine has no Try, so a failure in the native call propagates to the caller
        ' instead of returning -1.
        Dim A As Double
        Dim B As Double
        Dim C As Double

        ' The required thickness is never less than this 4-inch floor.
        OutMinimumThickness = 4.0#
        '' Convert percent to fraction
        A = InPercentSlopeOfDrainagePath / 100.0#
        '' Convert feet to inch-feet
        B = InLengthOfDrainagePath * 12.0#
        '' Convert permeability to inch/hour
        C = InPermeabilityCoefficient * 12.0#
        C /= 24.0#
        OutCalculatedThickness = pcFORTRAN.RTNs.P7EMTHICKNESSDRAINAGELAYER(InInfiltrationCoefficient, InDesignStormIndex, B, InLengthOfDesignStorm, InEffectivePorosity, A, C)
        ' At exactly 4.0 the minimum branch is taken, which gives the same value.
        If (OutCalculatedThickness > OutMinimumThickness) Then
            OutRequiredThickness = OutCalculatedThickness
        Else
            OutRequiredThickness = OutMinimumThickness
        End If
    End Sub

    ''' <summary>
    ''' Alows for the calculation of the T85 (hours to drain to 85%).
    ''' </summary>
    ''' <param name="InEffectivePorosity">Effective porosity (fraction)</param>
    ''' <param name="InLengthOfDrainagePath">Length of drainage path (feet)</param>
    ''' <param name="InPermeabilityCoefficient">Permeability Coefficient (ft/day)</param>
    ''' <param name="InPercentHydraulicGradientSlope">Hydraulic gradient slope (%)</param>
    ''' <returns></returns>
    Public Shared Function TimeFor85PercentDrainage(ByRef InEffectivePorosity As Double, ByRef InLengthOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InPercentHydraulicGradientSlope As Double) As Double
        Try
            '' Conversion is for 2 BASE 10 percentages input and fractions return.

            Return pcFORTRAN.RTNs.P7EMTIME85DRAINAGE(InEffectivePorosity, InLengthOfDrainagePath, InPermeabilityCoefficient, InPercentHydraulicGradientSlope / 100.0#)
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Set the drainage path of in feet for just T85/Time To Drain within the FORTRAN dll.
    ''' </summary>
    ''' <param name="InTimeFor85PercentDrainage">Time for 85% drainage(hours)</param>
    ''' <param name="InPercentSlopeOfDrainagePath">hydraulic gradient slope (%)</param>
    ''' <param name="InPermeabilityCoefficient">Permeability coefficient (ft./day)</param>
    ''' <param name="InEffectivePorosity">Effective Porosity(fraction)</param>
    ''' <returns></returns>
    Public Shared Function DrainagePathLengthForT85(ByRef InTimeFor85PercentDrainage As Double, ByRef InPercentSlopeOfDrainagePath As Double, ByRef InPermeabilityCoefficient As Double, ByRef InEffectivePorosity As Double) As Double
        Try
            '' Conversion is for 2 BASE 10 percentages input and fractions return.
            Return pcFORTRAN.RTNs.P7EMLENGTHDRAINAGEPATHT85(InTimeFor85PercentDrainage, InPercentSlopeOfDrainagePath / 100.0#, InPermeabilityCoefficient, InEffectivePorosity)
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Standard infiltration coefficient.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function InfiltrationCoefficient() As Double

        ' This is a fixed value and takes no inputs.
        Return 0.5#

    End Function

    ''' <summary>
    ''' Zeroing the slope of the drainage path section(part i of method)
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function SlopeOfDrainagePath() As Double

        ' This always returns zero.
        Return 0.0#

    End Function

End Class

Public NotInheritable Class FlexibleBeta

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Runs the Flexible Beta Computed Damage Factor(CDF) which determines the thickness of the layer for specifec traffic area and pavement use type
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of Vehicles</param>
    ''' <param name="InVehicles">Pointer to vehicle array</param>
    ''' <param name="InNumberOfSeasons">Number of Seasons</param>
    ''' <param name="InGrossWeights">Gross Weights</param>
    ''' <param name="InPasses">Passes</param>
    ''' <param name="InCBRs">CBRs</param>
    ''' <param name="InPavementUse">Pavement Use</param>
    ''' <param name="InTrafficArea">Traffic Area</param>
    ''' <param name="InWanderWidth">Wander Width</param>
    ''' <param name="OutDamage">Output Damage cdf</param>
    ''' <returns></returns>
    ''' <remarks>This returns results in Inches.</remarks>
    Public Shared Function GetFlexibleThicknessBetaCDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicles As Structures.strVehicleData(), ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double(,), ByRef InPasses As Double(,), ByRef InCBRs As Double(), ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef OutDamage As Double(,,)) As Double
        Try
            ' The vehicle structures are packed into a byte buffer. Its first byte and the first
            ' element of each array are passed, so an empty array throws here and returns -1.
            Dim BytVehicle = Utility.GetVehicleArray(InVehicles)
            Return pcFORTRAN.RTNs.P7EMGETFLEXIBLETHICKNESSBETACDF(InNumberOfVehicles, BytVehicle(0), InNumberOfSeasons, InGrossWeights(0, 0), InPasses(0, 0), InCBRs(0), InPavementUse, InTrafficArea, InWanderWidth, OutDamage(0, 0, 0))
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the Flexible Beta Computed Damage Factor(CDF) which determines the Allowable Gross Loads for specified traffic area and pavement use type
    ''' </summary>
    ''' <param name="InNumberOfVehicles">Number of Vehicles</param>
    ''' <param name="InVehicles">Pointer to vehicle array</param>
    ''' <param name="InFixWeights">Fix Weights</param>
    ''' <param name="InNumberOfSeasons">Number of Seasons</param>
    ''' <param name="InPasses">Passes</param>
    ''' <param name="InCBRs">CBRs</param>
    ''' <param name="InPavementUse">Pavement Use</param>
    ''' <param name="InTrafficArea">Traffic Area</param>
    ''' <param name="InWanderWidth">Wander Width</param>
    ''' <param name="InThickness">Thickness</param>
    ''' <param name="InOutAllowableGrossLoads">In/Out Allowable Gross Loads</param>
    ''' <param name="OutDamage">Output Damage cdf</param>
    ''' <returns></returns>
    Public Shared Function GetFlexibleAllowableGrossLoadBetaCDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicles As Structures.strVehicleData(), ByRef InFixWeights As Integer(), ByRef InNumberOfSeasons As Integer, ByRef InPasses As Double(,), ByRef InCBRs As Double(), ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef InOutAllowableGrossLoads As Double(,), ByRef OutDamage As Double(,,)) As Double
        Try
            Dim results As Double
            Dim lngVehicle As Integer
            Dim lngSeason As Integer
            Dim BytVehicle = Utility.GetVehicleArray(InVehicles)
            '' Do the calc
            results = pcFORTRAN.RTNs.P7EMGETFLEXIBLEALLOWABLEGROSSLOADBETACDF(InNumberOfVehicles, BytVehicle(0), InFixWeights(0), InNumberOfSeasons, InPasses(0, 0), InCBRs(0), InPavementUse, InTrafficArea, InWanderWidth, InThickness, InOutAllowableGrossLoads(0, 0), OutDamage(0, 0, 0))
            '' Allowable gross load rounding
            For lngVehicle = 0 To InNumberOfVehicles - 1
                For lngSeason = 0 To InNumberOfSeasons - 1
                    ' Allowable loads written back by the native routine are rounded to whole
                    ' numbers. Math.Round rounds halves to even, so 12344.5 becomes 12344 and
                    ' 12345.5 becomes 12346.
                    InOutAllowableGrossLoads(lngVehicle, lngSeason) = Math.Round(InOutAllowableGrossLoads(lngVehicle, lngSeason))
                Next
            Next
            '' Done
            Return results
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Performs the allowable passes for each Vehicle in the Traffic Pattern.
    ''' </summary>
    ''' <param name="InNumberOfVehicles">The number of analytical vehicles in the design.</param>
    ''' <param name="InVehicles">The array of analytical vehicles.</param>
    ''' <param name="InNumberOfSeasons">The number of seasons in the analysis, used to is simply the total number of layers in the design if using the seasonal type 3 option for seasonal modulus.</param>
    ''' <param name="InGrossWeights">The array of actual gross loads for the traffic pattern.</param>
    ''' <param name="InPasses">The array of passes for the traffic pattern.</param>
    ''' <param name="InCBRs">The array of CBR values for each of the design layers.</param>
    ''' <param name="InPavementUse">The index to the array that represents the type of pavement use used for determining the wander width (0) pavement (1) shoulder.</param>
    ''' <param name="InTrafficArea">The index to the array that represents the traffic area used to determine the wander width.</param>
    ''' <param name="InWanderWidth">The total wander width, wander width (WW), represents the width of the area of the pavement section that the vehicles will be allowed to drive on or wander over in both directions, in inches, and is predetermined by the user depending on the traffic area.</param>
    ''' <param name="InThickness">the thickness of the layer.</param>
    ''' <param name="OutAllowablePasses">The allowable number of passes of vehicle traffic, based on a damage of 1.0.</param>
    ''' <param name="OutDamage">Represents the total damage 
    ''' OutThe flexible beta computed damage factor (CDF), utilizing the total number of passes and the thickness provided by the user as input to the function, performs an iterative process to  allowable passes of vehicles. For the allowable passes, the flexible DF performs an iterative analysis in order to determine the combination of (GW, P) which results in a total damage of 1.0. This number represents the allowable number of passes of the controlling vehicle (specified by the user) supported by the design thickness of the layer provided as input. Generally, each layer of the pavement section of a flexible pavement is designed based on a CBR value or resilient modulus (MR) of the layer. the number, force and arrangement of these wheels are designed based on the reference aircraft.ut du</param>
    ''' <returns></returns>
    ''' <remarks>In order to apply the iterative process, the flexible DF arbitrarily divides the total number of passes of the design into a percentage value.</remarks>
    Public Shared Function GetFlexibleAllowablePassesBetaCDF(ByRef InNumberOfVehicles As Integer, ByRef InVehicles As Structures.strVehicleData(), ByRef InNumberOfSeasons As Integer, ByRef InGrossWeights As Double(,), ByRef InPasses As Double(,), ByRef InCBRs As Double(), ByRef InPavementUse As Integer, ByRef InTrafficArea As Integer, ByRef InWanderWidth As Double, ByRef InThickness As Double, ByRef OutAllowablePasses As Double(,), ByRef OutDamage As Double(,,)) As Double
        Dim BytVehicle As Byte()
        Dim lngSeason As Integer
        Dim lngVehicle As Integer
        Dim lngEnd_Season As Integer
        Dim lngEnd_Vehicle As Integer
        Dim dblTotalPasses As Double
        Dim dblDifference As Double
        Dim InFixPasses As Double
        Dim lngMaxVehicle As Integer
        Dim lngMaxSeason As Integer
        ' The fraction table is sized from the counts, so InPasses and OutAllowablePasses must be
        ' at least InNumberOfVehicles by InNumberOfSeasons. Normalizing runs before the Try, so a
        ' failure here is not logged and does not return -1.
        Dim dblInPasses(0 To InNumberOfVehicles - 1, 0 To InNumberOfSeasons - 1) As Double
        lngEnd_Season = InNumberOfSeasons - 1
        lngEnd_Vehicle = InNumberOfVehicles - 1
        For lngVehicle = 0 To lngEnd_Vehicle
            For lngSeason = 0 To lngEnd_Season
                dblTotalPasses = dblTotalPasses + InPasses(lngVehicle, lngSeason)
            Next
        Next
        '' Get percentage neeeded
        For lngVehicle = 0 To lngEnd_Vehicle
            For lngSeason = 0 To lngEnd_Season
                ' Each vehicle-season pass count becomes a share of the total, rounded to 5
                ' decimals. For example, passes of 1 and 2 give 0.33333 and 0.66667. If every
                ' count is zero, each share is taken as zero.
                dblInPasses(lngVehicle, lngSeason) = If(dblTotalPasses = 0, 0.0, Math.Round(InPasses(lngVehicle, lngSeason) / dblTotalPasses, 5))
                ' A zero share is raised to 0.00001, so every vehicle-season keeps a nonzero
                ' weight in the native calculation and in the later split of allowable passes.
                If dblInPasses(lngVehicle, lngSeason) = 0 Then
                    dblInPasses(lngVehicle, lngSeason) = 0.00001
                End If
            Next
        Next
        '' Make certain that adding percentages up equal unity
        dblTotalPasses = 0.0#
        For lngVehicle = 0 To lngEnd_Vehicle
            For lngSeason = 0 To lngEnd_Season
                dblTotalPasses += dblInPasses(lngVehicle, lngSeason)
            Next
        Next
        ' Rounding can leave the shares off unity. With three equal counts, each share is 0.33333
        ' and the sum is 0.99999. The leftover 0.00001 goes to the largest share; on ties, the
        ' first one found wins because the test is a strict greater-than.
        dblDifference = 1.0# - dblTotalPasses
        dblTotalPasses = 0.0#
        If dblDifference <> 0.0# Then
            For lngVehicle = 0 To lngEnd_Vehicle
                For lngSeason = 0 To lngEnd_Season
                    If dblInPasses(lngVehicle, lngSeason) > dblTotalPasses Then
                        dblTotalPasses = dblInPasses(lngVehicle, lngSeason)
                        lngMaxVehicle = lngVehicle
                        lngMaxSeason = lngSeason
                    End If
                Next
            Next
            dblInPasses(lngMaxVehicle, lngMaxSeason) += dblDifference
        End If
        Try
            '' Do the calc
            BytVehicle = Utility.GetVehicleArray(InVehicles)
            ' The native routine gets the pass fractions in dblInPasses, not the raw counts in
            ' InPasses. It returns one total of allowable passes, which is then split by those
            ' fractions.
            InFixPasses = pcFORTRAN.RTNs.P7EMGETFLEXIBLEALLOWABLEPASSESBETACDF(InNumberOfVehicles, BytVehicle(0), InNumberOfSeasons, InGrossWeights(0, 0), dblInPasses(0, 0), InCBRs(0), InPavementUse, InTrafficArea, InWanderWidth, InThickness, OutDamage(0, 0, 0))
            '' Passes rounding
            InFixPasses = Math.Round(InFixPasses)
            '' Get percentage neeeded
            dblTotalPasses = 0.0#
            For lngVehicle = 0 To lngEnd_Vehicle
                For lngSeason = 0 To lngEnd_Season
                    ' The split passes are whole numbers. A total of 1000 with shares 0.33334,
                    ' 0.33333 and 0.33333 gives 333 each, a sum of 999.
                    OutAllowablePasses(lngVehicle, lngSeason) = Math.Round(InFixPasses * dblInPasses(lngVehicle, lngSeason))
                    '' Force passes to a minimum of 1
                    If OutAllowablePasses(lngVehicle, lngSeason) < 1 Then OutAllowablePasses(lngVehicle, lngSeason) = 1
                    dblTotalPasses += OutAllowablePasses(lngVehicle, lngSeason)
                Next
            Next
            '' Get error
            dblDifference = InFixPasses - dblTotalPasses
            dblTotalPasses = 0.0#
            If dblDifference <> 0 Then
                For lngVehicle = 0 To lngEnd_Vehicle
                    For lngSeason = 0 To lngEnd_Season
                        If OutAllowablePasses(lngVehicle, lngSeason) > dblTotalPasses Then
                            dblTotalPasses = OutAllowablePasses(lngVehicle, lngSeason)
                            lngMaxVehicle = lngVehicle
                            lngMaxSeason = lngSeason
                        End If
                    Next
                Next
                OutAllowablePasses(lngMaxVehicle, lngMaxSeason) += dblDifference
            End If
            Return InFixPasses
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Gets the standard surface thickness for the base.
    ''' </summary>
    ''' <param name="InCBR">CBR</param>
    ''' <returns>Thickness for base of pavement.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFlexibleShoulderStandardThicknessBeta(ByRef InCBR As Double) As Double
        Try
            Return pcFORTRAN.RTNs.P7EMGETFLEXIBLESHOULDERSTDTHICKNESSBETA(InCBR)
        Catch ex As Exception
            Logging.LogError(MethodBase.GetCurrentMethod().ReflectedType.FullName & "." & MethodBase.GetCurrentMethod().Name, ex)
            Return -1
        End Try
    End Function

End Class

End Namespace
