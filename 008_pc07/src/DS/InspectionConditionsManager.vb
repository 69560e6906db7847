' Links feature data records to inspection records and writes, deletes and checks condition
' measure values for those inspections, with all database work going through the data adapter
' passed to the constructor. Most public methods first resolve the record's section ID, then pick
' the first inspection of that section dated within 30 days of the record's default date. They
' then create or update a non-PCI inspection through the adapter, and when a new inspection is
' created its ID is stored on the record and the record is saved. Two numeric calculations are
' handed to external routines, and their errors are logged and rethrown.
Imports SMS04.ApplicationAddIns

Namespace DS
    Public Class InspectionConditionsManager
        Implements pcToolsCore.IManageInspectionConditions
        ''' <summary>
        ''' Adapter used for every query, update and inspection creation in this class; it is not
        ''' checked for Nothing, so a missing adapter fails on first use.
        ''' </summary>
        Private mDataAdapter As SMS04AddIn.ORMapping.IUpdateData

        Public Sub New(ByVal DataAdapter As SMS04AddIn.ORMapping.IUpdateData)
            mDataAdapter = DataAdapter
        End Sub

        ''' <summary>
        ''' The inputs and the three output variables go straight to the external routine, which
        ''' fills the outputs; nothing is validated or converted here.
        ''' </summary>
        Public Sub CalculateCbCrSCI(ByRef InPCI As Double, ByRef InPercentLoadDistress As Double, ByRef OutCb As Double, ByRef OutCr As Double, ByRef OutSCI As Double) Implements pcToolsCore.IManageInspectionConditions.CalculateCbCrSCI
            Try
                WelleRia.pcFORTRAN.RTNs.P7EMCALCULATECBCRSCI(InPCI, InPercentLoadDistress, OutCb, OutCr, OutSCI)
            Catch e As Exception
                ' Errors are logged and then rethrown, so the caller does not use the ByRef outputs
                ' as valid results.
                WelleRia.Logging.LogError(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, e)
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Same pattern as CalculateCbCrSCI: on failure the error is logged under the class and
        ''' method name, then rethrown.
        ''' </summary>
        Public Sub CalculateCbCr(ByRef InSCI As Double, ByRef OutCb As Double, ByRef OutCr As Double) Implements pcToolsCore.IManageInspectionConditions.CalculateCbCr
            Try
                WelleRia.pcFORTRAN.RTNs.P7EMCALCULATECBCR(InSCI, OutCb, OutCr)
            Catch e As Exception
                WelleRia.Logging.LogError(System.Reflection.MethodBase.GetCurrentMethod.ReflectedType.FullName & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, e)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Uses the record's DefaultDate as the inspection date, so the date written is the same
        ''' one the 30-day lookup matches against; FDR must not be Nothing because DefaultDate is
        ''' read before any lookup.
        ''' </summary>
        Public Function PostConditions(FDR As pcToolsCore.IFeatureDataRecord,
                                       ConditionValues As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))) As String Implements pcToolsCore.IManageInspectionConditions.PostConditions
            Return PostConditions(FDR.DefaultDate, FDR, ConditionValues)
        End Function

        ''' <summary>
        ''' Returns the matched or newly created inspection ID, or an empty string when no section
        ''' ID could be found (record is Nothing, ad hoc, or has no location ID).
        ''' </summary>
        Public Function PostConditions(InspectionDate As Date,
                               FDRObject As pcToolsCore.IFeatureDataRecord,
                                      ConditionValues As System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))) As String Implements pcToolsCore.IManageInspectionConditions.PostConditions
            Dim UID_SUniqueID As String = ""
            Dim UID_INSPUniqueID As String = ""

            GetFDRSectionAndInspectionUIDs(FDRObject, UID_SUniqueID, UID_INSPUniqueID)

            ' Three cases: no section, so nothing is written; section but no matching inspection,
            ' so one is created; matching inspection, so it is updated.
            If UID_INSPUniqueID = "" Then
                If UID_SUniqueID = "" Then
                    'Use the fact that this is blank as our error flag.
                    'Although, if the code did what it is supposed to in regards to old data
                    'then this should not be an issue.
                Else
                    ' The two zeros are passed through to the adapter unchanged; the returned ID
                    ' is saved on the record and becomes this method's result.
                    UID_INSPUniqueID = mDataAdapter.CreateOrUpdateNonPCIInspection(UID_SUniqueID, InspectionDate, ConditionValues, 0, 0)
                    UpdateFDR(FDRObject, UID_INSPUniqueID)
                End If
            Else
                ' When an inspection already matches, any ConditionValues are written and the
                ' inspection's other-condition flag is set. The row lookup assumes the matched ID
                ' still exists.
                If ConditionValues IsNot Nothing AndAlso ConditionValues.Count > 0 Then
                    ' The adapter's returned ID is ignored here, so the method returns the ID
                    ' found by the date lookup; the adapter receives InspectionDate, which may
                    ' differ from the matched inspection's date by up to 29 days.
                    mDataAdapter.CreateOrUpdateNonPCIInspection(UID_SUniqueID, InspectionDate, ConditionValues, 0, 0)
                End If
                ' Single quotes are doubled so the ID stays inside the SQL string literal.
                Dim DS As System.Data.DataSet = mDataAdapter.OpenPAVERDataset("SELECT * FROM Inspections WHERE UID_INSPUniqueID = '" & Replace(UID_INSPUniqueID, "'", "''") & "'")
                VerifyNonDistress(DS, DS.Tables(0).Rows(0))
            End If

            Return UID_INSPUniqueID
        End Function

        ''' <summary>
        ''' Passing an empty list means no condition values are written: an existing inspection only
        ''' gets its flag set, otherwise a new inspection with no conditions is created and linked
        ''' to the record.
        ''' </summary>
        Public Function ConfirmOrCreateInspection(InspectionDate As Date, FDR As pcToolsCore.IFeatureDataRecord) As String Implements pcToolsCore.IManageInspectionConditions.ConfirmOrCreateInspection
            Return PostConditions(InspectionDate, FDR, New List(Of KeyValuePair(Of String, String))())
        End Function
        ''' <summary>
        ''' FDR must also implement ISaveChanges, or the CType cast throws InvalidCastException
        ''' before anything is saved.
        ''' </summary>
        Private Sub UpdateFDR(FDR As pcToolsCore.IFeatureDataRecord, ByVal UID_INSPUniqueID As String)
            FDR.SYS_FDRInspectionUID = UID_INSPUniqueID
            CType(FDR, SMS04AddIn.ORMapping.ISaveChanges).SaveChanges()
        End Sub
        ''' <summary>
        ''' Writes back only when the flag is not already true, so an inspection that is already
        ''' flagged costs no update.
        ''' </summary>
        Private Sub VerifyNonDistress(ByVal DS As System.Data.DataSet, row As System.Data.DataRow)
            If Not AllowNull.BooleanValue(row("SYS_OtherCondInspection")) Then
                row("SYS_OtherCondInspection") = True
                mDataAdapter.UpdateTableData(DS, "", "Inspections", "UID_INSPUniqueID")
            End If
        End Sub

        Public Sub CreateRequiredPCASEMeasures() Implements pcToolsCore.IManageInspectionConditions.CreateRequiredPCASEMeasures
            mDataAdapter.CreateAdditionalMeasures()
        End Sub

        ''' <summary>
        ''' Does nothing when the record has no inspection within 30 days of its default date.
        ''' </summary>
        Public Sub DeleteConditionMeasureValue(ByVal FDRObject As pcToolsCore.IFeatureDataRecord, UID_Measure As String) Implements pcToolsCore.IManageInspectionConditions.DeleteConditionMeasureValue
            Dim UID_SUniqueID As String = ""
            Dim UID_InspUniqueID As String = ""
            GetFDRSectionAndInspectionUIDs(FDRObject, UID_SUniqueID, UID_InspUniqueID)
            If UID_InspUniqueID <> "" Then
                deleteOneMeasure(UID_SUniqueID, UID_InspUniqueID, UID_Measure)
            End If
        End Sub
        ''' <summary>
        ''' Removes only the first Conditions row returned for the inspection and measure, then
        ''' calls the adapter with an empty condition list for the section at the inspection's
        ''' stored date; if no row exists, no update happens.
        ''' </summary>
        Private Sub deleteOneMeasure(UID_SUniqueID As String, UID_InspUniqueID As String, UID_Measure As String)
            Dim CondDS As System.Data.DataSet
            CondDS = GetConditions(UID_InspUniqueID, UID_Measure)
            If CondDS.Tables(0).Rows.Count > 0 Then
                ' Delete only marks the row; the UpdateTableData call below pushes the deletion
                ' using UID_CUniqueID as the key.
                CondDS.Tables(0).Rows(0).Delete()
                mDataAdapter.UpdateTableData(CondDS, "", "Conditions", "UID_CUniqueID")
                ' Rows(0) assumes the inspection row still exists; a missing row throws here,
                ' after the condition has already been deleted.
                Dim dtmDate As Date = AllowNull.DateValue(mDataAdapter.OpenPAVERDataset("SELECT * FROM Inspections WHERE UID_INSPUniqueID = '" & Replace(UID_InspUniqueID, "'", "''") & "'").Tables(0).Rows(0)("DATE"))
                mDataAdapter.CreateOrUpdateNonPCIInspection(UID_SUniqueID, dtmDate, New System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))(), 0, 0)
            End If
        End Sub

        ''' <summary>
        ''' The section and inspection lookup runs once, and each measure ID is then deleted on its
        ''' own, so every deleted measure triggers a separate date read and adapter call.
        ''' </summary>
        Public Sub DeleteConditionMeasureValues(ByVal FDR As pcToolsCore.IFeatureDataRecord, ByVal measureUIDs As System.Collections.Generic.IList(Of String)) Implements pcToolsCore.IManageInspectionConditions.DeleteConditionMeasureValues
            Dim UID_SUniqueID As String = ""
            Dim UID_INSPUniqueID As String = ""
            GetFDRSectionAndInspectionUIDs(FDR, UID_SUniqueID, UID_INSPUniqueID)
            If UID_INSPUniqueID <> "" Then
                For Each uid As String In measureUIDs
                    deleteOneMeasure(UID_SUniqueID, UID_INSPUniqueID, uid)
                Next
            End If
        End Sub

        ''' <summary>
        ''' With no measure ID the query returns every condition of the inspection; with one it
        ''' narrows to that measure.
        ''' </summary>
        Private Function GetConditions(ByVal UID_INSPUniqueID As String, Optional ByVal UID_Measure As String = "") As System.Data.DataSet
            Dim SQLStatement As String = "SELECT * FROM Conditions WHERE UID_CINSPUniqueID = '" & Replace(UID_INSPUniqueID, "'", "''") & "'"
            If UID_Measure <> "" Then SQLStatement += " AND UID_CMeasureUniqueID = '" & Replace(UID_Measure, "'", "''") & "'"
            Return mDataAdapter.OpenDataset(SQLStatement)
        End Function
        ''' <summary>
        ''' Both outputs are cleared first, so a Nothing or ad hoc record yields two empty strings.
        ''' The section ID is still returned when no inspection matches, which callers use to decide
        ''' whether to create one.
        ''' </summary>
        Private Sub GetFDRSectionAndInspectionUIDs(ByVal FDRObject As pcToolsCore.IFeatureDataRecord,
            ByRef UID_SUniqueID As String, ByRef UID_INSPUniqueID As String)
            Dim SQLStatement As String
            UID_SUniqueID = ""
            UID_INSPUniqueID = ""
            If Not FDRObject Is Nothing Then
                If Not FDRObject.AdHoc Then
                    Dim InspectionDS As System.Data.DataSet

                    'Get the section and inspection information for the FDR object.
                    UID_SUniqueID = FDRObject.UID_LocationUniqueID
                    If Not String.IsNullOrEmpty(UID_SUniqueID) Then
                        SQLStatement = "SELECT * FROM Inspections WHERE UID_INSPSUniqueID = '" & Replace(UID_SUniqueID, "'", "''") & "'"
                        InspectionDS = mDataAdapter.OpenDataset(SQLStatement)
                        If InspectionDS.Tables(0).Rows.Count = 0 Then
                        Else
                            For Each Inspectionrow As System.Data.DataRow In InspectionDS.Tables(0).Rows
                                'Match the date identified in the defects summary report.
                                Dim strDate As Date = AllowNull.DateValue(Inspectionrow("Date"))
                                ' Day difference in either direction: an inspection 24 days before
                                ' or after the default date matches, one exactly 30 days away does
                                ' not. Only the first matching row in query order is used.
                                If Math.Abs(DateDiff(DateInterval.Day, strDate, FDRObject.DefaultDate)) < 30 Then
                                    UID_INSPUniqueID = AllowNull.StringValue(Inspectionrow("UID_InspUniqueID"))
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If
            'return with the inspection information.
        End Sub

        ''' <summary>
        ''' The Double is boxed into the Object parameter of the shared routine below.
        ''' </summary>
        Public Sub AddOrUpdateConditionMeasure(ByVal FDR As pcToolsCore.IFeatureDataRecord,
                                     ByVal InspectionDate As Date,
                                     ByVal UID_Measure As String,
                                     ByVal MeasureValue As Double) Implements pcToolsCore.IManageInspectionConditions.AddOrUpdateConditionMeasure
            AddOrUpdateConditionMeasureInternal(FDR, InspectionDate, UID_Measure, MeasureValue)
        End Sub

        ''' <summary>
        ''' MeasureValue.ToString() produces the stored text, so a Double is formatted with the
        ''' current culture, and a Nothing value throws NullReferenceException.
        ''' </summary>
        Private Sub AddOrUpdateConditionMeasureInternal(ByVal FDRObject As pcToolsCore.IFeatureDataRecord,
                                     ByVal InspectionDate As Date,
                                     ByVal UID_Measure As String,
                                     ByVal MeasureValue As Object)
            Dim UID_SUniqueID As String = ""
            Dim UID_INSPUniqueID As String = ""

            GetFDRSectionAndInspectionUIDs(FDRObject, UID_SUniqueID, UID_INSPUniqueID)

            ' Without a section ID nothing is written and the record is left unchanged.
            If UID_SUniqueID <> "" Then
                'Update the condition data
                Dim NewInspectionUID As String = ""
                Dim ConditionList As New System.Collections.Generic.List(Of System.Collections.Generic.KeyValuePair(Of String, String))
                ConditionList.Add(New System.Collections.Generic.KeyValuePair(Of String, String)(UID_Measure, MeasureValue.ToString()))
                NewInspectionUID = mDataAdapter.CreateOrUpdateNonPCIInspection(UID_SUniqueID, InspectionDate, ConditionList, 0, 0)
                ' True only when no inspection matched beforehand and the adapter returned a
                ' non-empty ID; a matched inspection leaves the record's stored ID as it is.
                If UID_INSPUniqueID = "" AndAlso Not UID_INSPUniqueID = NewInspectionUID Then
                    UpdateFDR(FDRObject, NewInspectionUID)
                End If
            End If
        End Sub
        Public Sub AddOrUpdateConditionMeasure(ByVal FDR As pcToolsCore.IFeatureDataRecord,
                             ByVal InspectionDate As Date,
                             ByVal UID_Measure As String,
                             ByVal MeasureValue As String) Implements pcToolsCore.IManageInspectionConditions.AddOrUpdateConditionMeasure
            AddOrUpdateConditionMeasureInternal(FDR, InspectionDate, UID_Measure, MeasureValue)
        End Sub
        ''' <summary>
        ''' Keys not named in the cases below are skipped. Each handled key causes its own lookup
        ''' and adapter call, so N keys mean N separate inspection updates.
        ''' </summary>
        Public Sub AddOrUpdateConditionsForLEEPandAPE(ByVal FDR As pcToolsCore.IFeatureDataRecord,
                                     ByVal InspectionDate As Date,
                                     ByVal ConditionValues As Dictionary(Of String, Object)) Implements pcToolsCore.IManageInspectionConditions.AddOrUpdateConditionsForLEEPandAPE
            For Each cond As String In ConditionValues.Keys
                Select Case cond
                    Case "subgradecategory", "PCNString", "PCNStringFrost", "ACNString", "ACNStringFrost"
                        ' CStr sends these keys through the String overload.
                        Dim value As String = CStr(ConditionValues(cond))
                        AddOrUpdateConditionMeasure(FDR, InspectionDate, cond, value)
                    Case "ACNPCN", "ACNPCNFrost", "AllowablePasses", "AllowablePassesFrost"
                        'These should all calculate as doubles.
                        Dim value As Double = CDbl(ConditionValues(cond))
                        AddOrUpdateConditionMeasure(FDR, InspectionDate, cond, value)
                    Case "AGL", "AGLFrost"
                        'These should all deal with masses.
                        Dim value As SMS04AddIn.ORMapping.Mass = CType(ConditionValues(cond), SMS04AddIn.ORMapping.Mass)
                        ' Masses are stored as pounds through the Double overload.
                        AddOrUpdateConditionMeasure(FDR, InspectionDate, cond, value.PoundsAvoirdupois)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' True only when an inspection dated within 30 days of the record's default date exists
        ''' for its section; a Nothing or ad hoc record gives False.
        ''' </summary>
        Public Function SectionInspectionExists(ByVal FDRObject As pcToolsCore.IFeatureDataRecord) As Boolean Implements pcToolsCore.IManageInspectionConditions.SectionInspectionExists
            Dim UID_SUniqueID As String = ""
            Dim UID_INSPUniqueID As String = ""

            GetFDRSectionAndInspectionUIDs(FDRObject, UID_SUniqueID, UID_INSPUniqueID)

            If UID_INSPUniqueID <> "" Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Checks the Measures table for the given ID; any number of matching rows above zero
        ''' counts as present.
        ''' </summary>
        Public Function RequiredConditionMeasureExists(UID_Measure As String) As Boolean Implements pcToolsCore.IManageInspectionConditions.RequiredConditionMeasureExists
            Dim Sqlstatement As String = "SELECT * FROM Measures WHERE UID_MeasureUniqueID = '" & Replace(UID_Measure, "'", "''") & "'"
            Dim ds As System.Data.DataSet = mDataAdapter.OpenPAVERDataset(Sqlstatement)
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' The query returns the ACNPCN measure only when it is not selected, so nothing changes if
        ''' it is already selected or missing; only the first returned row is set.
        ''' </summary>
        Public Sub CheckACNPCNSelected() Implements pcToolsCore.IManageInspectionConditions.CheckACNPCNSelected
            Dim Sqlstatement As String = "SELECT * FROM Measures WHERE UID_MeasureUniqueID = 'ACNPCN' AND SYS_Selected = 0"
            Dim ds As System.Data.DataSet = mDataAdapter.OpenPAVERDataset(Sqlstatement)
            Dim TDR As System.Data.DataTable = ds.Tables(0)
            If TDR.Rows.Count > 0 Then
                TDR.Rows(0)("SYS_Selected") = True
                mDataAdapter.UpdateTableData(ds, "", "Measures", "UID_MeasureUniqueID")
            End If
        End Sub

        ''' <summary>
        ''' Returns False when no inspection matches by date; otherwise True when at least one
        ''' Conditions row exists for that inspection and measure.
        ''' </summary>
        Public Function ConditionMeasureExistsForLocation(ByVal FDRObject As pcToolsCore.IFeatureDataRecord, UID_Measure As String) As Boolean Implements pcToolsCore.IManageInspectionConditions.ConditionMeasureExistsForLocation
            Dim UID_SUniqueID As String = ""
            Dim UID_INSPUniqueID As String = ""

            GetFDRSectionAndInspectionUIDs(FDRObject, UID_SUniqueID, UID_INSPUniqueID)

            If UID_INSPUniqueID <> "" Then
                Dim CondDS As System.Data.DataSet
                CondDS = GetConditions(UID_INSPUniqueID, UID_Measure)
                If CondDS.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
