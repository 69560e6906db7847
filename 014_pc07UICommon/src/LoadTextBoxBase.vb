' Abstract base for text boxes that edit a Mass load of the selected vehicle. Each box has a label
' whose caption carries the load units. Values are shown with NumDecimals decimals in English or
' metric units, following the controller's setting. Typed text becomes a Mass in that same unit
' system. Validation requires a number and defers to the subclass's InputIsValid. Compare treats
' masses within half a display unit as equal. Subclasses supply the label text, the Value and the
' input rule.
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI

Friend MustInherit Class LoadTextBoxBase
    Inherits VehicleTextBoxBase

    Friend Sub New(ByVal Controller As EditVehicles.EditVehiclesController, ByVal ctl As System.Windows.Forms.TextBox, lbl As System.Windows.Forms.Label, ByVal TooltipText As String, parent As BindingBase)
        MyBase.New(Controller, ctl, TooltipText, parent)
        ' The label is kept as AssociatedControl so each notification can rewrite its caption with
        ' the current units.
        AssociatedControl = lbl
    End Sub

    Protected MustOverride ReadOnly Property BaseLabelText As String

    Protected Overrides Function OnValidating(sender As Object, e As ComponentModel.CancelEventArgs) As String
        ' Read-only mode skips the numeric checks.
        If Not controller.AllowChanges Then Return MyBase.OnValidating(sender, e)

        Dim vd As Double
        If Double.TryParse(ctl.Text, vd) Then
            ' The number is read in the currently selected unit system; a non-blank message from
            ' InputIsValid becomes the validation error.
            Dim ErrMessage As String = InputIsValid(New Mass(vd, controller.EnglishUnitsSelected))
            If String.IsNullOrWhiteSpace(ErrMessage) Then
                Return MyBase.OnValidating(sender, e)
            Else
                Return ErrMessage
            End If
        Else
            Return "Numeric value required."
        End If

    End Function

    Protected Overrides Sub OnNotificationOfChange(ItemChanged As BindingBase)
        MyBase.OnNotificationOfChange(ItemChanged)

        If AssociatedControl IsNot Nothing Then
            ' The caption is the base text followed by the current load units in parentheses, so a
            ' unit-system switch relabels it on the next notification.
            AssociatedControl.Text = $"{BaseLabelText} ({controller.DataContext.UnitsText.Load})"
        End If

    End Sub

    ''' <summary>
    ''' Always 0, so values are formatted with "F0".
    ''' </summary>
    Private ReadOnly Property NumDecimals As Integer
        Get
            Return 0
        End Get
    End Property

    Protected Overrides Property StringValue As String
        Get
            If controller.SelectedVehicle Is Nothing Then
                Return ""
            Else
                ' With "F0", an English value of 1234.6 displays as "1235"; no selected vehicle
                ' shows an empty box.
                Return If(controller.EnglishUnitsSelected,
                                 Value.EnglishValue.ToString($"F{NumDecimals}"), Value.MetricValue.ToString($"F{NumDecimals}"))
            End If
        End Get
        Set(newValue As String)
            Dim d As Double
            ' Unparsable text, or read-only mode, leaves Value unchanged and sends no
            ' notification.
            If Double.TryParse(newValue, d) AndAlso controller.AllowChanges Then
                Value = New Mass(d, controller.EnglishUnitsSelected)
                NotifyInterestedParties()
            End If
        End Set
    End Property

    Protected Function Compare(ByVal A As Mass, ByVal B As Mass) As Integer

        ' Tolerance is 10^0 * 0.5 = 0.5 in the selected units: 100.4 against 100 returns 0, while
        ' 100.6 against 100 returns 1.
        Dim Tolerance As New Mass(10 ^ NumDecimals * 0.5, controller.EnglishUnitsSelected)
        If A > B + Tolerance Then Return 1
        If B > A + Tolerance Then Return -1

        Return 0
    End Function

    ''' <summary>
    ''' Returns blank or whitespace for acceptable input, otherwise the error text to show.
    ''' </summary>
    Protected MustOverride Function InputIsValid(ByVal Input As Mass) As String

    Protected MustOverride Property Value As Mass

End Class
