' Provides a generic base for APE and LEEP layer sets that exposes one controlling analysis result
' through the layer-set interface. Each public result property calls controllingResult and hands
' its value to a private helper, which returns zero, an empty string or a zero mass when there is
' no result. StructuralConditionValues gathers those same helpers into one dictionary.
' Initialization and project frost changes set or refresh the thaw-weakened season. Report rows
' and frost updates are passed to OR_APE_LEEP_Manager.
Imports System.Data
Imports System.Data.Common
Imports pcToolsCore
Imports SMS04.ApplicationAddIns

''' <summary>
''' ResultType is bound to IAmALEEP_or_APE_Result so the helpers can read both the normal fields
''' (ACN, PCNString, AGL, AllowablePasses) and their Frost_ counterparts from the same result.
''' </summary>
Public MustInherit Class APEOrLEEPLayersetBase(Of OwnerType As IAmAnEvaluation, MemberType As ILayer, ResultType As IAmALEEP_or_APE_Result)
    Inherits pc07.ORMappingLight.LayerSet(Of OwnerType, MemberType)
    Implements IAmAnAPE_Or_LEEP_LayerSet


    ''' <summary>
    ''' The sequence searched for the controlling result and handed in full to the fourteen-group
    ''' report.
    ''' </summary>
    Public MustOverride ReadOnly Property ResultMembers As IEnumerable(Of ResultType)
    Public MustOverride ReadOnly Property ResultMembersOrdered As IEnumerable(Of ResultType)

    Protected MustOverride ReadOnly Property ResultsForReadWriteXML As SMS04AddIn.ORMapping.IReadWriteXML Implements SMS04AddIn.ORMapping.IHaveResultsThatCanReadWriteXML.ResultsCollectionForReadWriteXML


    Protected Overrides Sub LEEP_Or_APE_Or_Design_Layerset_Initialize(ByVal Count As Integer, ByVal Owner As pcToolsCore.IHaveFDR, ByVal NewLayerset As pcToolsCore.ILayerSet)

        ' Base initialization runs first, so Owner and its project properties are in place before
        ' the thaw season is read from them.
        MyBase.LEEP_Or_APE_Or_Design_Layerset_Initialize(Count, Owner, NewLayerset)

        ' The thaw season is derived only when the project has a frost location; otherwise the
        ' months are left as the base set them.
        If Owner.ProjectProperties.Frost IsNot Nothing Then
            'calculate thaw weakened season according to frost location
            CalculateThawWeakenedSeasonFromWeatherStation()
        End If

    End Sub

    ''' <summary>
    ''' The thaw-weakened season is the project's freezing season, which starts out as the frost
    ''' station's average; a season the user set on this layer set is kept.
    ''' </summary>
    Public Sub CalculateThawWeakenedSeasonFromWeatherStation() Implements IAmAnAPE_Or_LEEP_LayerSet.CalculateThawWeakenedSeasonFromWeatherStation
        If UserDefinedThawWeakenedSeason Then Return
        ' Start and end months are copied as a pair from the project, so the layer set follows the
        ' project's current freezing season.
        ThawSeasonStartMonth = Owner.ProjectProperties.FreezingSeasonStartMonth
        ThawSeasonEndMonth = Owner.ProjectProperties.FreezingSeasonEndMonth
    End Sub

    ReadOnly Property FeatureDataRecord As IFeatureDataRecord Implements IAmAnAPE_Or_LEEP_LayerSet.FeatureDataRecord
        Get

            Return FDR

        End Get
    End Property


    ''' <summary>
    ''' With exactly one result, that result controls. With several, the first one whose UID_Vehicle
    ''' equals the fixed string controls, and Nothing is returned if none matches. With no results
    ''' it returns Nothing. Every caller passes Nothing on to a helper that maps it to a zero or
    ''' empty value.
    ''' </summary>
    Private Function controllingResult() As ResultType

        Dim ResultsForControllingSearch As IEnumerable(Of ResultType) = ResultMembers

        If ResultsForControllingSearch.Count = 1 Then
            Return ResultsForControllingSearch.First
        ElseIf ResultsForControllingSearch.Count > 1 Then

            For Each result In ResultsForControllingSearch
                If result.UID_Vehicle = "BELBEVIO*%I3<?>(/[4A2:O" Then
                    Return result
                End If
            Next
            Return Nothing
        Else
            Return Nothing
        End If

    End Function


    ''' <summary>
    ''' Reads the ratio stored on the controlling result; unlike the thaw-weakened ratio, it is not
    ''' recomputed here.
    ''' </summary>
    Public ReadOnly Property ACNPCN_Ratio As Double Implements IAmAnAPE_Or_LEEP_LayerSet.ACNPCN_Ratio
        Get
            Return acnpcnRatioFromResult(controllingResult)

        End Get
    End Property

    Private Function acnpcnRatioFromResult(theResult As ResultType) As Double
        If theResult IsNot Nothing Then
            Return theResult.ACNPCN

        Else
            Return 0

        End If
    End Function

    Public ReadOnly Property ACNPCN_Ratio_ThawWeakened As Double Implements IAmAnAPE_Or_LEEP_LayerSet.ACNPCN_Ratio_ThawWeakened
        Get
            Return acnpcnRatioFrostFromResult(controllingResult)
        End Get
    End Property

    ''' <summary>
    ''' Computes Frost_ACN / Frost_PCN, for example 30 / 60 = 0.5. A zero Frost_PCN returns 0 rather
    ''' than dividing, which would give infinity or NaN.
    ''' </summary>
    Private Function acnpcnRatioFrostFromResult(theResult As ResultType) As Double
        If theResult IsNot Nothing Then
            If theResult.Frost_PCN = 0 Then
                Return 0
            Else
                Return theResult.Frost_ACN / theResult.Frost_PCN
            End If

        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Rounds the ACN to a whole number and appends the PCN string from its first "/" onward. For
    ''' example, 42.6 with "55/R/B/W/T" gives "43/R/B/W/T". If the "/" is missing, or is the first
    ''' character, the whole result is "". PCNSTring must not be Nothing, because IndexOf is called
    ''' on it.
    ''' </summary>
    Private Function buildACNString(ByVal acn As Double, ByVal PCNSTring As String) As String

        buildACNString = acn.ToString("F0")

        Dim iCursor As Integer = PCNSTring.IndexOf("/")
        If iCursor > 0 Then
            buildACNString &= PCNSTring.Substring(iCursor)
        Else
            buildACNString = ""
        End If

    End Function

    Public ReadOnly Property ACNString As String Implements IAmAnAPE_Or_LEEP_LayerSet.ACNString

        Get
            Return acnStringFromResult(controllingResult)

        End Get
    End Property

    Private Function acnStringFromResult(theResult As ResultType) As String

        If theResult IsNot Nothing Then

            ' The ACN takes its suffix from the normal PCN string, and the frost variant below
            ' uses the frost PCN string, so the two outputs never mix codes.
            Return buildACNString(theResult.ACN, theResult.PCNString)
        Else
            Return ""

        End If

    End Function

    Public ReadOnly Property ACNString_ThawWeakened As String Implements IAmAnAPE_Or_LEEP_LayerSet.ACNString_ThawWeakened

        Get
            Return acnStringFrostFromResult(controllingResult)
        End Get
    End Property

    Private Function acnStringFrostFromResult(ByVal theResult As ResultType) As String

        If theResult IsNot Nothing Then

            Return buildACNString(theResult.Frost_ACN, theResult.Frost_PCNString)

        Else
            Return ""

        End If
    End Function

    Public ReadOnly Property PCNString As String Implements IAmAnAPE_Or_LEEP_LayerSet.PCNString

        Get
            Return pcnStringFromResult(controllingResult)

        End Get
    End Property

    Private Function pcnStringFromResult(theResult As ResultType) As String

        If theResult IsNot Nothing Then
            Return theResult.PCNString
        Else
            Return ""

        End If

    End Function

    Public ReadOnly Property PCNString_ThawWeakened As String Implements IAmAnAPE_Or_LEEP_LayerSet.PCNString_ThawWeakened
        Get
            Return pcnStringFrostFromResult(controllingResult)
        End Get
    End Property

    Private Function pcnStringFrostFromResult(theResult As ResultType) As String

        If theResult IsNot Nothing Then
            Return theResult.Frost_PCNString
        Else
            Return ""

        End If
    End Function

    Public ReadOnly Property AGL As SMS04AddIn.ORMapping.Mass Implements IAmAnAPE_Or_LEEP_LayerSet.AGL

        Get
            Return aglFromResult(controllingResult)
        End Get
    End Property

    Private Function aglFromResult(theResult As ResultType) As SMS04AddIn.ORMapping.Mass

        If theResult IsNot Nothing Then
            ' The result's AGL number is wrapped in a Mass, with the same False flag used on the
            ' zero path.
            Return New SMS04AddIn.ORMapping.Mass(theResult.AGL, False)
        Else
            Return New SMS04AddIn.ORMapping.Mass(0, False)

        End If

    End Function

    Public ReadOnly Property AGL_ThawWeakened As SMS04AddIn.ORMapping.Mass Implements IAmAnAPE_Or_LEEP_LayerSet.AGL_ThawWeakened
        Get
            Return aglFrostFromResult(controllingResult)
        End Get
    End Property

    Private Function aglFrostFromResult(result As ResultType) As SMS04AddIn.ORMapping.Mass

        If result IsNot Nothing Then
            Return New SMS04AddIn.ORMapping.Mass(result.Frost_AGL, False)
        Else
            Return New SMS04AddIn.ORMapping.Mass(0, False)

        End If
    End Function

    ReadOnly Property AllowablePasses As Double Implements IAmAnAPE_Or_LEEP_LayerSet.AllowablePasses
        Get

            Return allowablePassesFromResult(controllingResult)

        End Get
    End Property

    Private Function allowablePassesFromResult(result As ResultType) As Double

        If result IsNot Nothing Then

            Return result.AllowablePasses
        Else
            Return 0

        End If

    End Function

    ReadOnly Property AllowablePasses_ThawWeakened As Double Implements IAmAnAPE_Or_LEEP_LayerSet.AllowablePasses_ThawWeakened

        Get
            Return allowablePassesFrostFromResult(controllingResult)
        End Get
    End Property


    Private Function allowablePassesFrostFromResult(result As ResultType) As Double

        If result IsNot Nothing Then
            Return result.Frost_AllowablePasses
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' controllingResult is evaluated once and reused for every entry, so all values describe the
    ''' same result. The keys are the names callers must look up.
    ''' </summary>
    Public ReadOnly Property StructuralConditionValues As Dictionary(Of String, Object) Implements IAmAnAPE_Or_LEEP_LayerSet.StructuralConditionValues
        Get
            Dim lResult As ResultType = controllingResult()
            Return New Dictionary(Of String, Object) From {
                {"subgradecategory", SubGradeStrengthCategory},
                {"AllowablePasses", allowablePassesFromResult(lResult)},
                {"AllowablePassesFrost", allowablePassesFrostFromResult(lResult)},
                {"AGL", aglFromResult(lResult)},
                {"AGLFrost", aglFrostFromResult(lResult)},
                {"PCNString", pcnStringFromResult(lResult)},
                {"PCNStringFrost", pcnStringFrostFromResult(lResult)},
                {"ACNString", acnStringFromResult(lResult)},
                {"ACNStringFrost", acnStringFrostFromResult(lResult)},
                {"ACNPCN", acnpcnRatioFromResult(lResult)},
                {"ACNPCNFrost", acnpcnRatioFrostFromResult(lResult)}
            }
        End Get
    End Property


    Public Sub AddFourteenGroupReportResultsRows(ByVal reportTable As DataTable, groupVehicleToGroupColumnsAndTotalPasses As IDictionary(Of String, IHaveFourteenGroupReportRowInformation), frost As Boolean) Implements IAmAnAPE_Or_LEEP_LayerSet.AddFourteenGroupReportResultsRows

        ' All result members are passed, not just the controlling one, together with this layer
        ' set's UniqueID and its section's location name.
        OR_APE_LEEP_Manager.AddFourteenGroupReportResultRows(ResultMembers, UniqueID, FDR.LocationName, reportTable, groupVehicleToGroupColumnsAndTotalPasses, frost)
    End Sub

    Public Overridable Sub ProjectFrostLocationChanged(ByVal locationExists As Boolean, ByVal ErrorLoggingKey As Object) Implements IAmAnAPE_Or_LEEP_LayerSet.ProjectFrostLocationChanged
        ' Overridable so derived layer sets can extend the reaction to a changed or removed frost
        ' location; by default the work is delegated to the manager with the error-logging key.
        OR_APE_LEEP_Manager.UpdateLayerModelAfterFrostLocationChanged(Me, locationExists, ErrorLoggingKey)
    End Sub

    Public Overridable Sub ProjectFrostMonthsChanged() Implements IAmAnAPE_Or_LEEP_LayerSet.ProjectFrostMonthsChanged
        OR_APE_LEEP_Manager.UpdateLayerModelAfterFrostMonthsChanged(Me)
    End Sub

    Protected Overrides Sub OnIsRepresentativeChanged(oldUIDRepresentative As String)
        MyBase.OnIsRepresentativeChanged(oldUIDRepresentative)
        ' After the base handles the representative change, store conditions are checked with both
        ' the previous and the current representative UID, passing the current SYS_Dirty value for
        ' both flag arguments.
        MyBase.CheckStoreConditions(Me, oldUIDRepresentative, UniqueID, SYS_Dirty, SYS_Dirty)
    End Sub

    Public MustOverride ReadOnly Property SubGradeStrengthCategory As String Implements IAmAnAPE_Or_LEEP_LayerSet.SubGradeStrengthCategory
    Public MustOverride Sub ProjectDesignAirTemperatureChanged() Implements IAmAnAPE_Or_LEEP_LayerSet.ProjectDesignAirTemperatureChanged

End Class
