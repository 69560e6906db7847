' Presents a stored back-calculation basin as an IAmALEEP_NDT whose per-basin result sequences
' come from an in-memory CalculationResults rather than from the basin itself. BasinWrapper holds
' the basin and the owning results list. Scalar properties, the ICollectItems collections,
' identity, SaveChanges and both change events pass straight through to the basin. Only
' BackCalculationRMSEs, BackCalculationDefls and Layers read the results object, picking rows
' whose UID_LEEPNDT matches the basin's, and BackCalculationDeflsByIteration narrows and sorts
' those deflections further. Because these filters are lazy, they reflect the current lists and
' the basin's current UID each time they are enumerated.
Namespace PCASE
Partial Public NotInheritable Class BackCalculation

    Partial Public Class CalculationResults
        Inherits List(Of pcToolsCore.IAmALEEP_NDT)

        Partial Public Class BasinWrapper
            Implements pcToolsCore.IAmALEEP_NDT

            ''' <summary>
            ''' Source of RMSEList, DeflectionList and LayersList. Only the three filtered sequences
            ''' read it, so the wrapper also sees rows added to those lists after construction.
            ''' </summary>
            Private ReadOnly _results As CalculationResults
            ''' <summary>
            ''' Target of every other member. Reads and writes land on this object, so the wrapper
            ''' keeps no copy of the basin's values.
            ''' </summary>
            Private ReadOnly _basin As pcToolsCore.IAmALEEP_NDT

            ''' <summary>
            ''' Neither argument is checked, so both must be non-null. Nearly every member
            ''' dereferences _basin, and the filtered sequences dereference _results when they are
            ''' enumerated.
            ''' </summary>
            Public Sub New(ByVal Results As CalculationResults, ByVal Basin As pcToolsCore.IAmALEEP_NDT)
                _results = Results
                _basin = Basin
            End Sub

            ''' <summary>
            ''' Handlers are attached to and detached from the wrapped basin, so subscribers get
            ''' whatever notifications the basin raises. The empty RaiseEvent block gives the
            ''' wrapper no way to raise one itself.
            ''' </summary>
            Public Custom Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
                AddHandler(ByVal value As System.ComponentModel.PropertyChangingEventHandler)
                    AddHandler _basin.PropertyChanging, value
                End AddHandler
                RemoveHandler(ByVal value As System.ComponentModel.PropertyChangingEventHandler)
                    RemoveHandler _basin.PropertyChanging, value
                End RemoveHandler
                RaiseEvent(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangingEventArgs)
                End RaiseEvent
            End Event

            ''' <summary>
            ''' Forwarded to the basin in the same way as PropertyChanging, so any notification for
            ''' a set made through the wrapper has to come from the basin.
            ''' </summary>
            Public Custom Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
                AddHandler(ByVal value As System.ComponentModel.PropertyChangedEventHandler)
                    AddHandler _basin.PropertyChanged, value
                End AddHandler
                RemoveHandler(ByVal value As System.ComponentModel.PropertyChangedEventHandler)
                    RemoveHandler _basin.PropertyChanged, value
                End RemoveHandler
                RaiseEvent(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
                End RaiseEvent
            End Event

            ''' <summary>
            ''' Setting this changes which rows the filtered sequences below match, because they
            ''' compare against this property when they are enumerated.
            ''' </summary>
            Public Property UID_LEEPNDT As String Implements pcToolsCore.IAmALEEP_NDT.UID_LEEPNDT
                Get
                    Return _basin.UID_LEEPNDT
                End Get
                Set(ByVal value As String)
                    _basin.UID_LEEPNDT = value
                End Set
            End Property

            Public Property UID_LEEPNDTLayerset As String Implements pcToolsCore.IAmALEEP_NDT.UID_LEEPNDTLayerset
                Get
                    Return _basin.UID_LEEPNDTLayerset
                End Get
                Set(ByVal value As String)
                    _basin.UID_LEEPNDTLayerset = value
                End Set
            End Property

            Public Property UID_NDTDrop As String Implements pcToolsCore.IAmALEEP_NDT.UID_NDTDrop
                Get
                    Return _basin.UID_NDTDrop
                End Get
                Set(ByVal value As String)
                    _basin.UID_NDTDrop = value
                End Set
            End Property

            Public Property SortIndex As Integer Implements pcToolsCore.IAmALEEP_NDT.SortIndex
                Get
                    Return _basin.SortIndex
                End Get
                Set(ByVal value As Integer)
                    _basin.SortIndex = value
                End Set
            End Property

            Public Property DepthOfBedrock As Double Implements pcToolsCore.IAmALEEP_NDT.DepthOfBedrock
                Get
                    Return _basin.DepthOfBedrock
                End Get
                Set(ByVal value As Double)
                    _basin.DepthOfBedrock = value
                End Set
            End Property

            Public Property engDepthOfBedrock As Double Implements pcToolsCore.IAmALEEP_NDT.engDepthOfBedrock
                Get
                    Return _basin.engDepthOfBedrock
                End Get
                Set(ByVal value As Double)
                    _basin.engDepthOfBedrock = value
                End Set
            End Property

            Public Property uDepthOfBedrock As Double Implements pcToolsCore.IAmALEEP_NDT.uDepthOfBedrock
                Get
                    Return _basin.uDepthOfBedrock
                End Get
                Set(ByVal value As Double)
                    _basin.uDepthOfBedrock = value
                End Set
            End Property

            Public ReadOnly Property Drop As pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw Implements pcToolsCore.IAmALEEP_NDT.Drop
                Get
                    Return _basin.Drop
                End Get
            End Property

            ''' <summary>
            ''' These ICollectItems collections come from the basin. The same-named IEnumerable
            ''' properties further down are built from the results lists instead, so the two can
            ''' hold different rows.
            ''' </summary>
            Public ReadOnly Property BackCalculationRMSEsCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IAmALEEP_BackCalculationRMSE) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationRMSEsCollection
                Get
                    Return _basin.BackCalculationRMSEsCollection
                End Get
            End Property

            Public ReadOnly Property BackCalculationDeflsCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IAmALEEP_BackCalculationDefl) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationDeflsCollection
                Get
                    Return _basin.BackCalculationDeflsCollection
                End Get
            End Property

            Public ReadOnly Property LayersCollection As SMS04AddIn.ORMapping.ICollectItems(Of pcToolsCore.IAmALEEP_BackCalculationLayer) Implements pcToolsCore.IAmALEEP_NDT.LayersCollection
                Get
                    Return _basin.LayersCollection
                End Get
            End Property

            Public ReadOnly Property BackCalculationRMSEs As IEnumerable(Of pcToolsCore.IAmALEEP_BackCalculationRMSE) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationRMSEs
                Get
                    ' Deferred Where: nothing is filtered until enumeration, and each enumeration
                    ' rescans RMSEList and re-reads UID_LEEPNDT. VB string equality treats Nothing
                    ' and an empty string as equal, so a basin with no UID matches rows whose UID
                    ' is Nothing or empty. When no row matches, the result is an empty sequence,
                    ' not Nothing.
                    Return _results.RMSEList.Where(Function(rmse) rmse.UID_LEEPNDT = UID_LEEPNDT)
                End Get
            End Property

            Public ReadOnly Property BackCalculationDefls As IEnumerable(Of pcToolsCore.IAmALEEP_BackCalculationDefl) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationDefls
                Get
                    ' Same lazy filter, applied to DeflectionList. BackCalculationDeflsByIteration
                    ' builds on it.
                    Return _results.DeflectionList.Where(Function(defl) defl.UID_LEEPNDT = UID_LEEPNDT)
                End Get
            End Property

            Public ReadOnly Property Layers As IEnumerable(Of pcToolsCore.IAmALEEP_BackCalculationLayer) Implements pcToolsCore.IAmALEEP_NDT.Layers
                Get
                    ' Same lazy filter, applied to LayersList.
                    Return _results.LayersList.Where(Function(layer) layer.UID_LEEPNDT = UID_LEEPNDT)
                End Get
            End Property

            Public Function BackCalculationDeflsByIteration(ByVal iteration As Integer) As IEnumerable(Of pcToolsCore.IAmALEEP_BackCalculationDefl) Implements pcToolsCore.IAmALEEP_NDT.BackCalculationDeflsByIteration
                ' Rows are narrowed to one iteration before sorting, so only that iteration's rows
                ' get ordered. An iteration with no rows gives an empty sequence.
                Dim defls = BackCalculationDefls.Where(Function(defl) defl.Iteration = iteration)

                ' Sorts ascending by Offset and keeps the original order for ties. Example:
                ' iteration 2 rows at offsets 24, 0 and 12 come back as 0, 12, 24, and rows from
                ' iterations 1 and 3 are left out.
                Return From defl2 In defls
                       Order By defl2.Offset
            End Function

            Public Sub SaveChanges() Implements SMS04AddIn.ORMapping.ISaveChanges.SaveChanges
                ' Only the basin is asked to save. This call does nothing with the rows held in
                ' the results lists.
                _basin.SaveChanges()
            End Sub

            Public Property RepBasin As Boolean Implements pcToolsCore.IAmALEEP_NDT.RepBasin
                Get
                    Return _basin.RepBasin
                End Get
                Set(ByVal value As Boolean)
                    _basin.RepBasin = value
                End Set
            End Property

            Public Property ActiveBasin As Boolean Implements pcToolsCore.IAmALEEP_NDT.ActiveBasin
                Get
                    Return _basin.ActiveBasin
                End Get
                Set(ByVal value As Boolean)
                    _basin.ActiveBasin = value
                End Set
            End Property

            Public Property StationDMI As Double Implements pcToolsCore.IAmALEEP_NDT.StationDMI
                Get
                    Return _basin.StationDMI
                End Get
                Set(ByVal value As Double)
                    _basin.StationDMI = value
                End Set
            End Property

            Public Property DropNumber As Integer Implements pcToolsCore.IAmALEEP_NDT.DropNumber
                Get
                    Return _basin.DropNumber
                End Get
                Set(ByVal value As Integer)
                    _basin.DropNumber = value
                End Set
            End Property

            Public Property BasinError As Double Implements pcToolsCore.IAmALEEP_NDT.BasinError
                Get
                    Return _basin.BasinError
                End Get
                Set(ByVal value As Double)
                    _basin.BasinError = value
                End Set
            End Property

            Public Property ModulusError As Double Implements pcToolsCore.IAmALEEP_NDT.ModulusError
                Get
                    Return _basin.ModulusError
                End Get
                Set(ByVal value As Double)
                    _basin.ModulusError = value
                End Set
            End Property

            Public Property TotalIterations As Integer Implements pcToolsCore.IAmALEEP_NDT.TotalIterations
                Get
                    Return _basin.TotalIterations
                End Get
                Set(ByVal value As Integer)
                    _basin.TotalIterations = value
                End Set
            End Property

            Public Property HitLimit As Boolean Implements pcToolsCore.IAmALEEP_NDT.HitLimit
                Get
                    Return _basin.HitLimit
                End Get
                Set(ByVal value As Boolean)
                    _basin.HitLimit = value
                End Set
            End Property

            ''' <summary>
            ''' Identity comes from the basin, so the wrapper and the object it wraps report the
            ''' same UniqueID.
            ''' </summary>
            Public ReadOnly Property UniqueID As String Implements SMS04.ApplicationAddIns.IHaveIdentity.UniqueID
                Get
                    Return _basin.UniqueID
                End Get
            End Property
        End Class

    End Class
End Class
End Namespace
