' Layer type whose material-dependent defaults all come from the material type: dry unit weight,
' moisture content and modulus are read from the material-type list entry for the given UID. The
' constructor forwards every argument unchanged to LayerType.
Namespace pcToolsCore.StaticLibraryTypes
    Public MustInherit Class LayerTypeWithFrostPropertyDefaultsFromMaterialType
        Inherits LayerType

        Public Sub New(ByVal IsOverlay As Boolean, ByVal SurfaceRequiredForOverlay As SurfaceCategoryUIDs.SurfaceTypeCategory, ByVal UniqueID As String, ByVal Description As String, ByVal DefKValue As Double, _
           ByVal DefModulus As Double, ByVal MinModulus As Double, ByVal MaxModulus As Double, ByVal DefPoissonsRatio As Double, ByVal DefBond As Double, _
           ByVal DefDryWeight As Double, _
           ByVal DefPercentMoistureContent As Double, ByVal DefLayerPosition As Integer, _
           ByVal DefUID_MaterialType As MaterialTypes.TypeIDs, _
           ByVal Enumerator As LayerTypes.TypeIDs, ByVal Category As ILayerTypeCategory, ByVal LayerMaterials As MaterialTypes.TypeIDs(), ByVal SurfaceCategory As SurfaceCategoryUIDs.SurfaceTypeCategory, _
           ByVal cbrCategory As LayerTypes.CBRRangeCategory, ByVal defaultCBRValue As Double, ByVal isUnboundLayerType As Boolean, Optional ByVal defaultNewLayerThickness As Double = 0, Optional ByVal IsNaturalSubgrade As Boolean = False, Optional ByVal defFlexStrength As Double = 0)

            MyBase.New(IsOverlay, SurfaceRequiredForOverlay, UniqueID, Description, DefKValue, DefModulus, MinModulus, MaxModulus, DefPoissonsRatio, DefBond, DefDryWeight, DefPercentMoistureContent, DefLayerPosition, DefUID_MaterialType, Enumerator, Category, LayerMaterials, SurfaceCategory, cbrCategory, defaultCBRValue, isUnboundLayerType, defaultNewLayerThickness, IsNaturalSubgrade, defFlexStrength)
        End Sub

        ''' <summary>
        ''' Unlike the base, these methods have no fallback to constructor values. The UID must
        ''' resolve to a list entry, because the result is read without a Nothing check. The
        ''' constructor's dry weight, moisture and modulus defaults are not consulted here.
        ''' </summary>
        Public Overrides Function DefDryWeight(ByVal materialTypeUID As String) As Double
            Return MaterialTypes.List.Item(materialTypeUID).DefaultDryUnitWeight
        End Function

        Public Overrides Function DefPercentMoistureContent(ByVal materialTypeUID As String) As Double
            Return MaterialTypes.List.Item(materialTypeUID).DefaultMoistureContent
        End Function

        ''' <summary>
        ''' SeedModulus still returns the constructor's default modulus, so it can differ from what
        ''' this method gives for a particular material.
        ''' </summary>
        Public Overrides Function DefModulus(ByVal materialTypeUID As String) As Double
            Return MaterialTypes.List.Item(materialTypeUID).DefaultModulus
        End Function

    End Class
End Namespace
