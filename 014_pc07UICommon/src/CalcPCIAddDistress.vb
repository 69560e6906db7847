' A modal dialog creates or edits one PCI distress: a distress code, a severity and a quantity.
' Two shared entry points copy the evaluation's pavement flags into a new dialog and show it. Only
' on OK do they write the values, either into the existing distress or into a new one added to the
' evaluation and attached to the given frame. For a new distress, the first activation opens the
' distress picker, which chains to quantity and then severity; editing does not chain. AllowOk
' decides after each pick whether OK is enabled.
Imports pcToolsCore
Public Class CalcPCIAddDistress
    Dim IsAirfield As Boolean
    Dim IsRigid As Boolean = False
    Dim IsFlexible As Boolean = False
    Dim Evaluation As ICalcPCI_Evaluation
    Dim F As PCIFrame
    Dim Distress As PCIDistress = Nothing
    ''' <summary>
    ''' Nothing for a Double is 0, so 0 means no distress code has been picked yet.
    ''' </summary>
    Dim mID As Double = Nothing
    Dim mSeverity As String = ""
    Dim mQuantity As Double = 0
    Dim controller As CalcPCIController
    Dim mactivated As Boolean = False

    ''' <summary>
    ''' The original values are copied into the working fields so AllowOk can compare against them.
    ''' The distress is changed only when OK was pressed.
    ''' </summary>
    Public Shared Function EditDistress(controller As CalcPCIController, Distress As PCIDistress) As Boolean
        Dim A As CalcPCIAddDistress = New CalcPCIAddDistress
        With controller.PCIEvaluation
            A.IsAirfield = .IsAirfield
            A.IsRigid = .IsRigid
            A.IsFlexible = .IsFlexible
            A.controller = controller
            A.Evaluation = controller.PCIEvaluation
            A.Distress = Distress
            A.mID = Distress.Distress
            A.mSeverity = Distress.Severity
            A.mQuantity = Distress.Quantity

            ' The button shows the numeric code until a pick replaces it with the picker's text.
            A.cmdDistress.Text = SMS04.ApplicationAddIns.AllowNull.IntegerValue(Distress.Distress).ToString
            A.cmdSeverity.Text = Distress.Severity
            A.cmdQuantity.Text = Distress.Quantity.ToString
            A.ShowDialog()
            If A.Ok Then
                Dim D As PCIDistress = A.Distress
                D.Distress = A.mID
                D.Severity = A.mSeverity
                ' The quantity units are looked up in the evaluation's distress code table under
                ' the integer code.
                D.SYS_QuantityUnits = .Distress_Codes(SMS04.ApplicationAddIns.AllowNull.IntegerValue(A.mID)).UID_Domain_Unit
                D.Quantity = A.mQuantity
                D.NoDistresses = False
            End If
            A.Dispose()
            Return A.Ok
        End With
    End Function
    ''' <summary>
    ''' The new distress is created only after OK, so cancelling adds nothing to the evaluation.
    ''' </summary>
    Public Shared Function AddDistress(controller As CalcPCIController, Frame As PCIFrame) As Boolean
        Dim A As CalcPCIAddDistress = New CalcPCIAddDistress
        A.controller = controller
        With controller.PCIEvaluation
            A.IsAirfield = .IsAirfield
            A.IsRigid = .IsRigid
            A.IsFlexible = .IsFlexible
            A.Evaluation = controller.PCIEvaluation
            A.F = Frame
            A.ShowDialog()
            If A.Ok Then
                Dim D As PCIDistress = A.Evaluation.Distresses.AddNewItem
                D.Distress = A.mID
                D.Severity = A.mSeverity
                D.SYS_QuantityUnits = .Distress_Codes(SMS04.ApplicationAddIns.AllowNull.IntegerValue(A.mID)).UID_Domain_Unit
                D.Quantity = A.mQuantity
                D.Frame = A.F
                D.NoDistresses = False
            End If
            A.Dispose()
            Return A.Ok
        End With
    End Function
    ''' <summary>
    ''' Activated can fire many times, and this flag makes the first prompt happen only once, and
    ''' only for a new distress.
    ''' </summary>
    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        If mactivated = False Then
            mactivated = True
            If IsNothing(Distress) Then
                controller.PerformClick(cmdDistress)
            End If
        End If
    End Sub
    Public Property Ok As Boolean = False

#Region "quantity"
    Private Sub cmdQuantity_Click(sender As Object, e As EventArgs) Handles cmdQuantity.Click
        Dim temp As String = ""
        If SMS04AddIn.UI.frmEnterOrCalculateValue.GetValue("", temp) Then
            ' The entered text is converted implicitly to a Double.
            mQuantity = temp
            cmdQuantity.Text = mQuantity.ToString
            AllowOk()
            If IsNothing(Distress) Then 'only prompt for next field if we are working with an all new distress, not just editing
                controller.PerformClick(cmdSeverity)
            End If
        End If
    End Sub
#End Region
#Region "Severity"
    Private Sub cmdSeverity_Click(sender As Object, e As EventArgs) Handles cmdSeverity.Click
        ' The severity choices depend on the distress code, so for a new distress it is asked
        ' after the distress and the quantity. A cancelled pick ("") keeps the earlier severity.
        Dim picked As String = SMS04AddIn.UI.Common.CalcPCISeverity.GetSeverity(mID)
        If picked = "" Then Exit Sub
        mSeverity = picked
        cmdSeverity.Text = mSeverity
        AllowOk()
    End Sub
#End Region
#Region "Distress"
    Private Sub cmdDistress_Click(sender As Object, e As EventArgs) Handles cmdDistress.Click
        Dim temp As String = ""
        ' The picker fills temp with the display text. A result of 0 or less means nothing was
        ' picked.
        Dim picked As Double = SMS04AddIn.UI.frmPickDistress.PickDistress(Evaluation.Distress_Codes, IsAirfield, IsRigid, IsFlexible, temp)
        If picked > 0 Then
            mID = picked
            cmdDistress.Text = temp
            AllowOk()
            If IsNothing(Distress) Then 'only prompt for next field if we are working with an all new distress, not just editing
                controller.PerformClick(cmdQuantity)
            End If
        End If
    End Sub
#End Region
#Region "OK/cancel handlers"
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Ok = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' When editing, OK needs at least one changed value. For a new distress it needs a code, a
    ''' severity and a quantity. Both cases then also require a non-zero quantity, so editing only
    ''' the severity while the quantity is 0 keeps OK disabled.
    ''' </summary>
    Private Sub AllowOk()
        If Not IsNothing(Distress) Then
            'only allow OK if there is a difference between the selected distress and the original
            cmdOK.Enabled = (Not mID = Distress.Distress) Or (Not mSeverity = Distress.Severity) Or Not (mQuantity = Distress.Quantity)

        Else
            'only allow ok if a distress and a severity are selected
            cmdOK.Enabled = Not mID = Nothing AndAlso Not mSeverity = "" AndAlso mQuantity <> Nothing
        End If
        'nothing makes sens if quantity is nil
        cmdOK.Enabled = cmdOK.Enabled AndAlso mQuantity <> Nothing
    End Sub

#End Region
End Class
