Imports pcToolsCore

Namespace DS

    ''' <summary>
    ''' One layer of an APE layer set, an Evaluation_Layer row. The equivalent PCC thickness and the
    ''' weighted flexural strength at this layer come from the owning layer set.
    ''' </summary>
    Public Class APELayer
        Inherits ORMappingLight.EvaluationLayer(Of IAmAnAPE_LayerSet)
        Implements IAmAnAPE_Layer

        ''' <summary>
        ''' Takes every stored value of the LEEP layer except this row's own key and owner, so a
        ''' low-volume APE layer set starts from the LEEP layer model's structure.
        ''' </summary>
        Friend Sub CopyFromLEEPLayerForLowVolume(ByVal lyr As IAmALEEP_Layer)
            ' CType to the interface throws InvalidCastException if the LEEP layer object does not
            ' implement IHaveADataRow.
            Dim Origin As DataRow = CType(lyr, SMS04AddIn.ORMapping.IHaveADataRow).ObjectRow
            ' Walks this row's columns, not the source's, so columns that exist only in the LEEP
            ' table are ignored.
            For Each C As DataColumn In ObjectRow.Table.Columns
                ' The Contains test skips columns the LEEP table lacks. For example, a column
                ' found only here keeps its current value instead of raising an error on lookup.
                If C.ColumnName <> "UID_Layer" AndAlso C.ColumnName <> "UID_LayerLayerset" AndAlso Origin.Table.Columns.Contains(C.ColumnName) Then
                    ' Values are copied as stored, including DBNull.
                    ObjectRow(C.ColumnName) = Origin(C.ColumnName)
                End If
            Next
            ' One save after all columns are set, rather than one save per column.
            SaveChanges()
        End Sub

        ''' <summary>
        ''' Strength is the only stored strength value. The unit-named properties below all read and
        ''' write it.
        ''' </summary>
        Public Property Strength As Double Implements IAmAnAPE_Layer.Strength
            Get
                Return DoubleValue("Strength", "Strength")
            End Get
            Set(value As Double)
                DoubleValue("Strength", "Strength") = value
            End Set
        End Property

        ''' <summary>
        ''' No conversion takes place. Setting uStrength to 650 also makes Strength and engStrength
        ''' 650.
        ''' </summary>
        Public Property uStrength As Double Implements IAmAnAPE_Layer.uStrength
            Get
                Return Strength
            End Get
            Set(value As Double)
                Strength = value
            End Set
        End Property

        ''' <summary>
        ''' Same stored value as uStrength, so callers that expect either unit system get identical
        ''' numbers.
        ''' </summary>
        Public Property engStrength As Double Implements IAmAnAPE_Layer.engStrength
            Get
                Return Strength
            End Get
            Set(value As Double)
                Strength = value
            End Set
        End Property

        ''' <summary>
        ''' The six private K properties map the APE interface's members onto the base layer's
        ''' members of the same names. They are reached only through IAmAnAPE_Layer and store
        ''' nothing of their own.
        ''' </summary>
        Private Property APE_EffectiveK As Double Implements IAmAnAPE_Layer.EffectiveK
            Get
                Return EffectiveK
            End Get
            Set(value As Double)
                EffectiveK = value
            End Set
        End Property

        Private Property APE_uEffectiveK As Double Implements IAmAnAPE_Layer.uEffectiveK
            Get
                Return uEffectiveK
            End Get
            Set(value As Double)
                uEffectiveK = value
            End Set
        End Property

        Private Property APE_engEffectiveK As Double Implements IAmAnAPE_Layer.engEffectiveK
            Get
                Return engEffectiveK
            End Get
            Set(value As Double)
                engEffectiveK = value
            End Set
        End Property

        Private Property APE_FrostEffectiveK As Double Implements IAmAnAPE_Layer.FrostEffectiveK
            Get
                Return FrostEffectiveK
            End Get
            Set(value As Double)
                FrostEffectiveK = value
            End Set
        End Property

        Private Property APE_uFrostEffectiveK As Double Implements IAmAnAPE_Layer.uFrostEffectiveK
            Get
                Return uFrostEffectiveK
            End Get
            Set(value As Double)
                uFrostEffectiveK = value
            End Set
        End Property

        Private Property APE_engFrostEffectiveK As Double Implements IAmAnAPE_Layer.engFrostEffectiveK
            Get
                Return engFrostEffectiveK
            End Get
            Set(value As Double)
                engFrostEffectiveK = value
            End Set
        End Property

        ''' <summary>
        ''' Not stored on the row. The owning layer set calculates it for this layer each time it is
        ''' read, so a change elsewhere in the set shows up on the next read.
        ''' </summary>
        Public ReadOnly Property EquivalentPCCThickness As Double Implements IAmAnAPE_Layer.EquivalentPCCThickness
            Get
                Return Owner.EquivalentPCCThicknessForLayer(Me)
            End Get
        End Property

        Public ReadOnly Property engEquivalentPCCThickness As Double Implements IAmAnAPE_Layer.engEquivalentPCCThickness
            Get
                Return Owner.engEquivalentPCCThicknessForLayer(Me)
            End Get
        End Property

        Public ReadOnly Property uEquivalentPCCThickness As Double Implements IAmAnAPE_Layer.uEquivalentPCCThickness
            Get
                Return Owner.uEquivalentPCCThicknessForLayer(Me)
            End Get
        End Property

        ''' <summary>
        ''' Also calculated by the owning layer set for this layer on each read. The eng and u forms
        ''' ask the owner through their own methods.
        ''' </summary>
        Public ReadOnly Property WeightedPCCFlexStrength As Double Implements IAmAnAPE_Layer.WeightedPCCFlexStrength
            Get
                Return Owner.WeightedPCCFlexStrengthForLayer(Me)
            End Get
        End Property

        Public ReadOnly Property engWeightedPCCFlexStrength As Double Implements IAmAnAPE_Layer.engWeightedPCCFlexStrength
            Get
                Return Owner.engWeightedPCCFlexStrengthForLayer(Me)
            End Get
        End Property

        Public ReadOnly Property uWeightedPCCFlexStrength As Double Implements IAmAnAPE_Layer.uWeightedPCCFlexStrength
            Get
                Return Owner.uWeightedPCCFlexStrengthForLayer(Me)
            End Get
        End Property

    End Class

End Namespace
