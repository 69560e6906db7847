' Defines a typed DCP layer collection and the DCP layer entity, which reads and writes its values
' through the inherited DoubleValue and unit-conversion helpers, keyed by column name. Each
' measured value comes in up to three forms: a stored base property, an eng property that goes
' through a conversion helper on the same stored key, and a u property that picks one form by the
' user's unit choice. The layer also decides whether it may be deleted or resized by looking at
' its owning layer set's OrderedLayers, so those answers depend on how the owner orders its
' layers.
Imports pc07.ORMappingLight
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports System.ComponentModel
Imports pcToolsCore

Imports EngineeringModule

Namespace DS

''' <summary>
''' Typed collection of DCP layers; its constructor passes an empty string as the third base-class
''' argument.
''' </summary>
Public Class DCP_Layers
    Inherits Layers(Of DCP_Layer, Global.pc07.IAmADCPLayer, Global.pc07.IAmADCPLayerSet)

    Public Sub New(ByVal Owner As IHaveIdentity, ByVal DataAdapter As Global.SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter, "")
    End Sub

End Class

Public Class DCP_Layer
    Inherits Layer(Of Global.pc07.IAmADCPLayerSet)
    Implements Global.pc07.IAmADCPLayer, Global.EngineeringModule.DCP.IAmADCPLayer

    Dim DeletableLayerUIDs As Global.System.Collections.Generic.IEnumerable(Of Global.pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs)
    Dim SplitableLayerUIDs As Global.System.Collections.Generic.IEnumerable(Of Global.pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs)

#Region "Constructors and methods of access to the database - no business logic"

    Public Overrides Function ToString() As String
        ' Example: layer 2 starting at 150 mm, 200 mm thick, CBR 12, engineering number 3 gives
        ' "#2 s:150.0mm th:200.0mm cbr:12 eng#:3"; both depths always show one decimal.
        Return String.Format("#{0} s:{1}mm th:{2}mm cbr:{3} eng#:{4}", LayerNumber, StartingDepth.ToString("F1"), Thickness.ToString("F1"), CBR, LayerNumberForEngineering)
    End Function


    Public ReadOnly Property EngineeringModel() As Global.EngineeringModule.DCP.IAmADCPLayer Implements Global.pc07.IAmADCPLayer.EngineeringModel
        Get
            ' The layer itself implements the engineering interface, so no separate model object
            ' is created and changes made through either interface act on the same instance.
            Return Me
        End Get
    End Property

    Public Property BearingCapacity() As Double Implements Global.pc07.IAmADCPLayer.BearingCapacity
        Get
            Return DoubleValue("BearingCapacity", "BearingCapacity")
        End Get
        Set(ByVal value As Double)
            DoubleValue("BearingCapacity", "BearingCapacity") = value
        End Set
    End Property

    Public Property engBearingCapacity() As Double Implements Global.pc07.IAmADCPLayer.engBearingCapacity, Global.EngineeringModule.DCP.IAmADCPLayer.engBearingCapacity
        Get
            ' Uses the same stored BearingCapacity key as BearingCapacity, so both properties work
            ' on one stored value through the conversion helper rather than on separate columns.
            Return PoundForcePerSquareInch2MegaPascal("BearingCapacity", "engBearingCapacity")
        End Get
        Set(ByVal value As Double)
            PoundForcePerSquareInch2MegaPascal("BearingCapacity", "engBearingCapacity") = value
        End Set
    End Property

    Public Property uBearingCapacity() As Double Implements Global.pc07.IAmADCPLayer.uBearingCapacity
        Get
            ' DirectCast throws InvalidCastException if the data adapter does not implement
            ' IManageUnitsUserSelection. The getter and setter test the same flag, so a value is
            ' read back in the units it was written in.
            If DirectCast(DataAdapter, Global.SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser Then
                Return engBearingCapacity
            Else
                Return BearingCapacity
            End If
        End Get
        Set(ByVal value As Double)
            If DirectCast(DataAdapter, Global.SMS04AddIn.ORMapping.IManageUnitsUserSelection).IsEnglishUnitsUser Then
                engBearingCapacity = value
            Else
                BearingCapacity = value
            End If
        End Set
    End Property

    Public Property StartingDepth() As Double Implements Global.pc07.IAmADCPLayer.StartingDepth, Global.EngineeringModule.DCP.IAmADCPLayer.StartingDepth
        Get
            Return DoubleValue("StartingDepth", "StartingDepth")
        End Get
        Set(ByVal value As Double)
            DoubleValue("StartingDepth", "StartingDepth") = value
        End Set
    End Property

    Public Property engStartingDepth() As Double Implements Global.pc07.IAmADCPLayer.engStartingDepth
        Get
            Return Inch2Millimeter("StartingDepth", "engStartingDepth")
        End Get
        Set(ByVal value As Double)
            Inch2Millimeter("StartingDepth", "engStartingDepth") = value
        End Set
    End Property

    Public Property uStartingDepth() As Double Implements Global.pc07.IAmADCPLayer.uStartingDepth
        Get
            ' Here the unit choice is left to the uInch2Millimeter helper, while uBearingCapacity
            ' branches explicitly.
            Return uInch2Millimeter("StartingDepth", "uStartingDepth")
        End Get
        Set(ByVal value As Double)
            uInch2Millimeter("StartingDepth", "uStartingDepth") = value
        End Set
    End Property

#End Region

#Region "Business Logic"

    Public ReadOnly Property IsDeleteAllowed() As Boolean Implements Global.pc07.IAmADCPLayer.IsDeleteAllowed
        Get
            ' Filters the owner's ordered layers to those whose layer type has the same
            ' DCPAllowMeasure value as this one, and refuses deletion only for the last of them.
            ' For example, if A, B and C share the value, only C returns False. Last throws if no
            ' layer matches.
            Return (Owner.OrderedLayers.Where(Function(l) l.LayerType.DCPAllowMeasure = LayerType.DCPAllowMeasure).Last IsNot Me)
        End Get
    End Property

    Public ReadOnly Property IsSplitAllowed() As Boolean Implements Global.pc07.IAmADCPLayer.IsSplitAllowed
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IsAdjustThicknessAllowed() As Boolean Implements Global.pc07.IAmADCPLayer.IsAdjustThicknessAllowed
        Get
            ' Thickness adjustment follows the same rule, so the last layer of each
            ' DCPAllowMeasure group can neither be deleted nor resized.
            Return IsDeleteAllowed
        End Get
    End Property

    Public ReadOnly Property EndingDepth() As Double Implements Global.EngineeringModule.DCP.IAmADCPLayer.EndingDepth
        Get
            ' Example: a layer starting at 100 with a thickness of 150 ends at 250.
            Return StartingDepth + Thickness
        End Get
    End Property

#End Region

End Class

End Namespace
