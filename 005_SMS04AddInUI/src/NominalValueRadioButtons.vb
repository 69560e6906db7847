' Binds a set of radio buttons, optionally grouped in a GroupBox, to one value. Data changes reach
' subclasses through OnBindingCurrentDataChanged inside a BindingStart/BindingStop bracket. The
' buttons' CheckedChanged events reach OnRadioButtonCheckChanged only when no binding update is
' running. Clicks always reach OnRadioButtonClick, and exceptions from the check and click hooks
' are logged to the user.
Imports SMS04AddIn.ORMapping.ModDataBase

Public MustInherit Class NominalValueRadioButtons(Of ControllerType As FormControllerBase, Formtype As {Form})
    Inherits BindingHelperBase(Of ControllerType, GroupBox, Formtype)

    Public Sub New(ByVal Controller As ControllerType, ByVal ctls() As RadioButton, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal BindingSource As BindingSource, Optional ctl As System.Windows.Forms.GroupBox = Nothing)
        ' The group box, which may be Nothing, is the base control; AddHandler wires each radio
        ' button to the shared click and check handlers.
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingSource)
        mGroupBox = ctl
        For Each ctl1 As RadioButton In ctls
            AddHandler ctl1.Click, AddressOf radioButton_Click
            AddHandler ctl1.CheckedChanged, AddressOf radioButton_CheckChanged
        Next

    End Sub

    Public Sub New(ByVal Controller As ControllerType, ByVal ctls() As RadioButton, ByVal TooltipText As String, ByVal UserVisibleErrorString As String, StartsEnabled As Boolean, ByVal parent As BindingBase, Optional ctl As System.Windows.Forms.GroupBox = Nothing)
        MyBase.New(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, parent)
        mGroupBox = ctl
        For Each ctl1 As RadioButton In ctls
            ' Nothing entries in the array are skipped in this constructor.
            If ctl1 IsNot Nothing Then
                AddHandler ctl1.Click, AddressOf radioButton_Click
                AddHandler ctl1.CheckedChanged, AddressOf radioButton_CheckChanged
            End If
        Next
    End Sub

    Private WithEvents mGroupBox As GroupBox
    Protected Overrides Sub ClearUIData()
        ' Hides the whole group when the bound data is cleared.
        mGroupBox.Visible = False
    End Sub

    Public Overrides Sub OnShutDown()
        MyBase.OnShutDown()
        mGroupBox = Nothing
    End Sub

    ''' <summary>
    ''' Sealed so that subclasses cannot drop the bracket; CheckedChanged events raised while they
    ''' set buttons are then ignored by radioButton_CheckChanged.
    ''' </summary>
    Protected NotOverridable Overrides Sub OnBindingCurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            BindingManager.BindingStart()
            OnBindingCurrentDataChanged(sender, e)
        Finally
            BindingManager.BindingStop()
        End Try

    End Sub

    Protected Overridable Sub OnBindingCurrentDataChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub radioButton_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' With automatic checking, selecting one button also raises CheckedChanged on the
            ' button it clears, so sender may be the unchecked one.
            If Not BindingManager.BindingIsActive Then
                OnRadioButtonCheckChanged(sender, e)
            End If
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub
    Protected Overridable Sub OnRadioButtonCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Unlike CheckedChanged, clicks are forwarded even during a binding update.
    ''' </summary>
    Private Sub radioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnRadioButtonClick(sender, e)
        Catch ex As Exception
            controller.AddInController.SMS.LogErrorToUser(UserVisibleErrorString, ErrorLoggingKey, ex)
        End Try
    End Sub

    Protected MustOverride Sub OnRadioButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

End Class
