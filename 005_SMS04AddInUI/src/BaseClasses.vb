' Generic helpers bind WinForms buttons, date pickers, text boxes and numeric up-downs to data
' through BindingHelperBase, with a text box subclass that checks numeric input. Derived classes
' supply the bound value through the abstract DateValue or StringValue property. Data moves to the
' control on change notification or when the current item changes, and back when the control is
' validated. Each helper holds its control in a WithEvents field so its event handlers stay wired,
' and clears that field in OnShutDown. Errors from the value property and from click handlers go
' to the user through the controller's LogErrorToUser with the helper's error string and logging
' key, instead of propagating.
Option Explicit On
Option Infer Off

Imports SMS04AddIn.ORMapping
Imports System.Windows.Forms
Imports System.ComponentModel
''' <summary>
''' Wraps a button and has no bound value of its own. Derived classes override OnClickAsync, and
''' Click runs it under a busy cursor.
''' </summary>
Public MustInherit Class Button(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits SMS04AddIn.UI.BindingHelperBase(Of ControllerType, Button, Formtype)

    ''' <summary>
    ''' The Handles clause on Click depends on this WithEvents field, so setting it to Nothing in
    ''' OnShutDown stops further clicks from reaching OnClickAsync.
    ''' </summary>
    Private WithEvents mButton As Button

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As Button, TooltipText As String,
                   UserVisibleErrorString As String,
                   StartsEnabled As Boolean, ByVal BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mButton = ctl
    End Sub
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As Button, TooltipText As String,
                   UserVisibleErrorString As String,
                   StartsEnabled As Boolean, ByVal Bindingbase As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, Bindingbase)
        mButton = ctl
    End Sub

    ''' <summary>
    ''' This shorthand passes an empty user-visible error string and always starts the button
    ''' enabled.
    ''' </summary>
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As Button, TooltipText As String, ByVal Bindingbase As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, "", True, Bindingbase)
        mButton = ctl
    End Sub

    Protected Overrides Sub ClearUIData()
        ctl.Text = ""
    End Sub
    ''' <summary>
    ''' The accessible name and action come from the button's current text, so a caption set later
    ''' is not reflected until this runs again. For example, the caption "Save" gives " Request
    ''' Save", keeping the leading space.
    ''' </summary>
    Public Overrides Sub Set508ComplianceItems(ByVal PrimaryIndex As Integer)
        MyBase.Set508ComplianceItems(PrimaryIndex)
        With ctl
            .AccessibleName = .Text
            .AccessibleDefaultActionDescription = " Request " & .Text
            .AccessibleDescription = ToolTipText()
        End With
    End Sub
    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mButton = Nothing
    End Sub

    ''' <summary>
    ''' Left empty because a button has no bound value to refresh when the current item changes.
    ''' </summary>
    Protected Overrides Sub OnBindingCurrentChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' An exception escaping an Async Sub cannot be caught by the caller, so everything
    ''' OnClickAsync throws is caught here and logged. The Using block disposes the busy cursor,
    ''' restoring the pointer, before the Catch runs.
    ''' </summary>
    Private Async Sub Click(sender As Object, e As EventArgs) Handles mButton.Click
        Try
            Using New FormControllerBase.BusyMouseCursor(ctl.FindForm, False)
                Await OnClickAsync(sender, e)
            End Using
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The default finishes at once, so a derived button that does not override this does nothing
    ''' on click.
    ''' </summary>
    Protected Overridable Async Function OnClickAsync(ByVal sender As Object, ByVal e As System.EventArgs) As Task
        Await Task.CompletedTask
    End Function

End Class

''' <summary>
''' Derived classes read and write the bound date through DateValue.
''' </summary>
Public MustInherit Class DateTimePicker(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits SMS04AddIn.UI.BindingHelperBase(Of ControllerType, DateTimePicker, Formtype)

    Private WithEvents mDateTimePicker As DateTimePicker
    Protected MustOverride Property DateValue As Date

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As DateTimePicker, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean,
                   ByVal BindingBase As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase)
        mDateTimePicker = ctl
    End Sub

    Protected Overrides Sub ClearUIData()
    End Sub
    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mDateTimePicker = Nothing
    End Sub

    ''' <summary>
    ''' The picker is refreshed from DateValue only when SafeToBindFromDataToUI accepts the item
    ''' that changed.
    ''' </summary>
    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        If Me.SafeToBindFromDataToUI(ItemChanged) = True Then
            ctl.Value = Me.DateValue
        End If
    End Sub

    ''' <summary>
    ''' The picked date is written back only while an object is being bound. Unlike the text box
    ''' helpers, a failing DateValue setter is not caught here.
    ''' </summary>
    Protected Overrides Sub OnValidated(sender As Object, e As EventArgs)
        If ObjectBeingBound IsNot Nothing Then
            DateValue = ctl.Value
        End If


    End Sub
