Imports pcToolsCore.pcToolsCore
Imports pcToolsCore.StaticLibraryTypes.MaterialTypes
Imports SMS04.pcUnitConverter.UnitConversionFunctions
Imports pcToolsCore.StaticLibraryTypes.LayerTypeCategories

Namespace pcToolsCore.StaticLibraryTypes
    Partial Public NotInheritable Class LayerTypes
        ''' <summary>
        ''' Every class below follows one pattern. Shared read-only fields hold the ID, UniqueID,
        ''' Description and default material TypeID, which callers can read without making an
        ''' instance. A parameterless constructor hands them, with fixed defaults, to the base
        ''' class. Overrides then supply the DCP rules and the psi default-modulus preference. This
        ''' class passes its arguments by position, so each value's meaning comes from the parameter
        ''' order of LayerTypeWithFrostPropertyDefaultsFromMaterialType's constructor. That order
        ''' must be checked before any value here is changed.
        ''' </summary>
        Public Class Asphalt_Concrete

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.AC
            ''' <summary>
            ''' Lookups by UniqueID, such as Item in DefICollectObjectsWithAReadonlyName, compare
            ''' this exact string and return the first match. No two layer types may therefore share
            ''' it, and the "0 - " prefix is part of the key.
            ''' </summary>
            Public Shared ReadOnly UniqueID As String = "0 - AC"
            Public Shared ReadOnly Description As String = "Asphalt Concrete"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.AC

            Sub New()
                ' In the sixth to eighth places, where LayerType's named calls put DefModulus,
                ' MinModulus and MaxModulus, 1378.952, 482.6332 and 13789.5146 MPa are 200000,
                ' 70000 and 2000000 psi (1 psi ≈ 0.0068948 MPa). The 200000 psi equals the
                ' preference returned below. The category comes from the string
                ' "UID_Surface_Category", which the compiler cannot check.
                MyBase.New(False _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , Asphalt_Concrete.UniqueID _
                           , Asphalt_Concrete.Description _
                           , -1.0 _
                           , 1378.952 _
                           , 482.6332 _
                           , 13789.5146 _
                           , 0.35 _
                           , 1.0 _
                           , 2242.58 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , Asphalt_Concrete.ID _
                           , LayerTypeCategoryByUID("UID_Surface_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.AC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Flexible _
                           , CBRRangeCategory.CBRNotApplicable _
                           , -1.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 0.0 _
                           )

            End Sub

            ''' <summary>
            ''' VB runs instance field initializers only after MyBase.New returns. While the base
            ''' constructor is running, this field still holds the enum's zero value, and the
            ''' override below reads nothing but this field.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Flexible

            ''' <summary>
            ''' Flexible is used by Asphalt_Concrete alone among these classes; Asphalt_Overlay
            ''' allows FlexibleOrRigid.
            ''' </summary>
            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    ' Nothing in the class writes the field after construction, so the value is
                    ' fixed per layer type.
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False here. In this file True is set only for Unsurfaced, BASE and every type whose
            ''' category string names drainage, separation, subbase or subgrade.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' The material argument is ignored, so every material under this layer type gets
            ''' 200000 psi (about 1378.95 MPa). Natural_Subgrade is the only class here whose
            ''' preference looks at the material.
            ''' </summary>
            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Return 200000
                End Get
            End Property


        End Class
        ''' <summary>
        ''' Uses the same base class and argument order as Asphalt_Concrete. It differs in the first
        ''' argument (True, in the place LayerType's named calls give IsOverlay) and in the overlay
        ''' category string. It also differs in the three modulus-position values: 2757.904,
        ''' 689.4757 and 17236.89323 MPa, which are 400000, 100000 and 2500000 psi.
        ''' </summary>
        Public Class Asphalt_Overlay

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.ACOV
            ''' <summary>
            ''' The numeric prefixes do not follow the class order through the file. The
            ''' high-quality stabilized base uses 32, and the three subbase drainage, separation and
            ''' geotextile types carry no prefix at all.
            ''' </summary>
            Public Shared ReadOnly UniqueID As String = "1 - ACOV"
            Public Shared ReadOnly Description As String = "Asphalt Overlay"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.AC

            Sub New()
                ' The category string "UID_Overlay_Category" is shared by this class and the three
                ' PCC overlay classes.
                MyBase.New(True _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , Asphalt_Overlay.UniqueID _
                           , Asphalt_Overlay.Description _
                           , -1.0 _
                           , 2757.904 _
                           , 689.4757 _
                           , 17236.89323 _
                           , 0.45 _
                           , 1.0 _
                           , 2242.58 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , Asphalt_Overlay.ID _
                           , LayerTypeCategoryByUID("UID_Overlay_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.AC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Flexible _
                           , CBRRangeCategory.CBRNotApplicable _
                           , -1.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 0.0 _
                           )

            End Sub

            ''' <summary>
            ''' FlexibleOrRigid, where Asphalt_Concrete uses Flexible.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.FlexibleOrRigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            ''' <summary>
            ''' This class adds no other DCP behaviour; the getter only returns the field.
            ''' </summary>
            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' Ignores the material and returns the same 200000 psi as Asphalt_Concrete.
            ''' </summary>
            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Return 200000
                End Get
            End Property

        End Class
        ''' <summary>
        ''' The rigid counterpart of Asphalt_Concrete on the same base class. The modulus-position
        ''' values 27579.02917, 17236.89323 and 68947.57293 MPa are 4000000, 2500000 and 10000000
        ''' psi. The last argument, 4.48159224045, sits where LayerType's named calls put
        ''' defFlexStrength and is 650 psi in MPa. CBRRangeOneHundred is paired with 100.0 as its
        ''' default.
        ''' </summary>
        Public Class Portland_Cement_Concrete

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCC
            Public Shared ReadOnly UniqueID As String = "2 - PCC"
            Public Shared ReadOnly Description As String = "Portland Cement Concrete"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' The first argument is False, so unlike the overlay classes this is not marked as
                ' an overlay in that position. The tenth argument is 0.95, the value the PCC
                ' overlays vary from 0.0 to 1.0.
                MyBase.New(False _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , Portland_Cement_Concrete.UniqueID _
                           , Portland_Cement_Concrete.Description _
                           , -1.0 _
                           , 27579.02917 _
                           , 17236.89323 _
                           , 68947.57293 _
                           , 0.15 _
                           , 0.95 _
                           , 2322.68 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , Portland_Cement_Concrete.ID _
                           , LayerTypeCategoryByUID("UID_Surface_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , CBRRangeCategory.CBRRangeOneHundred _
                           , 100.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid is the value shared by every class here whose name starts with PCC_ or
            ''' Portland.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False, like every other rigid type in the file.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' 4000000 psi is the same figure the constructor passes as 27579.02917 MPa.
            ''' </summary>
            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Return 4000000
                End Get
            End Property


        End Class
        ''' <summary>
        ''' The three PCC overlay classes pass identical arguments except for two. The second is Any
        ''' here and Rigid for the partially and fully bonded overlays. The tenth, in the DefBond
        ''' place of LayerType's named calls, rises 0.0, 0.95, 1.0 from unbonded to partially bonded
        ''' to fully bonded.
        ''' </summary>
        Public Class PCC_Unbonded_Overlay

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCUBOV
            Public Shared ReadOnly UniqueID As String = "3 - PCCUBOV"
            Public Shared ReadOnly Description As String = "PCC Unbonded Overlay"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' True in the first place marks this as an overlay in the same position as
                ' Asphalt_Overlay. The category string is "UID_Overlay_Category", as for all four
                ' overlay classes.
                MyBase.New(True _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , PCC_Unbonded_Overlay.UniqueID _
                           , PCC_Unbonded_Overlay.Description _
                           , -1.0 _
                           , 27579.02917 _
                           , 17236.89323 _
                           , 68947.57293 _
                           , 0.15 _
                           , 0.0 _
                           , 2322.68 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , PCC_Unbonded_Overlay.ID _
                           , LayerTypeCategoryByUID("UID_Overlay_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , CBRRangeCategory.CBRRangeOneHundred _
                           , 100.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid, like the other PCC overlays, where Asphalt_Overlay uses FlexibleOrRigid.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Differs from PCC_Unbonded_Overlay only in its identity fields, in requiring a Rigid
        ''' surface in the second argument, and in passing 0.95 in the tenth.
        ''' </summary>
        Public Class PCC_Partially_Bonded_Overlay

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCPBOV
            Public Shared ReadOnly UniqueID As String = "4 - PCCPBOV"
            Public Shared ReadOnly Description As String = "PCC Partially Bonded Overlay"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' 0.95 in the tenth place is also the DefBond that PCC_Base_Slab and
                ' PCC_Roller_Compacted pass by name.
                MyBase.New(True _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , PCC_Partially_Bonded_Overlay.UniqueID _
                           , PCC_Partially_Bonded_Overlay.Description _
                           , -1.0 _
                           , 27579.02917 _
                           , 17236.89323 _
                           , 68947.57293 _
                           , 0.15 _
                           , 0.95 _
                           , 2322.68 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , PCC_Partially_Bonded_Overlay.ID _
                           , LayerTypeCategoryByUID("UID_Overlay_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , CBRRangeCategory.CBRRangeOneHundred _
                           , 100.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid, as for the other PCC classes.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' The same as PCC_Partially_Bonded_Overlay except for 1.0 in the tenth argument, where
        ''' Portland_Cement_Concrete itself passes 0.95.
        ''' </summary>
        Public Class PCC_Fully_Bonded_Overlay

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCFBOV
            Public Shared ReadOnly UniqueID As String = "5 - PCCFBOV"
            Public Shared ReadOnly Description As String = "PCC Fully Bonded Overlay"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' A Rigid surface is required in the second argument, as for the partially bonded
                ' overlay.
                MyBase.New(True _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , PCC_Fully_Bonded_Overlay.UniqueID _
                           , PCC_Fully_Bonded_Overlay.Description _
                           , -1.0 _
                           , 27579.02917 _
                           , 17236.89323 _
                           , 68947.57293 _
                           , 0.15 _
                           , 1.0 _
                           , 2322.68 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , PCC_Fully_Bonded_Overlay.ID _
                           , LayerTypeCategoryByUID("UID_Overlay_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , CBRRangeCategory.CBRRangeOneHundred _
                           , 100.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Initialized after MyBase.New like every m_ field in this file, so the base
            ''' constructor cannot see the Rigid value.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' The first class here built on LayerType directly with named arguments. Each value's role
        ''' can be read from its name, and the lines can be reordered without changing meaning.
        ''' LayerMaterials lists fifteen TypeIDs with BASCA first, and BASCA is also the default
        ''' material.
        ''' </summary>
        Public Class Unsurfaced

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.UNS
            Public Shared ReadOnly UniqueID As String = "6 - UNS"
            Public Shared ReadOnly Description As String = "Unsurfaced"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' The moduli 420.58019, 6.89476 and 1034.21359 MPa are 61000, 1000 and 150000 psi.
                ' The CBR default of 80.0 lies inside CBRRangeTwentyFiveToOneHundred.
                ' defaultNewLayerThickness is 0.0, as for every surface-category type given by
                ' name here, while most unbound lower layers pass 101.6.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Unsurfaced.UniqueID _
                           , Description:=Unsurfaced.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=420.58019 _
                           , MinModulus:=6.89476 _
                           , MaxModulus:=1034.21359 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2002.31 _
                           , DefPercentMoistureContent:=5.0 _
                           , DefLayerPosition:=200 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Unsurfaced.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Surface_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA, MaterialTypes.TypeIDs.UCS, MaterialTypes.TypeIDs.ACALLBIT, MaterialTypes.TypeIDs.ACG, MaterialTypes.TypeIDs.ACS, MaterialTypes.TypeIDs.PCCGW, MaterialTypes.TypeIDs.PCCGC, MaterialTypes.TypeIDs.PCCML, MaterialTypes.TypeIDs.PCCSC, MaterialTypes.TypeIDs.LIMEML, MaterialTypes.TypeIDs.LIMESC, MaterialTypes.TypeIDs.FLYML, MaterialTypes.TypeIDs.FLYSC, MaterialTypes.TypeIDs.SAND, MaterialTypes.TypeIDs.TURF} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Unsurfaced _
                           , cbrCategory:=CBRRangeCategory.CBRRangeTwentyFiveToOneHundred _
                           , defaultCBRValue:=80.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' Unsurfaced is shared only with Aluminum_Mat.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Unsurfaced

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, so DCP measurement is allowed here, unlike Aluminum_Mat, which has the same
            ''' DCP category.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property


        End Class
        ''' <summary>
        ''' A surface-category type whose numeric defaults are all 0.0 or -1.0 except its layer
        ''' position of 200. Its three material TypeIDs, LMAT, MMAT and HMAT, include the default
        ''' MMAT.
        ''' </summary>
        Public Class Aluminum_Mat

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.MAT
            Public Shared ReadOnly UniqueID As String = "7 - MAT"
            Public Shared ReadOnly Description As String = "Aluminum Mat"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.MMAT

            Sub New()
                ' Across this file a defaultCBRValue of -1.0 appears exactly where cbrCategory is
                ' CBRNotApplicable, so code reading one can rely on the other. MinModulus and
                ' MaxModulus of 0.0 leave a range holding only 0.0.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Aluminum_Mat.UniqueID _
                           , Description:=Aluminum_Mat.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=0.0 _
                           , MinModulus:=0.0 _
                           , MaxModulus:=0.0 _
                           , DefPoissonsRatio:=0.0 _
                           , DefBond:=0.0 _
                           , DefDryWeight:=-1.0 _
                           , DefPercentMoistureContent:=-1.0 _
                           , DefLayerPosition:=200 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Aluminum_Mat.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Surface_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.LMAT, MaterialTypes.TypeIDs.MMAT, MaterialTypes.TypeIDs.HMAT} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Unsurfaced _
                           , cbrCategory:=CBRRangeCategory.CBRNotApplicable _
                           , defaultCBRValue:=-1.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' Unsurfaced, matching the SurfaceCategory passed above.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Unsurfaced

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False even though the DCP category matches Unsurfaced, which sets True.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Its Description reads "AC Stabilized Base", and its materials are ACALLBIT and ACG. It
        ''' is the first class to override the three seed-modulus properties. Each seed field calls
        ''' PSIToMPa once per instance, after MyBase.New, and the getters then return the stored
        ''' result without converting again.
        ''' </summary>
        Public Class Stabilized_Base

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.STAB
            Public Shared ReadOnly UniqueID As String = "9 - STAB"
            Public Shared ReadOnly Description As String = "AC Stabilized Base"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.ACALLBIT

            Sub New()
                ' DefKValue 54.2 is the only positive k-value given by name in the file. The
                ' moduli 6894.7573 and 689.47573 MPa are 1000000 and 100000 psi, the same figures
                ' the seed fields below pass to PSIToMPa for the maximum and minimum. DefModulus
                ' equals MaxModulus here.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Stabilized_Base.UniqueID _
                           , Description:=Stabilized_Base.Description _
                           , DefKValue:=54.2 _
                           , DefModulus:=6894.7573 _
                           , MinModulus:=689.47573 _
                           , MaxModulus:=6894.7573 _
                           , DefPoissonsRatio:=0.25 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2242.58 _
                           , DefPercentMoistureContent:=5.0 _
                           , DefLayerPosition:=300 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Stabilized_Base.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Base_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.ACALLBIT, MaterialTypes.TypeIDs.ACG} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeOneHundred _
                           , defaultCBRValue:=100.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, like the other stabilized and unbound lower layers.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' The seed range runs from 100000 psi through a seed of 150000 psi to 1000000 psi.
            ''' </summary>
            Private m_MinSeedModulus As Double = PSIToMPa(100000)

            Public Overrides ReadOnly Property MinSeedModulus As Double
                Get
                    Return m_MinSeedModulus
                End Get
            End Property

            ''' <summary>
            ''' The seed of 150000 psi is well below the 1000000 psi preference returned below, so
            ''' the seed and the default modulus are separate values.
            ''' </summary>
            Private m_SeedModulus As Double = PSIToMPa(150000)

            Public Overrides ReadOnly Property SeedModulus As Double
                Get
                    Return m_SeedModulus
                End Get
            End Property

            ''' <summary>
            ''' This equals the MaxModulus passed to the constructor, 6894.7573 MPa.
            ''' </summary>
            Private m_MaxSeedModulus As Double = PSIToMPa(1000000)

            Public Overrides ReadOnly Property MaxSeedModulus As Double
                Get
                    Return m_MaxSeedModulus
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 1000000 psi for any material, which equals DefModulus and the
                    ' maximum seed.
                    Return 1000000
                End Get
            End Property

        End Class
        ''' <summary>
        ''' The Description reads "PCC Stabilized Base", and the materials are LEANCONCRETE, PCCGW
        ''' and PCCGC. Its prefix 32 is out of sequence with the neighbouring 9 and 10.
        ''' </summary>
        Public Class High_Quality_Stabilized_Base

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.HQSTAB
            Public Shared ReadOnly UniqueID As String = "32 - HQSTAB"
            Public Shared ReadOnly Description As String = "PCC Stabilized Base"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.LEANCONCRETE

            Sub New()
                ' The moduli 13789.5146, 3447.38 and 17236.8932 MPa are 2000000, 500000 and
                ' 2500000 psi. They match the psi preference and the minimum and maximum seed
                ' fields below. DefKValue is 0.0 here, while Stabilized_Base passes 54.2.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=High_Quality_Stabilized_Base.UniqueID _
                           , Description:=High_Quality_Stabilized_Base.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=13789.5146 _
                           , MinModulus:=3447.38 _
                           , MaxModulus:=17236.8932 _
                           , DefPoissonsRatio:=0.2 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2242.58 _
                           , DefPercentMoistureContent:=0.0 _
                           , DefLayerPosition:=300 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=High_Quality_Stabilized_Base.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Base_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.LEANCONCRETE, MaterialTypes.TypeIDs.PCCGW, MaterialTypes.TypeIDs.PCCGC} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeOneHundred _
                           , defaultCBRValue:=100.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for Stabilized_Base.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' The seed range runs from 500000 to 2500000 psi, the same bounds the constructor
            ''' gives MinModulus and MaxModulus.
            ''' </summary>
            Private m_MinSeedModulus As Double = PSIToMPa(500000)

            Public Overrides ReadOnly Property MinSeedModulus As Double
                Get
                    Return m_MinSeedModulus
                End Get
            End Property

            ''' <summary>
            ''' The seed of 1000000 psi is half the 2000000 psi preference and DefModulus.
            ''' </summary>
            Private m_SeedModulus As Double = PSIToMPa(1000000)

            Public Overrides ReadOnly Property SeedModulus As Double
                Get
                    Return m_SeedModulus
                End Get
            End Property

            Private m_MaxSeedModulus As Double = PSIToMPa(2500000)

            Public Overrides ReadOnly Property MaxSeedModulus As Double
                Get
                    Return m_MaxSeedModulus
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 2000000 psi for any material.
                    Return 2000000
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Of the four Base-category types, this is the only one with isUnboundLayerType True and
        ''' DCPAllowMeasure True. Its materials are BASCA, UCS and CORAL.
        ''' </summary>
        Public Class BASE

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.BASE
            Public Shared ReadOnly UniqueID As String = "10 - BASE"
            Public Shared ReadOnly Description As String = "Base"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' The moduli 413.6856, 275.7904 and 689.4757293 MPa are 60000, 40000 and 100000
                ' psi. The CBR default of 80.0 is one of the three values named by
                ' CBRRangeFiftyOrEightyOrOneHundred.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=BASE.UniqueID _
                           , Description:=BASE.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=413.6856 _
                           , MinModulus:=275.7904 _
                           , MaxModulus:=689.4757293 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2162.49 _
                           , DefPercentMoistureContent:=5.0 _
                           , DefLayerPosition:=300 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=BASE.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Base_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA, MaterialTypes.TypeIDs.UCS, MaterialTypes.TypeIDs.CORAL} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFiftyOrEightyOrOneHundred _
                           , defaultCBRValue:=80.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, like the other lower layers.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, the only Base-category type with measurement allowed.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' The seed range runs from 5000 through a seed of 61000 up to 150000 psi.
            ''' </summary>
            Private m_MinSeedModulus As Double = PSIToMPa(5000)

            Public Overrides ReadOnly Property MinSeedModulus As Double
                Get
                    Return m_MinSeedModulus
                End Get
            End Property

            ''' <summary>
            ''' 61000 psi is also what the preference below returns.
            ''' </summary>
            Private m_SeedModulus As Double = PSIToMPa(61000)

            Public Overrides ReadOnly Property SeedModulus As Double
                Get
                    Return m_SeedModulus
                End Get
            End Property

            ''' <summary>
            ''' 150000 psi, above the 100000 psi given as MaxModulus.
            ''' </summary>
            Private m_MaxSeedModulus As Double = PSIToMPa(150000)

            Public Overrides ReadOnly Property MaxSeedModulus As Double
                Get
                    Return m_MaxSeedModulus
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 61000 psi for any material.
                    Return 61000
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Drainage and SubbaseDrainage pass the same constructor values except UniqueID,
        ''' Description, ID and category string, and both return 45000 psi. The category strings
        ''' UID_Drainage_Category and UID_Subbase_Drainage_Category are what set them apart.
        ''' </summary>
        Public Class Drainage

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.DRA
            Public Shared ReadOnly UniqueID As String = "14 - DRA"
            Public Shared ReadOnly Description As String = "Drainage"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' 310.2642 and 413.6856 MPa are 45000 and 60000 psi, so the default modulus equals
                ' the minimum. The CBR default of 50.0 is the low end of CBRRangeFiftyToEighty.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Drainage.UniqueID _
                           , Description:=Drainage.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=310.2642 _
                           , MinModulus:=310.2642 _
                           , MaxModulus:=413.6856 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2082.4 _
                           , DefPercentMoistureContent:=5.0 _
                           , DefLayerPosition:=400 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Drainage.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Drainage_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFiftyToEighty _
                           , defaultCBRValue:=50.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other drainage and separation types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for every drainage-category type.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 45000 psi, equal to DefModulus at 310.2642 MPa.
                    Return 45000
                End Get
            End Property


        End Class
        ''' <summary>
        ''' Uses the same moduli, weight and bond as Drainage but sets moisture 8.0, layer position
        ''' 500 and CBRRangeFiftyToOneHundred. SubbaseSeparation repeats every value, including the
        ''' Description "Separation", so only UniqueID tells the two apart in lookups.
        ''' </summary>
        Public Class Separation

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SEP
            Public Shared ReadOnly UniqueID As String = "15 - SEP"
            Public Shared ReadOnly Description As String = "Separation"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' DefLayerPosition 500 is shared with Geotextile and both subbase
                ' separation-category types, so these four tie on position.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Separation.UniqueID _
                           , Description:=Separation.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=310.2642 _
                           , MinModulus:=310.2642 _
                           , MaxModulus:=413.6856 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2082.4 _
                           , DefPercentMoistureContent:=8.0 _
                           , DefLayerPosition:=500 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Separation.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Separation_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFiftyToOneHundred _
                           , defaultCBRValue:=50.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for Drainage.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for Drainage.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' 45000 psi, as for Drainage.
            ''' </summary>
            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Return 45000
                End Get
            End Property


        End Class
        ''' <summary>
        ''' Has neither material nor CBR: the default material is NA, CBRNotApplicable comes with
        ''' -1.0, and the moduli are 0.0. Its Poisson's ratio of -1.0 is shared only with
        ''' SubbaseGeotextile.
        ''' </summary>
        Public Class Geotextile

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.GEO
            Public Shared ReadOnly UniqueID As String = "16 - GEO"
            Public Shared ReadOnly Description As String = "Geotextile"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.NA

            Sub New()
                ' New MaterialTypes.TypeIDs(0) {} sets an upper bound of 0, so the array holds one
                ' element, the enum's zero value, and is not empty. SubbaseGeotextile builds its
                ' array the same way.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Geotextile.UniqueID _
                           , Description:=Geotextile.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=0.0 _
                           , MinModulus:=0.0 _
                           , MaxModulus:=0.0 _
                           , DefPoissonsRatio:=-1.0 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=0.0 _
                           , DefPercentMoistureContent:=0.0 _
                           , DefLayerPosition:=500 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Geotextile.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Separation_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs(0) {} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRNotApplicable _
                           , defaultCBRValue:=-1.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, the same as the separation types in its category.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, although isUnboundLayerType is False and the type has no CBR range.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class

        ''' <summary>
        ''' The UniqueID has no "n - " prefix, as with SubbaseSeparation and SubbaseGeotextile. Its
        ''' defaults are otherwise Drainage's.
        ''' </summary>
        Public Class SubbaseDrainage

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SUBBASE_DRAINAGE
            Public Shared ReadOnly UniqueID As String = "SUBBASE_DRAINAGE"
            Public Shared ReadOnly Description As String = "Subbase Drainage"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' The category string "UID_Subbase_Drainage_Category" is the only constructor
                ' value besides the identity fields that differs from Drainage's call.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=SubbaseDrainage.UniqueID _
                           , Description:=SubbaseDrainage.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=310.2642 _
                           , MinModulus:=310.2642 _
                           , MaxModulus:=413.6856 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2082.4 _
                           , DefPercentMoistureContent:=5.0 _
                           , DefLayerPosition:=400 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=SubbaseDrainage.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subbase_Drainage_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFiftyToEighty _
                           , defaultCBRValue:=50.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for Drainage.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for Drainage.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' 45000 psi, matching Drainage.
                    Return 45000
                End Get
            End Property


        End Class

        ''' <summary>
        ''' A copy of Separation under the subbase separation category. The Description "Separation"
        ''' is the same too, so a display by Description alone cannot tell the two types apart.
        ''' </summary>
        Public Class SubbaseSeparation

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SUBBASE_SEPARATION
            Public Shared ReadOnly UniqueID As String = "SUBBASE_SEPARATION"
            Public Shared ReadOnly Description As String = "Separation"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' Every default matches Separation's: 310.2642 to 413.6856 MPa, moisture 8.0,
                ' position 500 and CBR 50.0.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=SubbaseSeparation.UniqueID _
                           , Description:=SubbaseSeparation.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=310.2642 _
                           , MinModulus:=310.2642 _
                           , MaxModulus:=413.6856 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2082.4 _
                           , DefPercentMoistureContent:=8.0 _
                           , DefLayerPosition:=500 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=SubbaseSeparation.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subbase_Separation_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFiftyToOneHundred _
                           , defaultCBRValue:=50.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for Separation.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for Separation.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' 45000 psi, as for Separation.
                    Return 45000
                End Get
            End Property


        End Class


        ''' <summary>
        ''' Geotextile's values under the subbase separation category, with the same one-element
        ''' LayerMaterials array and the Description "Geotextile".
        ''' </summary>
        Public Class SubbaseGeotextile

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SUBBASE_GEOTEXTILE
            Public Shared ReadOnly UniqueID As String = "SUBBASE_GEOTEXTILE"
            Public Shared ReadOnly Description As String = "Geotextile"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.NA

            Sub New()
                ' As in Geotextile, the zero moduli, -1.0 Poisson's ratio and -1.0 CBR mark a
                ' layer with no material values of its own.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=SubbaseGeotextile.UniqueID _
                           , Description:=SubbaseGeotextile.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=0.0 _
                           , MinModulus:=0.0 _
                           , MaxModulus:=0.0 _
                           , DefPoissonsRatio:=-1.0 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=0.0 _
                           , DefPercentMoistureContent:=0.0 _
                           , DefLayerPosition:=500 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=SubbaseGeotextile.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subbase_Separation_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs(0) {} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRNotApplicable _
                           , defaultCBRValue:=-1.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for Geotextile.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for Geotextile.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class

        ''' <summary>
        ''' A subbase with isUnboundLayerType False and seven materials, ACALLBIT first. Among the
        ''' named-argument classes it is, with the two geotextiles, one of only three types that are
        ''' not unbound yet have DCPAllowMeasure True.
        ''' </summary>
        Public Class Stabilized_Subbase

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.STABSBASE
            Public Shared ReadOnly UniqueID As String = "17 - STABSBASE"
            Public Shared ReadOnly Description As String = "Stabilized Subbase"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.ACALLBIT

            Sub New()
                ' 482.63301 and 6894.75729 MPa are 70000 and 1000000 psi, and DefModulus equals
                ' MinModulus. CBRRangeOneHundred is paired with 100.0, as in the stabilized base
                ' types.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Stabilized_Subbase.UniqueID _
                           , Description:=Stabilized_Subbase.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=482.63301 _
                           , MinModulus:=482.63301 _
                           , MaxModulus:=6894.75729 _
                           , DefPoissonsRatio:=0.25 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2082.40276 _
                           , DefPercentMoistureContent:=5.0 _
                           , DefLayerPosition:=600 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Stabilized_Subbase.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subbase_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.ACALLBIT, MaterialTypes.TypeIDs.ACG, MaterialTypes.TypeIDs.ACS, MaterialTypes.TypeIDs.PCCGW, MaterialTypes.TypeIDs.PCCGC, MaterialTypes.TypeIDs.PCCML, MaterialTypes.TypeIDs.PCCSC} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeOneHundred _
                           , defaultCBRValue:=100.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other subbase-category types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, although this layer is not unbound.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 700000 psi for any material.
                    Return 700000
                End Get
            End Property


        End Class

        ''' <summary>
        ''' An unbound subbase with materials BASCA and CORAL, cbrCategory CBRRangeFull and a
        ''' default CBR of 20.0.
        ''' </summary>
        Public Class Subbase

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SBASE
            Public Shared ReadOnly UniqueID As String = "18 - SBASE"
            Public Shared ReadOnly Description As String = "Subbase"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' 165.4742, 34.47378646 and 413.6856 MPa are 24000, 5000 and 60000 psi, and the
                ' 24000 matches the psi preference below. Layer position 700 lies between
                ' Stabilized_Subbase's 600 and Select_Fill's 800.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Subbase.UniqueID _
                           , Description:=Subbase.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=165.4742 _
                           , MinModulus:=34.47378646 _
                           , MaxModulus:=413.6856 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=2082.4 _
                           , DefPercentMoistureContent:=8.0 _
                           , DefLayerPosition:=700 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Subbase.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subbase_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA, MaterialTypes.TypeIDs.CORAL} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFull _
                           , defaultCBRValue:=20.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other subbase-category types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for every unbound subbase here.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 24000 psi, equal to DefModulus at 165.4742 MPa.
                    Return 24000
                End Get
            End Property


        End Class

        ''' <summary>
        ''' Uses the same moduli and bond as Subbase, but its materials add SAND. It also sets dry
        ''' weight 1922.21793, moisture 10.0, position 800 and CBRRangeZeroToTwenty, whose upper end
        ''' is the 20.0 default.
        ''' </summary>
        Public Class Select_Fill

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SELFIL
            Public Shared ReadOnly UniqueID As String = "19 - SELFIL"
            Public Shared ReadOnly Description As String = "Select Fill"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BASCA

            Sub New()
                ' MinModulus 34.473786 is written with fewer digits than Subbase's 34.47378646,
                ' but both are 5000 psi.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Select_Fill.UniqueID _
                           , Description:=Select_Fill.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=165.4742 _
                           , MinModulus:=34.473786 _
                           , MaxModulus:=413.6856 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=1922.21793 _
                           , DefPercentMoistureContent:=10.0 _
                           , DefLayerPosition:=800 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Select_Fill.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subbase_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BASCA, MaterialTypes.TypeIDs.CORAL, MaterialTypes.TypeIDs.SAND} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeZeroToTwenty _
                           , defaultCBRValue:=20.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for Subbase.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for Subbase.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' 24000 psi, the same as Subbase.
                    Return 24000
                End Get
            End Property


        End Class

        Partial Public Class Natural_Subgrade

            Inherits LayerTypeWithSpecialFrostPropertyDefaults

            ''' <summary>
            ''' Built on LayerTypeWithSpecialFrostPropertyDefaults with 23 positional arguments, one
            ''' fewer than the 24 the named calls pass to LayerType. Positions therefore cannot be
            ''' matched to LayerType's parameter names one for one. It is the only class here that
            ''' overrides the per-material default getters for dry weight, moisture and modulus.
            ''' </summary>
            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SUBG
            Public Shared ReadOnly UniqueID As String = "21 - SUBG"
            Public Shared ReadOnly Description As String = "Natural Subgrade"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.COHLCUT

            Sub New()
                ' The modulus-position values 103.4214, 10.34214 and 344.738 MPa are 15000, 1500
                ' and 50000 psi. The category string "UID_Subgrade_Category" is shared with the
                ' modified, compacted and stabilized subgrade types, and the last argument here is
                ' True.
                MyBase.New(False _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , Natural_Subgrade.UniqueID _
                           , Natural_Subgrade.Description _
                           , 27.1 _
                           , 103.4214 _
                           , 10.34214 _
                           , 344.738 _
                           , 0.4 _
                           , 1.0 _
                           , 1762.03 _
                           , 25.0 _
                           , 1000 _
                           , defaultMaterialTypeID _
                           , Natural_Subgrade.ID _
                           , LayerTypeCategoryByUID("UID_Subgrade_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.COHCUT, MaterialTypes.TypeIDs.COHLCUT, MaterialTypes.TypeIDs.COHFILL, MaterialTypes.TypeIDs.COHLFILL, MaterialTypes.TypeIDs.SAND} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , CBRRangeCategory.CBRRangeFull _
                           , 6.0 _
                           , True _
                           , 0.0 _
                           , True _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            ''' <summary>
            ''' Unlike every other override here, the result depends on the material. Coarse True
            ''' gives 9000 psi and False gives 15000 psi, so the default COHLCUT yields whichever
            ''' value its own Coarse flag selects. A material of Nothing fails at the Coarse read.
            ''' </summary>
            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Dim o As Double
                    If material.Coarse Then
                        o = 9000
                    Else
                        o = 15000
                    End If
                    Return o
                End Get
            End Property

            ''' <summary>
            ''' Select Case compares the incoming UID string with the BASCA UID built by Id2DBUID.
            ''' Only that material gets the fixed 1922.22. Every other UID takes the material type's
            ''' own DefaultDryUnitWeight, so BASCA's UID returns 1922.22 whatever that material's
            ''' default says.
            ''' </summary>
            Public Overrides Function OnGetDefDryWeight(materialTypeUID As String) As Double
                Select Case materialTypeUID
                    Case StaticLibraryTypes.MaterialTypes.Id2DBUID(StaticLibraryTypes.MaterialTypes.TypeIDs.BASCA)
                        Return 1922.22
                    Case Else
                        ' If MaterialTypes.List() is a DefICollectObjectsWithAReadonlyName, an
                        ' unknown UID makes Item return Nothing, and reading DefaultDryUnitWeight
                        ' from it throws NullReferenceException rather than returning a default.
                        Return MaterialTypes.List().Item(materialTypeUID).DefaultDryUnitWeight
                End Select

            End Function
            ''' <summary>
            ''' The same split as OnGetDefDryWeight: BASCA's UID returns 10.0, and any other UID
            ''' returns that material's DefaultMoistureContent. Neither branch returns the 25.0
            ''' passed to the constructor.
            ''' </summary>
            Public Overrides Function OnGetDefPercentMoistureContent(materialTypeUID As String) As Double
                Select Case materialTypeUID
                    Case StaticLibraryTypes.MaterialTypes.Id2DBUID(StaticLibraryTypes.MaterialTypes.TypeIDs.BASCA)
                        Return 10.0
                    Case Else
                        ' The same Nothing lookup rule as in OnGetDefDryWeight applies to an
                        ' unknown UID here.
                        Return MaterialTypes.List().Item(materialTypeUID).DefaultMoistureContent
                End Select

            End Function

            ''' <summary>
            ''' Ignores materialTypeUID, so every material gets naturalSubgradeDefaultModulus.
            ''' </summary>
            Public Overrides Function OnGetDefModulus(materialTypeUID As String) As Double
                Return naturalSubgradeDefaultModulus
            End Function


        End Class

        ''' <summary>
        ''' A Subgrade-category type limited to the materials COHFILL and COHLFILL, with COHFILL as
        ''' the default.
        ''' </summary>
        Public Class Modified_Subgrade

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.MSUBG
            Public Shared ReadOnly UniqueID As String = "26 - MSUBG"
            Public Shared ReadOnly Description As String = "Modified Subgrade"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.COHFILL

            Sub New()
                ' 165.4742, 34.4738 and 303.3694 MPa are 24000, 5000 and 44000 psi. Layer position
                ' 900 is shared with Compacted_Subgrade and Stabilized_Subgrade, and the CBR
                ' default of 10.0 sits within CBRRangeFull.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Modified_Subgrade.UniqueID _
                           , Description:=Modified_Subgrade.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=165.4742 _
                           , MinModulus:=34.4738 _
                           , MaxModulus:=303.3694 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=1762.03 _
                           , DefPercentMoistureContent:=10.0 _
                           , DefLayerPosition:=900 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Modified_Subgrade.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subgrade_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.COHFILL, MaterialTypes.TypeIDs.COHLFILL} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFull _
                           , defaultCBRValue:=10.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' 24000 psi, equal to DefModulus at 165.4742 MPa.
                    Return 24000
                End Get
            End Property


        End Class

        ''' <summary>
        ''' Has the same subgrade category and position 900 as Modified_Subgrade but five materials
        ''' including SAND. It sets Poisson's ratio 0.4 and moisture 18.0, the highest moisture
        ''' default among the named calls in this file.
        ''' </summary>
        Public Class Compacted_Subgrade

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.CSUBG
            Public Shared ReadOnly UniqueID As String = "29 - CSUBG"
            Public Shared ReadOnly Description As String = "Compacted Subgrade"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.COHCUT

            Sub New()
                ' DefModulus 303.3694 MPa is 44000 psi, and the range 34.4738 to 344.738 MPa is
                ' 5000 to 50000 psi.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Compacted_Subgrade.UniqueID _
                           , Description:=Compacted_Subgrade.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=303.3694 _
                           , MinModulus:=34.4738 _
                           , MaxModulus:=344.738 _
                           , DefPoissonsRatio:=0.4 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=1762.0331 _
                           , DefPercentMoistureContent:=18.0 _
                           , DefLayerPosition:=900 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Compacted_Subgrade.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subgrade_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.COHCUT, MaterialTypes.TypeIDs.COHFILL, MaterialTypes.TypeIDs.COHLCUT, MaterialTypes.TypeIDs.COHLFILL, MaterialTypes.TypeIDs.SAND} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFull _
                           , defaultCBRValue:=10.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 24000 psi for any material.
                    Return 24000
                End Get
            End Property


        End Class

        ''' <summary>
        ''' DefLayerPosition 1 is the lowest in the file, below the 100 that PCC_Roller_Compacted
        ''' passes by name. The DCP category is None with no measurement, and all modulus values are
        ''' 0.0, as in Aluminum_Mat.
        ''' </summary>
        Public Class Surface_Treatment

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.ST
            Public Shared ReadOnly UniqueID As String = "25 - ST"
            Public Shared ReadOnly Description As String = "Surface Treatment"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.ACALLBIT

            Sub New()
                ' SurfaceCategory SurfaceTreatment is used by this class alone. Its single
                ' material, ACALLBIT, is also its default.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Surface_Treatment.UniqueID _
                           , Description:=Surface_Treatment.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=0.0 _
                           , MinModulus:=0.0 _
                           , MaxModulus:=0.0 _
                           , DefPoissonsRatio:=0.0 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=-1.0 _
                           , DefPercentMoistureContent:=-1.0 _
                           , DefLayerPosition:=1 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Surface_Treatment.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Surface_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.ACALLBIT} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.SurfaceTreatment _
                           , cbrCategory:=CBRRangeCategory.CBRNotApplicable _
                           , defaultCBRValue:=-1.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' None, shared only with UNKNOWN; every other class allows at least one DCP category.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.None

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False, as the None category already implies for this type.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' A PCC slab placed in the Base category. It has the same moduli, bond 0.95, weight and
        ''' flexural strength as PCC_Roller_Compacted, and differs in category, in position 200
        ''' instead of 100, and in UniqueID.
        ''' </summary>
        Public Class PCC_Base_Slab

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCBS
            Public Shared ReadOnly UniqueID As String = "8 - PCCBS"
            Public Shared ReadOnly Description As String = "PCC Base Slab"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' defFlexStrength 4.48159224045 MPa is 650 psi, the same value the PCC surface
                ' types pass. SurfaceCategory is Rigid, although the category string is the base
                ' one.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=PCC_Base_Slab.UniqueID _
                           , Description:=PCC_Base_Slab.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=27579.02917 _
                           , MinModulus:=17236.89323 _
                           , MaxModulus:=68947.57293 _
                           , DefPoissonsRatio:=0.15 _
                           , DefBond:=0.95 _
                           , DefDryWeight:=2322.68 _
                           , DefPercentMoistureContent:=0.0 _
                           , DefLayerPosition:=200 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=PCC_Base_Slab.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Base_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , cbrCategory:=CBRRangeCategory.CBRRangeOneHundred _
                           , defaultCBRValue:=100.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid, as for the PCC surface types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False, as for every Base-category type except BASE.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' 4000000 psi, equal to DefModulus at 27579.02917 MPa.
                    Return 4000000
                End Get
            End Property

        End Class
        ''' <summary>
        ''' A named-argument PCC type in the surface category, built on LayerType rather than on the
        ''' frost-defaults base of Portland_Cement_Concrete. It passes DefBond 0.95, the value
        ''' Portland_Cement_Concrete gives in its tenth argument.
        ''' </summary>
        Public Class PCC_Roller_Compacted

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCRC
            Public Shared ReadOnly UniqueID As String = "22 - PCCRC"
            Public Shared ReadOnly Description As String = "PCC Roller Compacted"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' The moduli 27579.02917, 17236.89323 and 68947.57293 MPa are 4000000, 2500000 and
                ' 10000000 psi, and the flexural strength 4.48159224045 MPa is 650 psi.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=PCC_Roller_Compacted.UniqueID _
                           , Description:=PCC_Roller_Compacted.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=27579.02917 _
                           , MinModulus:=17236.89323 _
                           , MaxModulus:=68947.57293 _
                           , DefPoissonsRatio:=0.15 _
                           , DefBond:=0.95 _
                           , DefDryWeight:=2322.68 _
                           , DefPercentMoistureContent:=0.0 _
                           , DefLayerPosition:=100 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=PCC_Roller_Compacted.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Surface_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , cbrCategory:=CBRRangeCategory.CBRRangeOneHundred _
                           , defaultCBRValue:=100.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid, as for every PCC class.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False, as for every PCC class.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' 4000000 psi, equal to DefModulus.
                    Return 4000000
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Positional, like Portland_Cement_Concrete, and on the same base class. It differs in the
        ''' seventh argument, 6894.75729 (1000000 psi), where Portland_Cement_Concrete passes
        ''' 17236.89323 (2500000 psi), and in passing 1.0 instead of 0.95 in the tenth.
        ''' </summary>
        Public Class PCC_Reinforced_Concrete

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCR
            Public Shared ReadOnly UniqueID As String = "23 - PCCR"
            Public Shared ReadOnly Description As String = "PCC Reinforced Concrete"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                ' The first argument is False and the category is "UID_Surface_Category", as for
                ' Portland_Cement_Concrete.
                MyBase.New(False _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , PCC_Reinforced_Concrete.UniqueID _
                           , PCC_Reinforced_Concrete.Description _
                           , -1.0 _
                           , 27579.02917 _
                           , 6894.75729 _
                           , 68947.57293 _
                           , 0.15 _
                           , 1.0 _
                           , 2322.68 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , PCC_Reinforced_Concrete.ID _
                           , LayerTypeCategoryByUID("UID_Surface_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , CBRRangeCategory.CBRRangeOneHundred _
                           , 100.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid, as for every PCC class.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' The argument list is identical to PCC_Reinforced_Concrete's apart from UniqueID,
        ''' Description and ID, so the two share every default.
        ''' </summary>
        Public Class PCC_Prestressed_Concrete

            Inherits LayerTypeWithFrostPropertyDefaultsFromMaterialType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.PCCP
            Public Shared ReadOnly UniqueID As String = "24 - PCCP"
            Public Shared ReadOnly Description As String = "PCC Prestressed Concrete"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCC

            Sub New()
                MyBase.New(False _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , PCC_Prestressed_Concrete.UniqueID _
                           , PCC_Prestressed_Concrete.Description _
                           , -1.0 _
                           , 27579.02917 _
                           , 6894.75729 _
                           , 68947.57293 _
                           , 0.15 _
                           , 1.0 _
                           , 2322.68 _
                           , 0.0 _
                           , 100 _
                           , defaultMaterialTypeID _
                           , PCC_Prestressed_Concrete.ID _
                           , LayerTypeCategoryByUID("UID_Surface_Category") _
                           , New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCC} _
                           , SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , CBRRangeCategory.CBRRangeOneHundred _
                           , 100.0 _
                           , False _
                           , 0.0 _
                           , False _
                           , 4.48159224045 _
                           )

            End Sub

            ''' <summary>
            ''' Rigid, as for PCC_Reinforced_Concrete.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.Rigid

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
        ''' <summary>
        ''' A subgrade type with eight material TypeIDs from PCCGW to FLYSC, with PCCGW as the
        ''' default. SurfaceCategory is Rigid, while the modified and compacted subgrades pass Any.
        ''' </summary>
        Public Class Stabilized_Subgrade

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.SSUBG
            Public Shared ReadOnly UniqueID As String = "27 - SSUBG"
            Public Shared ReadOnly Description As String = "Stabilized Subgrade"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.PCCGW

            Sub New()
                ' 165.4742, 103.4214 and 344.738 MPa are 24000, 15000 and 50000 psi. The CBR
                ' default of 30.0 sits in CBRRangeFull.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Stabilized_Subgrade.UniqueID _
                           , Description:=Stabilized_Subgrade.Description _
                           , DefKValue:=0.0 _
                           , DefModulus:=165.4742 _
                           , MinModulus:=103.4214 _
                           , MaxModulus:=344.738 _
                           , DefPoissonsRatio:=0.35 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=1762.0331 _
                           , DefPercentMoistureContent:=10.0 _
                           , DefLayerPosition:=900 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Stabilized_Subgrade.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Subgrade_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.PCCGW, MaterialTypes.TypeIDs.PCCGC, MaterialTypes.TypeIDs.PCCML, MaterialTypes.TypeIDs.PCCSC, MaterialTypes.TypeIDs.LIMEML, MaterialTypes.TypeIDs.LIMESC, MaterialTypes.TypeIDs.FLYML, MaterialTypes.TypeIDs.FLYSC} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , cbrCategory:=CBRRangeCategory.CBRRangeFull _
                           , defaultCBRValue:=30.0 _
                           , isUnboundLayerType:=True _
                           , defaultNewLayerThickness:=101.6 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' True, as for the other subgrade types.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = True

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 24000 psi, equal to DefModulus.
                    Return 24000
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Shared fields are set before any instance exists, so declaring defaultMaterialTypeID
        ''' first here has no effect on the constructor.
        ''' </summary>
        Public Class Bedrock

            Inherits LayerType

            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.BEDROCK
            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.BEDROCK
            Public Shared ReadOnly UniqueID As String = "28 - BEDROCK"
            Public Shared ReadOnly Description As String = "Bedrock"

            Sub New()
                ' DefModulus, MinModulus and MaxModulus each come from the same conversion of
                ' 1000000 psi to MPa, about 6894.76, so the range holds a single value.
                ' SMS04.Main.Measurements() is called three times for every instance built.
                ' Poisson's ratio 0.5 is the highest in the file.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=Bedrock.UniqueID _
                           , Description:=Bedrock.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=SMS04.Main.Measurements().Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.MegaPascal, 1000000) _
                           , MinModulus:=SMS04.Main.Measurements().Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.MegaPascal, 1000000) _
                           , MaxModulus:=SMS04.Main.Measurements().Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.MegaPascal, 1000000) _
                           , DefPoissonsRatio:=0.5 _
                           , DefBond:=1.0 _
                           , DefDryWeight:=0.0 _
                           , DefPercentMoistureContent:=0.0 _
                           , DefLayerPosition:=1100 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=Bedrock.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Bedrock_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {MaterialTypes.TypeIDs.BEDROCK} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , cbrCategory:=CBRRangeCategory.CBRNotApplicable _
                           , defaultCBRValue:=-1.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' All, the same as the lower layers above it.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.All

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False, although the DCP category is All.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    ' Returns 100000 psi regardless of material.
                    Return 100000
                End Get
            End Property


        End Class

        ''' <summary>
        ''' The category is "UID_Unknown_Category" and the material list holds only its own default,
        ''' UNKNOWN. The DCP category is None, and the layer position is 1100, the same as Bedrock.
        ''' </summary>
        Public Class UNKNOWN

            Inherits LayerType

            Public Shared ReadOnly ID As LayerTypes.TypeIDs = LayerTypes.TypeIDs.UNKNOWN
            Public Shared ReadOnly UniqueID As String = "99 - UNKNOWN"
            Public Shared ReadOnly Description As String = "Unknown"
            Public Shared ReadOnly defaultMaterialTypeID As MaterialTypes.TypeIDs = MaterialTypes.TypeIDs.UNKNOWN

            Sub New()
                ' LayerMaterials is built from the Shared defaultMaterialTypeID, which is already
                ' set when this instance constructor runs. SurfaceCategory is Rigid, although
                ' every modulus value is 0.0.
                MyBase.New(IsOverlay:=False _
                           , SurfaceRequiredForOverlay:=SurfaceCategoryUIDs.SurfaceTypeCategory.Any _
                           , UniqueID:=UNKNOWN.UniqueID _
                           , Description:=UNKNOWN.Description _
                           , DefKValue:=-1.0 _
                           , DefModulus:=0.0 _
                           , MinModulus:=0.0 _
                           , MaxModulus:=0.0 _
                           , DefPoissonsRatio:=0.0 _
                           , DefBond:=0.0 _
                           , DefDryWeight:=-1.0 _
                           , DefPercentMoistureContent:=-1.0 _
                           , DefLayerPosition:=1100 _
                           , DefUID_MaterialType:=defaultMaterialTypeID _
                           , Enumerator:=UNKNOWN.ID _
                           , Category:=LayerTypeCategoryByUID("UID_Unknown_Category") _
                           , LayerMaterials:=New MaterialTypes.TypeIDs() {defaultMaterialTypeID} _
                           , SurfaceCategory:=SurfaceCategoryUIDs.SurfaceTypeCategory.Rigid _
                           , cbrCategory:=CBRRangeCategory.CBRNotApplicable _
                           , defaultCBRValue:=-1.0 _
                           , isUnboundLayerType:=False _
                           , defaultNewLayerThickness:=0.0 _
                           , IsNaturalSubgrade:=False _
                           , defFlexStrength:=0.0 _
                           )

            End Sub

            ''' <summary>
            ''' None, shared only with Surface_Treatment.
            ''' </summary>
            Private m_DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory = SurfaceCategoryUIDs.DCPTypeCategory.None

            Public Overrides ReadOnly Property DCPAllowCategory As SurfaceCategoryUIDs.DCPTypeCategory
                Get
                    Return m_DCPAllowCategory
                End Get
            End Property

            ''' <summary>
            ''' False, as the None category already implies for this type.
            ''' </summary>
            Private m_DCPAllowMeasure As Boolean = False

            Public Overrides ReadOnly Property DCPAllowMeasure As Boolean
                Get
                    Return m_DCPAllowMeasure
                End Get
            End Property

            Protected Overrides ReadOnly Property DefaultValueInPSIForDefaultModulusPreference(material As IMaterialType) As Double
                Get
                    Throw New NotImplementedException
                End Get
            End Property

        End Class
    End Class
End Namespace
