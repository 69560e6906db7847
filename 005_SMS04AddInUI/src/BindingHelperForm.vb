' Ties a whole form to its controller. The form's closing events and the controller's unit-system
' and focus events are forwarded to overridable hooks, and any exception from a hook is logged to
' the user rather than escaping the event. Once the form has closed, pending changes are saved,
' the controller is shut down and then the data context is shut down. The class also answers unit
' and dataset requests for Excel reports by delegating to the add-in controller.
Imports SMS04
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.ORMapping.ModDataBase
Imports SMS04.ModDWUserSupport

Public MustInherit Class BindingHelperForm(Of ControllerType As FormControllerBase, FormType As {Form})
    Inherits BindingHelperBase(Of ControllerType, Form, FormType)
    Implements IOpenExcelReportData

    Private WithEvents mForm As FormType
    Private WithEvents mController As FormControllerBase
    Private WithEvents mcloseButton As Button
    ''' <summary>
    ''' Set on first activation so that the controller's OnFormActivate runs once, not each time the
    ''' form regains focus.
    ''' </summary>
    Private mActivated As Boolean = False


    Sub New(ByVal Controller As ControllerType, ByVal Form As FormType, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, Optional closeButton As Button = Nothing)

        ' The form is passed to the base as a plain Form, always enabled and with no binding
        ' source; the typed form and the controller are kept in WithEvents fields so the handlers
        ' below attach.
        MyBase.New(Controller, DirectCast(CType(Form, Form), Form), TooltipText, UserVisibleErrorString, True, NoBindingSource)

        mForm = Form
        mController = Controller
        mcloseButton = closeButton
        If Not mcloseButton Is Nothing Then
            ' A high tab index puts the close button after the form's other controls in tab order,
            ' provided they use smaller indices.
            mcloseButton.TabIndex = 9999
        End If
    End Sub

    Protected Overrides Sub ClearUIData()
    End Sub


    Protected Overrides ReadOnly Property Form As FormType
        Get
            Return mForm
        End Get
    End Property

    Public ReadOnly Property EnglishUnitsSelected As Boolean Implements IOpenExcelReportData.EnglishUnitsSelected
        Get
            Return mController.AddInController.EnglishUnitsSelected
        End Get
    End Property

    Public ReadOnly Property ThicknessText() As String Implements IOpenExcelReportData.ThicknessText
        Get
            ' English units give the inch symbol and otherwise micrometres; the add-in
            ' controller's setting is read again on each call.
            If EnglishUnitsSelected Then
                Return Main.Measurements.Length.Symbol(pcLengthUnits.Inch)
            Else
                Return Main.Measurements.Length.Symbol(pcLengthUnits.Micrometer)
            End If

        End Get
    End Property

    Public Overrides Sub OnShutDown()
        ' Base shutdown runs first; clearing the WithEvents fields then detaches their handlers
        ' and drops the references to the form, button and controller.
        MyBase.OnShutDown()
        mForm = Nothing
        mcloseButton = Nothing
        mController = Nothing
    End Sub

    Private Sub mForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mForm.Closing
        ' A failing override is logged, or silently dropped when no add-in controller exists, so
        ' the exception never escapes the close.
        Try
            OnClosing(e)
        Catch ex As Exception
            If controller.AddInController IsNot Nothing Then
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
            End If
        End Try
    End Sub
    Protected Overridable Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub
    Private Sub mForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles mForm.FormClosing
        Try
            OnFormClosing(e)
        Catch ex As Exception
            If controller.AddInController IsNot Nothing Then
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
            End If
        End Try
    End Sub
    Protected Overridable Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
    End Sub
    Private Sub mForm_Closed(sender As Object, e As System.EventArgs) Handles mForm.Closed
        ' Pending changes are saved before the controller shuts down; if either step throws, the
        ' error is logged and the separate block below still shuts down the data context,
        ' discarding its own errors.
        Try
            controller.SavePendingChanges()
            controller.shutdown()
        Catch ex As Exception
            If controller.AddInController IsNot Nothing Then
                controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
            End If
        End Try
        Try
            controller.ShutDownDataContext()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub mController_UnitSystemChanged(NewSystemIsEnglish As Boolean) Handles mController.UnitSystemChanged
        Try
            OnUnitSystemChanged(NewSystemIsEnglish)
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    Protected Overridable Sub OnUnitSystemChanged(NewSystemIsEnglish As Boolean)
    End Sub

    Private Sub mController_UserFocusChanged(ClassUniqueID As String, ItemUniqueID As String, UserText As String) Handles mController.UserFocusChanged
        Try
            OnUserFocusChanged(ClassUniqueID, ItemUniqueID, UserText)
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shadows hides any base member with this name; subclasses override this one to react to focus
    ''' changes raised by the controller.
    ''' </summary>
    Public Overridable Shadows Sub OnUserFocusChanged(ClassUniqueID As String, ItemUniqueID As String, UserText As String)
    End Sub

    Private Sub mcloseButton_Click(sender As Object, e As System.EventArgs) Handles mcloseButton.Click
        Try
            ' Closing the form raises the Closing, FormClosing and Closed handlers above, which
            ' save and shut down the controller.
            If Not mForm Is Nothing Then
                mForm.Close()
            End If
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    ''' <summary>
    ''' A shared Nothing handed to the base constructor, so a form helper has no binding source of
    ''' its own.
    ''' </summary>
    Private Shared NoBindingSource As BindingSource = Nothing


    Public Function OpenDataset(SQL As String) As DataSet Implements IOpenExcelReportData.OpenDataset
        Return controller.AddInController.OpenDataset(SQL)
    End Function

    Private Sub mForm_Activated(sender As Object, e As System.EventArgs) Handles mForm.Activated
        If Not mActivated Then
            mActivated = True

            controller.OnFormActivate()
        End If

    End Sub
End Class
