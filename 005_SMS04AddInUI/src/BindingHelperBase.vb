Imports System.Windows.Forms

Imports SMS04AddIn.ORMapping


Public MustInherit Class BindingHelperBase(Of ControllerType As FormControllerBase, ctlType As Control, FormType As Form)
	Inherits BindingBase

    Private mController As ControllerType
    ''' <summary>
    ''' A typed WithEvents field separate from the base class's field, so Click and Validated can be
    ''' handled here.
    ''' </summary>
    Private WithEvents mctl As ctlType
    Private ReadOnly mForm As FormType
    ''' <summary>
    ''' Always Nothing. The parent constructor passes it, so a parent-driven binding has no
    ''' binding-source events.
    ''' </summary>
    Private Shared NoBindingSource As BindingSource = Nothing
    Private WithEvents mBindingSource As BindingSource
    Private mparent As BindingBase
    Private _mChildHelpers As IList(Of BindingBase) = Nothing

    Protected RespondToClick As Boolean = True

	Protected MustOverride Sub ClearUIData()

	Public Sub New(ByVal Controller As ControllerType, _
				   ByVal ctl As ctlType, _
				   ByVal TooltipText As String, _
				   ByVal UserVisibleErrorString As String, _
				   ByVal StartsEnabled As Boolean, _
				   ByVal BindingSource As BindingSource)

		' Controller must not be Nothing because it is dereferenced here. When AddInController is
		' Nothing, the base gets no logger.
		MyBase.New(ctl, TooltipText, Controller, UserVisibleErrorString, If(Controller.AddInController Is Nothing, Nothing, Controller.AddInController.SMS))
		Me.mBindingSource = BindingSource
		Me.mController = Controller
		Me.mctl = ctl
		If ctl IsNot Nothing Then
			ctl.Enabled = StartsEnabled
		End If
        If ctl IsNot Nothing Then
			' Set only here. It is Nothing if the control is not yet on a form, and CType throws
			' if the form is not FormType.
			mForm = CType(ctl.FindForm(), FormType)
        End If

		' ChildHelpersToAdd is overridable and is called from this constructor. An override
		' therefore runs before the derived class's field initializers and constructor body, and
		' before mparent is assigned.
		For Each item In ChildHelpersToAdd
			Controller.AddBinding(item)
		Next
	End Sub

	Public Sub New(ByVal Controller As ControllerType, _
				   ByVal ctl As ctlType, _
				   ByVal TooltipText As String, _
				   ByVal UserVisibleErrorString As String, _
				   ByVal StartsEnabled As Boolean, _
				   ByVal parent As BindingBase)
		MyClass.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingHelperBase(Of ControllerType, ctlType, FormType).NoBindingSource)
		' Registering with the parent means each NotifyInterestedParties on the parent calls
		' OnNotificationOfChange here, which rebinds this binding.
		Me.mparent = parent
		If Not Me.mparent Is Nothing Then
			Me.mparent.RequestNotificationOnChange(Me)
		End If
	End Sub

	''' <summary>
	''' Assigning Nothing to these WithEvents fields detaches the Click, Validated and
	''' binding-source handlers. The base class keeps its own control reference and its Validating
	''' handler.
	''' </summary>
	Public Overrides Sub OnShutDown()
		MyBase.OnShutDown()

		Me.mctl = Nothing
		Me.mBindingSource = Nothing
	End Sub

	''' <summary>
	''' Bindings only want to 
    ''' </summary>
    ''' <value>the control associated with the the binding</value>
    ''' <remarks>this should be avoided in the general case as it clutters code and
	''' by replacing it with the base class version it is extensible in the future</remarks>
    Public Shadows ReadOnly Property rawctl() As ctlType
        Get
            Return CType(MyBase.rawctl, ctlType)
        End Get
	End Property

	Private Property mChildHelpers() As IList(Of BindingBase)
		Get
            Return Me._mChildHelpers
		End Get
		Set(ByVal value As IList(Of BindingBase))
            Me._mChildHelpers = value
		End Set
	End Property

    ''' <summary>
    ''' list of binding associated with this binding, they will be
    ''' added to the same framework as the current one
    ''' </summary>
    ''' <value>list of sub bindings</value>
    ''' <remarks>
    ''' This should be used sparingly where the sub bindings would
    ''' be replicated in a number of different instances of the same binding
    ''' type
    ''' </remarks>
    Protected Overridable ReadOnly Property ChildHelpersToAdd() As IList(Of BindingBase)
        Get
            ' Built once and cached, so OnChildHelpersToAdd runs at most once per instance.
            If mChildHelpers Is Nothing Then
                mChildHelpers = New List(Of BindingBase)
                OnChildHelpersToAdd(mChildHelpers)
            End If
            Return mChildHelpers
        End Get
    End Property

    Protected Overridable Sub OnChildHelpersToAdd(ByVal childHelperList As IList(Of BindingBase))

    End Sub

	Public Overrides ReadOnly Property ParentIsValid() As Boolean
		Get
			Dim Retval As Boolean
			If Me.mparent Is Nothing Then
				Retval = True
			Else
				' Uses the parent's error state, not whether the parent holds a value.
				Retval = Me.mparent.IsValid
			End If
			Return Retval
		End Get
	End Property

    Public Overrides ReadOnly Property ObjectBeingBound() As Object
        Get
            If Not mparent Is Nothing Then
                Return mparent.ObjectBeingBound
            Else
                Return Nothing
            End If

        End Get
    End Property

    Protected Overrides ReadOnly Property ErrorLoggingKey() As Object
        Get
            Return mController.ErrorLoggingKey
        End Get
    End Property

    ''' <summary>
    ''' Determines if a change originated from the parent such that a rebind is needed
    ''' </summary>
    ''' <param name="objectChanged"></param>
    ''' <returns>true if the object changed is parent and it is not null</returns>
    ''' <remarks>
    ''' Changes occur in the form of events.  When changing the controls that are bound
    ''' to a particular object, additional events are generated.  The best way to protect against
    ''' runaway event loops or unnecessary repeated code execution is to check the source of the
    ''' initial event and to ignore anything else.
    ''' 
    ''' Generally it is not necessary to check the source for events fired by controls on the UI
    ''' a it is assumed that the user is the agent and causes any changes.
    ''' </remarks>
    Public Function SafeToBindFromDataToUI(ByVal objectChanged As Object) As Boolean
        ' True only for changes from the direct parent while it has an object. A notification from
        ' any other binding, or with no bound object, returns False.
        Return objectChanged Is mparent AndAlso Not ObjectBeingBound Is Nothing
    End Function

    Protected Overrides Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)
		'This happens when a change nofication is sent to the class.  The assumption 
		'is made that the change means the control needs to be reset from the UI value.
		Rebind()

		MyBase.OnNotificationOfChange(ItemChanged)
	End Sub

	''' <summary>
	''' With no bound object this only passes the notification on, so dependents rebind too.
	''' Otherwise the CurrentChanged path runs, which also notifies dependents.
	''' </summary>
	Public Overrides Sub Rebind()
		Try
			Me.BindingManager.BindingStart()
			MyBase.Rebind()
            If ObjectBeingBound Is Nothing Then
                Me.NotifyInterestedParties()
            Else
				' Runs the same path as a real CurrentChanged event, but the sender is the control
				' rather than the binding source.
				Me.mBindingSource_CurrentChanged(Me.ctl, New System.EventArgs)
            End If
        Finally
            Me.BindingManager.BindingStop()
        End Try
	End Sub


	''' <summary>
	''' Data source used currently for pavement structure
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks>
	''' created 03/08/2009
	''' </remarks>
	Protected ReadOnly Property LayersetScenario() As BindingSource
		Get
			' Nothing when the binding was created with a parent instead of a binding source.
			Return mBindingSource
		End Get
	End Property

#Region "Events"
	''' <summary>
	''' Each binding-source handler forwards to an overridable and logs any exception through
	''' controller.AddInController.SMS, so an override's exception does not propagate into Windows
	''' Forms.
	''' </summary>
	Private Sub mBindingSource_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles mBindingSource.AddingNew
		Try
			OnBindingAddingNew(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingAddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs)

    End Sub

	Private Sub mBindingSource_BindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs) Handles mBindingSource.BindingComplete
		Try
			OnBindingComplete(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingCompleteEventArgs)

    End Sub

	Private Sub mBindingSource_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBindingSource.CurrentChanged
		Try
			OnBindingCurrentChanged(sender, e)
			' Dependents are notified only after the override, so they see whatever it changed.
			NotifyInterestedParties()
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub mBindingSource_CurrentItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBindingSource.CurrentItemChanged
		Try
			OnBindingCurrentItemChanged(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingCurrentItemChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub mBindingSource_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingManagerDataErrorEventArgs) Handles mBindingSource.DataError
		Try
			OnBindingSourceDataError(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingSourceDataError(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingManagerDataErrorEventArgs)

    End Sub

	Private Sub mBindingSource_DataMemberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBindingSource.DataMemberChanged
		Try
			OnDataBindingDataMemberChanged(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnDataBindingDataMemberChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub mBindingSource_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBindingSource.DataSourceChanged
		Try
			OnDataBindingDataSourceChanged(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnDataBindingDataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub mBindingSource_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBindingSource.Disposed
		Try
			OnBindingSourceDisposed(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingSourceDisposed(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub mBindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mBindingSource.ListChanged
		Try
			OnBindingListChanged(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)

    End Sub

	Private Sub mBindingSource_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mBindingSource.PositionChanged
		Try
			OnBindingPositionChanged(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnBindingPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mctl.Click
		' RespondToClick lets subclasses suppress OnClick. The busy cursor covers only the
		' override. Mono raises a form's Closed inside Close(), so a click that closed the form
		' may reach a binding already shut down (no control): that one does nothing.
		If RespondToClick AndAlso mctl IsNot Nothing Then
			Try
				Using controller.BusyMouse(Me.ctl.FindForm, False)
					OnClick(sender, e)
				End Using
			Catch ex As Exception
				CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
			End Try
		End If
    End Sub

	''' <summary>
	''' click is the way thats recomended for fixed buttons.  In the case of dynamic
	''' datagrids that have buttons all bets are off.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Protected Overridable Sub OnClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

	Private Sub Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mctl.Validated
		Try
			OnValidated(sender, e)
		Catch ex As Exception
			CType(controller.AddInController.SMS, ILogErrorToUser).LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub
	Protected Overridable Sub OnValidated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
#End Region

#Region "Propertys"
	Protected ReadOnly Property controller() As ControllerType
		Get
			Return mController
		End Get
	End Property

	Protected ReadOnly Property ctl() As ctlType
		Get
			Return mctl
		End Get
	End Property
	''' <summary>
	''' the primary form that the binding context is associated with.
	''' </summary>
	''' <returns></returns>
    ''' <remarks>
    ''' This is used primarily to check for the form being enabled with <see cref="OnEnableCheck"/>
    ''' it may be normal in certian cases for these to be violated. example on the forms that
    ''' are under the form controler is controls passed to form know bind to controls on the 
    ''' calling form used to edit the dotnet object in question by setting the associated controls
    ''' strings.  These tool tips and the text may want to be handled and updated even though
    ''' the form that there are fields on is not active
    ''' </remarks>
	Protected Overridable ReadOnly Property Form() As FormType
		Get
			Return mForm
		End Get
    End Property

#End Region

End Class
