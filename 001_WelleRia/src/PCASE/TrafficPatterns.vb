' Works out the controlling vehicle and the equivalent passes for a traffic pattern of mixed
' vehicles. The three public entry points each gather subgrade strength, use category, surface
' category, traffic area, wander width, load transfer and the auto-detect flag from a different
' source, then all hand off to CalculateControllingTrafficInternal. That routine packs the traffic
' items whose vehicle is in the dictionary into parallel arrays. It picks a rigid, mat, unsurfaced
' or flexible wrapper by the surface category string, and each wrapper resolves subgrade strength
' before calling a WelleRia.Fortran routine. Index is passed by reference all the way down, and
' its value after the call marks the controlling item, as a 1-based position among the packed
' items. Results go either onto the pattern and its items or into a separate
' OnTheFlyTrafficPatternResults.
Imports SMS04.ApplicationAddIns
Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Namespace PCASE
''' <summary>
''' Holds only shared members; the private constructor below means it is never instantiated.
''' </summary>
Public NotInheritable Class TrafficPatterns
    Private Sub New()
    End Sub

#Region "Used to Determine Controlling Vehicle For Each Pattern"

    ''' <summary>
    ''' Edit path: passes Nothing for the results object, so the internal routine writes equivalent
    ''' passes and the controlling vehicle straight onto the pattern and its items. It returns the
    ''' pattern total, or 0 if the calculation throws.
    ''' </summary>
    Public Shared Function CalculateControllingForTrafficPatternEdit(ByVal TrafficPattern As pcToolsCore.ITrafficPattern, ByVal Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle)) As Double
        ' The failure criterion is fixed here, as in the other entry points. Only the rigid branch
        ' reads it, through GetRigidCriteriaEnumeration.
        Dim UID_TPFailureCriteria As String = "First Crack"
        'Get Enumerations
        Dim UID_TPPavementSurfaceCategory As Integer = Enumerations.GetTrafficSurfaceCategoryEnumeration(TrafficPattern.UID_TPPavementSurfaceCategory)
        Dim UID_TPSubgradeCategory As Integer = Enumerations.GetSubgradeCategoryEnumeration(TrafficPattern.UID_TPSubgradeCategory)
        ' Subgrade strength comes from the pattern's standard subgrade category, looked up against
        ' the enumerated surface category.
        Dim SubgradeStrength As Double = pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(UID_TPPavementSurfaceCategory, UID_TPSubgradeCategory)
        Dim UID_TPPavementUseCategory As Integer = Enumerations.GetPavementUseCategoryEnumeration(TrafficPattern.UID_PavementUseCategory)
        Dim UID_TPTrafficArea As Integer = Enumerations.GetTrafficAreaEnumeration(TrafficPattern.UID_TPTrafficArea)
        Dim WanderWidth As Double = TrafficPattern.engWanderWidth
        Dim LoadTransfer As Double = TrafficPattern.LoadTransfer
        Dim AutoDetect As Boolean = TrafficPattern.AutoDetect

        Return CalculateControllingTrafficInternal(TrafficPattern, UID_TPPavementUseCategory, TrafficPattern.UID_TPPavementSurfaceCategory, UID_TPTrafficArea,
            WanderWidth, LoadTransfer, AutoDetect, SubgradeStrength, UID_TPFailureCriteria, Vehicles, Nothing)

    End Function

    ''' <summary>
    ''' Layer set path: wander width and load transfer come from the layer set, not the pattern, and
    ''' results go into a new results object. If the calculation throws, Res comes back holding only
    ''' what was set before the exception.
    ''' </summary>
    Public Shared Function CalculateControllingForDesignLayerSet(ByVal D As pcToolsCore.IDesign, ByVal L As pcToolsCore.IDesignLayerset, ByVal TrafficPattern As pcToolsCore.ITrafficPattern,
        ByVal Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), Optional ByVal UID_TPSubgradeCategory As String = "", Optional ByVal UID_TPTrafficArea As String = "") As pcToolsCore.OnTheFlyTrafficPatternResults

        Dim Res As New pcToolsCore.OnTheFlyTrafficPatternResults

        Dim UID_TPFailureCriteria As String = "First Crack"

        'Get Enumerations
        Dim SubgradeStrength As Double = L.engGetSubgradeStrength
        ' An empty string means no override, so the layer set's own subgrade strength is kept. A
        ' non-empty category replaces it with the standard value for that category and the layer
        ' set's surface type.
        If UID_TPSubgradeCategory <> "" Then
            Dim UID_TPPavementSurfaceCategory As Integer = Enumerations.GetPavementSurfaceCategoryEnumeration(L.UID_SurfaceTypeCategory)
            Dim UID_TPSubgradeCategory_Enum As Integer = Enumerations.GetSubgradeCategoryEnumeration(UID_TPSubgradeCategory)
            SubgradeStrength = pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(UID_TPPavementSurfaceCategory, UID_TPSubgradeCategory_Enum)
        End If
        ' The use category is read as an integer from the design's FDR, so it needs no enumeration
        ' lookup.
        Dim UID_TPPavementUseCategory As Integer = D.FDR.SYS_FDRUseCategory
        Dim TrafficAreaEnum As Integer = Enumerations.GetTrafficAreaEnumeration(L.UID_TrafficArea)
        ' A non-empty traffic area argument overrides the one on the layer set.
        If UID_TPTrafficArea <> "" Then TrafficAreaEnum = Enumerations.GetTrafficAreaEnumeration(UID_TPTrafficArea)

        Dim AutoDetect As Boolean = TrafficPattern.AutoDetect

        ' The surface category string is derived from the layer set's flags, not from the pattern.
        ' The returned total is dropped here because the same value ends up in
        ' Res.EquivalentPasses.
        CalculateControllingTrafficInternal(TrafficPattern, UID_TPPavementUseCategory, trafficSurfaceCategoryUIDFromLayerSet(L), TrafficAreaEnum, L.engWanderWidth, L.LoadTransfer, AutoDetect,
                    SubgradeStrength, UID_TPFailureCriteria, Vehicles, Res)

        Return Res

    End Function

    ''' <summary>
    ''' The flags are tested in a fixed order: rigid, then mat, then flexible, with unsurfaced as
    ''' the fallback. If a layer set reports more than one flag, the earlier test wins.
    ''' </summary>
    Private Shared Function trafficSurfaceCategoryUIDFromLayerSet(ByVal L As pcToolsCore.ILayerSet) As String
        Dim surfTrafficUID As String
        If L.LayersetIsRigid Then
            surfTrafficUID = "Rigid"
        ElseIf L.LayersetIsMat Then
            surfTrafficUID = "Mat"
        ElseIf L.IsFlexible Then
            surfTrafficUID = "Flexible"
        Else
            surfTrafficUID = "Unsurfaced"
        End If
        Return surfTrafficUID
    End Function

    ''' <summary>
    ''' LEEP/APE path: the caller supplies subgrade strength, and wander width and load transfer are
    ''' zero. AutoDetect is forced to True, so the pattern's chosen controlling traffic is never
    ''' read and Index enters the calculation as 0.
    ''' </summary>
    Public Shared Function CalculateControllingForLeepOrAPE(ByVal L As pcToolsCore.ILayerSet, ByVal TrafficPattern As pcToolsCore.ITrafficPattern, ByVal Vehicles As System.Collections.Generic.IDictionary(Of String, SMS04AddIn.ORMapping.IVehicle), ByVal SubgradeStrength As Double) As pcToolsCore.OnTheFlyTrafficPatternResults
        Dim Res As New pcToolsCore.OnTheFlyTrafficPatternResults
        Dim UID_TPPavementUseCategory As Integer = L.FDR.SYS_FDRUseCategory
        Dim UID_TPTrafficArea As Integer = Enumerations.GetTrafficAreaEnumeration(L.FDR.UID_TrafficArea)
        Dim WanderWidth As Double = 0.0
        Dim LoadTransfer As Double = 0.0
        Dim AutoDetect As Boolean = True
        Dim UID_TPFailureCriteria As String = "First Crack"
        CalculateControllingTrafficInternal(TrafficPattern, UID_TPPavementUseCategory, trafficSurfaceCategoryUIDFromLayerSet(L), UID_TPTrafficArea, WanderWidth, LoadTransfer, AutoDetect,
                    SubgradeStrength, UID_TPFailureCriteria, Vehicles, Res)

        Return Res

    End Function

    ''' <summary>
    ''' When Results is Nothing, the outputs are written onto TrafficPattern and its items;
    ''' otherwise they go into Results. It returns the total equivalent passes, or 0 on any
    ''' exception.
    ''' </summary>
    Private Shared Function CalculateControllingTrafficInternal(ByVal TrafficPattern As pcToolsCore.ITrafficPattern, ByVal PavementUseCategory As Integer,
                ByVal trafficSurfaceCategoryUID As String,
                ByVal TrafficArea As Integer, ByVal engWanderWidth As Double, ByVal LoadTransfer As Double, ByVal TrafficPattern_AutoDetect As Boolean,
                  ByVal SubgradeStrength As Double, ByVal UID_RigidCriteria As String, ByVal Vehicles As System.Collections.Generic.IDictionary(Of String, IVehicle), ByVal Results As pcToolsCore.OnTheFlyTrafficPatternResults) As Double
        ' This is an upper bound, so each array gets one slot per traffic item. For example, 3
        ' items give arrays of length 3; 0 items give empty arrays. Slots left over after skipped
        ' items are cut off before the calculation.
        Dim VehicleCount As Integer = TrafficPattern.TrafficCollection.Members.Count - 1
        ' A 1-based position among the packed items. It stays 0 under auto-detect, and also when
        ' the chosen controlling item is skipped or not found.
        Dim Index As Integer
        Dim GrossWeights() As Double = New Double(VehicleCount) {}
        Dim Passes() As Double = New Double(VehicleCount) {}
        Dim Thickness() As Double = New Double(VehicleCount) {}
        Dim AllowablePasses() As Double = New Double(VehicleCount) {}
        Dim EquivalentPasses() As Double = New Double(VehicleCount) {}
        Dim PercentLife() As Double = New Double(VehicleCount) {}
        Dim Vehicles2() As Structures.strVehicleData = New Structures.strVehicleData(VehicleCount) {}

        ' n counts only the items whose vehicle is in the dictionary, so the arrays are packed
        ' with no gaps. Example: items A (known), B (unknown), C (known) fill slots 0 and 1 with A
        ' and C, and n ends at 2.
        Dim n As Integer = 0
        For Each TI As pcToolsCore.ITrafficItem In TrafficPattern.TrafficCollection.Members
            If Vehicles.ContainsKey(TI.UID_Vehicle) Then
                Vehicles2(n) = WelleRia.PCASE.Vehicles.GetVehicleStructure(Vehicles.Item(TI.UID_Vehicle))
                GrossWeights(n) = TI.engLoad
                Passes(n) = TI.TotalPasses
                'Set the Controlling Vehicle Index
                If TrafficPattern_AutoDetect = False Then
                    ' n + 1 converts the slot to a 1-based position: with C chosen in the example
                    ' above, Index becomes 2.
                    If TI.UniqueID = TrafficPattern.UID_TPControllingTraffic Then Index = n + 1
                End If
                n += 1
            End If
        Next

        ' This integer is what the wrappers receive; the branch choice below still uses the
        ' string.
        Dim trafficSurfaceCategoryEnum As Integer = Enumerations.GetPavementSurfaceCategoryEnumeration(trafficSurfaceCategoryUID)
        Try
            ' This trims every array to the n packed items. With n = 0 the upper bound is -1,
            ' which gives empty arrays. Thickness, AllowablePasses, EquivalentPasses and
            ' PercentLife are outputs that the called routine fills.
            ReDim Preserve GrossWeights(n - 1), Passes(n - 1), Thickness(n - 1), AllowablePasses(n - 1), EquivalentPasses(n - 1), PercentLife(n - 1), Vehicles2(n - 1)
            Dim tpTotalEquivPasses As Double

            ' Mat and unsurfaced share one wrapper and differ only by its last flag.
            If trafficSurfaceCategoryUID = "Rigid" Then
                tpTotalEquivPasses = GetMixedTrafficRigid(Index, LoadTransfer, engWanderWidth, SubgradeStrength, PavementUseCategory, trafficSurfaceCategoryEnum, TrafficArea,
                        UID_RigidCriteria, TrafficPattern, GrossWeights, Passes, Thickness, AllowablePasses, EquivalentPasses, PercentLife, Vehicles2)

            ElseIf trafficSurfaceCategoryUID = "Unsurfaced" Then
                tpTotalEquivPasses = GetMixedTrafficUnsurfaced(Index, engWanderWidth, SubgradeStrength, PavementUseCategory, TrafficArea,
                        trafficSurfaceCategoryEnum, TrafficPattern, GrossWeights, Passes, Thickness, AllowablePasses, EquivalentPasses, PercentLife, Vehicles2, False)
            ElseIf trafficSurfaceCategoryUID = "Mat" Then
                tpTotalEquivPasses = GetMixedTrafficUnsurfaced(Index, engWanderWidth, SubgradeStrength, PavementUseCategory, TrafficArea,
                        trafficSurfaceCategoryEnum, TrafficPattern, GrossWeights, Passes, Thickness, AllowablePasses, EquivalentPasses, PercentLife, Vehicles2, True)
            Else
                tpTotalEquivPasses = GetMixedTrafficFlexible(Index, engWanderWidth, SubgradeStrength, PavementUseCategory, TrafficArea,
                        trafficSurfaceCategoryEnum, TrafficPattern, GrossWeights, Passes, Thickness, AllowablePasses, EquivalentPasses, PercentLife, Vehicles2)
            End If
            ' The items are walked again in the same order with n reset to 0, so that
            ' EquivalentPasses(n) lines up with the item that filled slot n. This relies on the
            ' collection's order and the dictionary staying unchanged between the two loops.
            n = 0
            If Results Is Nothing Then
                For Each TI As pcToolsCore.ITrafficItem In TrafficPattern.TrafficCollection.Members
                    If Vehicles.ContainsKey(TI.UID_Vehicle) Then
                        TI.EquivalentPasses = EquivalentPasses(n)
                        ' Index - 1 goes back to a 0-based slot. If Index is still 0 after the
                        ' call, no item matches and the controlling fields stay as they were.
                        If n = Index - 1 Then
                            Dim ctp = TrafficPattern
                            ctp.UID_TPControllingTraffic = TI.UniqueID 'Controlling Vehicle Load
                            ctp.Load = TI.Load
                            ctp.UID_VehicleId = TI.UID_Vehicle
                            ctp.VehicleName = Vehicles2(n).Name
                        End If
                        n += 1
                    Else
                        ' Items whose vehicle is not in the dictionary were not sent to the
                        ' calculation, so they get 0.
                        TI.EquivalentPasses = 0
                    End If
                Next

                ' The pattern total is the value the selected wrapper returned, not a sum of the
                ' per-item values.
                TrafficPattern.EquivalentPasses = tpTotalEquivPasses
            Else
                With Results
                    For Each TI In TrafficPattern.TrafficCollection.Members
                        If Vehicles.ContainsKey(TI.UID_Vehicle) Then
                            ' Per-item values are keyed by the traffic item's UniqueID, not by its
                            ' vehicle UID.
                            .EquivalentPassesByTrafficUID(TI.UniqueID) = EquivalentPasses(n)
                            If n = Index - 1 Then
                                .UID_TPControllingTraffic = TI.UniqueID 'Controlling Vehicle Load
                                .Load = TI.Load
                                .UID_VehicleId = TI.UID_Vehicle
                                .VehicleName = Vehicles2(n).Name
                            End If
                            n += 1
                        Else
                            .EquivalentPassesByTrafficUID(TI.UniqueID) = 0.0
                        End If
                    Next
                    .EquivalentPasses = tpTotalEquivPasses
                End With
            End If

            Return tpTotalEquivPasses
        Catch ex As Exception
            ' An exception anywhere in the block returns 0. Any items or result fields already
            ' written keep their new values.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Flexible wrapper: it resolves subgrade strength and passes the packed arrays and Index by
    ''' reference to the Fortran routine. Any exception returns 0.
    ''' </summary>
    Friend Shared Function GetMixedTrafficFlexible(ByRef Index As Integer, ByVal WanderWidth As Double, ByVal SubgradeStrength As Double, ByVal PavementUseCategory As Integer,
                                      ByVal TrafficArea As Integer, ByVal PavementSurfaceCategory As Integer, ByRef InPattern As pcToolsCore.ITrafficPattern,
                                      ByRef InGrossWeights() As Double, ByRef InPasses() As Double, ByRef OutThickness() As Double, ByRef OutAllowablePasses() As Double, ByRef OutEquivalentPasses() As Double, ByRef OutPercentLife() As Double, ByRef Vehicles() As Structures.strVehicleData) As Double
        Try
            ' This is the length of the vehicle array, which the caller sizes to the number of
            ' slots actually filled.
            Dim VehicleCount As Integer = Vehicles.Length
            ' A surface category value of 2 is replaced with 0 before either subgrade lookup below
            ' uses it.
            If PavementSurfaceCategory = 2 Then PavementSurfaceCategory = 0
            Dim engSubgradeStrength As Double
            ' A positive strength is converted through the category value routine. Zero or a
            ' negative value falls back to the pattern's own subgrade category.
            If SubgradeStrength > 0 Then
                engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(PavementSurfaceCategory, SubgradeStrength)
            Else
                Dim UID_TPSubgradeCategory As Integer = Enumerations.GetSubgradeCategoryEnumeration(InPattern.UID_TPSubgradeCategory)
                engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(PavementSurfaceCategory, UID_TPSubgradeCategory)
            End If
            ' The sixth argument and the one after Index are fixed at zero here. The routine's
            ' return value becomes the pattern total.
            Return WelleRia.Fortran.Flexible.GetMixedTrafficFlexible(VehicleCount, Vehicles, InGrossWeights, InPasses, PavementUseCategory, 0,
                         TrafficArea, WanderWidth, engSubgradeStrength, Index, 0.0, OutThickness, OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Unlike the flexible wrapper, a positive strength is passed through as it is. The fallback
    ''' lookup uses surface category 0, so PavementSurfaceCategory is not read. isUnsurfacedMat
    ''' chooses between the mats routine and the unsurfaced routine.
    ''' </summary>
    Friend Shared Function GetMixedTrafficUnsurfaced(ByRef Index As Integer, ByVal WanderWidth As Double, ByVal SubgradeStrength As Double, ByVal PavementUseCategory As Integer, ByVal TrafficArea As Integer, ByVal PavementSurfaceCategory As Integer,
        ByRef InPattern As pcToolsCore.ITrafficPattern, ByRef InGrossWeights() As Double, ByRef InPasses() As Double, ByRef OutThickness() As Double,
         ByRef OutAllowablePasses() As Double, ByRef OutEquivalentPasses() As Double, ByRef OutPercentLife() As Double, ByRef Vehicles() As Structures.strVehicleData, ByVal isUnsurfacedMat As Boolean) As Double
        Try
            Dim VehicleCount As Integer = Vehicles.Length
            Dim engSubgradeStrength As Double
            If SubgradeStrength > 0 Then
                engSubgradeStrength = SubgradeStrength
            Else
                Dim UID_TPSubgradeCategory As Integer = Enumerations.GetSubgradeCategoryEnumeration(InPattern.UID_TPSubgradeCategory)
                engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(0, UID_TPSubgradeCategory)
            End If
            Dim trafficCalcOutcode As Double
            If isUnsurfacedMat Then
                trafficCalcOutcode = WelleRia.Fortran.Unsurfaced.GetMixedTrafficMats(VehicleCount, Vehicles, InGrossWeights, InPasses,
                                                                PavementUseCategory, 0, TrafficArea, WanderWidth, engSubgradeStrength, Index, 0.0, OutThickness,
                                                                OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
            Else
                trafficCalcOutcode = WelleRia.Fortran.Unsurfaced.GetMixedTrafficUnsurfaced(VehicleCount, Vehicles, InGrossWeights, InPasses,
                                                                PavementUseCategory, 0, TrafficArea, WanderWidth, engSubgradeStrength, Index, 0.0, OutThickness,
                                                                OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
            End If

            Return trafficCalcOutcode
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same call as the mat branch of GetMixedTrafficUnsurfaced. The difference is that a positive
    ''' strength is first converted through the category value routine with PavementSurfaceCategory.
    ''' </summary>
    Friend Shared Function GetMixedTrafficMats(ByRef Index As Integer, ByVal WanderWidth As Double, ByVal SubgradeStrength As Double,
                                                ByVal PavementUseCategory As Integer, ByVal TrafficArea As Integer, ByVal PavementSurfaceCategory As Integer,
                                                    ByRef InPattern As pcToolsCore.ITrafficPattern, ByRef InGrossWeights() As Double, ByRef InPasses() As Double, ByRef OutThickness() As Double,
                                                        ByRef OutAllowablePasses() As Double, ByRef OutEquivalentPasses() As Double, ByRef OutPercentLife() As Double, ByRef Vehicles() As Structures.strVehicleData) As Double
        Try
            Dim VehicleCount As Integer = Vehicles.Length
            Dim engSubgradeStrength As Double
            If SubgradeStrength > 0 Then
                engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(PavementSurfaceCategory, SubgradeStrength)
            Else
                Dim UID_TPSubgradeCategory As Integer = Enumerations.GetSubgradeCategoryEnumeration(InPattern.UID_TPSubgradeCategory)
                engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(0, UID_TPSubgradeCategory)
            End If
            Dim out As Double = WelleRia.Fortran.Unsurfaced.GetMixedTrafficMats(VehicleCount, Vehicles, InGrossWeights, InPasses,
                                                        PavementUseCategory, 0, TrafficArea, WanderWidth, engSubgradeStrength, Index, 0.0, OutThickness,
                                                            OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
            Return out
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the 0-based position of the last item whose vehicle UID equals ControllingId.
    ''' Example: vehicles X, Y, X with id X give 2. No match also gives 0, the same as a match on
    ''' the first item. It compares UID_Vehicle, whereas the internal routine matches on the item's
    ''' UniqueID.
    ''' </summary>
    Friend Shared Function GetIndexOfControllingVehicle(ByVal TrafficVehicles As IEnumerable(Of pcToolsCore.ITrafficItem), ByVal ControllingId As String) As Integer
        Dim n As Integer = 0
        Dim contIndex As Integer
        For Each v As pcToolsCore.ITrafficItem In TrafficVehicles
            If v.UID_Vehicle = ControllingId Then
                contIndex = n
            End If
            n += 1
        Next
        Return contIndex
    End Function

    ''' <summary>
    ''' Rigid wrapper: it passes fixed concrete values and the failure criterion enumeration to the
    ''' Fortran routine. It has no Try block of its own, so exceptions reach the caller's handler,
    ''' which returns 0.
    ''' </summary>
    Friend Shared Function GetMixedTrafficRigid(ByRef Index As Integer, ByVal LoadTransfer As Double,
                                                ByVal WanderWidth As Double, ByVal SubgradeStrength As Double, ByVal PavementUseCategory As Integer, ByVal PavementSurfaceCategory As Integer, ByVal TrafficArea As Integer, ByVal UID_RigidCriteria As String, ByRef InPattern As pcToolsCore.ITrafficPattern, ByRef InGrossWeights() As Double,
                                                ByRef InPasses() As Double, ByRef OutThickness() As Double, ByRef OutAllowablePasses() As Double,
                                                ByRef OutEquivalentPasses() As Double, ByRef OutPercentLife() As Double, ByRef Vehicles() As Structures.strVehicleData) As Double
        Dim VehicleCount As Integer = Vehicles.Length
        Dim engThickness As Double
        ' Fixed concrete modulus, Poisson's ratio and LTE value, passed unchanged on every call.
        Dim PCCModulus As Double = 4000000.0
        Dim PCCPoissons As Double = 0.15
        Dim LTEValue As Double = 750.0
        Dim engSubgradeStrength As Double = pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(PavementSurfaceCategory, SubgradeStrength)
        'Get the failure criteria value for rigid:
        Dim RigidCriteriaEnumerationValue As Integer = Enumerations.GetRigidCriteriaEnumeration(UID_RigidCriteria)
        ' A positive strength goes through the category value routine with the surface category.
        ' Otherwise the pattern's subgrade category is looked up.
        If SubgradeStrength > 0 Then
            engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETSTANDARDSUBGRADESTRENGTHCATEGORYVALUE(PavementSurfaceCategory, SubgradeStrength)
        Else
            Dim UID_TPSubgradeCategory As Integer = Enumerations.GetSubgradeCategoryEnumeration(InPattern.UID_TPSubgradeCategory)
            engSubgradeStrength = pcFORTRAN.RTNs.P7EMGETVALUESTANDARDSUBGRADECATEGORY(PavementSurfaceCategory, UID_TPSubgradeCategory)
        End If

        ' Both the caller's LoadTransfer and the fixed LTEValue are passed. engThickness is never
        ' assigned, so it goes in as 0.
        Return WelleRia.Fortran.Rigid.GetMixedTrafficRigid(VehicleCount, Vehicles, InGrossWeights, InPasses, PavementUseCategory, RigidCriteriaEnumerationValue,
                                 TrafficArea, WanderWidth, LoadTransfer, LTEValue, PCCModulus, PCCPoissons, engSubgradeStrength, Index, engThickness, OutThickness,
                                 OutAllowablePasses, OutEquivalentPasses, OutPercentLife)
    End Function
#End Region
End Class
End Namespace
