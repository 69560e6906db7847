' Declares the contract for one layer's modulus in one back-calculation iteration. It is keyed to
' its NDT parent by UID_LEEPNDT and to its place by LayerNumber, and the modulus comes in plain,
' u-prefixed and eng-prefixed forms.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IAmALEEP_BackCalculationLayer
        Inherits ISaveChanges, INotifyPropertyChanging, INotifyPropertyChanged, IHaveIdentity

        ReadOnly Property UID_LEEPBackCalculationLayer() As String
        Property UID_LEEPNDT() As String
        Property LayerNumber() As Integer
        Property LayerName() As String
        Property Modulus() As Double
        Property uModulus() As Double
        Property engModulus() As Double
        Property Iteration() As Integer
        ''' <summary>
        ''' Final, HitLimit and the two limit flags are independent settable Booleans, so nothing
        ''' here makes HitLimit follow the other two.
        ''' </summary>
        Property Final() As Boolean
        Property HitLimit() As Boolean
        Property LayerModulusHitUpperLimit() As Boolean
        Property LayerModulusHitLowerLimit() As Boolean

    End Interface
End Namespace
