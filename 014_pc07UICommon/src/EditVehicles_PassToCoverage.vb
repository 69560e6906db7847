''' <summary>
''' Shows one vehicle's pass-to-coverage ratios in a modal dialog, built by one of two shared
''' methods. Each method makes a new form and sets the row captions: four area rows for aircraft, or
''' two rows for ground vehicles. It then routes each (area, pavement, ratio) tuple to the flexible
''' or rigid value label of the matching row. The call blocks until the dialog closes, then disposes
''' the form.
''' </summary>
Public Class EditVehicles_PassToCoverage

    'Pass/Coverage for aircraft
    Public Shared Sub ShowAircraftResults(ByVal vehicleName As String, ByVal ratios As List(Of Tuple(Of String, String, Double)))
        ' Each call builds its own form instance, so no label text carries over between calls.
        Dim PassToCoverageForm As New EditVehicles_PassToCoverage

        With PassToCoverageForm
            .Text = "Aircraft Pass/Coverage"
            .lblVehicle.Text = vehicleName
            .lblArea1Flex.Text = "Area A:"
            .lblArea1Rigid.Text = "Area A:"
            .lblArea2Flex.Text = "Area B:"
            .lblArea2Rigid.Text = "Area B:"
            .lblArea3Flex.Text = "Area C:"
            .lblArea3Rigid.Text = "Area C:"
            .lblArea4Flex.Text = "Area D:"
            .lblArea4Rigid.Text = "Area D:"

            ' Area and pavement are compared in upper case, so case doesn't matter. Any pavement
            ' other than "FLEXIBLE" goes to the rigid column. For example, ("Area b", "Rigid",
            ' 1.23456) shows "1.235" in lblArea2RigidPC. An unknown area name leaves lbl as
            ' Nothing, so that tuple is skipped. A repeated area and pavement pair overwrites the
            ' earlier value.
            For Each areaRatio In ratios
                Dim lbl As Label = Nothing
                Select Case UCase(areaRatio.Item1)
                    Case "AREA A"
                        If UCase(areaRatio.Item2) = "FLEXIBLE" Then
                            lbl = .lblArea1FlexPC
                        Else
                            lbl = .lblArea1RigidPC
                        End If
                    Case "AREA B"
                        If UCase(areaRatio.Item2) = "FLEXIBLE" Then
                            lbl = .lblArea2FlexPC
                        Else
                            lbl = .lblArea2RigidPC
                        End If
                    Case "AREA C"
                        If UCase(areaRatio.Item2) = "FLEXIBLE" Then
                            lbl = .lblArea3FlexPC
                        Else
                            lbl = .lblArea3RigidPC
                        End If
                    Case "AREA D"
                        If UCase(areaRatio.Item2) = "FLEXIBLE" Then
                            lbl = .lblArea4FlexPC
                        Else
                            lbl = .lblArea4RigidPC
                        End If
                End Select
                ' F3 rounds to three decimal places.
                If Not lbl Is Nothing Then lbl.Text = areaRatio.Item3.ToString("F3")
            Next
        End With

        ' ShowDialog returns only after the form closes, and WinForms doesn't dispose a form shown
        ' this way, so Dispose is called here.
        PassToCoverageForm.ShowDialog()
        PassToCoverageForm.Dispose()
    End Sub

    'Pass/Coverage for ground vehicles
    Public Shared Sub ShowGroundVehicleResults(ByVal vehicleName As String, ByVal ratios As List(Of Tuple(Of String, String, Double)))
        Dim PassToCoverageForm As New EditVehicles_PassToCoverage

        With PassToCoverageForm
            .Text = "Ground Vehicle Pass/Coverage"
            .lblVehicle.Text = vehicleName
            .lblArea1Flex.Text = "Roads"
            .lblArea1Rigid.Text = "Roads"
            .lblArea2Flex.Text = "Parking"
            .lblArea2Rigid.Text = "Parking"
            ' Rows 3 and 4 are hidden because only two ground areas are mapped below.
            .lblArea3Flex.Visible = False
            .lblArea3FlexPC.Visible = False
            .lblArea3Rigid.Visible = False
            .lblArea3RigidPC.Visible = False
            .lblArea4Flex.Visible = False
            .lblArea4FlexPC.Visible = False
            .lblArea4Rigid.Visible = False
            .lblArea4RigidPC.Visible = False

            For Each areaRatio In ratios
                Dim lbl As Label = Nothing
                ' The matched keys are "ROADWAY" and "PARKING", even though the captions read
                ' "Roads" and "Parking".
                Select Case UCase(areaRatio.Item1)
                    Case "ROADWAY"
                        If UCase(areaRatio.Item2) = "FLEXIBLE" Then
                            lbl = .lblArea1FlexPC
                        Else
                            lbl = .lblArea1RigidPC
                        End If
                    Case "PARKING"
                        If UCase(areaRatio.Item2) = "FLEXIBLE" Then
                            lbl = .lblArea2FlexPC
                        Else
                            lbl = .lblArea2RigidPC
                        End If
                End Select
                If Not lbl Is Nothing Then lbl.Text = areaRatio.Item3.ToString("F3")
            Next
        End With

        PassToCoverageForm.ShowDialog()
        PassToCoverageForm.Dispose()
    End Sub

    ''' <summary>
    ''' Closing the form ends the ShowDialog call in the shared method that opened it, which then
    ''' disposes the form.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
