Option Explicit On 

Imports System.ComponentModel

Imports SMS04AddIn.ORMapping

''' <summary>
''' Base for every form binding. It owns at most one control, with its own ErrorProvider and
''' ToolTip, plus a list of bindings to notify on change. A null control is allowed, and most
''' members then fall back to defaults.
''' </summary>
Public MustInherit Class BindingBase

	Private mErrorProvider As ErrorProvider
	Private WithEvents mctl As Control
	Private WithEvents mToolTip As New ToolTip
	Private mToolTipText As String
	Private mItemsToNotify As New List(Of BindingBase)
	Private mBindingManager As IManageDataBinding
	Private mUserVisibleErrorString As String
	Private mAssociatedControl As Control = Nothing
    ''' <summary>
    ''' Allows derived BindingBase classes to log error to user
    ''' </summary>
    ''' <remarks> Set by constructor </remarks>
	Private mLogger As ILogErrorToUser

	Public MustOverride ReadOnly Property ObjectBeingBound() As Object

	Protected MustOverride ReadOnly Property ErrorLoggingKey() As Object

#Region "Helper functions to simplify loading of combo boxes"
	Public Enum ValidationTypes
		StringNoLengthLimit
		StringWithLengthLimit
		DoubleItem
		IntegerItem
        DateItem
    End Enum

    ''' <summary>
    ''' Read only in the constructor, so changing it affects only bindings created afterwards.
    ''' </summary>
    Public Shared ErrorBlinkStyle As ErrorBlinkStyle = Windows.Forms.ErrorBlinkStyle.BlinkIfDifferentError

	''' <summary>
	''' Members are assigned only when they differ, so reloading with the same names skips extra
	''' list refreshes. DataSource is set last, so the list fills using the final member names.
	''' </summary>
	Public Shared Sub LoadComboBox(ByVal DisplayMember As String, _
									   ByVal ValueMember As String, _
									   ByVal combo As ComboBox, _
									   ByVal Datasource As Object)

		With combo
			If .DisplayMember <> DisplayMember Then
				.DisplayMember = DisplayMember
			End If
			If .ValueMember <> ValueMember Then
				.ValueMember = ValueMember
			End If
			.DataSource = Datasource


		End With
	End Sub

	Public Shared Sub LoadListBox(ByVal DisplayMember As String, _
									   ByVal ValueMember As String, _
									   ByVal list As ListBox, _
									   ByVal Datasource As Object)

		With list
			If .DisplayMember <> DisplayMember Then
				.DisplayMember = DisplayMember
			End If
			If .ValueMember <> ValueMember Then
				.ValueMember = ValueMember
			End If
            .DataSource = Datasource
        End With
    End Sub

    Public Shared Sub LoadDataGridViewComboBoxCell(Of T)(ByVal DisplayMember As String, _
                                                         ByVal ValueMember As String, _
                                                         ByVal combo As DataGridViewComboBoxCell, _
                                                         ByVal Datasource As IList(Of T))
        ' Any exception while binding the cell is swallowed. The cell keeps whichever members and
        ' source were assigned before the failure.
        Try
            With combo
                If .DisplayMember <> DisplayMember Then
                    .DisplayMember = DisplayMember
                End If
                If .ValueMember <> ValueMember Then
                    .ValueMember = ValueMember
                End If
                .DataSource = Datasource
            End With
        Catch ex As Exception
        End Try
    End Sub

