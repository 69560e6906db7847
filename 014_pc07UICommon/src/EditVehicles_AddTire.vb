''' <summary>
''' Modal dialog that collects a new tire's X and Y position plus nose-gear and mirror flags.
''' GetNewTire builds and shows the form, then copies the entries back through ByRef arguments and
''' returns whether OK was pressed. Each text edit revalidates both boxes: OK is enabled only when
''' both parse, and the mirror checkbox is shown only for a nonzero X. CanMirror must be set before
''' SetVisibilityOfChkMirrored runs, since it decides whether the checkbox is enabled and whether
''' the info icon with its tooltip appears.
''' </summary>
Friend Class EditVehicles_AddTire
  Private CanMirror As Boolean

  Private mToolTip As New ToolTip

  Private Sub ShowToolTip()
    If Not CanMirror Then
      pbMirrorInfo.Visible = True
      mToolTip.SetToolTip(Me.pbMirrorInfo, "You cannot mirror this tire because there are already 99 tires in this vehicle.")
    Else
      HideToolTip()
    End If
  End Sub

  Private Sub HideToolTip()
    pbMirrorInfo.Visible = False
    mToolTip.SetToolTip(Me.pbMirrorInfo, "")
  End Sub


  Friend Shared Function GetNewTire(ByVal VehicleIsAircraft As Boolean, ByVal LengthUnitsText As String, ByVal CanMirror As Boolean,
                                    ByRef X As Double,
                                    ByRef Y As Double,
                                    ByRef IsNoseGear As Boolean,
                                    ByRef IsMirrored As Boolean _
                                    ) As Boolean

    Dim F As New EditVehicles_AddTire()
    F.CanMirror = CanMirror

    With F
      .txtX.Text = ""
      .txtY.Text = ""
      .lblXUnits.Text = LengthUnitsText
      .lblYUnits.Text = LengthUnitsText
      .chkNoseGear.Visible = VehicleIsAircraft
      .chkNoseGear.Checked = False

      .chkMirrored.Checked = CanMirror
      ' The X box starts empty, so the mirror checkbox starts hidden.
      .SetVisibilityOfChkMirrored(False)

      .cmdOk.Enabled = False
    End With

    F.ShowDialog()

    ' If the dialog was cancelled or the text does not parse, TryParse leaves X or Y at 0.
    Double.TryParse(F.txtX.Text, X)
    Double.TryParse(F.txtY.Text, Y)
    IsNoseGear = F.chkNoseGear.Checked
    IsMirrored = If(F.chkMirrored.Checked And X <> 0, CanMirror, False) 'Why is 0 on the axis even considered mirrored?  Expecting user to remove that UI outlier from tire list, then mirror.

    Dim Result As Boolean = (F.DialogResult = Windows.Forms.DialogResult.OK)
    ' The tooltip was created outside the form's components container, so it is disposed
    ' separately.
    F.mToolTip.Dispose()
    F.Dispose()
    Return Result
  End Function

  Private Sub ValidateXAndY()
    Dim X, Y As Double

    cmdOk.Enabled = Double.TryParse(txtX.Text, X) AndAlso Double.TryParse(txtY.Text, Y)
    ' A failed parse leaves X at 0, so unparsable X text also hides the mirror checkbox.
    SetVisibilityOfChkMirrored(X <> 0)
  End Sub

  Private Sub txtX_TextChanged(sender As Object, e As System.EventArgs) Handles txtX.TextChanged
    ValidateXAndY()
  End Sub

  Private Sub txtY_TextChanged(sender As Object, e As System.EventArgs) Handles txtY.TextChanged
    ValidateXAndY()
  End Sub

  Private Sub SetVisibilityOfChkMirrored(ByVal value As Boolean)
    chkMirrored.Visible = value

    If value Then
      chkMirrored.Enabled = CanMirror
      If Not CanMirror AndAlso chkMirrored.Checked Then
        chkMirrored.Checked = False
      End If
      ' The info icon appears only when CanMirror is False.
      ShowToolTip()
    Else
      HideToolTip()
    End If

  End Sub

  Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub


End Class
