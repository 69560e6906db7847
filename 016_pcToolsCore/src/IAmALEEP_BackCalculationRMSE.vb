' Declares the contract for one iteration's pair of error figures, a basin RMSE and a modulus
' RMSE, linked to its NDT parent by UID_LEEPNDT.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IAmALEEP_BackCalculationRMSE
        Inherits ISaveChanges, INotifyPropertyChanging, INotifyPropertyChanged, IHaveIdentity

        ReadOnly Property UID_LEEPBackCalculationRMSE() As String
        Property UID_LEEPNDT() As String
        ''' <summary>
        ''' Both errors are single Doubles, with no u- or eng-prefixed forms like the deflection and
        ''' layer records have.
        ''' </summary>
        Property BasinRMSE() As Double
        Property ModulusRMSE() As Double
        Property Iteration() As Integer
        Property Final() As Boolean

    End Interface
End Namespace