End Class

''' <summary>
''' mTextBox is Protected so subclasses such as TextBoxDouble can read the raw text during
''' validation.
''' </summary>
Public MustInherit Class TextBox(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits SMS04AddIn.UI.BindingHelperBase(Of ControllerType, TextBox, Formtype)

    Protected WithEvents mTextBox As TextBox

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As TextBox, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mTextBox = ctl
    End Sub

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As TextBox, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingBase As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase)
        mTextBox = ctl
    End Sub


    Protected MustOverride Property StringValue As String
    Public Overrides Sub Set508ComplianceItems(ByVal PrimaryIndex As Integer)
        MyBase.Set508ComplianceItems(PrimaryIndex)
        ' When no associated label control is set, the control's Name is used instead. A label
        ' reading "Name:" gives the action " Enter value for Name:".
        Dim ControlLabel As String = ctl.Name
        If (AssociatedControl IsNot Nothing) Then
            ControlLabel = AssociatedControl.Text
        End If
        With ctl
            .AccessibleName = ControlLabel
            .AccessibleDefaultActionDescription = " Enter value for " & ControlLabel
            .AccessibleDescription = ToolTipText()
        End With
    End Sub
    Protected Overrides Sub ClearUIData()
        ctl.Text = ""
    End Sub

    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mTextBox = Nothing
    End Sub

    Protected Overrides Sub OnValidated(sender As Object, e As EventArgs)
        MyBase.OnValidated(sender, e)
        ' This has to be done in the beginning of the validated event, so that derived classes can 
        ' access the new bound value in their OnValidated. Text that still shows the bound value, or that
        ' of a disabled box, is not written back: Mono validates every text box of a closing form, also
        ' those the user never left or could not enter.
        If mTextBox.Enabled AndAlso mTextBox.Text <> myStringValue Then Me.myStringValue = mTextBox.Text
    End Sub

    ''' <summary>
    ''' This loads the bound string into the box whenever the binding's current item changes. A
    ''' failing getter shows an empty box.
    ''' </summary>
    Protected Overrides Sub OnBindingCurrentChanged(sender As Object, e As EventArgs)
        mTextBox.Text = myStringValue
    End Sub

    ''' <summary>
    ''' All reads and writes of StringValue pass through here, so an exception from a derived getter
    ''' or setter is logged to the user. A failed read yields an empty string.
    ''' </summary>
    Private Property myStringValue As String
        Get
            Try
                Return StringValue
            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(Me.UserVisibleErrorString, Me.ErrorLoggingKey, ex)
                Return ""
            End Try
        End Get
        Set(value As String)
            Try
                StringValue = value
            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(Me.UserVisibleErrorString, Me.ErrorLoggingKey, ex)
            End Try
        End Set
    End Property

