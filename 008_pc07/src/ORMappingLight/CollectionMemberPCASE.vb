' Maps one data row to typed properties that pavement records share: results, loads, moduli,
' thicknesses, frost data and evaluation fields. Each measured field has three forms. A raw form
' is stored as is. An English form converts on read and write. A u form picks one of those two
' from the adapter's IsEnglishUnitsUser setting on every access and rounds only on read. Frost
' station data is cached as serialized text that the Frost property parses back. Nested copier
' classes clone an FDR, then its evaluations, then their layer sets and then their layers. Each
' copier saves its item before it copies that item's children. Two raw-row helpers copy child rows
' directly through SQL.
Option Explicit On
Imports System
Imports System.Data
Imports SMS04
Imports System.Runtime.CompilerServices
Imports SMS04.ApplicationAddIns
Imports SMS04.Main
Imports SMS04.pcModulusUnits
Imports SMS04.pcStressUnits
Imports SMS04.pcLoadUnits
Imports SMS04.pcThicknessUnits
Imports SMS04.pcThicknessConversions
Imports pcToolsCore
Imports SMS04AddIn.ORMapping
Imports SMS04.pcAreaUnits
Imports SMS04.pcLengthUnits
Imports pcToolsCore.StaticLibraryTypes
Imports pc07.DS


