' Represents the traffic rows of a traffic pattern. TrafficItems is the owned collection over the
' "Traffic" table, and each TrafficItem exposes one row's vehicle link, pass counts, period
' settings and load. Load is held in kilograms and shown in pounds or kilograms through uLoad and
' uLoad_CD, depending on EnglishUnitsSelected. Choosing a vehicle through UID_Vehicle resets the
' pass and period fields to the same defaults a new item gets. The Validate functions return an
' empty string for accepted input and a message otherwise.
Imports System
Imports pc07.DS
Imports SMS04AddIn.ORMapping

Namespace DS
Public Class TrafficItems
    Inherits SMS04AddIn.ORMapping.ObjectCollectionWithOWner(Of TrafficItem, pcToolsCore.ITrafficItem, pcToolsCore.ITrafficPattern)

#Region " Construction "


    ''' <summary>
    ''' The column names passed here are the ones UID_TRFCUniqueID and UID_TRFCPTRNUniqueID read
    ''' below, and the latter is also what Owner returns.
    ''' </summary>
    Public Sub New(ByVal Owner As SMS04.ApplicationAddIns.IHaveIdentity, ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
        MyBase.New(Owner, DataAdapter, "Traffic", "UID_TRFCUniqueID", "", "UID_TRFCPTRNUniqueID", "", "")
    End Sub


#End Region

End Class

Public Class TrafficItem
    Inherits pc07.ORMappingLight.CollectionMemberPCASE(Of pcToolsCore.ITrafficPattern)
    Implements pcToolsCore.ITrafficItem
    Implements IIndividualAirfieldTrafficDataItem
    Implements IIndividualRoadTrafficDataItem
    Implements IMixedAirfieldTrafficDataItem
    Implements IMixedRoadTrafficDataItem


#Region " Construction "

#Region " Defaults "

    ''' <summary>
    ''' A new item starts with 100 passes over periods 1 to 100 and no growth. The UID_Vehicle
    ''' setter repeats these same values.
    ''' </summary>
    Protected Overrides Sub InitializeCreateNewItemDefaultProperties()
        MyBase.InitializeCreateNewItemDefaultProperties()

        Passes = 100
        ApplyInPeriod = 1
        StartInPeriod = 1
        StopInPeriod = 100
        GrowthRate = 0
        TotalPasses = 100
        EquivalentPasses = 100
    End Sub


#End Region

#End Region

#Region " ReadOnly Properties "

    Public ReadOnly Property VehicleId() As String
        Get
            Return UID_Vehicle
        End Get
    End Property

    Public ReadOnly Property VehicleName() As String
        Get
            Return Vehicle.Name
        End Get
    End Property

    Public ReadOnly Property Comments() As String
        Get
            Return Vehicle.CommentsValue
        End Get
    End Property

    Public ReadOnly Property SurfaceThickness() As String
        Get
            Return Vehicle.SurfaceThicknessNumber
        End Get
    End Property

    Public ReadOnly Property Custom() As Boolean
        Get
            Return Vehicle.IsCustom
        End Get
    End Property

#End Region

#Region " Data Properties "

    ''' <summary>
    ''' The vehicle is looked up by UID_Vehicle on every read, so VehicleName, Comments,
    ''' SurfaceThickness and Custom follow the current link.
    ''' </summary>
    Public ReadOnly Property Vehicle() As SMS04AddIn.ORMapping.IVehicle Implements pcToolsCore.ITrafficItem.Vehicle
        Get
            Return Vehicles(UID_Vehicle)
        End Get
    End Property

    Public Property UID_Vehicle() As String Implements pcToolsCore.ITrafficItem.UID_Vehicle, ITrafficDataItem.UID_Vehicle
        Get
            Return StringValue("UID_Vehicle", "UID_Vehicle")
        End Get
        Set(ByVal Value As String)
            ' Any assignment, even of the same vehicle, overwrites passes, periods, growth, total
            ' passes and equivalent passes with the defaults and discards values entered earlier.
            StringValue("UID_Vehicle", "UID_Vehicle") = Value

            Passes = 100
            ApplyInPeriod = 1
            StartInPeriod = 1
            StopInPeriod = 100
            GrowthRate = 0
            TotalPasses = 100
            EquivalentPasses = 100
        End Set
    End Property

    ''' <summary>
    ''' Passes and TotalPasses are separate columns. Setting Passes does not change TotalPasses,
    ''' which is the value Passes_D reads.
    ''' </summary>
    Public Property Passes() As Double Implements pcToolsCore.ITrafficItem.Passes, ITrafficDataItem.Passes
        Get
            Return DoubleValue("Passes", "Passes")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("Passes", "Passes") = Value
        End Set
    End Property

    Public Property ApplyInPeriod() As Integer Implements pcToolsCore.ITrafficItem.ApplyInPeriod
        Get
            Return IntegerValue("ApplyInPeriod", "ApplyInPeriod")
        End Get
        Set(ByVal Value As Integer)
            IntegerValue("ApplyInPeriod", "ApplyInPeriod") = Value
        End Set
    End Property

    Public Property StartInPeriod() As Double Implements pcToolsCore.ITrafficItem.StartInPeriod
        Get
            Return DoubleValue("StartInPeriod", "StartInPeriod")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("StartInPeriod", "StartInPeriod") = Value
        End Set
    End Property

    Public Property StopInPeriod() As Double Implements pcToolsCore.ITrafficItem.StopInPeriod
        Get
            Return DoubleValue("StopInPeriod", "StopInPeriod")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("StopInPeriod", "StopInPeriod") = Value
        End Set
    End Property

    Public Property GrowthRate() As Double Implements pcToolsCore.ITrafficItem.GrowthRate
        Get
            Return DoubleValue("GrowthRate", "GrowthRate")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("GrowthRate", "GrowthRate") = Value
        End Set
    End Property

    Public Property TotalPasses() As Double Implements pcToolsCore.ITrafficItem.TotalPasses
        Get
            Return DoubleValue("TotalPasses", "TotalPasses")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("TotalPasses", "TotalPasses") = Value
        End Set
    End Property

    Public Property EquivalentPasses() As Double Implements pcToolsCore.ITrafficItem.EquivalentPasses, IMixedTrafficDataItem.EquivalentPasses
        Get
            Return DoubleValue("EquivalentPasses", "EquivalentPasses")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("EquivalentPasses", "EquivalentPasses") = Value
        End Set
    End Property

    Public Property UID_TRFCUniqueID() As String Implements pcToolsCore.ITrafficItem.UID_TRFCUniqueID
        Get
            Return StringValue("UID_TRFCUniqueID", "UID_TRFCUniqueID")
        End Get
        Set(ByVal Value As String)
            StringValue("UID_TRFCUniqueID", "UID_TRFCUniqueID") = Value
        End Set
    End Property

    Public Property UID_TRFCPTRNUniqueID() As String Implements pcToolsCore.ITrafficItem.UID_TRFCPTRNUniqueID
        Get
            Return StringValue("UID_TRFCPTRNUniqueID", "UID_TRFCPTRNUniqueID")
        End Get
        Set(ByVal Value As String)
            StringValue("UID_TRFCPTRNUniqueID", "UID_TRFCPTRNUniqueID") = Value
        End Set
    End Property

#End Region

#Region " Passes_D "

    ''' <summary>
    ''' TotalPasses is divided by 100 and rounded to a whole number with a floor of 1, so 35 gives 1
    ''' and 1260 gives 13. Assigning a value has no effect.
    ''' </summary>
    Public Property Passes_D() As Double Implements pcToolsCore.ITrafficItem.Passes_D, IIndividualAirfieldTrafficDataItem.Passes_D
        Get
            Dim C As Double = Math.Round(TotalPasses * 0.01, 0)

            If C = 0 Then
                C += 1
            End If

            Return C
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

#End Region

#Region " uLoad_CD "

    Public Overloads Property uLoad_CD() As Double Implements pcToolsCore.ITrafficItem.uLoad_CD, IIndividualAirfieldTrafficDataItem.uLoad_CD

        Get
            Dim E As Double
            Dim R As Double
            Dim x As Double

            ' Three quarters of Load is rounded to whole kilograms first. For example, Load 1000
            ' gives R = 750, which in English units becomes about 1653.5 lb and is returned as
            ' 1653.
            R = Math.Round(Load * 0.75, 0)

            ' With English units selected, the rounded value is converted from kilograms to pounds
            ' and rounded again. Otherwise R is already whole, so the second rounding changes
            ' nothing.
            If EnglishUnitsSelected = True Then
                ' ** pcToolsCore uses Kilograms and SMS uses Pounds. ** 
                E = SMS04.Main.Measurements.Mass.Convert(SMS04.pcMassUnits.Kilogram, _
                        SMS04.pcMassUnits.PoundAvoirdupois, R)
                x = Math.Round(E, 0)
            Else
                x = Math.Round(R, 0)
            End If

            uLoad_CD = x

        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

#End Region

#Region " Load "

    ''' <summary>
    ''' Load is the stored row value, and engLoad and uLoad both convert from it and write back into
    ''' it.
    ''' </summary>
    Public Property Load() As Double Implements pcToolsCore.ITrafficItem.Load
        Get
            Load = DoubleValue("Load", "Load")
        End Get
        Set(ByVal Value As Double)
            DoubleValue("Load", "Load") = Value
        End Set
    End Property

    Public Overloads Property engLoad() As Double Implements pcToolsCore.ITrafficItem.engLoad
        Get
            ' engLoad reads Load converted from kilograms to pounds, and its setter applies the
            ' reverse conversion.
            engLoad = SMS04.Main.Measurements.Mass.Convert(SMS04.pcMassUnits.Kilogram, _
                                SMS04.pcMassUnits.PoundAvoirdupois, Load)
        End Get
        Set(ByVal Value As Double)
            Load = SMS04.Main.Measurements.Mass.Convert(SMS04.pcMassUnits.PoundAvoirdupois, _
                                SMS04.pcMassUnits.Kilogram, Value)
        End Set
    End Property

    ''' <summary>
    ''' In English units the value is whole pounds; otherwise it is kilograms rounded to one
    ''' decimal. The setter runs the other way, so an English value is converted to kilograms before
    ''' it reaches Load.
    ''' </summary>
    Public Overloads Property uLoad() As Double Implements pcToolsCore.ITrafficItem.uLoad, ITrafficDataItem.uLoad
        Get
            Dim RetVal As Double

            If EnglishUnitsSelected = True Then
                RetVal = Math.Round(engLoad, 0)
            Else
                RetVal = Math.Round(Load, 1)
            End If

            uLoad = RetVal
        End Get
        Set(ByVal Value As Double)
            If EnglishUnitsSelected = True Then
                engLoad = Value
            Else
                Load = Value
            End If
        End Set
    End Property

#End Region

#Region " All of ITrafficItem "


    ''' <summary>
    ''' Owner is another name for UID_TRFCPTRNUniqueID, so reading or writing either one uses the
    ''' same column.
    ''' </summary>
    Public Property Owner() As String Implements pcToolsCore.ITrafficItem.Owner
        Get
            Owner = UID_TRFCPTRNUniqueID
        End Get
        Set(ByVal Value As String)
            UID_TRFCPTRNUniqueID = Value
        End Set
    End Property
#End Region

#Region " Validation "
    ''' <summary>
    ''' Accepts Passes of at least 1 and no more than 10,000,000 for airfields or 30,000,000
    ''' otherwise. For example, 20,000,000 is rejected for an airfield but accepted for a roadway.
    ''' </summary>
    Public Function ValidatePasses(ByVal Passes As Double, ByVal IsAirfield As Boolean) As String Implements pcToolsCore.ITrafficItem.ValidatePasses


        Dim RetVal As String
        RetVal = ""


        If Passes < 1 Then
            RetVal = "Number of passes must be greater than or equal to 1."
        ElseIf Passes > 10000000 AndAlso IsAirfield = True Then
            RetVal = "Number of passes must be less than or equal to 10,000,000 for an airfield."
        ElseIf Passes > 30000000 AndAlso IsAirfield = False Then
            RetVal = "Number of passes must be less than or equal to 30,000,000 for a roadway."
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Accepts loads from the vehicle's minimum load up to 1.5 times its maximum, in the selected
    ''' units, and metric limits are rounded to whole numbers. For example, a maximum of 20,000
    ''' gives an upper limit of 30,000.
    ''' </summary>
    Public Function ValidateLoad(ByVal Load As Double) As String Implements pcToolsCore.ITrafficItem.ValidateLoad

        Dim Min As Double
        Dim Max As Double
        Dim RetVal As String
        RetVal = ""

        If EnglishUnitsSelected = True Then
            Min = (Vehicle.MinimumLoadValue).EnglishValue
            Max = (Vehicle.MaximumLoadValue).EnglishValue * 1.5
        Else
            Min = Math.Round((Vehicle.MinimumLoadValue).MetricValue, 0)
            Max = Math.Round((Vehicle.MaximumLoadValue).MetricValue * 1.5, 0)
        End If


        ' A load equal to Min or Max is accepted, and the message shows both limits in their
        ' default ToString format.
        If Load < Min Or Load > Max Then
            RetVal = "Load must be between " & Min.ToString() & " and " & Max.ToString()
        End If

        Return RetVal

    End Function

#End Region

End Class

End Namespace
