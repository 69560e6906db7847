' Shows a modal grid of candidate sections and turns the rows the user picks into feature data
' records. GetFDRs calls GetFDRUIDs, which creates the form, copies the filter options into its
' fields, fills the grid with LoadFDRs, shows the dialog and, unless it was cancelled, returns
' SelectedRows along with the typed layerset name. The options must be set before LoadFDRs runs,
' because it passes them to SectionSelectionData. GetFDRs then resolves each returned row to a
' record while reporting progress.
Imports pc07.DS
Imports pcToolsCore
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.UI

Public Class Section_SelectForLayerset
    Private mOkPressed As Boolean = False
    Private mProject As IAmDaldaraProject
    Private mDataContext As IAmDaldaraDataContext
    Private mAllowDuplicates As Boolean
    Private mAvoidthisItem As String
    Private mAllowUnsurfaced As Boolean
    Private mAllowUnassigned As Boolean
    Private Property IncludeAPE As Boolean
    Private Property IncludeLEEP As Boolean

    ''' <summary>
    ''' Builds the list eagerly, so it stays valid after the form is disposed. Rows with a negative
    ''' DataIndex have no data behind them and are skipped. Each remaining row is mapped back to its
    ''' DataRow through its DataRowView.
    ''' </summary>
    Public ReadOnly Property SelectedRows As IEnumerable(Of DataRow)
        Get
            Dim retv As New List(Of DataRow)
            For Each row As C1.Win.C1FlexGrid.Row In grdItems.Rows.Selected
                If row.DataIndex >= 0 Then retv.Add(CType(row.DataSource, DataRowView).Row)
            Next
            Return retv
        End Get
    End Property

    Public Overloads Shared Function GetFDRs(ByRef LayersetName As String,
                                             Project As IAmDaldaraProject,
                                             DataContext As IAmDaldaraDataContext,
                                             AllowDuplicates As Boolean,
                                             AllowUnassigned As Boolean,
                                             AllowUnsurfaced As Boolean,
                                             ShowNameField As Boolean,
                                             IncludeAPE As Boolean,
                                             IncludeLEEP As Boolean,
                                             parentForm As Form) As IEnumerable(Of IFeatureDataRecord)

        ' LayersetName is passed ByRef so the name typed in the dialog reaches the caller. On
        ' cancel it comes back unchanged with an empty row list.
        Dim Uids As IEnumerable(Of DataRow) = Section_SelectForLayerset.GetFDRUIDs(LayersetName,
                                                                                   Project,
                                                                                   DataContext,
                                                                                   AllowDuplicates,
                                                                                   AllowUnassigned,
                                                                                   "",
                                                                                   ShowNameField,
                                                                                   AllowUnsurfaced,
                                                                                   IncludeAPE,
                                                                                   IncludeLEEP)
        Dim pList As List(Of IFeatureDataRecord) = New List(Of IFeatureDataRecord)
        Dim j As Integer = 0
        ' Progress is reported before j is incremented. With 4 rows the reports are 0, 25, 50 and
        ' 75, never 100. When k is 0 the loop body never runs, so j / k is never evaluated.
        Dim k As Integer = Uids.Count
        Using bgw As New ProgressForAsync(parentForm, False)
            For Each row As DataRow In Uids
                bgw.Report(New Tuple(Of String, Integer)("Adding sections to evalution", CInt(Math.Round(j / k * 100, 0))))
                j += 1

                Dim uid As String = AllowNull.StringValue(row("UID_FDRUniqueID"))
                ' A row without a record UID is resolved through its location UID and PID instead.
                If uid = "" Then
                    Dim vUID_LOC As String = AllowNull.StringValue(row("UID_LocationUniqueID"))
                    Dim vPID As String = AllowNull.StringValue(row("PID"))
                    uid = Project.FeatureDataRecords.FeatureDataRecordUIDfromSectionUID(vUID_LOC, True, vPID)
                End If
                pList.Add(Project.FeatureDataRecords.Item(uid))
            Next
        End Using
        Return pList

    End Function

    Private Overloads Shared Function GetFDRUIDs(ByRef LayersetName As String, Project As IAmDaldaraProject, DataContext As IAmDaldaraDataContext, AllowDuplicates As Boolean,
                                                 AllowUnassigned As Boolean, AvoidthisItem As String, ShowNameField As Boolean, AllowUnsurfaced As Boolean,
                                                 IncludeAPE As Boolean, IncludeLEEP As Boolean) As IEnumerable(Of DataRow)

        Using frm As New Section_SelectForLayerset()
            frm.mProject = Project
            frm.mDataContext = DataContext
            frm.mAllowDuplicates = AllowDuplicates
            frm.mAvoidthisItem = AvoidthisItem
            frm.mAllowUnsurfaced = AllowUnsurfaced
            frm.mAllowUnassigned = AllowUnassigned
            frm.IncludeAPE = IncludeAPE
            frm.IncludeLEEP = IncludeLEEP
            ' The conditional-selection button only makes sense when APE or LEEP data is part of
            ' the selection set.
            frm.cmdSelectConditional.Visible = (IncludeAPE Or IncludeLEEP)

            frm.LoadFDRs()
            frm.cmdNewAdHoc.Visible = True
            frm.Text = "Select Section"
            frm.grpLayerModelName.Visible = ShowNameField
            frm.ShowDialog()

            ' ShowDialog also returns Cancel when the window is closed without pressing a button.
            If frm.DialogResult = DialogResult.Cancel Then
                Return New List(Of DataRow)
            End If

            LayersetName = frm.txtNewName.Text
            ' SelectedRows is read before the Using block disposes the form.
            Return frm.SelectedRows
        End Using

    End Function

    Private Sub LoadFDRs()
        ' Only the first table of the returned set feeds the grid.
        Dim ds As DataSet = mProject.SectionSelectionData(mAllowDuplicates, mAvoidthisItem, mAllowUnsurfaced, mAllowUnassigned, IncludeAPE, IncludeLEEP)
        grdItems.AutoGenerateColumns = True

        grdItems.DataSource = ds.Tables(0)

        ' Columns whose names start with SYS or UID, in any case, are hidden but stay in the data.
        ' GetFDRs and cmdNewAdHoc_Click still read UID_FDRUniqueID from them.
        For Each col As C1.Win.C1FlexGrid.Column In grdItems.Cols
            Dim ColT As String = Microsoft.VisualBasic.Left(col.Name, 3).ToUpper
            If ColT = "SYS" Or ColT = "UID" Then
                col.Visible = False
            End If
            ' Every column first gets one equal star share. PID is then given five shares, for
            ' example 5 of 9 units when four other visible columns remain.
            col.StarWidth = "*"
        Next

        ' Column 0 is the grid's fixed row-header column.
        grdItems.Cols(0).Visible = False
        grdItems.Cols("PID").StarWidth = "5*"

    End Sub

    Private Sub cmdNewAdHoc_Click(sender As Object, e As EventArgs) Handles cmdNewAdHoc.Click
        ' Each new ad hoc record is saved and its UID collected. If any were added, the grid is
        ' reloaded so they appear. Exactly those rows are then selected, and the dialog is
        ' confirmed as if OK were pressed, so the caller receives only the new records.
        Dim faIds As List(Of IFeatureDataRecord) = AddEvaluationToProject.AddAdHocLocationToProject(mProject, mDataContext, mAllowUnsurfaced)
        Dim uids As New HashSet(Of String)
        For Each f As IFeatureDataRecord In faIds
            f.SaveChanges()
            uids.Add(f.UniqueID)
        Next

        If faIds.Count > 0 Then
            LoadFDRs()

            grdItems.BeginUpdate()

            For Each row As C1.Win.C1FlexGrid.Row In grdItems.Rows
                If row.DataIndex >= 0 Then
                    Dim v As String = row("UID_FDRUniqueID").ToString
                    If uids.Contains(v) Then
                        row.Selected = True
                    Else
                        row.Selected = False
                    End If
                End If
            Next

            grdItems.EndUpdate()
            cmdOk_Click(sender, New EventArgs)
        End If

    End Sub

    Private Sub cmdSelectAll_Click(sender As Object, e As EventArgs) Handles cmdSelectAll.Click

        SetSelection(True)

    End Sub

    Private Sub cmdSelectConditional_Click(sender As Object, e As EventArgs) Handles cmdSelectConditional.Click

        ' The first integer-typed column found in the grid drives the conditional selection.
        Dim vColumn As C1.Win.C1FlexGrid.Column = Nothing
        For Each col As C1.Win.C1FlexGrid.Column In grdItems.Cols
            If col.DataType Is GetType(Integer) Then
                vColumn = col
                Exit For
            End If
        Next

        If vColumn IsNot Nothing Then
            grdItems.BeginUpdate()
            For Each row As C1.Win.C1FlexGrid.Row In grdItems.Rows
                If row.DataIndex >= 0 Then
                    ' A value of 3 deselects the row, while 0 or a negative value selects it. Rows
                    ' with a positive count are left out.
                    If CInt(row(vColumn.SafeIndex)) > 0 Then
                        row.Selected = False
                    Else
                        row.Selected = True
                    End If

                End If
            Next
            grdItems.EndUpdate()
        End If

    End Sub

    Private Sub cmdSelectNone_Click(sender As Object, e As EventArgs) Handles cmdSelectNone.Click

        SetSelection(False)

    End Sub

    Private Sub SetSelection(selected As Boolean)
        grdItems.BeginUpdate()
        ' This loop also touches rows without data. SelectedRows filters those out.
        For Each row As C1.Win.C1FlexGrid.Row In grdItems.Rows
            row.Selected = selected
        Next
        grdItems.EndUpdate()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click

        ' DialogResult is set before Close so that GetFDRUIDs sees OK.
        Me.DialogResult = DialogResult.OK
        mOkPressed = True

        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.DialogResult = DialogResult.Cancel

        Me.Close()

    End Sub

    Private Sub grdItems_AfterSelChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdItems.AfterSelChange
        ' OK is enabled only while at least one row is selected.
        cmdOk.Enabled = (grdItems.Rows.Selected.Count > 0)
    End Sub

End Class