Namespace ORMappingLight
    ''' <summary>
    ''' Base for records mapped to a data row. It exposes stored values in their database units and,
    ''' through the u properties, in the user's chosen English or metric units with per-field
    ''' rounding. DataAdapter must also implement IManageUnitsUserSelection and
    ''' IAmDaldaraDataContextWithoutProjects.
    ''' </summary>
    <ORCollection("")>
    Public MustInherit Class CollectionMemberPCASE(Of OwnerType As SMS04.ApplicationAddIns.IHaveIdentity)
        Inherits SMS04AddIn.ORMapping.CollectionMemberWithOwner(Of OwnerType)
        Implements SMS04AddIn.ORMapping.IHaveCommonEvaluationFields, pcToolsCore.IHaveModulus, pcToolsCore.IHaveFrostData, pcToolsCore.IHavePCCOVFlexStrength, SMS04.ApplicationAddIns.IHaveAName, pcToolsCore.IHaveSCICrCb, pcToolsCore.IHaveEvidenceOfFrost, pcToolsCore.IHaveAnalysisLoadFrequency
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes every argument unchanged to the base. This overload carries the DataAdapter,
        ''' which each u property casts to the unit-selection interface and which DataContext casts
        ''' to the data-context interface.
        ''' </summary>
        Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData, ByVal row As System.Data.DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExisting As Boolean, Optional ByVal OwnerFieldName As String = "")
            MyBase.New(Owner, DataAdapter, row, CollectionTableName, UID_FieldName, NameFieldName, IsExisting, OwnerFieldName)
        End Sub

        ''' <summary>
        ''' Same as the overload above but with no adapter argument. The unit-dependent members and
        ''' the SQL helpers in this class still read DataAdapter.
        ''' </summary>
        Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal row As System.Data.DataRow, ByVal CollectionTableName As String, ByVal UID_FieldName As String, ByVal NameFieldName As String, ByVal IsExistingItem As Boolean, Optional ByVal OwnerFieldName As String = "")
            MyBase.New(Owner, row, CollectionTableName, UID_FieldName, NameFieldName, IsExistingItem, OwnerFieldName)
        End Sub


#Region "COMMON Fields"

#Region "Layer/Layer Result/LayerSet fields"
        ''' <summary>
        ''' Reads and writes whichever column was given as the name field at construction, so
        ''' subclasses with different name columns share this one property.
        ''' </summary>
        Protected Overridable Property Name() As String Implements SMS04.ApplicationAddIns.IHaveAName.Name
            Get
                Return StringValue(NameFieldName, "Name")
            End Get
            Set(ByVal value As String)
                StringValue(NameFieldName, "Name") = value
            End Set
        End Property

        ''' <summary>
        ''' Raw stored value with no conversion or rounding. The eng and u forms below use the same
        ''' LayerResultPseudothickness column, either through this property or through
        ''' Inch2Millimeter.
        ''' </summary>
        Protected Property LayerResultPseudothicknessValue() As Double
            Get
                Return DoubleValue("LayerResultPseudothickness", "LayerResultPseudothicknessValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultPseudothickness", "LayerResultPseudothicknessValue") = value
            End Set
        End Property

        ''' <summary>
        ''' English reads round to 2 places and metric reads to 1, so a stored 152.46 shows as 152.5
        ''' to a metric user. The setter stores the typed value unrounded; rounding applies only
        ''' when reading.
        ''' </summary>
        Protected Property uLayerResultPseudothicknessValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engLayerResultPseudothicknessValue, 2)
                Else
                    Return Math.Round(LayerResultPseudothicknessValue, 1)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLayerResultPseudothicknessValue = value
                Else
                    LayerResultPseudothicknessValue = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' English form of the same column, read and written through the base Inch2Millimeter
        ''' helper, with this property's name passed as the second argument.
        ''' </summary>
        Protected Property engLayerResultPseudothicknessValue() As Double
            Get
                Return Inch2Millimeter("LayerResultPseudothickness", "engLayerResultPseudothicknessValue")
            End Get
            Set(ByVal value As Double)
                Inch2Millimeter("LayerResultPseudothickness", "engLayerResultPseudothicknessValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Has no eng or u form here, so CBR is read and written as stored, with no unit choice and
        ''' no rounding.
        ''' </summary>
        Protected Property LayerResultCBRValue() As Double
            Get
                Return DoubleValue("LayerResultCBR", "LayerResultCBRValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultCBR", "LayerResultCBRValue") = value
            End Set
        End Property

        Protected Property LayerResultAllowableLoadValue() As Double
            Get
                Return DoubleValue("LayerResultAllowableLoad", "LayerResultAllowableLoadValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultAllowableLoad", "LayerResultAllowableLoadValue") = value
            End Set
        End Property

        Protected Property engLayerResultAllowableLoadValue() As Double
            Get
                Return engPoundAvoirdupois2Kilogram("LayerResultAllowableLoad", "engLayerResultAllowableLoadValue")
            End Get
            Set(ByVal value As Double)
                engPoundAvoirdupois2Kilogram("LayerResultAllowableLoad", "engLayerResultAllowableLoadValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Both unit forms round to whole numbers. Math.Round rounds halves to even by default, so
        ''' 1250.5 reads as 1250 and 1251.5 reads as 1252.
        ''' </summary>
        Protected Property uLayerResultAllowableLoadValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engLayerResultAllowableLoadValue, 0)
                Else
                    Return Math.Round(LayerResultAllowableLoadValue, 0)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLayerResultAllowableLoadValue = value
                Else
                    LayerResultAllowableLoadValue = value
                End If
            End Set
        End Property

        Protected Property LayerResultAllowablePassesValue() As Double
            Get
                'The base allowable passes should be an integer
                Return Math.Round(DoubleValue("LayerResultAllowablePasses", "LayerResultAllowablePassesValue"), 0)
            End Get
            Set(ByVal value As Double)
                ' Only reads are rounded and the write keeps the full value. Writing 2.5 and
                ' reading it back gives 2, because Math.Round rounds halves to even.
                DoubleValue("LayerResultAllowablePasses", "LayerResultAllowablePassesValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Frost counterpart of LayerResultAllowablePassesValue, with the same whole-number reads
        ''' and unrounded writes.
        ''' </summary>
        Protected Property LayerResultFrostAllowablePassesValue() As Double
            Get
                Return Math.Round(DoubleValue("LayerResultFrostAllowablePasses", "LayerResultFrostAllowablePassesValue"), 0)
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultFrostAllowablePasses", "LayerResultFrostAllowablePassesValue") = value
            End Set
        End Property

        Protected Property LayerResultFrostAllowableLoadValue() As Double
            Get
                Return DoubleValue("LayerResultFrostAllowableLoad", "LayerResultFrostAllowableLoadValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultFrostAllowableLoad", "LayerResultFrostAllowableLoadValue") = value
            End Set
        End Property

        Protected Property engLayerResultFrostAllowableLoadValue() As Double
            Get
                Return engPoundAvoirdupois2Kilogram("LayerResultFrostAllowableLoad", "engLayerResultFrostAllowableLoadValue")
            End Get
            Set(ByVal value As Double)
                engPoundAvoirdupois2Kilogram("LayerResultFrostAllowableLoad", "engLayerResultFrostAllowableLoadValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as uLayerResultAllowableLoadValue, applied to the frost allowable load column.
        ''' </summary>
        Protected Property uLayerResultFrostAllowableLoadValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engLayerResultFrostAllowableLoadValue, 0)
                Else
                    Return Math.Round(LayerResultFrostAllowableLoadValue, 0)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLayerResultFrostAllowableLoadValue = value
                Else
                    LayerResultFrostAllowableLoadValue = value
                End If
            End Set
        End Property

        Protected Property LayerResultMinimumThicknessValue() As Double
            Get
                Return DoubleValue("LayerResultMinimumThickness", "LayerResultMinimumThicknessValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultMinimumThickness", "LayerResultMinimumThicknessValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Both unit forms round to 1 place here, unlike the pseudothickness form, which rounds
        ''' English reads to 2.
        ''' </summary>
        Protected Property uLayerResultMinimumThicknessValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engLayerResultMinimumThicknessValue, 1)
                Else
                    Return Math.Round(LayerResultMinimumThicknessValue, 1)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLayerResultMinimumThicknessValue = value
                Else
                    LayerResultMinimumThicknessValue = value
                End If
            End Set
        End Property

        Protected Property engLayerResultMinimumThicknessValue() As Double
            Get
                Return Inch2Millimeter("LayerResultMinimumThickness", "engLayerResultMinimumThicknessValue")
            End Get
            Set(ByVal value As Double)
                Inch2Millimeter("LayerResultMinimumThickness", "engLayerResultMinimumThicknessValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Unitless factor with no eng or u form; callers get the stored value unchanged.
        ''' </summary>
        Protected Property LayerResultEquivalencyFactorValue() As Double
            Get
                Return DoubleValue("LayerResultEquivalencyFactor", "LayerResultEquivalencyFactorValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultEquivalencyFactor", "LayerResultEquivalencyFactorValue") = value
            End Set
        End Property

        Protected Property LayerResultExtraBaseValue() As Double
            Get
                Return DoubleValue("LayerResultExtraBase", "LayerResultExtraBaseValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("LayerResultExtraBase", "LayerResultExtraBaseValue") = value
            End Set
        End Property

        Protected Property engLayerResultExtraBaseValue() As Double
            Get
                Return Inch2Millimeter("LayerResultExtraBase", "engLayerResultExtraBaseValue")
            End Get
            Set(ByVal value As Double)
                Inch2Millimeter("LayerResultExtraBase", "engLayerResultExtraBaseValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other u properties, this one does not round, so the full converted value
        ''' reaches the caller in both unit systems.
        ''' </summary>
        Protected Property uLayerResultExtraBaseValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return engLayerResultExtraBaseValue
                Else
                    Return LayerResultExtraBaseValue
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLayerResultExtraBaseValue = value
                Else
                    LayerResultExtraBaseValue = value
                End If
            End Set
        End Property


        '   LayerResultExtraAsphalt isn't connected to a data table in the database so it cannot use the functions normally used
        '   in this class; the value is kept in memory only

        Private _LayerResultExtraAsphaltValue As Double = 0

        Protected Property LayerResultExtraAsphaltValue() As Double
            Get
                Return _LayerResultExtraAsphaltValue
            End Get
            Set(ByVal value As Double)
                _LayerResultExtraAsphaltValue = value
            End Set
        End Property

        Protected Property engLayerResultExtraAsphaltValue() As Double
            Get
                ' This value lives only on this object, starts at 0 and is never saved. A stored 50.8
                ' reads back here as 2, and writing 2 stores 50.8.
                Return _LayerResultExtraAsphaltValue / 25.4
            End Get
            Set(ByVal value As Double)
                _LayerResultExtraAsphaltValue = value * 25.4
            End Set
        End Property

        ''' <summary>
        ''' Uses the same unit switch as the stored fields but without rounding. In English mode,
        ''' reads and writes pass through the 25.4 factor in engLayerResultExtraAsphaltValue.
        ''' </summary>
        Protected Property uLayerResultExtraAsphaltValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return engLayerResultExtraAsphaltValue
                Else
                    Return LayerResultExtraAsphaltValue
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLayerResultExtraAsphaltValue = value
                Else
                    LayerResultExtraAsphaltValue = value
                End If
            End Set
        End Property

        Protected Property AGLValue() As Double
            Get
                Return DoubleValue("AGL", "AGLValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("AGL", "AGLValue") = value
            End Set
        End Property

        Protected Property engAGLValue() As Double
            Get
                Return engPoundAvoirdupois2Kilogram("AGL", "engAGLValue")
            End Get
            Set(ByVal value As Double)
                engPoundAvoirdupois2Kilogram("AGL", "engAGLValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Whole-number reads in both systems. Writes pass the typed value unrounded to AGLValue or
        ''' engAGLValue.
        ''' </summary>
        Protected Property uAGLValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engAGLValue, 0)
                Else
                    Return Math.Round(AGLValue, 0)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engAGLValue = value
                Else
                    AGLValue = value
                End If
            End Set
        End Property

        Protected Property Frost_AGLValue() As Double
            Get
                Return DoubleValue("Frost_AGL", "Frost_AGLValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("Frost_AGL", "Frost_AGLValue") = value
            End Set
        End Property

        Protected Property engFrost_AGLValue() As Double
            Get
                Return engPoundAvoirdupois2Kilogram("Frost_AGL", "engFrost_AGLValue")
            End Get
            Set(ByVal value As Double)
                engPoundAvoirdupois2Kilogram("Frost_AGL", "engFrost_AGLValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Frost version of uAGLValue, with the same whole-number reads.
        ''' </summary>
        Protected Property uFrost_AGLValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engFrost_AGLValue, 0)
                Else
                    Return Math.Round(Frost_AGLValue, 0)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engFrost_AGLValue = value
                Else
                    Frost_AGLValue = value
                End If
            End Set
        End Property

        Protected Property EvaluationLoadValue() As Double
            Get
                Return DoubleValue("EvaluationLoad", "EvaluationLoadValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("EvaluationLoad", "EvaluationLoadValue") = value
            End Set
        End Property

        Protected Property engEvaluationLoadValue() As Double
            Get
                Return engPoundAvoirdupois2Kilogram("EvaluationLoad", "engEvaluationLoadValue")
            End Get
            Set(ByVal value As Double)
                engPoundAvoirdupois2Kilogram("EvaluationLoad", "engEvaluationLoadValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Keeps two decimals in both unit systems, so a stored 27.2153 reads as 27.22.
        ''' </summary>
        Protected Property uEvaluationLoadValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engEvaluationLoadValue, 2)
                Else
                    Return Math.Round(EvaluationLoadValue, 2)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engEvaluationLoadValue = value
                Else
                    EvaluationLoadValue = value
                End If
            End Set
        End Property


        Protected Property DryWeightValue() As Double
            Get
                Return DoubleValue("DryWeight", "DryWeightValue")
            End Get

            Set(ByVal value As Double)
                DoubleValue("DryWeight", "DryWeightValue") = value
            End Set
        End Property

        Protected Property engDryWeightValue() As Double
            'Density of the layer in lb/ft3
            Get
                Return PoundsPerCubicFoot2KilogramsPerCubicMeter("DryWeight", "engDryWeightValue")
            End Get
            Set(ByVal value As Double)
                PoundsPerCubicFoot2KilogramsPerCubicMeter("DryWeight", "engDryWeightValue") = value
            End Set
        End Property

        ''' <summary>
        ''' English reads keep 2 decimals while metric reads are whole numbers, so a metric 2243.6
        ''' shows as 2244.
        ''' </summary>
        Protected Property uDryWeightValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engDryWeightValue, 2)
                Else
                    Return Math.Round(DryWeightValue, 0)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engDryWeightValue = value
                Else
                    DryWeightValue = value
                End If
            End Set
        End Property

        Protected Property FlexStrengthValue() As Double
            Get
                Return DoubleValue("FlexStrength", "FlexStrengthValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("FlexStrength", "FlexStrengthValue") = value
            End Set
        End Property

        ''' <summary>
        ''' The English value is rounded to a whole number in this getter already, so every reader
        ''' of engFlexStrengthValue gets a whole number, not only the u form.
        ''' </summary>
        Protected Property engFlexStrengthValue() As Double
            Get
                Return Math.Round(PoundForcePerSquareInch2MegaPascal("FlexStrength", "engFlexStrengthValue"), 0)
            End Get
            Set(ByVal value As Double)
                PoundForcePerSquareInch2MegaPascal("FlexStrength", "engFlexStrengthValue") = value
            End Set
        End Property

        ''' <summary>
        ''' English reads are whole numbers. Metric reads keep 2 decimals, so 4.8349 reads as 4.83.
        ''' </summary>
        Protected Property uFlexStrengthValue() As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engFlexStrengthValue, 0)
                Else
                    Return Math.Round(FlexStrengthValue, 2)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engFlexStrengthValue = value
                Else
                    FlexStrengthValue = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Implements IHaveModulus.engModulus over the Modulus column, which ModulusValue and
        ''' uModulusValue also use.
        ''' </summary>
        Protected Property engModulusValue() As Double Implements IHaveModulus.engModulus
            Get
                Return PoundForcePerSquareInch2MegaPascal("Modulus", "engModulusValue")
            End Get
            Set(ByVal value As Double)
                PoundForcePerSquareInch2MegaPascal("Modulus", "engModulusValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the hand-written u properties, this one has no IsEnglishUnitsUser test of its own
        ''' and hands all unit handling to the base uPoundForcePerSquareInch2MegaPascal helper.
        ''' </summary>
        Protected Property uModulusValue() As Double Implements pcToolsCore.IHaveModulus.uModulus
            Get
                Return uPoundForcePerSquareInch2MegaPascal("Modulus", "uModulusValue")
            End Get
            Set(ByVal value As Double)
                'Operator should not be able to input negative modulus values
                value = Math.Abs(value)
                ' Because of Math.Abs, a typed -200 is stored as 200, and 0 stays 0.
                uPoundForcePerSquareInch2MegaPascal("Modulus", "uModulusValue") = value
            End Set
        End Property

        ''' <summary>
        ''' The label text comes from the data context's UnitsText, not from the unit setting tested
        ''' in this class.
        ''' </summary>
        Protected ReadOnly Property uModulusFlexText() As String Implements IHaveModulus.uModulusFlexText
            Get
                Return DataContext.UnitsText.Modulus
            End Get
        End Property

#Region "SubgradeLike ModulusValue"
        ''' <summary>
        ''' Metric base value behind engModulusValue and uModulusValue; all three share the Modulus
        ''' column.
        ''' </summary>
        Protected Property ModulusValue() As Double Implements pcToolsCore.IHaveModulus.Modulus
            Get
                Return DoubleValue("Modulus", "ModulusValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("Modulus", "ModulusValue") = value
            End Set
        End Property
#End Region

#Region "SHARED Properties from multiple layersets"


        ''' <summary>
        ''' Public member of IHaveModulus. Unit handling is left to the base
        ''' uPoundForcePerSquareInch2MegaPascal helper on the PCCOVModulus column.
        ''' </summary>
        Public Property uPCCOVModulus() As Double Implements IHaveModulus.uPCCOVModulus
            Get
                Return uPoundForcePerSquareInch2MegaPascal("PCCOVModulus", "uPCCOVModulus")
            End Get
            Set(ByVal value As Double)
                uPoundForcePerSquareInch2MegaPascal("PCCOVModulus", "uPCCOVModulus") = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only. It converts the stored megapascals to psi with the measurement library rather
        ''' than a base helper, so a stored 1 reads as about 145.04.
        ''' </summary>
        Public ReadOnly Property engPCCOVModulus() As Double Implements IHaveModulus.engPCCOVModulus
            Get
                Return Measurements.Pressure.Convert(pcPressureUnits.MegaPascal, pcPressureUnits.PoundForcePerSquareInch, PCCOVModulus)
            End Get

        End Property

        Public Property PCCOVModulus() As Double Implements IHaveModulus.PCCOVModulus
            Get
                Return DoubleValue("PCCOVModulus", "PCCOVModulus")
            End Get
            Set(ByVal value As Double)
                DoubleValue("PCCOVModulus", "PCCOVModulus") = value
            End Set
        End Property


#Region "SHARED Subgrade / SUbgrade like layer properties"

        ''' <summary>
        ''' As the Default property, it lets code index the record directly, as in
        ''' item("Thickness"), with the caller naming the column. The second argument stays the
        ''' fixed text ThicknessLikeValue whichever column is used.
        ''' </summary>
        Default Protected Property ThicknessLikeValue(ByVal fieldName As String) As Double
            'since these properties are shared with the subgrade we don't know which field to reference in the data table
            Get
                Return DoubleValue(fieldName, "ThicknessLikeValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue(fieldName, "ThicknessLikeValue") = value
            End Set
        End Property

        ''' <summary>
        ''' English form of whichever column the caller names, through the base Inch2Millimeter
        ''' helper.
        ''' </summary>
        Protected Property engThicknessLikeValue(ByVal FieldName As String) As Double
            Get
                Return Inch2Millimeter(FieldName, "engThicknessLikeValue")
            End Get
            Set(ByVal value As Double)
                Inch2Millimeter(FieldName, "engThicknessLikeValue") = value
            End Set
        End Property

        ''' <summary>
        ''' The column comes from the caller and the unit handling from the base uInch2Millimeter
        ''' helper; there is no rounding in this property.
        ''' </summary>
        Protected Property uThicknessLikeValue(ByVal FieldName As String) As Double
            Get
                Return uInch2Millimeter(FieldName, "uThicknessLikeValue")
            End Get
            Set(ByVal value As Double)
                uInch2Millimeter(FieldName, "uThicknessLikeValue") = value
            End Set
        End Property
#End Region
#End Region
        '------------------------------------------------FLEX PAVEMENT FIELDS___________________________________________________________

        'Flex Overlay
        Protected ReadOnly Property engPCCOVFlexStrength() As Double Implements pcToolsCore.IHavePCCOVFlexStrength.engPCCOVFlexStrength
            Get
                ' Read-only English form. Writes go through PCCOVFlexStrength or
                ' uPCCOVFlexStrength, which use the same column.
                Return PoundForcePerSquareInch2MegaPascal("PCCOVFlexStrength", "engPCCOVFlexStrength")
            End Get
        End Property


        ''' <summary>
        ''' Exclusively used to get the value from the database
        ''' </summary>
        ''' <value>PCCOVFlexStrength</value>
        ''' <returns>PCCOVFlexStrength from database</returns>
        ''' <remarks>This definition is exclusively used for getting and setting data values associated to the database.
        ''' strictly follows database table and database column.</remarks>
        Protected Property PCCOVFlexStrength() As Double Implements pcToolsCore.IHavePCCOVFlexStrength.PCCOVFlexStrength
            Get
                Return DoubleValue("PCCOVFlexStrength", "PCCOVFlexStrength")
            End Get
            Set(ByVal value As Double)
                DoubleValue("PCCOVFlexStrength", "PCCOVFlexStrength") = value
            End Set
        End Property

        ''' <summary>
        ''' Unit handling is left to the base helper, as with uPCCOVModulus.
        ''' </summary>
        Protected Property uPCCOVFlexStrength() As Double Implements IHavePCCOVFlexStrength.uPCCOVFlexStrength
            Get
                Return uPoundForcePerSquareInch2MegaPascal("PCCOVFlexStrength", "uPCCOVFlexStrength")
            End Get
            Set(ByVal value As Double)
                uPoundForcePerSquareInch2MegaPascal("PCCOVFlexStrength", "uPCCOVFlexStrength") = value
            End Set
        End Property

#Region "SHARED Rigid Properties"

        Protected Property SCIOverlay() As Double Implements pcToolsCore.IHaveSCICrCb.SCIOverlay
            Get
                'directly access the database field
                Return DoubleValue("SCIOverlay", "SCIOverlay")
            End Get
            Set(ByVal value As Double)
                ' The stored value is read first and the write is skipped when it is equal, so
                ' setting the current SCI again never calls the DoubleValue setter.
                If SCIOverlay <> value Then
                    DoubleValue("SCIOverlay", "SCIOverlay") = value
                End If
            End Set
        End Property

        Protected Property Cb() As Double Implements pcToolsCore.IHaveSCICrCb.Cb
            Get
                'directly access the database field
                Return DoubleValue("Cb", "Cb")
            End Get
            Set(ByVal value As Double)
                ' Same skip-when-equal write as SCIOverlay.
                If Cb <> value Then
                    DoubleValue("Cb", "Cb") = value
                End If
            End Set
        End Property

        Protected Property Cr() As Double Implements pcToolsCore.IHaveSCICrCb.Cr
            Get
                'directly access the database field
                Return DoubleValue("Cr", "Cr")
            End Get
            Set(ByVal value As Double)
                ' Same skip-when-equal write as SCIOverlay and Cb.
                If Cr <> value Then
                    DoubleValue("Cr", "Cr") = value
                End If
            End Set
        End Property


        ''' <summary>
        ''' Maps to the SCIEvaluation column, whose name differs from the property's, and uses the
        ''' same compare-before-write rule as the other SCI fields.
        ''' </summary>
        Protected Property EvaluationFailureSCI() As Double Implements pcToolsCore.IHaveSCICrCb.EvaluationFailureSCI
            Get
                Return DoubleValue("SCIEvaluation", "EvaluationFailureSCI")
            End Get
            Set(ByVal value As Double)
                If DoubleValue("SCIEvaluation", "EvaluationFailureSCI") <> value Then
                    DoubleValue("SCIEvaluation", "EvaluationFailureSCI") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Holds the UID of the FDR this evaluation belongs to. EvaluationsCopier writes the new
        ''' FDR's UID into this same column when evaluations are copied.
        ''' </summary>
        Protected Property UID_EvaluationFDR() As String Implements IHaveCommonEvaluationFields.UID_EvaluationFDR
            Get
                Return StringValue("UID_EvaluationFDR", "UID_EvaluationFDR")
            End Get
            Set(ByVal value As String)
                StringValue("UID_EvaluationFDR", "UID_EvaluationFDR") = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Metric reads come straight from the column, rounded to 1 place. English reads go through
        ''' engArea and round to 2, so a stored 10 square meters shows as 107.64 square feet.
        ''' </summary>
        Protected Property uArea(ByVal FieldName As String) As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engArea(FieldName), 2)
                Else
                    Return Math.Round(DoubleValue(FieldName, "uArea"), 1)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engArea(FieldName) = value
                Else
                    DoubleValue(FieldName, "uArea") = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored values are square meters. Reads convert to square feet and writes convert back
        ''' before storing, so writing 100 stores about 9.29.
        ''' </summary>
        Protected Property engArea(ByVal FieldName As String) As Double
            Get
                Return Measurements.Area.Convert(pcAreaUnits.SquareMeter, pcAreaUnits.SquareFoot, DoubleValue(FieldName, "engArea"))
            End Get
            Set(ByVal value As Double)
                DoubleValue(FieldName, "engArea") = Measurements.Area.Convert(pcAreaUnits.SquareFoot, pcAreaUnits.SquareMeter, value)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as engArea, for lengths: stored in meters and shown in feet in English
        ''' mode, so a stored 3 reads as about 9.84.
        ''' </summary>
        Protected Property engLength(ByVal FieldName As String) As Double
            Get
                Return Measurements.Length.Convert(pcLengthUnits.Meter, pcLengthUnits.Foot, DoubleValue(FieldName, "engLength"))
            End Get
            Set(ByVal value As Double)
                DoubleValue(FieldName, "engLength") = Measurements.Length.Convert(pcLengthUnits.Foot, pcLengthUnits.Meter, value)
            End Set
        End Property

        ''' <summary>
        ''' Rounds English reads to 2 places and metric reads to 1, the same split as uArea.
        ''' </summary>
        Protected Property uLength(ByVal FieldName As String) As Double
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(engLength(FieldName), 2)
                Else
                    Return Math.Round(DoubleValue(FieldName, "uLength"), 1)
                End If
            End Get
            Set(ByVal value As Double)
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    engLength(FieldName) = value
                Else
                    DoubleValue(FieldName, "uLength") = value
                End If
            End Set
        End Property


#Region " CLXxx selected Type information Row"
        ''' <summary>
        ''' Resolves a layer type UID to its LayerType through LayerTypes.Item, with no caching or
        ''' null check in this property.
        ''' </summary>
        Protected ReadOnly Property LayerTypeRow(ByVal UID_LayerType As String) As LayerType
            Get
                Return LayerTypes.Item(UID_LayerType)
            End Get
        End Property

        ''' <summary>
        ''' Material types are looked up through MaterialTypes.List, keyed by material type UID.
        ''' </summary>
        Protected ReadOnly Property MatTypeRow(ByVal UID_MaterialType As String) As IMaterialType
            Get
                Return MaterialTypes.List.Item(UID_MaterialType)
            End Get
        End Property
#End Region

#End Region


#End Region

        '============================ BASE COMPONENT/INFORMATION/RESULTS RELATIONSHIPS =============================================
#Region " Parent table relationships "
        ''' <summary>
        ''' Keeps the inspection conditions of the model's FDR in step with the model's state. The
        ''' old and new final values and the new dirty flag choose between adding conditions,
        ''' deleting them, or doing nothing.
        ''' </summary>
        Public Sub CheckStoreConditions(ByVal LayerModel As pcToolsCore.IHaveStructuralConditions, ByVal oldFinal As String, ByVal NewFinal As String, ByVal oldDirty As Boolean, ByVal NewDirty As Boolean)
            Dim FDR As IFeatureDataRecord = LayerModel.FeatureDataRecord

            ' With no FDR, or with an ad hoc FDR, no conditions are touched at all.
            If FDR Is Nothing OrElse FDR.AdHoc Then Exit Sub
            'Add conditions if necessary
            If NewDirty = False And LayerModel.IsRepresentative Then
                ' A clean representative model writes its structural condition values for its
                ' inspection date. This branch wins even when the final value has changed.
                InspectionConditions.AddOrUpdateConditionsForLEEPandAPE(FDR, LayerModel.InspectionDateToUse, LayerModel.StructuralConditionValues)
            ElseIf LayerModel.IsRepresentative And NewDirty = True Or oldFinal <> NewFinal Then
                'Remove conditions if necessary
                'The value has changed
                '   delete those conditions
                Dim conditionIDsToRemove As New Generic.List(Of String)
                ' And binds tighter than Or, so this branch runs when a representative model is
                ' dirty, or whenever the final value changed, representative or not. A
                ' non-representative model with an unchanged final does nothing.
                conditionIDsToRemove.Add("subgradecategory")
                conditionIDsToRemove.Add("ACNPCN")
                conditionIDsToRemove.Add("ACNPCNFrost")
                conditionIDsToRemove.Add("ACNString")
                conditionIDsToRemove.Add("ACNStringFrost")
                conditionIDsToRemove.Add("PCNString")
                conditionIDsToRemove.Add("PCNStringFrost")
                conditionIDsToRemove.Add("AGL")
                conditionIDsToRemove.Add("AGLFrost")
                conditionIDsToRemove.Add("AllowablePasses")
                conditionIDsToRemove.Add("AllowablePassesFrost")
                ' The eleven IDs are removed in one call. They cover the subgrade category and
                ' both the normal and the frost variant of each ACN/PCN, AGL and allowable-passes
                ' result.
                InspectionConditions.DeleteConditionMeasureValues(FDR, conditionIDsToRemove)
            End If
        End Sub

#End Region
#Region "DefaultFrostDepth"

        ''' <summary>
        ''' When no month is stored December (one, not zero based in the database) is used as the end of the thaw weakened season
        ''' </summary>
        ''' <value></value>
        ''' <returns>1-12</returns>
        ''' <remarks></remarks>
        <FieldIs("ThawSeasonStartMonth")> Public Property ThawSeasonEndMonth() As Integer Implements IHaveFrostData.ThawSeasonEndMonth
            Get
                Dim outp As Integer
                ' The month is stored as text. Integer.TryParse fails on empty or non-numeric
                ' text, so an unset row reads as 12, while a stored "3" reads as 3. Any number
                ' that parses is returned with no range check.
                If Integer.TryParse(Me.StringValue("ThawSeasonEnd", "ThawSeasonEndMonth"), outp) Then
                    Return outp
                Else
                    Return 12
                End If
            End Get
            Set(ByVal value As Integer)
                ' Written back as decimal text, so 4 is stored as "4".
                Me.StringValue("ThawSeasonEnd", "ThawSeasonEndMonth") = value.ToString
            End Set
        End Property
        ''' <summary>
        ''' When no month is stored January (one, not zero based in the database) is used as the start of the thaw weakened season
        ''' </summary>
        ''' <value></value>
        ''' <returns>1-12</returns>
        ''' <remarks></remarks>
        <FieldIs("ThawSeasonStartMonth")> Public Property ThawSeasonStartMonth() As Integer Implements IHaveFrostData.ThawSeasonStartMonth
            Get
                Dim outp As Integer
                ' Same text parse as ThawSeasonEndMonth, but text that fails to parse gives 1.
                If Integer.TryParse(Me.StringValue("ThawSeasonStart", "ThawSeasonStartMonth"), outp) Then
                    Return outp
                Else
                    Return 1
                End If
            End Get
            Set(ByVal value As Integer)
                Me.StringValue("ThawSeasonStart", "ThawSeasonStartMonth") = value.ToString
            End Set
        End Property
        Public ReadOnly Property ThawSeasonStartMonthName() As String Implements IHaveFrostData.ThawSeasonStartMonthName
            Get
                ' Shifts the 1-based month to the 0-based Months index, so 3 reads Months(2). The
                ' stored month must be 1 to 12 for the index to fall in 0 to 11.
                Return pcAddInBase.Months(Me.ThawSeasonStartMonth - 1)
            End Get
        End Property
        Public ReadOnly Property ThawSeasonEndMonthName() As String Implements IHaveFrostData.ThawSeasonEndMonthName
            Get
                ' Same index shift, applied to the thaw season end month.
                Return pcAddInBase.Months(Me.ThawSeasonEndMonth - 1)
            End Get
        End Property

#Region "Normal Season Properties"

        Public ReadOnly Property NormalSeasonStartMonth() As Integer Implements IHaveFrostData.NormalSeasonStartMonth
            Get
                ' The normal season starts the month after the thaw season ends, wrapping December
                ' to January: a thaw ending in 5 gives 6, and one ending in 12 gives 1.
                Dim outp As Integer = Me.ThawSeasonEndMonth + 1
                If outp > 12 Then
                    outp = 1
                End If
                Return outp
            End Get
        End Property

        Public ReadOnly Property NormalSeasonEndMonth() As Integer Implements IHaveFrostData.NormalSeasonEndMonth
            Get
                ' The normal season ends the month before the thaw starts, wrapping January to
                ' December: a thaw starting in 3 gives 2, and one starting in 1 gives 12. With
                ' NormalSeasonStartMonth, a thaw of 3 to 5 leaves a normal season of 6 to 2.
                Dim outp As Integer = Me.ThawSeasonStartMonth - 1
                If outp <= 0 Then
                    outp = 12
                End If
                Return outp
            End Get
        End Property

        Public ReadOnly Property NormalSeasonStartMonthName() As String Implements IHaveFrostData.NormalSeasonStartMonthName
            Get
                ' Same 1-based to 0-based index shift as the thaw month names.
                Return pcAddInBase.Months(Me.NormalSeasonStartMonth - 1)
            End Get
        End Property

        Public ReadOnly Property NormalSeasonEndMonthName() As String Implements IHaveFrostData.NormalSeasonEndMonthName
            Get
                Return pcAddInBase.Months(Me.NormalSeasonEndMonth - 1)
            End Get
        End Property
#End Region

        ''' <summary>
        ''' DefaultDepthOfFrost
        ''' </summary>
        ''' <value></value>
        ''' <returns>the stored depth of frost in millimeters</returns>
        ''' <remarks>
        ''' </remarks>
        <FieldIs("DefaultDepthOfFrost")> Public Property DefaultDepthOfFrost() As Double Implements IHaveFrostData.DefaultDepthOfFrost
            Get
                Return DoubleValue("DefaultDepthOfFrost", "DefaultDepthOfFrost")
            End Get
            Set(ByVal value As Double)
                DoubleValue("DefaultDepthOfFrost", "DefaultDepthOfFrost") = value
            End Set
        End Property

        ''' <summary>
        ''' Rounds English reads to 1 place and metric reads to 0. The setter passes the typed value
        ''' to the base helper with no rounding and no unit test of its own.
        ''' </summary>
        Public Property uDefaultDepthOfFrost() As Double Implements IHaveFrostData.uDefaultDepthOfFrost
            Get
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Math.Round(uInch2Millimeter("DefaultDepthOfFrost", "uDefaultDepthOfFrost"), 1)
                Else
                    Return Math.Round(uInch2Millimeter("DefaultDepthOfFrost", "uDefaultDepthOfFrost"), 0)
                End If
            End Get
            Set(ByVal value As Double)
                uInch2Millimeter("DefaultDepthOfFrost", "uDefaultDepthOfFrost") = value
            End Set
        End Property

        Public ReadOnly Property engDefaultDepthOfFrost() As Double Implements IHaveFrostData.engDefaultDepthOfFrost
            Get
                ' Converts the stored millimeters to inches directly, so 254 reads as 10. Unlike
                ' uDefaultDepthOfFrost, it does not round.
                Return Measurements.Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, DefaultDepthOfFrost)
            End Get
        End Property

#End Region

#Region "UserDefinedDepthOfFrost"
        ''' <summary>
        ''' This property indicates whether the pavement section has a user defined depth of frost penetration.
        ''' </summary>
        Public Overridable Property UserDefinedDepthOfFrost() As Boolean Implements IHaveFrostData.UserDefinedDepthOfFrost
            Get
                Return BooleanValue("UserDefinedDepthOfFrost", "UserDefinedDepthOfFrost")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("UserDefinedDepthOfFrost", "UserDefinedDepthOfFrost") = value
            End Set
        End Property

#End Region

#Region "User Defined Thaw Weakened Season"
        ''' <summary>
        ''' This property indicates whether the pavement section has a user defined thaw weakened season.
        ''' </summary>
        Public Property UserDefinedThawWeakenedSeason() As Boolean Implements IHaveFrostData.UserDefinedThawWeakenedSeason
            Get
                Return BooleanValue("UserDefinedThawWeakenedSeason", "UserDefinedThawWeakenedSeason")
            End Get
            Set(ByVal value As Boolean)
                BooleanValue("UserDefinedThawWeakenedSeason", "UserDefinedThawWeakenedSeason") = value
            End Set
        End Property

#End Region


#Region "EvidenceOfFrostDamage"
        ''' <summary>
        ''' EvidenceOfFrostDamage
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <FieldIs("EvidenceOfFrostDamage")> Public Property EvidenceOfFrostDamage() As Boolean Implements IHaveEvidenceOfFrost.EvidenceOfFrostDamage
            Get
                Return BooleanValue("EvidenceOfFrostDamage", "EvidenceOfFrostDamage")
            End Get
            Set(ByVal value As Boolean)
                ' Compare-before-write as in the SCI fields, so an unchanged flag is not written
                ' again.
                If BooleanValue("EvidenceOfFrostDamage", "EvidenceOfFrostDamage") <> value Then
                    BooleanValue("EvidenceOfFrostDamage", "EvidenceOfFrostDamage") = value
                End If
            End Set
        End Property

        Public Overridable ReadOnly Property AnalysisShouldConsiderFrost() As Boolean Implements IHaveEvidenceOfFrost.AnalysisShouldConsiderFrost
            Get
                ' When the owner also carries frost evidence, both must agree: frost is considered
                ' only if the owner allows it and this record shows damage. An owner without the
                ' interface leaves the decision to this record's flag alone.
                If TypeOf Owner Is IHaveEvidenceOfFrost Then
                    Return CType(Me.Owner, IHaveEvidenceOfFrost).AnalysisShouldConsiderFrost AndAlso Me.EvidenceOfFrostDamage
                Else
                    Return EvidenceOfFrostDamage
                End If
            End Get
        End Property

#End Region

#Region "FrostValue"
#Region "analysis load frequency"
        <FieldIs("AnalysisLoadFrequency")> Public Property AnalysisLoadFrequency() As String Implements pcToolsCore.IHaveAnalysisLoadFrequency.AnalysisLoadFrequency
            'This is not an id in a type table; it is a repeated field just like Evaluation Date
            Get

                Return Me.StringValue("AnalysisLoadFrequency", "AnalysisLoadFrequency")
            End Get
            Set(ByVal value As String)
                ' Skips the write when the stored text already equals the new value.
                If Me.StringValue("AnalysisLoadFrequency", "AnalysisLoadFrequency") <> value Then
                    Me.StringValue("AnalysisLoadFrequency", "AnalysisLoadFrequency") = value
                End If
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Refreshes the cached frost summary text for a station. An empty station UID clears the
        ''' cache, and a station with no frost record clears it too. Otherwise the station's
        ''' serialized information is stored. All three paths write the SYS_FrostDataSummary column,
        ''' which the Frost property later parses.
        ''' </summary>
        Protected Sub FrostCacheShared(ByVal RegionUID As String, ByVal StationUID As String, ByVal Frost As pc07.DS.IManageFrost)
            If StationUID <> "" Then
                ' The station is looked up by both region and station UID, so the same station UID
                ' under another region is a separate lookup.
                Dim FSI As SMS04AddIn.ORMapping.StaticWeatherData.FrostStationInformation = Frost.StationInformationFrost(RegionUID, StationUID)
                If FSI Is Nothing Then
                    'there is no historical frost information for this station
                    Me.StringValue("SYS_FrostDataSummary", "FrostCacheShared") = ""
                Else
                    Me.StringValue("SYS_FrostDataSummary", "FrostCacheShared") = FSI.Serialize
                End If

            Else
                'no weather station is selected
                SYS_FrostDataSummary = ""
            End If
        End Sub

        Public ReadOnly Property uDepthOfFrostUnits() As String Implements pcToolsCore.IHaveFrostData.uDepthOfFrostUnits
            Get
                ' Only the symbol text changes with the unit setting; the depth values come from
                ' uDefaultDepthOfFrost and engDefaultDepthOfFrost.
                If CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser = True Then
                    Return Measurements.Length.Symbol(pcLengthUnits.Inch)
                Else
                    Return Measurements.Length.Symbol(pcLengthUnits.Millimeter)
                End If
            End Get
        End Property

        ''' <summary>
        ''' The historical frost information for the selected station, read from its serialized form in the database.
        ''' </summary>
        ''' <value></value>
        ''' <returns>a SMS04AddIn.ORMapping.StaticWeatherData.FrostStationInformation, or Nothing when none is stored</returns>
        ''' <remarks></remarks>
        <FieldIs("SYS_FrostDataSummary")> Protected Overridable ReadOnly Property Frost() As SMS04AddIn.ORMapping.StaticWeatherData.FrostStationInformation Implements pcToolsCore.IHaveFrostData.Frost
            Get
                ' Parses the cached text on every read, so each call builds a new
                ' FrostStationInformation, and an empty cache gives Nothing. The adapter is passed
                ' in as the unit-selection source.
                Dim l As String = Me.StringValue("SYS_FrostDataSummary", "Frost")
                If l = "" Then
                    Return Nothing
                Else
                    Return New SMS04AddIn.ORMapping.StaticWeatherData.FrostStationInformation(l, CType(DataAdapter, SMS04AddIn.ORMapping.IManageUnitsUserSelection))
                End If
            End Get
        End Property

        <FieldIs("UID_FrostStateOrCountry")> Public Property UID_FrostStateOrCountry() As String Implements pcToolsCore.IHaveFrostData.UID_FrostStateOrCountry
            Get
                ' Region for the station lookup. Set it before UID_FrostWeatherStation, because
                ' the station setter reads this value when it rebuilds the frost cache.
                Return Me.StringValue("UID_FrostStateOrCountry", "UID_FrostStateOrCountry")
            End Get
            Set(ByVal value As String)
                Me.StringValue("UID_FrostStateOrCountry", "UID_FrostStateOrCountry") = value
            End Set
        End Property

        <FieldIs("UID_FrostWeatherStation")> Public Property UID_FrostWeatherStation() As String Implements pcToolsCore.IHaveFrostData.UID_FrostWeatherStation
            Get
                Return Me.StringValue("UID_FrostWeatherStation", "UID_FrostWeatherStation")
            End Get
            Set(ByVal value As String)
                ' Order matters: the new station UID is stored first, then the cache is rebuilt
                ' from the current state or country and this value, using the climate's frost
                ' data.
                Me.StringValue("UID_FrostWeatherStation", "UID_FrostWeatherStation") = value
                'store the frost information of the selected station
                FrostCacheShared(UID_FrostStateOrCountry, value, Climate.Frost)
            End Set
        End Property

        ''' <summary>
        ''' Same column that the Frost property reads and FrostCacheShared writes; writing here
        ''' replaces the cached station text directly.
        ''' </summary>
        <FieldIs("SYS_FrostDataSummary")> Public Property SYS_FrostDataSummary() As String Implements pcToolsCore.IHaveFrostData.SYS_FrostDataSummary
            Get
                'it should never be displayed in the GUI
                Return Me.StringValue("SYS_FrostDataSummary", "SYS_FrostDataSummary")
            End Get
            Set(ByVal value As String)
                Me.StringValue("SYS_FrostDataSummary", "SYS_FrostDataSummary") = value
            End Set
        End Property

#End Region

#Region "Vehicle Information"

        'This is used only for doing calculations
        Protected ReadOnly Property Vehicles() As IDictionary(Of String, IVehicle)
            Get
                ' Returned straight from the data context's Vehicles.Dictionary, keyed by string.
                Return DataContext.Vehicles.Dictionary
            End Get
        End Property

#End Region

#Region "PseudoBuddies"
        Protected ReadOnly Property SMS() As IHaveSharedTools
            Get
                ' Shared tools from the data context; Area_BySectionInternal uses them to report
                ' errors to the user.
                Return DataContext.SMS
            End Get
        End Property

        ''' <summary>
        ''' Reads the area type from the last A, B, C or D letter in a section name
        ''' </summary>
        ''' <param name="SectionName">A custom section name</param>
        ''' <param name="ProjDefault">The value returned when no area letter is found</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function Area_BySectionInternal(ByVal SectionName As String, ByVal ProjDefault As String, ByVal ErrorLoggingKey As Object) As String
            ' Any exception in the scan is logged with ErrorLoggingKey, and the function then
            ' returns an empty string instead of ProjDefault. An empty section name is one such
            ' case, because the first Substring has no character to take.
            Try
                'Checks the section name backwards for an area letter
                'Otherwise, return the default
                Dim Buildpass As Integer = 1
                Dim ProjAreaList As String = ""
                Dim Done As Boolean = True
                ' The name is scanned from its last character backwards until an A, B, C or D is
                ' found. For example, "RW12B" stops at once on "B" and gives
                ' "1-B-ParkingAreasAprons". "RW12" never meets one of those letters, so the scan
                ' runs until Buildpass passes the name length and ProjDefault is returned.
                Dim One As String = SectionName.Substring(SectionName.Length - Buildpass, 1)
                ' Done starts True and means keep scanning. It turns False only once an area
                ' letter is found, so the letter nearest the end wins: in "CA2" the scan passes
                ' "2" and stops at "A", ignoring "C".
                While Done
                    If One <> "A" And One <> "B" And One <> "C" And One <> "D" Then
                        Buildpass += 1
                        If Buildpass <= SectionName.Length Then
                            One = SectionName.Substring(SectionName.Length - Buildpass, 1)
                        Else
                            ProjAreaList = ProjDefault
                            Return ProjAreaList
                        End If
                    Else ' One is a A, B, C or D so get the areatype and exit
                        Done = False
                        Select Case One
                            Case "A"
                                ProjAreaList = "0-A-RunwayEndsPrimaryTaxiways"
                            Case "B"
                                ProjAreaList = "1-B-ParkingAreasAprons"
                            Case "C"
                                ProjAreaList = "2-C-RnyInsideScndTaxiHanger"
                            Case "D"
                                ProjAreaList = "3-D-RnwyEdgesOverruns"
                            Case "S"
                                ProjAreaList = "4-S-Shoulders"
                            Case Else
                                ProjAreaList = ProjDefault
                        End Select
                    End If
                End While
                Return ProjAreaList
            Catch ex As Exception
                SMS.LogErrorToUser("Area_BySection", ErrorLoggingKey, ex)
                Return ""
            End Try
        End Function

#End Region

        ''' <summary>
        ''' Linear search by UniqueID that returns the first match. With no match, or an empty
        ''' sequence, it returns Nothing; duplicate UIDs resolve to the earliest member in
        ''' enumeration order.
        ''' </summary>
        Protected Function GetMember(Of MemberType As SMS04.ApplicationAddIns.IHaveIdentity)(ByVal UID As String, ByVal Members As IEnumerable(Of MemberType)) As MemberType
            For Each member As MemberType In Members
                If member.UniqueID = UID Then
                    Return member
                End If
            Next
            Return Nothing
        End Function

#Region "Evaluation Date"
        Protected Function ProjectDateFromProjectUID(ByVal UID_Project As String) As Date
            ' Single quotes in the UID are doubled before it goes into the SQL literal, so ab'c
            ' becomes ab''c.
            Dim s As String = _
                        "SELECT * FROM pcProjects WHERE UID_ProjectUniqueID = '" & Replace(UID_Project, "'", "''") & "'"
            Dim ds As DataSet = DataAdapter.OpenDataset(s)
            ' Takes the first row of the first table, so the project must exist; Rows(0) on an
            ' empty result throws. The date comes from the DefaultDate column.
            Return AllowNull.DateValue(ds.Tables(0).Rows(0)("DefaultDate"))
        End Function
#End Region

        ''' <summary>
        ''' Datarow of the controlling result from the generic acn pcn sql queries
        ''' </summary>
        ''' <param name="sqlResults"></param>
        ''' <returns>ACN/PCN ratio</returns>
        ''' <remarks>
        ''' Can't be shared because of the varying sql statements
        ''' </remarks>
        Protected Function GetACNPCNRatio(ByVal sqlResults As String, ByRef ControllingRow As DataRow) As Double
            ' Runs the caller's query and treats its first row as the controlling result, so the
            ' query must already put the controlling row first. With no rows it returns 0 and
            ' leaves ControllingRow as the caller passed it.
            Dim ds As DataSet = DataAdapter.OpenDataset(sqlResults)
            If ds.Tables(0).Rows.Count > 0 Then
                'this has to be done here because you can not pass a ref variable in from the overriding class
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                ControllingRow = dr
                Return AllowNull.DoubleValue(ControllingRow("ACNPCN"))
            Else
                Return 0
            End If
        End Function

#Region "Weakest Layer Modulus Value Function"
        ''' <summary>
        ''' Value of the weakest layer modulus in the layer set[Used for finding the lowest modulus]
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Property KValueValue() As Double
            Get
                Return DoubleValue("KValue", "KValueValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("KValue", "KValueValue") = value
            End Set
        End Property
        Protected Property EffectiveKValue() As Double
            Get
                ' Stored as is, on its own EffectiveK column, with no unit form.
                Return DoubleValue("EffectiveK", "EffectiveKValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("EffectiveK", "EffectiveKValue") = value
            End Set
        End Property
        Protected Property FrostEffectiveKValue() As Double
            Get
                ' Frost counterpart of EffectiveKValue, on the FrostEffectiveK column.
                Return DoubleValue("FrostEffectiveK", "FrostEffectiveKValue")

            End Get
            Set(ByVal value As Double)
                DoubleValue("FrostEffectiveK", "FrostEffectiveKValue") = value
            End Set
        End Property

        Protected Property EvaluationPassesValue() As Double
            Get
                Return DoubleValue("EvaluationPasses", "EvaluationPassesValue")
            End Get
            Set(ByVal value As Double)
                DoubleValue("EvaluationPasses", "EvaluationPassesValue") = value
            End Set
        End Property

        ''' <summary>
        ''' Back-calculated modulus on the BackCalcModulus column, with unit handling left to the
        ''' base helper, as in uModulusValue.
        ''' </summary>
        Protected Property uBackCalcValue() As Double
            Get
                Return uPoundForcePerSquareInch2MegaPascal("BackCalcModulus", "uBackCalcValue")
            End Get
            Set(ByVal value As Double)
                uPoundForcePerSquareInch2MegaPascal("BackCalcModulus", "uBackCalcValue") = value
            End Set
        End Property
#End Region


        <FieldIs("Comments")> Public Property Comments() As String Implements IHaveCommentAndExtendedData.Comments
            Get
                Return Me.StringValue("Comments", "Comments")
            End Get
            Set(ByVal value As String)
                Me.StringValue("Comments", "Comments") = value
            End Set
        End Property

        <FieldIs("XMLtabularData")> Public Property XMLtabularData() As String Implements IHaveCommentAndExtendedData.XMLtabularData
            'XML serializes all information into a single field
            Get
                Return StringValue("XMLtabularData", "XMLtabularData")
            End Get
            Set(ByVal value As String)
                StringValue("XMLtabularData", "XMLtabularData") = value
            End Set
        End Property

        ''' <summary>
        ''' The column name contains a space, Evaluation Date, both in the attribute and in the
        ''' DateValue call.
        ''' </summary>
        <FieldIs("Evaluation Date")> Public Property EvaluationDate As Date Implements IHaveCommonEvaluationFields.EvaluationDate
            Get
                Return Me.DateValue("Evaluation Date", "EvaluationDate")
            End Get
            Set(value As Date)
                Me.DateValue("Evaluation Date", "EvaluationDate") = value
            End Set
        End Property


#Region " class 'FDR_ChildElementCopier' "

#Region "saving code"
        ''' <summary>
        ''' Generic copier that clones one record into a new in-memory record of the same kind,
        ''' saves it, and lets subclasses copy children afterwards. Subclasses name the unique ID,
        ''' owner and name columns. Those three are never copied column by column, so the copy keeps
        ''' its own UID and name and takes its owner from the destination collection.
        ''' </summary>
        Public MustInherit Class ChildElementCopier(Of T As SMS04.ApplicationAddIns.IHaveIdentity)
            Protected _UserProfile As pc07.DS.IUserProfile
            Protected MustOverride ReadOnly Property UniqueIDField() As String
            Protected MustOverride ReadOnly Property OwnerField() As String
            Protected MustOverride ReadOnly Property NameField() As String
            Sub New(ByVal UserProfile As pc07.DS.IUserProfile)
                MyBase.New()
                ' Kept for subclasses, which pass it on to the copiers they create for child
                ' records.
                Me._UserProfile = UserProfile
            End Sub
            Protected Function GetDataRow(ByVal obj As T) As DataRow
                ' Every copied object must implement IHaveADataRow; otherwise this cast throws.
                Return CType(obj, IHaveADataRow).ObjectRow
            End Function
            ''' <summary>
            ''' Runs after columns and owner are set but before the item is added and saved, so
            ''' changes made here are part of the first save.
            ''' </summary>
            Protected Overridable Sub OnCopy(source As T, destination As T)
                ' Do nothing by default.
            End Sub
            ''' <summary>
            ''' Runs after the destination is saved, so child copies made here belong to a record
            ''' that has already been saved.
            ''' </summary>
            Protected Overridable Sub AfterSave(source As T, destination As T)
                ' Do nothing by default.
            End Sub
            ''' <summary>
            ''' A new empty set is built on every access, and CopyObject reads it once per column.
            ''' An override can list extra columns that keep the destination's values.
            ''' </summary>
            Protected Overridable ReadOnly Property ColumnsToSkip As HashSet(Of String)
                Get
                    Return New HashSet(Of String)
                End Get
            End Property
            Public Sub CopyObject(source As T, destination As T, destinationCollection As SMS04AddIn.ORMapping.ICollectItems(Of T))
                ' Copies by column name from the source row's table, so every source column must
                ' also exist on the destination row. The UID, owner, name and skipped columns keep
                ' the destination's values.
                For Each dc As DataColumn In GetDataRow(source).Table.Columns
                    If ColumnsToSkip.Contains(dc.ColumnName) OrElse
                        dc.ColumnName = UniqueIDField OrElse
                        dc.ColumnName = OwnerField OrElse
                        dc.ColumnName = NameField Then
                        ' Skip column.
                    Else
                        GetDataRow(destination)(dc.ColumnName) = GetDataRow(source)(dc.ColumnName)
                    End If
                Next
                ' The owner comes from the destination collection, not the source, so a copy into
                ' another parent points at that parent. With no collection or no owner column, the
                ' owner stays as the destination already had it.
                If (Not String.IsNullOrEmpty(OwnerField)) AndAlso (destinationCollection IsNot Nothing) Then
                    GetDataRow(destination)(OwnerField) = CType(destinationCollection, SMS04AddIn.ORMapping.IHaveACollectionOwner).Owner.UniqueID
                End If

                OnCopy(source, destination)

                ' Add the new child item to the collection and save it.
                If destinationCollection IsNot Nothing Then
                    ' The collection receives the item before SaveChanges, so the item is already
                    ' a member when it is first saved.
                    destinationCollection.AddItem(destination, True)
                End If
                ' Every destination must implement ISaveChanges; the save happens even when no
                ' collection is given.
                CType(destination, SMS04AddIn.ORMapping.ISaveChanges).SaveChanges()

                AfterSave(source, destination)
            End Sub
            ''' <summary>
            ''' Appends " - Copy" to the source's name value, so "Apron 1" becomes "Apron 1 - Copy".
            ''' With no name column the name is empty.
            ''' </summary>
            Protected Overridable Function GenerateNameForCopy(source As T) As String
                Dim _result As String = ""
                If Not String.IsNullOrEmpty(Me.NameField) Then
                    _result = GetDataRow(source)(NameField).ToString() & " - Copy"
                End If
                Return _result
            End Function
            ''' <summary>
            ''' Creates one new in-memory item per source item in the destination collection and
            ''' copies into it. Nested copiers therefore run depth first: each item's children are
            ''' copied in its AfterSave before the next source item starts. An empty source copies
            ''' nothing.
            ''' </summary>
            Public Sub CopyCollection(source As IEnumerable(Of T), destination As SMS04AddIn.ORMapping.ICollectItems(Of T))
                For Each item As T In source
                    Dim name = GenerateNameForCopy(item)
                    Dim targetItem = destination.NewItemInMemoryOnly(name, Nothing, 50, "")
                    CopyObject(item, targetItem, destination)
                Next
            End Sub

        End Class
#End Region

        ''' <summary>
        ''' This base class factors out many of the things that are the same between classes
        ''' that read and write child rows.
        ''' </summary>
        ''' <typeparam name="LayersetType"></typeparam>
        ''' <remarks>All Layer sets have a collection of layers in common; copying these layers
        ''' is done here once for all layer set types.</remarks>
        Private MustInherit Class LayersetCopier(Of LayersetType As ILayerSet)
            Inherits ChildElementCopier(Of ILayerSet)

            ''' <summary>
            ''' Maps old traffic pattern UIDs to the UIDs of their copies. It must already hold
            ''' those pairs when OnCopy runs.
            ''' </summary>
            Private ReadOnly mPatternUIDs As Dictionary(Of String, String)

            ''' <summary>
            ''' Each layer set type exposes its layers through its own interface, so subclasses
            ''' supply the collection; AfterSave uses it for both source and destination.
            ''' </summary>
            Protected MustOverride Function GetLayersCollection(layerset As LayersetType) As ICollectItems(Of ILayer)

            Public Sub New(UserProfile As pc07.DS.IUserProfile, DataAdapter As SMS04AddIn.ORMapping.IUpdateData, PatternUIDs As Dictionary(Of String, String))
                MyBase.New(UserProfile)
                ' NOTE:  Normally the collection classes keep a reference to their owner,
                ' in this case their parent FDR.  But this object's UI runs before the
                ' FDR does.  Therefore we must match the pre-copied pattern
                ' UIDs with the newly copied pattern UIDs.
                Me.mPatternUIDs = PatternUIDs
            End Sub

            Protected Overrides ReadOnly Property UniqueIDField() As String
                Get
                    Return "UID_LayerSet"
                End Get
            End Property
            Protected Overrides ReadOnly Property OwnerField() As String
                Get
                    Return "UID_LayerSetEvaluation"
                End Get
            End Property
            Protected Overrides ReadOnly Property NameField() As String
                Get
                    Return "Name"
                End Get
            End Property
            Protected Overrides Sub OnCopy(source As ILayerSet, destination As ILayerSet)
                ' If the source has a pattern then update UID to the new copied
                ' pattern.
                Dim p As String = GetDataRow(source)("UID_TrafficPattern").ToString
                ' Remaps only patterns present in the map. An empty or unmapped pattern keeps the
                ' value that the column loop already copied from the source. For example, a source
                ' pattern P1 mapped to P9 gives the copy P9.
                If Not String.IsNullOrEmpty(p) AndAlso mPatternUIDs.ContainsKey(p) Then
                    GetDataRow(destination)("UID_TrafficPattern") = mPatternUIDs(GetDataRow(source)("UID_TrafficPattern").ToString)
                End If
            End Sub
            Protected Overrides Sub AfterSave(source As ILayerSet, destination As ILayerSet)
                ' Runs after the layer set is saved and copies its layers into the new set's
                ' collection with a fresh LayerCopier.
                Dim copier As New LayerCopier(_UserProfile)
                copier.CopyCollection(GetLayersCollection(CType(source, LayersetType)).Members, GetLayersCollection(CType(destination, LayersetType)))
            End Sub
        End Class
        ''' <summary>
        ''' APE layer sets: the base pattern and layer handling, plus an optional reset of the CBR,
        ''' K and vehicle calculation options.
        ''' </summary>
        Private Class APELayerSetCopier
            Inherits LayersetCopier(Of IAmAnAPE_LayerSet)
            Private ReadOnly mUpdateEvaluationSettings As Boolean

            Public Sub New(UserProfile As pc07.DS.IUserProfile, DataAdapter As SMS04AddIn.ORMapping.IUpdateData, PatternUIDs As Dictionary(Of String, String), updateEvaluationSettings As Boolean)
                MyBase.New(UserProfile, DataAdapter, PatternUIDs)
                Me.mUpdateEvaluationSettings = updateEvaluationSettings
            End Sub
            Protected Overrides Function GetLayersCollection(layerset As IAmAnAPE_LayerSet) As ICollectItems(Of ILayer)
                Return layerset.LayersCollection
            End Function
            Protected Overrides Sub OnCopy(source As ILayerSet, destination As ILayerSet)
                ' The base class copies pattern UIDs; after that the
                ' evaluation options are set when requested.
                MyBase.OnCopy(source, destination)

                ' Applied in OnCopy, so the three options overwrite the values copied from the
                ' source before the first save.
                If Me.mUpdateEvaluationSettings Then
                    CType(destination, IHaveAnalysisCalculationOptions).UID_CBRCalculationOption =
                    EMCBRCalculationOptions.UniqueIDs.HybridCriteria
                    CType(destination, IHaveAnalysisCalculationOptions).UID_KCalculationOption =
                        EMKCalculationOptions.UniqueIDs.PCASE7Default
                    CType(destination, IHaveAnalysisCalculationOptions).UID_VehicleCalculationOption =
                        EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactPressure
                End If
            End Sub
            Protected Overrides Sub AfterSave(source As ILayerSet, destination As ILayerSet)
                MyBase.AfterSave(source, destination)
                ' The base call copies the layers first, so the subgrade update sees the copied
                ' layers.
                CType(destination, ILayerSet).UpdateSubgradeLayersIfNeeded()
            End Sub
        End Class

        ''' <summary>
        ''' LEEP counterpart of the APE copier; it optionally resets the LE and vehicle calculation
        ''' options instead of CBR and K.
        ''' </summary>
        Private Class LEEPLayerSetCopier
            Inherits LayersetCopier(Of IAmALEEP_LayerSet)
            Private ReadOnly mUpdateEvaluationSettings As Boolean

            Public Sub New(UserProfile As pc07.DS.IUserProfile, DataAdapter As SMS04AddIn.ORMapping.IUpdateData, PatternUIDs As Dictionary(Of String, String), updateEvaluationSettings As Boolean)
                MyBase.New(UserProfile, DataAdapter, PatternUIDs)
                Me.mUpdateEvaluationSettings = updateEvaluationSettings
            End Sub
            Protected Overrides Function GetLayersCollection(layerset As IAmALEEP_LayerSet) As ICollectItems(Of ILayer)
                Return layerset.LayersCollection
            End Function
            Protected Overrides Sub OnCopy(source As ILayerSet, destination As ILayerSet)
                ' The base class copies pattern UIDs; after that the
                ' evaluation options are set when requested.
                MyBase.OnCopy(source, destination)

                If Me.mUpdateEvaluationSettings Then
                    CType(destination, IHaveAnalysisCalculationOptions).UID_LECalculationOption =
                        EMLECalculationOptions.UniqueIDs.YULEAMethod
                    CType(destination, IHaveAnalysisCalculationOptions) _
                        .UID_VehicleCalculationOption = EMVehicleCalculationOptions.UniqueIDs.ConstantTireContactPressure
                End If
            End Sub
            Protected Overrides Sub AfterSave(source As ILayerSet, destination As ILayerSet)
                MyBase.AfterSave(source, destination)
                ' Same order as the APE copier: layers first, then the subgrade update.
                CType(destination, ILayerSet).UpdateSubgradeLayersIfNeeded()
            End Sub
        End Class
        ''' <summary>
        ''' Copies evaluations into a new FDR. It then copies their layer sets with the APE or LEEP
        ''' copier that matches the evaluation type, and those copiers copy the layers.
        ''' </summary>
        Private Class EvaluationsCopier
            Inherits ChildElementCopier(Of IHaveFDR)

            Private ReadOnly mNewFDRUID As String
            Private ReadOnly mDataAdapter As SMS04AddIn.ORMapping.IUpdateData
            Private ReadOnly mPatternUIDs As Dictionary(Of String, String)
            Private ReadOnly mUpdateEvaluationSettings As Boolean

            Public Sub New(UserProfile As pc07.DS.IUserProfile, newFDRUID As String, updateEvaluationSettings As Boolean, DataAdapter As SMS04AddIn.ORMapping.IUpdateData, PatternUIDs As Dictionary(Of String, String))
                MyBase.New(UserProfile)
                Me.mNewFDRUID = newFDRUID
                Me.mDataAdapter = DataAdapter
                ' NOTE:  Normally the collection classes keep a reference to their owner,
                ' in this case their parent FDR.  But this object's UI runs before the
                ' FDR does.  Therefore we must match the pre-copied pattern
                ' UIDs with the newly copied pattern UIDs.
                Me.mPatternUIDs = PatternUIDs
                Me.mUpdateEvaluationSettings = updateEvaluationSettings
            End Sub
            Protected Overrides ReadOnly Property UniqueIDField() As String
                Get
                    Return "UID_Evaluation"
                End Get
            End Property
            Protected Overrides ReadOnly Property OwnerField() As String
                Get
                    Return "UID_EvaluationProject"
                End Get
            End Property
            Protected Overrides ReadOnly Property NameField() As String
                ' Evaluations don't have names so just return an empty string.
                Get
                    ' With an empty name field, CopyObject skips no name column and
                    ' GenerateNameForCopy returns an empty name.
                    Return ""
                End Get
            End Property
            Protected Overrides Sub OnCopy(source As IHaveFDR, destination As IHaveFDR)
                ' We currently only support copying APE and LEEP evals, no RIT.
                If Not TypeOf (destination) Is IAmAnAPEEvaluation AndAlso Not TypeOf (destination) Is IAmALEEPEvaluation Then
                    ' Throws for any other evaluation type before the item is added or saved.
                    Throw New NotSupportedException(GetType(EvaluationsCopier).Name & " only supports copying APE and LEEP evaluations.")
                End If

                ' Update the new evaluation with the new FDRUID.
                GetDataRow(destination)("UID_EvaluationFDR") = mNewFDRUID
            End Sub
            Protected Overrides Sub AfterSave(source As IHaveFDR, destination As IHaveFDR)
                ' Chooses the layer set copier from the saved destination's type and passes on the
                ' pattern map and the settings flag.
                If TypeOf (destination) Is IAmAnAPEEvaluation Then
                    Dim src As IAmAnAPEEvaluation = CType(source, IAmAnAPEEvaluation)
                    Dim dst As IAmAnAPEEvaluation = CType(destination, IAmAnAPEEvaluation)
                    Dim copier = New APELayerSetCopier(_UserProfile, mDataAdapter, mPatternUIDs, mUpdateEvaluationSettings)
                    copier.CopyCollection(src.LayerSets, dst.LayerSetsCollection)
                ElseIf TypeOf (destination) Is IAmALEEPEvaluation Then
                    Dim src As IAmALEEPEvaluation = CType(source, IAmALEEPEvaluation)
                    Dim dst As IAmALEEPEvaluation = CType(destination, IAmALEEPEvaluation)
                    Dim copier = New LEEPLayerSetCopier(_UserProfile, mDataAdapter, mPatternUIDs, mUpdateEvaluationSettings)
                    copier.CopyCollection(src.LayerSets, dst.LayerSetsCollection)
                Else
                    Throw New NotSupportedException(GetType(EvaluationsCopier).Name & " only supports copying APE and LEEP evaluations.")
                End If
            End Sub
        End Class
        ''' <summary>
        ''' Copies layers; the owner column links each copied layer to its new layer set.
        ''' </summary>
        Private Class LayerCopier
            Inherits ChildElementCopier(Of ILayer)

            Sub New(UserProfile As pc07.DS.IUserProfile)
                MyBase.New(UserProfile)
            End Sub
            Protected Overrides ReadOnly Property UniqueIDField() As String
                Get
                    Return "UID_Layer"
                End Get
            End Property
            Protected Overrides ReadOnly Property OwnerField() As String
                Get
                    Return "UID_LayerLayerset"
                End Get
            End Property
            Protected Overrides ReadOnly Property NameField() As String
                Get
                    Return "LayerNumber"
                End Get
            End Property

            ''' <summary>
            ''' Keeps the source LayerNumber as the new item's name, with no " - Copy" suffix, so
            ''' copied layers keep their numbers: layer 3 stays 3.
            ''' </summary>
            Protected Overrides Function GenerateNameForCopy(source As ILayer) As String
                Dim _result As String = ""
                If Not String.IsNullOrEmpty(Me.NameField) Then
                    _result = GetDataRow(source)(NameField).ToString
                End If
                Return _result
            End Function
        End Class
        ''' <summary>
        ''' Top of the copy chain: copies an FDR, then its APE and LEEP evaluations as requested,
        ''' which in turn copy layer sets and layers.
        ''' </summary>
        Public Class FDRCopier
            Inherits ChildElementCopier(Of IFeatureDataRecord)

            ' Fields
            Private ReadOnly mCopyAPE As Boolean
            Private ReadOnly mCopyLEEP As Boolean
            Private ReadOnly mDataAdapter As SMS04AddIn.ORMapping.IUpdateData
            Private ReadOnly mSourceProject As IHaveAPE_Leep
            Private ReadOnly mDestinationProject As IHaveAPE_Leep
            Private ReadOnly mPatternUIDs As Dictionary(Of String, String)
            Private ReadOnly mUpdateEvaluationSettings As Boolean

            Public Sub New(UserProfile As pc07.DS.IUserProfile, copyAPE As Boolean, copyLEEP As Boolean, updateEvaluationSettings As Boolean, DataAdapter As SMS04AddIn.ORMapping.IUpdateData, sourceProject As IHaveAPE_Leep, destinationProject As IHaveAPE_Leep, PatternUIDs As Dictionary(Of String, String))
                MyBase.New(UserProfile)
                Me.mCopyAPE = copyAPE
                Me.mCopyLEEP = copyLEEP
                Me.mDataAdapter = DataAdapter
                Me.mSourceProject = sourceProject
                Me.mDestinationProject = destinationProject
                ' NOTE:  Normally the collection classes keep a reference to their owner,
                ' in this case their parent FDR.  But this object's UI runs before the
                ' FDR does.  Therefore we must match the pre-copied pattern
                ' UIDs with the newly copied pattern UIDs.
                Me.mPatternUIDs = PatternUIDs
                Me.mUpdateEvaluationSettings = updateEvaluationSettings
            End Sub
            Protected Overrides ReadOnly Property UniqueIDField() As String
                Get
                    Return "UID_FDRUniqueID"
                End Get
            End Property
            Protected Overrides ReadOnly Property OwnerField() As String
                Get
                    Return "UID_FDRProjectUniqueID"
                End Get
            End Property
            Protected Overrides ReadOnly Property NameField() As String
                Get
                    Return "LocationName"
                End Get
            End Property
            ' When copying FDR only provide a parent copy of eval rows for
            ' the FDR being copied.
            Private Function FilterSource(items As IEnumerable(Of IHaveFDR), correctUID As String) As IEnumerable(Of IHaveFDR)
                ' Keeps only evaluations whose FDR is set and matches the given UID. The query is
                ' lazy, so it is evaluated as CopyCollection enumerates it.
                Return From item As IHaveFDR In items Where CType(item, IHaveAnFDR).FDR IsNot Nothing AndAlso CType(item, IHaveAnFDR).FDR.UniqueID = correctUID
            End Function

            Protected Overrides Sub AfterSave(source As IFeatureDataRecord, destination As IFeatureDataRecord)
                ' The evaluation copier receives the destination FDR's UID, which it writes into
                ' each copied evaluation's UID_EvaluationFDR.
                Dim copier = New EvaluationsCopier(_UserProfile, CType(destination, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID, Me.mUpdateEvaluationSettings, Me.mDataAdapter, Me.mPatternUIDs)
                ' The copy takes the source's location name in place of the generated "- Copy"
                ' name, and is saved again with it.
                destination.LocationName = source.LocationName
                CType(destination, SMS04AddIn.ORMapping.ISaveChanges).SaveChanges()
                ' Each evaluation kind is copied only when requested, from the source project's
                ' collection filtered to this FDR into the destination project's collection.
                If mCopyAPE Then
                    copier.CopyCollection(FilterSource(mSourceProject.APE_Leep.APEEvaluations, CType(source, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID), mDestinationProject.APE_Leep.APEEvaluationsCollection)
                End If
                If mCopyLEEP Then
                    copier.CopyCollection(FilterSource(mSourceProject.APE_Leep.LEEPEvaluations, CType(source, SMS04.ApplicationAddIns.IHaveIdentity).UniqueID), mDestinationProject.APE_Leep.LEEPEvaluationsCollection)
                End If
            End Sub
        End Class
#End Region
        Private ReadOnly Property DataContext() As IAmDaldaraDataContextWithoutProjects
            Get
                ' The context is the data adapter itself, cast once on first use and cached. The
                ' adapter must implement IAmDaldaraDataContextWithoutProjects or this cast throws.
                If mDataContext Is Nothing Then
                    mDataContext = CType(DataAdapter, IAmDaldaraDataContextWithoutProjects)
                End If
                Return mDataContext
            End Get
        End Property
        ''' <summary>
        ''' Cache for DataContext; Nothing until the first access.
        ''' </summary>
        Private mDataContext As IAmDaldaraDataContextWithoutProjects = Nothing

        Protected ReadOnly Property UserProfile() As pc07.DS.IUserProfile
            Get
                Return DataContext.UserProfile
            End Get
        End Property
        Protected ReadOnly Property InspectionConditions() As pcToolsCore.IManageInspectionConditions
            Get
                ' Pass-through to the data context; CheckStoreConditions uses it to add and delete
                ' conditions.
                Return DataContext.InspectionConditions
            End Get
        End Property

        ''' <summary>
        ''' copy a row from one table to a similar table and introduce a new unique ID
        ''' </summary>
        ''' <param name="dsDestData">a data set corresponding to the datatable you want to add to</param>
        ''' <param name="row">the row to be copied from the other table</param>
        ''' <param name="UniqueIDField">the Field name containing the UID_of the table</param>
        ''' <param name="OwnerField">the owner field</param>
        ''' <param name="NewItemOwnerUID"></param>
        ''' <returns>the new row for the first table of the dataset</returns>
        ''' <remarks>does not add row to the dataset and does not write to the database</remarks>
        Private Function copyRowInTable(ByVal dsDestData As DataSet, ByVal row As DataRow, ByVal UniqueIDField As String, ByVal OwnerField As String, ByVal NewItemOwnerUID As String) As DataRow
            ' The new row uses the first table's schema and is filled column by column, by name,
            ' from the source row, so every source column must exist in the destination table.
            Dim newDr As DataRow = dsDestData.Tables(0).NewRow
            For Each col As DataColumn In row.Table.Columns
                newDr(col.ColumnName) = row(col.ColumnName)
            Next
            ' The copied UID and owner are then overwritten, so the new row gets a fresh UID and
            ' points at the new owner.
            Dim uid As String = Utilities.MakeUniqueID
            newDr(UniqueIDField) = uid
            newDr(OwnerField) = NewItemOwnerUID
            Return newDr
        End Function

        ''' <summary>
        ''' Copies the child rows of a parent to a new parent, giving each copied row a new unique ID,
        ''' and writes each new row directly to the database.
        ''' </summary>
        ''' <param name="srcItemOwnerUID">The parent table owner of these rows </param>
        ''' <param name="NewItemOwnerUID">The Unique ID we are copying TO; a new parent</param>
        ''' <param name="UniqueIDField"></param>
        ''' <param name="OwnerField">The field holding the foreign key to the parent table</param>
        ''' <param name="TableName">The table holding these child rows</param>
        ''' <param name="OldUID2NewUID">Optional dictionary that stores the keys in this table so we know what they got translated to in the copy operation.</param>
        ''' <param name="LimitToThisSRCUID">Used when no owner is given: copies only the row with this unique ID</param>
        ''' <remarks></remarks>
        Public Sub copyChildRows(ByVal srcItemOwnerUID As String,
                                 ByVal NewItemOwnerUID As String,
                                 ByVal UniqueIDField As String,
                                 ByVal OwnerField As String,
                                 ByVal TableName As String,
                                 Optional ByVal OldUID2NewUID As Dictionary(Of String, String) = Nothing,
                                 Optional ByVal LimitToThisSRCUID As String = "")
            ' Builds the source query: filter by owner when one is given, otherwise by a single
            ' UID, otherwise the whole table is copied.
            Dim sqlCopyChildRows As String = "SELECT * FROM " & TableName
            If srcItemOwnerUID <> "" Then
                sqlCopyChildRows = sqlCopyChildRows & " WHERE " & OwnerField & " = '" & Replace(srcItemOwnerUID, "'", "''") & "'"
            ElseIf LimitToThisSRCUID <> "" Then
                sqlCopyChildRows = sqlCopyChildRows & " WHERE " & UniqueIDField & " = '" & Replace(LimitToThisSRCUID, "'", "''") & "'"
            End If

            ' Opens the table filtered on an empty owner to get a destination dataset with the
            ' table's columns; each copied row is added to it.
            Dim sqlNewRows As String = "SELECT * FROM " & TableName & " WHERE " & OwnerField & " = ''"
            Dim dsDestData As DataSet = DataAdapter.OpenDataset(sqlNewRows)
            Dim dsData As DataSet = DataAdapter.OpenDataset(sqlCopyChildRows)
            For Each dr As DataRow In dsData.Tables(0).Rows
                Dim newuid As DataRow = copyRowInTable(dsDestData, dr, UniqueIDField, OwnerField, NewItemOwnerUID)
                Dim newuidstr As String = newuid(UniqueIDField).ToString
                If Not OldUID2NewUID Is Nothing Then
                    ' Records the old and new UID, so a row A1 copied as N7 stores map("A1") =
                    ' "N7"; callers can use this map to update references.
                    OldUID2NewUID(dr(UniqueIDField).ToString) = newuidstr
                End If
                dsDestData.Tables(0).Rows.Add(newuid)
                ' Writes to the database one row at a time, keyed by the new row's UID.
                DataAdapter.UpdateTableData(dsDestData, newuidstr, TableName, UniqueIDField)
            Next
        End Sub

        Public ReadOnly Property Climate() As DS.IManageClimate
            Get
                ' Pass-through to the data context; UID_FrostWeatherStation reads its Frost data
                ' when rebuilding the cache.
                Return DataContext.Climate
            End Get
        End Property

        Public ReadOnly Property UnitsText() As IManageUIUnitText
            Get
                ' Pass-through to the data context's units text.
                Return DataContext.UnitsText
            End Get
        End Property
    End Class
End Namespace
