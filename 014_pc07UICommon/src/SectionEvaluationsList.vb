' Controls a grid of sections with buttons that tick one selection column on every row and a
' button that closes the hosting form. The user profile flags decide which column buttons show,
' and the data context decides whether the add-section buttons and their label show. All four
' column buttons go through SetColumnValues, which raises a public flag while it writes cells.
Option Strict On
Option Explicit On
Imports pc07.DS

Public Class SectionEvaluationsList
    ''' <summary>
    ''' True only while SetColumnValues is writing cells.
    ''' </summary>
    Public bulkChangeInProgress As Boolean = False
    Private mCurrentReadonlyStateFromParent As Boolean = False

    Public Sub SetVisibleAndEnabled(ByVal DataContext As IAmDaldaraDataContext)
        cmdAllAPE.Visible = DataContext.UserProfile.UseAPE
        cmdAllLEEP.Visible = DataContext.UserProfile.UseLEEP
        cmdAllPPD.Visible = DataContext.UserProfile.UsePPD
        cmdAllCoreLog.Visible = DataContext.UserProfile.UseCoreLog
        Dim WhetherToShow As Boolean = DataContext.RespondToDesktopSelectionsAllowed
        lblWhichSections.Visible = WhetherToShow
        cmdAddAllSections.Visible = WhetherToShow
        cmdAddUsingQueryTool.Visible = WhetherToShow
    End Sub

    Private Sub SetColumnValues(ColumnName As String, Value As Boolean)
        Try
            bulkChangeInProgress = True
            For Each dgvRow As DataGridViewRow In grdSections.Rows
                ' Read-only cells keep their value, and a grid with no rows changes nothing.
                If dgvRow.Cells(ColumnName).ReadOnly Then Continue For
                dgvRow.Cells(ColumnName).Value = Value
            Next
            bulkChangeInProgress = False
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdAllAPE_Click(sender As Object, e As EventArgs) Handles cmdAllAPE.Click
        SetColumnValues("SYS_FDRAPESelected", True)
    End Sub

    Private Sub cmdAllLEEP_Click(sender As Object, e As EventArgs) Handles cmdAllLEEP.Click
        SetColumnValues("SYS_FDRLEEPSelected", True)
    End Sub
    Private Sub cmdAllCoreLog_Click(sender As Object, e As EventArgs) Handles cmdAllCoreLog.Click
        SetColumnValues("SYS_FDRCoreLogSelected", True)
    End Sub
    Private Sub cmdAllPPD_Click(sender As Object, e As EventArgs) Handles cmdAllPPD.Click
        SetColumnValues("SYS_FDRPPDSelected", True)
    End Sub

    Private Sub CmdCloseSectionEval_Click(sender As Object, e As EventArgs) Handles cmdCloseSectionEval.Click
        ' Closes the form that hosts this control, not just the control.
        Me.ParentForm.Close()
    End Sub
End Class
