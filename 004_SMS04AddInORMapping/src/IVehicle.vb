Imports System.ComponentModel
Imports SMS04.ApplicationAddIns

''' <summary>
''' Contract for a vehicle with its tires, evaluation points and ACN slope-intercept views.
''' </summary>
Public Interface IVehicle
    Inherits IHaveIdentity, IHaveAName

    ''' <summary>
    ''' Kept apart from the settable IsCustom, so the custom state a vehicle started with can be
    ''' read after IsCustom changes.
    ''' </summary>
    ReadOnly Property InitialCustomState() As Boolean
    ReadOnly Property IsDirty() As Boolean
    Property IsAircraft() As Boolean
    Property IsCustom() As Boolean
    ''' <summary>
    ''' Standard, minimum and maximum loads are held as Mass values, not raw numbers.
    ''' </summary>
    Property StandardLoadValue() As Mass
    Property MinimumLoadValue() As Mass
    Property MaximumLoadValue() As Mass
    Property SurfaceThicknessNumber() As String
    Property BaseThicknessNumber() As String
    ''' <summary>
    ''' Tires are exposed two ways: as IGearTire objects here and as a DataView through GearTires.
    ''' </summary>
    ReadOnly Property GearTireList() As IEnumerable(Of IGearTire)
    ReadOnly Property EvaluationPointList() As IEnumerable(Of IAmAnEvaluationPoint)
    ReadOnly Property PassToCoverageRatios() As List(Of Tuple(Of String, String, Double))
    Property CommentsValue() As String
    ReadOnly Property GearTires() As DataView
    ReadOnly Property EvaluationPoints() As DataView

    ''' <summary>
    ''' Together with GearTireEdited, lets callers signal an edit made to an evaluation point or
    ''' gear tire.
    ''' </summary>
    Sub EvaluationPointEdited()
    Sub GearTireEdited()
    ReadOnly Property DatasetForVehicle() As DataSet

    Function NewGearTire() As IGearTire
    Sub AddEvaluationPointRow()
    Function NewEvaluationPoint() As IAmAnEvaluationPoint
    Sub ClearEvaluationPoints()

    ''' <summary>
    ''' Flexible and rigid slope-intercept data are returned as separate views.
    ''' </summary>
    Function FlexibleACNSlopeIntercepts() As DataView
    Function RigidACNSlopeIntercepts() As DataView

    Sub AddTire(X As Double, Y As Double, IsNoseGear As Boolean)

    Sub CopyFrom(source As IVehicle)

    ''' <summary>
    ''' Type IDs are capitalised and subtype IDs are lower case. Use these constants rather than
    ''' retyping the strings.
    ''' </summary>
    Class VehicleTypeUniqueIDs
        ''' <summary>
        ''' Type IDs are capitalised.
        ''' </summary>
        Public Const Air As String = "Air"
        Public Const Ground As String = "Ground"
    End Class

    Class VehicleSubTypeUniqueIDs
        ''' <summary>
        ''' Subtype IDs are lower case, and this one contains a space. Any code comparing IDs must
        ''' use these exact strings.
        ''' </summary>
        Public Const FixedWing As String = "fixed wing"
        Public Const Rotary As String = "rotary"
        Public Const Wheeled As String = "wheeled"
        Public Const Tracked As String = "tracked"
        Public Const Forklift As String = "forklift"
    End Class

End Interface
