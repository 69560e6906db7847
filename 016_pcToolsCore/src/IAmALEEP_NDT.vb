' Declares the contract for one NDT drop inside a layer set. The back-calculation deflection,
' layer and RMSE records all point back to it through UID_LEEPNDT. It links to its layer set
' through UID_LEEPNDTLayerset and to the raw drop through UID_NDTDrop and Drop, and it exposes
' each child record type both as an enumerable and as an item collection.
Option Strict On
Option Explicit On


Imports pc07.NDT_FWD_Readers
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports System.ComponentModel

Namespace pcToolsCore

    Public Interface IAmALEEP_NDT
        Inherits ISaveChanges, INotifyPropertyChanging, INotifyPropertyChanged, IHaveIdentity


        Property UID_LEEPNDT() As String
        Property UID_LEEPNDTLayerset() As String
        Property UID_NDTDrop() As String
        Property SortIndex() As Integer
        ''' <summary>
        ''' Bedrock depth is exposed in plain, eng-prefixed and u-prefixed forms.
        ''' </summary>
        Property DepthOfBedrock() As Double
        Property engDepthOfBedrock() As Double
        Property uDepthOfBedrock() As Double

        ReadOnly Property Drop() As IAmAnNDTFWDDropRaw

        ReadOnly Property BackCalculationRMSEsCollection() As ICollectItems(Of IAmALEEP_BackCalculationRMSE)
        ReadOnly Property BackCalculationDeflsCollection() As ICollectItems(Of IAmALEEP_BackCalculationDefl)
        ReadOnly Property LayersCollection() As ICollectItems(Of IAmALEEP_BackCalculationLayer)

        ReadOnly Property BackCalculationRMSEs() As IEnumerable(Of IAmALEEP_BackCalculationRMSE)
        ReadOnly Property BackCalculationDefls() As IEnumerable(Of IAmALEEP_BackCalculationDefl)
        ReadOnly Property Layers() As IEnumerable(Of IAmALEEP_BackCalculationLayer)

        ''' <summary>
        ''' The argument matches against the Iteration property that each deflection record carries.
        ''' </summary>
        Function BackCalculationDeflsByIteration(ByVal iteration As Integer) As IEnumerable(Of IAmALEEP_BackCalculationDefl)

        ''' <summary>
        ''' RepBasin and ActiveBasin are independent settable flags, and this contract does not
        ''' limit how many records in a set may have either one set.
        ''' </summary>
        Property RepBasin() As Boolean
        Property ActiveBasin() As Boolean
        Property StationDMI() As Double
        Property DropNumber() As Integer
        Property BasinError() As Double
        Property ModulusError() As Double
        Property TotalIterations() As Integer
        Property HitLimit() As Boolean
    End Interface
End Namespace
