Option Strict On
Option Explicit On


Imports SMS04.ApplicationAddIns
Imports System.ComponentModel
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    ''' <summary>
    ''' Contract for a LEEP layer that extends ILayer with a modulus error and surface, subgrade and
    ''' limit flags, and gets identity, change notification and saving from the interfaces it
    ''' inherits.
    ''' </summary>
    Public Interface IAmALEEP_Layer
        Inherits IHaveIdentity, INotifyPropertyChanging, INotifyPropertyChanged, ISaveChanges, ILayer

        Property ModulusError() As Double
        Property Surface() As Boolean
        Property Subgrade() As Boolean
        Property Limit() As Boolean
        ''' <summary>
        ''' Read-only, unlike the settable Subgrade flag.
        ''' </summary>
        ReadOnly Property CanBeEvaluatedAsSubgrade() As Boolean

        ''' <summary>
        ''' Returns a Boolean that callers should check.
        ''' </summary>
        Function SetACModulusFromTemperature(ByVal newModulusValue As Double) As Boolean

    End Interface
End Namespace
