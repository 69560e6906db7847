Imports SMS04AddIn.ORMapping

Namespace DS
    ''' <summary>
    ''' The data adapter of a traffic pattern rebuilt from its serialized copy: it answers the unit
    ''' selection and the preferences of the adapter it wraps, and holds no data of its own, so the
    ''' copy is never read from or written to the database.
    ''' </summary>
    Public Class UnitsOnlyDataAdapter
        Implements IUpdateData

        Private ReadOnly mUnits As IUpdateData

        Public Sub New(Units As IUpdateData)
            mUnits = Units
        End Sub

        Public ReadOnly Property IsEnglishUnitsUser As Boolean Implements IManageUnitsUserSelection.IsEnglishUnitsUser
            Get
                Return mUnits.IsEnglishUnitsUser
            End Get
        End Property

        Default Public Property Preference(Name As String) As String Implements IUpdateData.Preference
            Get
                Return mUnits.Preference(Name)
            End Get
            Set(value As String)
                mUnits.Preference(Name) = value
            End Set
        End Property

        Public Sub UpdateTableData(DS As DataSet, ItemUID As String, TableName As String, UIDFieldName As String) Implements IUpdateData.UpdateTableData
            Throw New NotSupportedException("A deserialized traffic pattern is not saved.")
        End Sub

        ''' <summary>A collection of the copy starts from one empty table: its items come from the copy alone.</summary>
        Public Function OpenDataset(SQL As String) As DataSet Implements IUpdateData.OpenDataset
            Dim DS As New DataSet
            DS.Tables.Add()
            Return DS
        End Function

        Public Function OpenPAVERDataset(SQL As String) As DataSet Implements IUpdateData.OpenPAVERDataset
            Throw New NotSupportedException("A deserialized traffic pattern reads no data.")
        End Function

        Public Function CreateOrUpdateNonPCIInspection(SUniqueID As String, InspectionDate As Date, ConditionValues As List(Of KeyValuePair(Of String, String)), Optional DaysBefore As Integer = 0, Optional DaysAfter As Integer = 0) As String Implements IUpdateData.CreateOrUpdateNonPCIInspection
            Throw New NotSupportedException("A deserialized traffic pattern has no inspections.")
        End Function

        Public Sub CreateAdditionalMeasures() Implements IUpdateData.CreateAdditionalMeasures
        End Sub
    End Class
End Namespace
