' Gives the program one shared set of unit converters. The Main module creates a single
' pcMeasurements when the module is initialized, and Measurements() returns that same instance on
' every call. pcMeasurements builds one converter per quantity at construction and exposes each
' through a read-only property, so all callers share the same converter objects.
Imports SMS04
Namespace Global.SMS04
Public Module Main
    ''' <summary>
    ''' Created once at module initialization and never reassigned in this module.
    ''' </summary>
    Private mMeasurements As New pcMeasurements()

    Public Function Measurements() As pcMeasurements
        Return mMeasurements
    End Function

End Module

Public Class pcMeasurements
    ''' <summary>
    ''' Each converter is created together with the containing object. The properties below return
    ''' these same instances rather than creating new ones.
    ''' </summary>
    Private mArea As New pcArea
    Private mDryWeight As New pcDryWeight
    Private mForce As New pcForce
    Private mLength As New pcLength
    Private mPressure As New pcPressure
    Private mSoilReaction As New pcSoilReaction
    Private mTemperature As New pcTemperature
    Private mVolume As New pcVolume
    Private mMass As New pcMass

    Public ReadOnly Property Mass As pcMass
        Get
            Return mMass
        End Get
    End Property

    Public ReadOnly Property Area() As pcArea
        Get
            Return mArea
        End Get
    End Property

    Public ReadOnly Property DryWeight() As pcDryWeight
        Get
            Return mDryWeight
        End Get
    End Property

    Public ReadOnly Property Force() As pcForce
        Get
            Return mForce
        End Get
    End Property

    Public ReadOnly Property Length() As pcLength
        Get
            Return mLength
        End Get
    End Property

    Public ReadOnly Property Pressure() As pcPressure
        Get
            Return mPressure
        End Get
    End Property

    Public ReadOnly Property SoilReaction() As pcSoilReaction
        Get
            Return mSoilReaction
        End Get
    End Property

    Public ReadOnly Property Temperature() As pcTemperature
        Get
            Return mTemperature
        End Get
    End Property

    Public ReadOnly Property Volume() As pcVolume
        Get
            Return mVolume
        End Get
    End Property

End Class
End Namespace
