Option Explicit On
Option Strict On


Namespace ApplicationAddIns.Schema

    Public NotInheritable Class EMSEvents
        Private Sub New()
        End Sub

        Public NotInheritable Class RequiredFields
            Private Sub New()
            End Sub
            '' ------------------- Required Events Fields ---------------------

            Public Const UniqueIDFieldName As String = "UID_EVTUniqueID"
            Public Const SYS_RelativePath As String = "SYS_RelativePath"

            Public Const UID_ItemUniqueID As String = "UID_ItemUniqueID"
            Public Const SYS_UTM_X As String = SMS04.ApplicationAddIns.Schema.SYS_FieldsForGPS.SYS_UTM_X
            Public Const SYS_UTM_Y As String = SMS04.ApplicationAddIns.Schema.SYS_FieldsForGPS.SYS_UTM_Y

        End Class
        Public NotInheritable Class OptionalFields
            Private Sub New()
            End Sub

            Public Shared Function AddOptionalFields(ByVal DS As DataSet) As DataSet
                Dim col As DataColumnCollection = DS.Tables(0).Columns
                col.Add(ThisRowFontColor, GetType(System.Drawing.Color))
                col.Add(ThisRowFillColor, GetType(System.Drawing.Color))
                col.Add(ThisRowSymbolSize, GetType(Integer))
                col.Add(ThisRowFontSize, GetType(Integer))
                col.Add(ThisRowPointStyle, GetType(Integer))
                Return DS
            End Function

            '' ------------------- Optional Event Fields ---------------------
            Public Const ThisRowFontColor As String = "ThisRowFontColor"

            Public Const ThisRowFillColor As String = "ThisRowFillColor"

            Public Const ThisRowSymbolSize As String = "ThisRowSymbolSize"

            Public Const ThisRowFontSize As String = "ThisRowFontSize"

            Public Const ThisRowPointStyle As String = "ThisRowPointStyle"

        End Class

        ''' <summary>
        ''' Used to dimension a dataset for loading ShowEvents type dialogs.
        ''' Thise are typically populated by code in the host.
        ''' </summary>
        ''' <param name="Tablename">The table name for the empty table</param>
        ''' <param name="TextOrPathFieldname">This is a general name field that typically holds assets file names or text 
        ''' strings to be displayed on map screens.
        ''' </param>
        ''' <returns>A DataSet with a single table, for hold values needed by SINGLRPF for showing and editing Events</returns>
        ''' <remarks>This function is handy, but cannot be guaranteed to reflect the current schema in the database without client code hint</remarks>
        Public Shared Function EmptyEventTableWithEssentialFields(Optional ByVal Tablename As String = "Events", Optional ByVal TextOrPathFieldname As String = RequiredFields.SYS_RelativePath) As DataSet
            Dim DS As DataSet = New DataSet

            Dim tbl As DataTable
            tbl = New DataTable(Tablename)

            With tbl.Columns
                .Add(RequiredFields.UniqueIDFieldName)
                .Add(RequiredFields.UID_ItemUniqueID)
                .Add(TextOrPathFieldname)
                .Add(SYS_FieldsForGPS.SYS_UTM_X, GetType(Double))
                .Add(SYS_FieldsForGPS.SYS_UTM_Y, GetType(Double))

            End With

            DS.Tables.Add(tbl)
            Return DS
        End Function
    End Class
End Namespace
