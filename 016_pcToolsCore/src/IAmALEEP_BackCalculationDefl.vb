' Declares the contract for one deflection record of an NDT back-calculation. It is tied to its
' parent through UID_LEEPNDT and to a deflection point through UID_NDTDefl. Its Iteration is the
' same kind of number that IAmALEEP_NDT.BackCalculationDeflsByIteration takes as its argument.
Option Strict On
Option Explicit On


Imports System.ComponentModel
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping

Namespace pcToolsCore
    Public Interface IAmALEEP_BackCalculationDefl
        Inherits ISaveChanges, INotifyPropertyChanging, INotifyPropertyChanged, IHaveIdentity

        ''' <summary>
        ''' Offset and each deflection value come as a plain, a u-prefixed and an eng-prefixed
        ''' property, and nothing in this contract relates the three to each other.
        ''' </summary>
        Property uOffset() As Double
        Property Offset() As Double
        Property engOffset() As Double

        Property MeasuredDeflection() As Double
        Property uMeasuredDeflection() As Double
        Property engMeasuredDeflection() As Double

        Property ComputedDeflection() As Double
        Property uComputedDeflection() As Double
        Property engComputedDeflection() As Double

        Property Difference() As Double
        Property uDifference() As Double
        Property engDifference() As Double

        ''' <summary>
        ''' Only the record's own UID is read-only; the two parent UIDs are settable.
        ''' </summary>
        ReadOnly Property UID_LEEPBackCalculationDefl() As String
        Property UID_LEEPNDT() As String
        Property UID_NDTDefl() As String
        Property Iteration() As Integer
        Property PercentError() As Double

    End Interface
End Namespace
