' Layer type that hands dry weight, moisture content and modulus defaults to three hooks each
' subclass must implement. Each overriding Def method passes the material UID unchanged to its
' matching OnGet method.
Namespace pcToolsCore.StaticLibraryTypes
    Public MustInherit Class LayerTypeWithSpecialFrostPropertyDefaults
        Inherits LayerType


        ''' <summary>
        ''' The hooks receive the raw material UID; how a value is found is entirely up to the
        ''' subclass.
        ''' </summary>
        Public MustOverride Function OnGetDefDryWeight(ByVal materialTypeUID As String) As Double
        Public MustOverride Function OnGetDefPercentMoistureContent(ByVal materialTypeUID As String) As Double
        Public MustOverride Function OnGetDefModulus(ByVal materialTypeUID As String) As Double

        ''' <summary>
        ''' There is no defFlexStrength parameter, so LayerType receives its optional default of 0.
        ''' DefFlexStrength is therefore 0 for every type built through this constructor.
        ''' </summary>
        Public Sub New(ByVal IsOverlay As Boolean, ByVal SurfaceRequiredForOverlay As SurfaceCategoryUIDs.SurfaceTypeCategory, ByVal UniqueID As String, ByVal Description As String, ByVal DefKValue As Double, _
           ByVal DefModulus As Double, ByVal MinModulus As Double, ByVal MaxModulus As Double, ByVal DefPoissonsRatio As Double, ByVal DefBond As Double, _
           ByVal DefDryWeight As Double, _
           ByVal DefPercentMoistureContent As Double, ByVal DefLayerPosition As Integer, _
           ByVal DefUID_MaterialType As MaterialTypes.TypeIDs, _
           ByVal Enumerator As LayerTypes.TypeIDs, ByVal Category As ILayerTypeCategory, ByVal LayerMaterials As MaterialTypes.TypeIDs(), ByVal SurfaceCategory As SurfaceCategoryUIDs.SurfaceTypeCategory, _
           ByVal cbrCategory As LayerTypes.CBRRangeCategory, ByVal defaultCBRValue As Double, ByVal isUnboundLayerType As Boolean, Optional ByVal defaultNewLayerThickness As Double = 0, Optional ByVal IsNaturalSubgrade As Boolean = False)

            MyBase.New(IsOverlay, SurfaceRequiredForOverlay, UniqueID, Description, DefKValue, DefModulus, MinModulus, MaxModulus, DefPoissonsRatio, DefBond, DefDryWeight, DefPercentMoistureContent, DefLayerPosition, DefUID_MaterialType, Enumerator, Category, LayerMaterials, SurfaceCategory, cbrCategory, defaultCBRValue, isUnboundLayerType, defaultNewLayerThickness, IsNaturalSubgrade)
        End Sub

        ''' <summary>
        ''' These overrides only delegate. The base fallback to constructor values is bypassed
        ''' unless a hook reproduces it.
        ''' </summary>
        Public Overrides Function DefDryWeight(ByVal materialTypeUID As String) As Double
            Return OnGetDefDryWeight(materialTypeUID)
        End Function

        Public Overrides Function DefPercentMoistureContent(ByVal materialTypeUID As String) As Double
            Return OnGetDefPercentMoistureContent(materialTypeUID)
        End Function

        Public Overrides Function DefModulus(ByVal materialTypeUID As String) As Double
            Return OnGetDefModulus(materialTypeUID)
        End Function

    End Class
End Namespace