End Class
''' <summary>
''' Holds the numeric value as a string through StringValue. The value is written back on every
''' ValueChanged, not only on validation.
''' </summary>
Public MustInherit Class NUD(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits SMS04AddIn.UI.BindingHelperBase(Of ControllerType, NumericUpDown, Formtype)

    Protected WithEvents mNUPDN As NumericUpDown

    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As NumericUpDown, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingSource)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mNUPDN = ctl
    End Sub
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As NumericUpDown, TooltipText As String, UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mNUPDN = ctl
    End Sub


    ''' <summary>
    ''' Setting Value to 0 throws if 0 lies outside the control's Minimum to Maximum range.
    ''' </summary>
    Protected Overrides Sub ClearUIData()
        mNUPDN.Value = 0
    End Sub


    Protected MustOverride Property StringValue As String

    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mNUPDN = Nothing
    End Sub

    Protected Overrides Sub OnValidated(sender As Object, e As EventArgs)
        MyBase.OnValidated(sender, e)
        ' This has to be done in the beginning of the validated event, so that derived classes can 
        ' access the new bound value in their OnValidated.
        Me.myStringValue = mNUPDN.Value.ToString
    End Sub

    ''' <summary>
    ''' Only numeric strings are copied into the control, through Text. A blank or non-numeric
    ''' stored value leaves the previous number showing.
    ''' </summary>
    Protected Overrides Sub OnBindingCurrentChanged(sender As Object, e As EventArgs)
        If IsNumeric(myStringValue) Then
            mNUPDN.Text = myStringValue
        End If
    End Sub

    ''' <summary>
    ''' Writes back immediately, so listeners learn of each spin or typed change without waiting for
    ''' validation.
    ''' </summary>
    Private Sub mNUPDN_ValueChanged(sender As Object, e As EventArgs) Handles mNUPDN.ValueChanged
        Me.myStringValue = mNUPDN.Value.ToString
    End Sub

    Private Property myStringValue As String
        Get
            Try
                Return StringValue
            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(Me.UserVisibleErrorString, Me.ErrorLoggingKey, ex)
                Return ""
            End Try
        End Get
        Set(value As String)
            Try
                ' Storing and notifying only on a real difference keeps the write in OnValidated,
                ' which follows ValueChanged, from notifying twice. Value 5 stores "5", and
                ' validating again compares "5" with "5" and does nothing. A getter that fails
                ' returns "", which counts as a difference.
                If myStringValue <> value Then
                    StringValue = value
                    NotifyInterestedParties()
                End If
            Catch ex As Exception
                controller.AddInController.SMS.LogErrorToUser(Me.UserVisibleErrorString, Me.ErrorLoggingKey, ex)
            End Try
        End Set
    End Property

End Class
''' <summary>
''' Adds numeric validation to the text box. The limits default to 0 and 0, and equal limits turn
''' off the range check.
''' </summary>
Public MustInherit Class TextBoxDouble(Of ControllerType As FormControllerBase, Formtype As Form)
    Inherits SMS04AddIn.UI.TextBox(Of ControllerType, Formtype)

    Private mLowLimit As Double
    Private mHighLimit As Double
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As TextBox, TooltipText As String, UserVisibleErrorString As String,
                   StartsEnabled As Boolean, ByVal BindingSource As BindingSource, Optional LowLimit As Double = 0, Optional HighLimit As Double = 0)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mLowLimit = LowLimit
        mHighLimit = HighLimit
    End Sub
    Public Sub New(ByVal Controller As ControllerType, ByVal ctl As TextBox, TooltipText As String, UserVisibleErrorString As String,
                   StartsEnabled As Boolean, ByVal BindingSource As BindingBase, Optional LowLimit As Double = 0, Optional HighLimit As Double = 0)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mLowLimit = LowLimit
        mHighLimit = HighLimit
    End Sub

    Public Overrides Sub Set508ComplianceItems(ByVal PrimaryIndex As Integer)
        MyBase.Set508ComplianceItems(PrimaryIndex)
        Dim ControlLabel As String = ctl.Name
        If (AssociatedControl IsNot Nothing) Then
            ControlLabel = AssociatedControl.Text
        End If
        With ctl
            .AccessibleName = ControlLabel
            .AccessibleDefaultActionDescription = " Enter numeric value for " & ControlLabel
            .AccessibleDescription = ToolTipText()
        End With
    End Sub


    ''' <summary>
    ''' Returns the message to show and sets e.Cancel to keep focus when the text is rejected. The
    ''' literal "N/A" is accepted and skips both checks. With limits 1 and 10, "abc" gives "Numeric
    ''' value required", "12" gives "Value must be between: 1 and  10", and "7" passes.
    ''' </summary>
    Protected Overrides Function OnValidating(ByVal sender As Object, ByVal e As CancelEventArgs) As String
        If Not IsNumeric(mTextBox.Text) And Not mTextBox.Text.Equals("N/A") Then
            e.Cancel = True
            Return "Numeric value required"
        End If
        ' The range check runs only when the limits differ, so a box built without limits accepts
        ' any numeric text.
        If Not mLowLimit = mHighLimit And Not mTextBox.Text.Equals("N/A") Then
            Dim value As Double
            ' The text has already passed IsNumeric, so this implicit String to Double conversion
            ' parses the same text the check accepted.
            value = mTextBox.Text
            If value >= mLowLimit AndAlso value <= mHighLimit Then
                e.Cancel = False
                Return ""
            Else
                e.Cancel = True
                Return "Value must be between: " & mLowLimit.ToString & " and  " & mHighLimit.ToString
            End If
        End If
        e.Cancel = False
        Return ""
    End Function

End Class
