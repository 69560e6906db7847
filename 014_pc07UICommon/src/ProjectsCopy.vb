''' <summary>
''' A dialog form that gathers options for copying a project, set up by the constructor either for
''' evaluation copies or for whole-project copies. The caller reads the choices through the
''' read-only properties after the form closes, and checks OkSelected to tell OK from cancel.
''' Section-dependent options are enabled only while chkIncludeSections is checked, and
''' chkUpdateSettings can be enabled only for historical use with APE or LEEP checked.
''' </summary>
Public Class ProjectsCopy

    Private ReadOnly mHistorical As Boolean

    Sub New(ByVal ForEvaluations As Boolean, Optional ByVal isHistorical As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        chkTrafficPatterns.Checked = True
        chkClimate.Checked = True
        ' This must be set before chkAPE and chkLEEP are checked below, because any change to them
        ' runs chkAPE_CheckedChanged, which reads mHistorical.
        mHistorical = isHistorical
        If ForEvaluations Then 'If the form is being used for eval. copy
            chkIncludeSections.Checked = True
            chkUpdateSettings.Visible = isHistorical
            ' If chkAPE or chkLEEP actually changes state below, the handler may re-enable this
            ' box when isHistorical is True.
            chkUpdateSettings.Enabled = False
            chkUpdateSettings.Checked = False
            chkAPE.Checked = True
            chkLEEP.Checked = True
        Else 'otherwise must be for project
            grpOptions.Visible = False
            chkUpdateSettings.Visible = False
            chkUpdateSettings.Checked = False
            lblProjName.Text = "New project name"
            lblDate.Text = "Date for copied project"
            Me.Text = "Copy a previous project"
            chkIncludeSections.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' This is set only by cmdOK; closing by Cancel or the window frame leaves it False.
    ''' </summary>
    Public Property OkSelected As Boolean = False
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Syncs the group once at load, because the CheckedChanged handler runs only when the
        ' state changes.
        If chkIncludeSections.Checked Then
            grpEvaluations_Tests.Enabled = True
        Else
            grpEvaluations_Tests.Enabled = False
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            Me.Close()
        End Sub

        'Public Read-only properties
        Public ReadOnly Property NewName() As String
            Get
                Return txtProjName.Text
            End Get
        End Property

        Public ReadOnly Property NewDate() As Date
            Get
                Return dtpDefaultDate.Value
            End Get
        End Property

        Public ReadOnly Property CopyTraffic() As Boolean
            Get
                Return chkTrafficPatterns.Checked
            End Get
        End Property

        Public ReadOnly Property CopySections() As Boolean
            Get
                Return chkIncludeSections.Checked
            End Get
        End Property

        Public ReadOnly Property copyAPE() As Boolean
            Get
                ' Sub-options count only while sections are included. For example, with chkAPE
                ' checked but chkIncludeSections unchecked, this returns False.
                Return CopySections And chkAPE.Checked
            End Get
        End Property

        Public ReadOnly Property copyDCP() As Boolean
            Get
                Return CopySections And chkDCP.Checked
            End Get
        End Property

        Public ReadOnly Property copyLEEP() As Boolean
            Get
                Return CopySections And chkLEEP.Checked
            End Get
        End Property

        Public ReadOnly Property copyClimate() As Boolean
            Get
                Return CopySections And chkClimate.Checked
            End Get
        End Property

        Public ReadOnly Property UpdateEvaluationSettings() As Boolean
            Get
                Return chkUpdateSettings.Checked
            End Get
        End Property
        Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

            OkSelected = True
            Close()
        End Sub

        Private Sub chkIncludeSections_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSections.CheckedChanged
            grpEvaluations_Tests.Enabled = chkIncludeSections.Checked

            If chkIncludeSections.Checked = False Then
                ' Clearing these raises chkAPE_CheckedChanged, which also disables
                ' chkUpdateSettings.
                chkAPE.Checked = False
                chkLEEP.Checked = False
                chkUpdateSettings.Checked = False
            End If

        End Sub

        Private Sub chkAPE_CheckedChanged(sender As Object, e As EventArgs) Handles chkAPE.CheckedChanged, chkLEEP.CheckedChanged
            ' For example, with APE checked, LEEP unchecked and mHistorical False, Enable is
            ' False, so chkUpdateSettings is disabled and cleared.
            Dim Enable As Boolean = (chkAPE.Checked Or chkLEEP.Checked) And mHistorical
            chkUpdateSettings.Enabled = Enable

            If Enable = False Then
                chkUpdateSettings.Checked = False
            End If

        End Sub
    End Class
