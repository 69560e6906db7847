' The form shows one project's on-the-fly PCI evaluations and lets the user create them, delete
' them and add frames to them. A controller holds the current project, evaluation, frame and frame
' filter, and every binding reads and writes them. The form helper registers a chain of bindings:
' the date combo registers the inspections grid, which registers the frame/distress view and the
' add-frame button. Picking a date sets the project, and picking a grid row sets the evaluation
' and notifies the other bindings. Creating an evaluation clicks Add Frame, and a new frame then
' clicks Add Distress, so one wizard-like sequence runs; closing the form saves pending changes.
Imports pc07.UI.Common.CalcPCIFormHelper
Imports pcToolsCore.FeatureName
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

Public Class CalcPCIController : Inherits pcFormControllerBase(Of SMS04AddIn.ORMapping.IDataContext)

    Friend ReadOnly Property EvaluationExists As Boolean
        Get
            Return Not IsNothing(PCIEvaluation)
        End Get
    End Property
    Friend ReadOnly Property FrameExists As Boolean
        Get
            ' Gates both auxiliary frame buttons on the inspections grid.
            Return EvaluationExists AndAlso PCIEvaluation.Frames.Items.Count > 0
        End Get
    End Property
    Friend ReadOnly Property DistressExists As Boolean
        Get
            Return EvaluationExists AndAlso PCIEvaluation.Distresses.Items.Count > 0
        End Get
    End Property
    ''' <summary>
    ''' Setting a new evaluation also clears the frame filter and selects that evaluation's first
    ''' frame, or Nothing if it has none.
    ''' </summary>
    Friend Property PCIEvaluation As ICalcPCI_Evaluation
        Get
            Return _PCIEvaluation
        End Get
        Set(value As ICalcPCI_Evaluation)
            _PCIEvaluation = value
            LimitToThisFrameUID = "" 'a frame filter of the evaluation shown before names none of this one's frames
            If IsNothing(value) Then
                PCIFrame = Nothing
            Else
                'set the frame to the first valid frame for this eval (or nothing if none exists)
                If value.Frames.Items.Count = 0 Then
                    PCIFrame = Nothing
                Else
                    ' The current frame therefore always belongs to the current evaluation after a
                    ' switch, never to the one shown before.
                    PCIFrame = value.Frames.Items(0)
                End If
            End If
        End Set
    End Property
    Friend Property PCIFrame As PCIFrame
        Get
            Return _PCIFrame
        End Get
        Set(value As PCIFrame)
            _PCIFrame = value
        End Set
    End Property
    Private _PCIEvaluation As ICalcPCI_Evaluation
    Private _PCIFrame As PCIFrame

    ''' <summary>
    ''' An empty string means no filter, so all frames are listed. The pick-frame button and a newly
    ''' added frame set it; the reset button and a change of evaluation clear it.
    ''' </summary>
    Friend LimitToThisFrameUID As String = ""

    ''' <summary>
    ''' The project is saved only when an evaluation is loaded and the project does not prevent
    ''' changes.
    ''' </summary>
    Public Overrides Sub SavePendingChanges()
        MyBase.SavePendingChanges()
        If EvaluationExists Then
            If Not Project.PreventChanges Then
                Project.SaveChanges()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The button is enabled first because Button.PerformClick raises no Click on a disabled
    ''' button. The dialogs use this to chain one step into the next, and a failing handler is
    ''' logged rather than thrown.
    ''' </summary>
    Friend Sub PerformClick(B As Button)
        Try
            B.Enabled = True
            B.PerformClick()
        Catch ex As Exception
            DataContext.LogError("problem with button: " & B.Name, ex)
        End Try
    End Sub
    Protected Overrides Sub OnProjectsListChanged(reloadList As Boolean, projectsModified As Boolean)
        Dim PD As ProjectDates = GetBinding(Of ProjectDates)()
        ' The refresh passes on whether the list itself must be reloaded or only the selection
        ' re-applied.
        If Not IsNothing(PD) Then PD.Refresh(reloadList)


    End Sub


End Class
Public Class CalcPCIFormHelper : Inherits SMS04AddIn.UI.BindingHelperForm(Of CalcPCIController, CalcPCI)
    Friend Sub New(Controller As CalcPCIController, Form As CalcPCI)
        MyBase.New(Controller, Form, "On the fly PCI", "contingency pci", Nothing)
        ' Adding the date combo starts the chain of bindings, since each binding's constructor
        ' registers the next ones.
        Controller.AddBinding(New ProjectDates(Controller, Form, Me))
    End Sub
    Friend Sub Start()
    End Sub

    Protected Overrides Sub OnClosing(e As ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' Pending changes are saved after the base close handling.
        controller.SavePendingChanges()
    End Sub
End Class
Friend Class ProjectDates : Inherits SMS04AddIn.UI.ComboBox(Of CalcPCIController, CalcPCI)

    Public Sub New(c As CalcPCIController, Form As UI.Common.CalcPCI, BindingBase As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, Form.cmbEvaluationDates, "Select evaluation date", "CalcPCIProjectDates", BindingBase)
        ' The grid is registered before Refresh, so it is already in place when Refresh's
        ' selection changes the project.
        controller.AddBinding(New Inspections(c, Form, Me))
        Refresh()
    End Sub
    Protected Overrides Sub OnSelectedIndexChanged()
        controller.Project = SelectedItem
    End Sub
    ''' <summary>
    ''' Selection priority is the shared evaluation project, then the controller's project if it is
    ''' in the list, then the combo's current item, then the last item, then none. For example, with
    ''' three projects and no project yet, the combo selects index 2, and the change handler makes
    ''' that the project.
    ''' </summary>
    Public Sub Refresh(Optional reloadList As Boolean = True)
        If reloadList Then
            ctl.Items.Clear()
            ctl.Items.AddRange(controller.DataContext.Projects.ProjectsForEvaluation.ToArray)
        End If
        If Not IsNothing(controller.DataContext.Projects.SharedEvaluationProject) Then
            ctl.SelectedItem = controller.DataContext.Projects.SharedEvaluationProject
        Else
            If IsNothing(controller.Project) OrElse Not ctl.Items.Contains(controller.Project) Then controller.Project = ctl.SelectedItem
            If Not IsNothing(controller.Project) Then
                ctl.SelectedItem = controller.Project
            Else
                If ctl.Items.Count > 0 Then
                    ctl.SelectedIndex = ctl.Items.Count - 1
                Else
                    ctl.SelectedIndex = -1
                End If
            End If
        End If
    End Sub
End Class
Public Class Inspections : Inherits SMS04AddIn.UI.C1FlexGridForListItems(Of CalcPCIController, CalcPCI, CalcPCIEvaluation)

    ''' <summary>
    ''' Reloading the grid and setting SelectedItem during creation raise selection events, and this
    ''' flag stops them from overwriting the controller's evaluation.
    ''' </summary>
    Private mCreateInProgress As Boolean = False
    Public Sub New(c As CalcPCIController, Form As UI.Common.CalcPCI, BindingBase As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, Form.grdInspections, "Manage Contingency PCI for locations", "contingency pci", True, BindingBase, Form.cmdNewPCI, Form.cmdEditEvaluation, Form.cmdDeleteFrame, Form.cmdDeletePCI, Form.cmdAllFrames, Form.cmdSelectFrame)
        controller.AddBinding(New FramesWithDistresses(c, Form, Me))
        controller.AddBinding(New AddNewFrame(c, Form, Me))
    End Sub
    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)
        ' A change reported by any other binding rebuilds the evaluation list.
        ReloadContingencyPCIs()
    End Sub

#Region "auxilary buttons"
    Protected Overrides Function AllowAux1() As Boolean
        Return controller.FrameExists
    End Function
    Protected Overrides Sub OnAux1_Click()
        '"click" on resetting frames button...
        controller.LimitToThisFrameUID = ""
        ' With the filter cleared, the reload lists every frame of the evaluation.
        controller.GetBinding(Of FramesWithDistresses)().ReloadDistresses()
    End Sub
    Protected Overrides Function AllowAux2() As Boolean
        Return controller.FrameExists
    End Function
    Protected Overrides Sub OnAux2_Click()
        Dim UID As String = UI.Common.CalcPCIPickFrame.PickFrameUID(controller.PCIEvaluation)
        ' An empty UID means the pick was cancelled, so the existing filter stays.
        If (Not UID = "") Then
            controller.LimitToThisFrameUID = UID
            controller.GetBinding(Of FramesWithDistresses)().ReloadDistresses()
        End If
    End Sub
#End Region

#Region "Details"
    Protected Overrides Function OnEditClick() As Boolean
        Return Edit_Feature_Data_Record_Properties.EditFDR(controller.PCIEvaluation.FDR, controller.Project, controller)
    End Function

    Protected Overrides Sub OnCopyClick()
        MyBase.OnCopyClick()
    End Sub
#End Region

#Region "databinding and selection"
    Private Sub ReloadContingencyPCIs()
        Dim L As List(Of CalcPCIEvaluation) = New List(Of CalcPCIEvaluation)
        ' Each evaluation is cast to the concrete type the grid is bound to.
        For Each _E As ICalcPCI_Evaluation In controller.Project.CalcPCI.Evaluations
            Dim E As CalcPCIEvaluation = _E
            L.Add(E)
        Next

        ctl.DataSource = L
        ' Only the location name column is shown, under the caption "Name".
        For Each C As C1.Win.C1FlexGrid.Column In ctl.Cols
            If C.Name = "LocationName" Then
                C.Caption = "Name"
            Else
                C.Visible = False
            End If
        Next

    End Sub
    Protected Overrides Sub OnSelectionChanged(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs)
        ' An empty selection is ignored, so the current evaluation is not cleared.
        If mCreateInProgress = False AndAlso Not IsNothing(SelectedItem) Then
            controller.PCIEvaluation = SelectedItem
            NotifyInterestedParties()
        End If
    End Sub
#End Region
#Region "Create/ delete"
    Protected Overrides Function AllowCreate() As Boolean
        Return MyBase.AllowCreate()
    End Function
    Protected Overrides Function AllowDelete() As Boolean
        Return MyBase.AllowDelete()
    End Function
    Protected Overrides Sub OnDeleteClick()
        MyBase.OnDeleteClick()
        Dim E As CalcPCIEvaluation = SelectedItem
        ' The base delete handling runs first, then the selected evaluation is deleted and the
        ' list rebuilt.
        controller.Project.CalcPCI.Evaluations.Delete(E, True)
        ReloadContingencyPCIs()
    End Sub
    Protected Overrides Async Function OnCreateClickAsync() As Task
        Try
            ' This only makes the method asynchronous; it completes at once, so the steps below
            ' run synchronously.
            Await Task.CompletedTask
            mCreateInProgress = True
            'save the project explicityly because the following async function leaves the Project thinking that it has changes left to save
            'thus preventing any other part of the UI code from performing a save!
            controller.Project.SaveChanges()
            'add this new eval to the project fdr list
            Dim FDR As pcToolsCore.IFeatureDataRecord = controller.Project.FeatureDataRecords.AddNewItem()
            ' The feature record is flagged ad hoc before the user edits it.
            FDR.AdHoc = True
            'then show user the feature properties dialog so they can edit the details
            Edit_Feature_Data_Record_Properties.EditFDR(FDR, controller.Project, controller)
            'now create that eval (there is only one eval per pci location
            Dim E = controller.Project.CalcPCI.Evaluations.AddNewItem()
            ' The new evaluation is tied to its feature record through the record's unique ID.
            E.FDRUniqueID = FDR.UniqueID
            'save everyting (will auto gen uid's, and set other key properties) then reload
            controller.Project.SaveChanges()
            ReloadContingencyPCIs()
            ' The controller's evaluation is set directly because the selection handler is
            ' suppressed while creating.
            controller.PCIEvaluation = E
            SelectedItem = E
            ' Opening Add Frame continues the creation sequence.
            controller.PerformClick(Form.cmdAddFrame)
        Finally
            ' The flag is reset even if a step throws, so later grid selections work again.
            mCreateInProgress = False
        End Try

    End Function
#End Region
End Class
Public Class AddNewFrame : Inherits SMS04AddIn.UI.Button(Of CalcPCIController, CalcPCI)

    Public Sub New(c As CalcPCIController, Form As UI.Common.CalcPCI, BindingBase As SMS04AddIn.UI.BindingBase)
        MyBase.New(c, Form.cmdAddFrame, "", "", True, BindingBase)

    End Sub
    Protected Overrides Sub OnEnableAndVisibleCheck()
        MyBase.OnEnableAndVisibleCheck()
        ' Without an evaluation the button stays disabled, which is why the controller's
        ' PerformClick enables it before clicking.
        ctl.Enabled = Not IsNothing(controller.PCIEvaluation)
    End Sub
    Protected Overrides Async Function OnClickAsync(sender As Object, e As System.EventArgs) As Threading.Tasks.Task
        Await Task.CompletedTask
        Dim F As PCIFrame = CalcPCINewFrame.GetNewFrame(controller.PCIEvaluation, 100, 200, 300)
        ' Nothing means no frame was created.
        If Not IsNothing(F) Then
            ' The filter is narrowed to the new frame so the distress view shows only it. Add
            ' Distress is then clicked for that frame.
            controller.LimitToThisFrameUID = F.UniqueID
            controller.PCIFrame = F
            controller.GetBinding(Of UI.Common.FramesWithDistresses).ReloadDistresses()
            controller.PerformClick(Form.cmdAddDistress)

        End If

    End Function
End Class