#End Region

	Public Sub New(ByVal ctl As Control, _
				   ByVal TooltipText As String, _
				   ByVal BindingManager As IManageDataBinding, _
				   ByVal UserVisibleErrorString As String, _
				   ByVal Logger As ILogErrorToUser)
		mLogger = Logger
		mUserVisibleErrorString = UserVisibleErrorString
		Me.mctl = ctl
		' The provider is created even without a control, so members that read it never find it
		' null.
		mErrorProvider = New ErrorProvider()

        If Not ctl Is Nothing Then
            With mErrorProvider
                .SetIconAlignment(ctl, ErrorIconAlignment.MiddleRight)
                .SetIconPadding(ctl, 2)
                .BlinkStyle = ErrorBlinkStyle
                ' Blink interval in milliseconds.
                .BlinkRate = 200
            End With
            ' Mono puts the error icon into the control's parent as a child control: in a table it takes a
            ' column of its own on the right, not a row that squeezes the rows the designer laid out.
            If TypeOf ctl.Parent Is TableLayoutPanel Then CType(ctl.Parent, TableLayoutPanel).GrowStyle = TableLayoutPanelGrowStyle.AddColumns
        End If

		mToolTipText = TooltipText
		' An empty tooltip is never registered. With no control, ToolTipText still returns this
		' stored text.
		If TooltipText <> "" AndAlso Not ctl Is Nothing Then
			mToolTip.SetToolTip(Me.mctl, TooltipText)
		End If
		mBindingManager = BindingManager
	End Sub

	Protected Sub SetErrorIconAlignment(ByVal Alignment As System.Windows.Forms.ErrorIconAlignment)
		If Not mctl Is Nothing Then
			mErrorProvider.SetIconAlignment(mctl, Alignment)
		End If
	End Sub

	Public Overridable Sub Set508ComplianceItems(ByVal PrimaryIndex As Integer)
		If Not mctl Is Nothing Then
			mctl.TabStop = True
			mctl.TabIndex = PrimaryIndex
		End If
	End Sub

	Protected ReadOnly Property UserVisibleErrorString() As String
		Get
			Return mUserVisibleErrorString
		End Get
	End Property

	''' <summary>
	''' This is called when the user changes focus at the form controller level, in practice the
	''' form controller only passes on a change if the classes are different.
	''' </summary>
	''' <param name="classUniqueID"></param>
	''' <param name="itemUniqueID"></param>
	''' <param name="itemName"></param>
	''' <remarks>
	''' All of the ID values are strings.  For class values generally the name of the
	''' class in the DB stored procedures is expected.  For easy access from the force 
	''' views
	''' 
	''' For Items an empty string indiciates no selection.
	''' </remarks>
	Public Overridable Sub OnUserFocusChanged(ByVal classUniqueID As String, _
											  ByVal itemUniqueID As String, _
											  ByVal itemName As String)

	End Sub

	''' <summary>
	''' With no control this is always True. Otherwise it is True exactly when the error provider
	''' holds empty text for the control.
	''' </summary>
	Public Overridable ReadOnly Property IsValid() As Boolean
		Get
			Dim Retval As Boolean

			If mErrorProvider Is Nothing Or mctl Is Nothing Then
				Retval = True
			Else
				Retval = (mErrorProvider.GetError(mctl) = "")
			End If

			Return Retval
		End Get
	End Property

	''' <summary>
	''' Indicates that the parent of this binding is valid and has been validated.  Typically
	''' this is used to check that the parent item such as a Network has been set to a valid
	''' user selection before enabling boxes to allow the user to select a Section
	''' </summary>
	''' <remarks>
	''' The base routine is always valid.
	''' When the parent is invalid all dropdown boxes are cleared by the OnMsgClear  or
	''' OnMsgReload routine
	''' </remarks>
	Public Overridable ReadOnly Property ParentIsValid() As Boolean
		Get
			Dim Retval As Boolean = True

			Return Retval
		End Get
	End Property

    Public Overridable ReadOnly Property ParentHasNonEmptyStringvalue() As Boolean
        Get
            Return True
        End Get
    End Property

	''' <summary>
	''' Provides access to the text for the error associated with the binding
	''' </summary>
	Public Overridable ReadOnly Property ErrorText() As String
		Get
			Dim Retval As String
			If mErrorProvider Is Nothing Or mctl Is Nothing Then
				Retval = ""
			Else
				Retval = mErrorProvider.GetError(mctl)
			End If

			Return Retval
		End Get
	End Property

	''' <summary>
	''' Allow sub classes to hook into the form activate event.  Form
	''' activate is called each time the form gets focus and so can be called often or frequently.
	''' It's generally expected that significant processing should be avoided in this item as a result.
	''' </summary>
	''' <remarks>
	''' In general, base classes should do the work needed to keep sub classes from having to deal
	''' with the implementation of this function.</remarks>
	Public Overridable Sub OnFormActivate()

    End Sub

	''' <summary>
	''' Called when highway level data has changed.  Reloads the object
	''' </summary>
	''' <remarks></remarks>
	Public Overridable Sub OnLocationDataChanged(ByVal Locations As Dictionary(Of String, String))
		' The base ignores Locations and only rebinds.
		Me.Rebind()
	End Sub

	''' <summary>
	''' Overirde to respond to distress and sharing model change
	''' </summary>
	Public Overridable Sub OnLayerModelListChanged(ByVal projectUID As String, _
												   ByVal evaluationUID As String)

	End Sub

    Public Overridable Sub OnProjectFrostStationChanged(projectUID As String)

    End Sub

	''' <summary>
	''' Overirde to respond to project frost month changes
	''' </summary>
	Public Overridable Sub OnProjectThawMonthsChanged(projectUID As String)

	End Sub

	Public Overridable Sub OnProjectIncludeFrostChanged(projectUniqueID As String)

	End Sub

	Public Overridable Sub OnTrafficPatternsListChanged(projectUID As String)

	End Sub

	''' <summary>
	''' Respond to changes in the traffic pattern details
	''' </summary>
	''' <param name="projectUID"></param>
	''' <param name="changedTrafficPatternUIDs">List of each pattern UID that has been changed</param>
	Public Overridable Sub OnTrafficPatternDetailsChanged(projectUID As String, changedTrafficPatternUIDs As HashSet(Of String))
	End Sub


	''' <summary>
	''' Used by the generic code for the form controller to pretty print the name in the
	''' binding for logging purposes.
	''' </summary>
	''' <remarks>
	''' Inheritors should override this the short name of the binding.</remarks>
	Public Overridable ReadOnly Property UserIdentityName() As String
		Get
			' Example: a type named Section_Name is reported as "Section Name".
			Return TypeName(Me).Replace("_", " ")
		End Get
	End Property

	Public Sub ErrorTextSet(ByVal Msg As String)
		Me.mErrorProvider.SetError(mctl, Msg)
	End Sub

	''' <summary>
	''' The tooltip is blanked while a message is shown. When the message is empty, only the
	''' constructor text comes back; text set later through SetToolTip is not restored. The message
	''' is then set on the given control and again on this binding's own control.
	''' </summary>
	Public Sub ErrorTextSet(ByVal ctl As Control, ByVal Msg As String)

		If Msg <> "" Then
			Me.mToolTip.SetToolTip(Me.mctl, "")
		ElseIf mToolTipText <> "" Then
			mToolTip.SetToolTip(Me.mctl, mToolTipText)
		End If
		Me.mErrorProvider.SetError(ctl, Msg)
		ErrorTextSet(Msg)
	End Sub

	''' <summary>
	''' Allow a client to force a validation in the case that it has not been triggered yet
	''' this only applies if the field has been visited by the user, otherwise the validate event
	''' will never occur.
	''' </summary>
	''' <remarks></remarks>
	Public Overridable Function ValidateItem() As Boolean
		' Calls the Validating handler directly, so a field the user never visited still gets
		' checked. A cancel set by OnValidating has no effect here. With no control this returns
		' False, while IsValid returns True.
		Dim Retval As Boolean
		Dim e As New CancelEventArgs
		If Not mctl Is Nothing Then
			Me.Validating(Me.mctl, e)
			Retval = (mErrorProvider.GetError(mctl) = "")
		Else
			Retval = False
		End If
		Return Retval
	End Function

	''' <summary>
    ''' tests if the form is under the control of something other the user or add-in
	''' this typically happens when the form is being faded
	''' allowing bindings just because a form is closing is bad form behavior
	''' MSMH25-1159
	''' 
	''' </summary>
    Public Shared ReadOnly Property IsFormClosing() As Boolean
        Get
            ' Captures and walks the full call stack on every call. It reports True when any
            ' frame's method is named WmClose, so validation raised during a close is ignored.
            Dim Retval As Boolean 

            Dim St As StackTrace = New StackTrace()

            For Each item In St.GetFrames()
                If item.GetMethod().Name = "WmClose" Then
                    Retval = True
                    Exit For
                End If
            Next

            Return Retval
        End Get
    End Property

	''' <summary>
	''' For inheritors where binding/validation should not be restricted based on
	''' </summary>
	Protected ReadOnly Overridable Property AlwaysAllowChanges() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Skipped entirely while the form is closing. OnValidating always runs first. When the manager
	''' disallows changes and this binding does not override AlwaysAllowChanges, its message is
	''' discarded and cancel is cleared, so the user can always leave the field. Otherwise the
	''' returned message becomes the error text whether or not e.Cancel was set.
	''' </summary>
	Private Overloads Sub Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mctl.Validating
		Try
			If Not Me.mctl Is Nothing AndAlso Not IsFormClosing() Then
				Dim Msg As String = OnValidating(sender, e)
				If Not Me.AlwaysAllowChanges AndAlso Not mBindingManager.AllowChanges Then
					e.Cancel = False
					mErrorProvider.SetError(mctl, "")
				Else
					If e.Cancel Then
						mErrorProvider.SetError(mctl, Msg)
					Else
						mErrorProvider.SetError(mctl, Msg)
					End If

				End If
			End If
		Catch ex As Exception
			mLogger.LogErrorToUser(UserVisibleErrorString, Me.ErrorLoggingKey, ex)
		End Try
	End Sub

	''' <summary>
    ''' generic code for handling validation events by a context dervived class
    ''' if the cancel property of the event is set in this routine it will stop the
    ''' ability of the user to leave the field that is being validated
	''' </summary>
    ''' <param name="sender">the object that generated the validation event</param>
    ''' <param name="e">information about the validation event</param>
    ''' <returns>a string that contains an message to the user on what is wrong with the 
    '''     the field if that message is not nothing then the validation has failed</returns>
	Protected Overridable Function OnValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) As String
        Return ""
    End Function

	''' <summary>
    ''' sometimes a control is linked to a another control through labels or some
    ''' other programmatic means.  In this case the binding generally it is being
	''' bound to is listed a data
	''' </summary>
    ''' <returns>the control that is of consequence</returns>
    ''' <remarks>
    ''' Possibliy this should disappear and be set by the constructor
    ''' </remarks>
	Public Property AssociatedControl() As System.Windows.Forms.Control
		Get
			Return mAssociatedControl
		End Get
		Set(ByVal value As System.Windows.Forms.Control)
			Me.mAssociatedControl = value
		End Set
	End Property

	Protected ReadOnly Property BindingManager() As IManageDataBinding
		Get
			Return mBindingManager
		End Get
	End Property

	Public Sub SetToolTip(ByVal TooltipText As String)
		Me.mToolTip.SetToolTip(Me.mctl, TooltipText)
	End Sub

	''' <summary>
    ''' Returns the tooltip text for the binding's crl or the text given in
    ''' the constructor if no crl was specified.
	''' </summary>
	''' <returns></returns>
    ''' <remarks>
    ''' I beleive this is only used by users of the helper classes to set the
    ''' tool tip values when the tooltip is changed after object/page creation.  For example
    ''' on page when the help text is to be connected to a selected object
    ''' 
    ''' special consideration in the case where there is no control involved
    ''' has to be made for things that do not have context bindings and so
    ''' have no control but do have a tooltip associated with them
    ''' </remarks>
	Public Function ToolTipText() As String
		Dim Retval As String
		If Me.mctl Is Nothing Then
			Retval = mToolTipText
		Else
			Retval = Me.mToolTip.GetToolTip(Me.mctl)
		End If
		Return Retval
	End Function

	''' <summary>
    ''' the control associated with the constructor, for some constructors there is no
    ''' control and hence there is no control
	''' </summary>
	''' <returns></returns>
    ''' <remarks>
    ''' I'm suprised that the base class needs this function since it is usually relevant
    ''' to the dervied class and that is the class that will need it.  This is probably
    ''' a remnant of a different architecture that needs the control to be returned.  This could
    ''' be cleaned up.
    ''' 
    ''' Some derived classes do make use of this
    ''' </remarks>
	Public ReadOnly Property rawctl() As Control
		Get
			Return Me.mctl
		End Get
	End Property

    ''' <summary>
    ''' sets up the relationship where the changed item notifies this binding
    ''' when something changes
    ''' </summary>
    ''' <param name="Item">item that will provide notification</param>
    ''' <remarks>
    ''' this uses an accessory objects
    ''' </remarks>
    ''' <history>
    '''     created 3/23/09
    ''' </history>
	Public Sub RequestNotificationOnChange(ByVal Item As BindingBase)
		Dim v As String = TypeName(Item)
		Me.mItemsToNotify.Add(Item)
	End Sub

    ''' <summary>
    ''' notifies bindings that the data in the object bing watched has changed
    ''' </summary>
    ''' <remarks>
    ''' the base class function does nothing.
    '''  If using over ride <see cref="OnNotificationOfChange"/>
    ''' </remarks>
    ''' <history>
    '''     created 3/23/09
    ''' </history>
	Protected Friend Sub NotifyInterestedParties()
        ' The whole cascade runs between BindingStart and BindingStop, and Finally makes sure Stop
        ' runs if a listener throws; the exception still reaches the caller. Listeners are called
        ' in registration order, and each may start a nested cascade of its own.
        Try
            Me.BindingManager.BindingStart()
            For Each Item In mItemsToNotify
                Item.OnNotificationOfChange(Me)
            Next
        Finally
            Me.BindingManager.BindingStop()
        End Try
	End Sub

	''' <summary>
    ''' class specific mechniasm for responding to changes in the objects
    ''' it is watching
	''' </summary>
	''' <param name="ItemChanged"></param>
	''' <remarks>
    ''' the base class does nothing note that <see cref="EnableAfterNotification"/> 
    ''' and <see cref="ValidateAfterNotification"/> are subroutines of this and needs
    ''' to be called to pick up those mechanisim provided by the base class.
	''' </remarks>
    ''' <history>
    '''     created 3/23/09
    ''' </history>
	Protected Overridable Sub OnNotificationOfChange(ByVal ItemChanged As BindingBase)

	End Sub

	''' <summary>
	''' Implement in subclasses to force the control to re-enable itself based on changes from the
	''' master items.
	''' Default behavior is to allow always.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected Overridable Sub OnEnableAndVisibleCheck()

	End Sub

	''' <summary>
	''' Call this to force validation of the item.  It's key that a validate actually occur
	''' to ensure that settings flow properly into the binding sources
	''' </summary>
	''' <remarks></remarks>
	Public Sub ValidateAfterNotification()
		Me.ValidateItem()
	End Sub

	''' <summary>
	''' Call this to force an enable check.  It's key that enable check is done because the control cannot be allowed
	''' to binding/validate unless it is enabled.  It must be called after ValidateAfterNotification in all cases.
	''' </summary>
	''' <remarks>When sub classing, onling override OnEnableAndVisibleCheck</remarks>
	Public Sub EnableAfterNotification()
		Me.OnEnableAndVisibleCheck()
	End Sub

	''' <summary>
    ''' allows the helper function to attempt to reset the data in the context ui element
	''' </summary>
	''' <remarks>
    ''' the base class does nothing. A derived class may want to override this
	''' </remarks>
	Public Overridable Sub Rebind()

	End Sub

	''' <summary>
    ''' allows helpers to attempt turn down if necessary
	''' </summary>
	''' <remarks>
	''' the base class releases its error provider and tooltip components
    ''' allows implemenation specific behavior MSMH25-1515
	''' </remarks>
	Public Overridable Sub OnShutDown()
		mErrorProvider.Dispose()
		mToolTip.Dispose()
	End Sub

End Class
