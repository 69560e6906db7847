' A modal picker that shows up to twenty distress-code buttons and returns the ID and caption of
' the one clicked. PickDistress builds the form and calls SetConstraints to fill the buttons from
' one list of the Distress_Codes set. It then blocks in ShowDialog and reads back ID and
' mButtonCaption, which only the shared click handler sets. Cancelling or closing the window
' leaves ID at 0 and the caption empty.
Imports SMS04
Public Class frmPickDistress
    ''' <summary>
    ''' Stays 0 unless a distress button is clicked, so callers can read 0 as no pick.
    ''' </summary>
    Dim ID As Integer = 0
    Dim mButtonCaption As String = ""

    Dim Buttons As New List(Of Button)


    Public Shared Function PickDistress(ByVal Distress_Codes As SMS04AddIn.ORMapping.Distress_Codes, ByVal IsAirfield As Boolean, ByVal IsRigid As Boolean, ByVal IsFlexible As Boolean, ByRef ButtonCaption As String) As Integer
        Using x As New frmPickDistress
            x.SetConstraints(Distress_Codes, IsAirfield, IsRigid, IsFlexible)
            x.ShowDialog()
            ButtonCaption = x.mButtonCaption
            Return x.ID
        End Using

    End Function

    Private Sub SetConstraints(ByVal Distress_Codes As ORMapping.Distress_Codes, ByVal IsAirfield As Boolean, ByVal IsRigid As Boolean, ByVal IsFlexible As Boolean)
        Dim DistressCodesToShow As IList(Of ORMapping.Distress_Code) = Nothing

        ' Comparison binds tighter than And, so this is IsAirfield And (IsRigid = True). An
        ' airfield with neither rigid nor flexible set falls through to Unsurfaced.
        If IsAirfield And IsRigid = True Then
            DistressCodesToShow = Distress_Codes.Airfield_Rigid
        ElseIf IsAirfield And IsFlexible = True Then
            DistressCodesToShow = Distress_Codes.Airfield_Flexible
        ElseIf IsRigid Then
            DistressCodesToShow = Distress_Codes.Roadway_Rigid
        ElseIf IsFlexible Then
            DistressCodesToShow = Distress_Codes.Roadway_Flexible
        Else
            DistressCodesToShow = Distress_Codes.Unsurfaced
        End If

        Dim bDistressCode As Boolean = False
        If DistressCodesToShow(0).IDNum = 1 Then
            bDistressCode = True
        End If

        ' Must run before the loop, because Buttons is empty until it is filled here.
        addbuttons()

        ' There are twenty fixed slots. A list of 15 codes fills buttons 1 to 15 and hides 16 to
        ' 20, and codes past the twentieth are never shown.
        For i As Integer = 0 To 19

            If i < DistressCodesToShow.Count Then
                Dim Distress As ORMapping.Distress_Code = DistressCodesToShow(i)
                With Buttons(i)
                    .Text = Distress.IDNum.ToString & " " & Distress.Short_Description
                    ' The click handler reads this tag back as the returned ID.
                    .Tag = Distress.IDNum
                End With
            Else
                Buttons(i).Visible = False
            End If
        Next

    End Sub

    Private Sub addbuttons()
                With Buttons
            ' The order of adding decides the mapping, so list index 0 goes to cmdDist01.
            .Add(cmdDist01)
            .Add(cmdDist02)
            .Add(cmdDist03)
            .Add(cmdDist04)
            .Add(cmdDist05)
            .Add(cmdDist06)
            .Add(cmdDist07)
            .Add(cmdDist08)
            .Add(cmdDist09)
            .Add(cmdDist10)
            .Add(cmdDist11)
            .Add(cmdDist12)
            .Add(cmdDist13)
            .Add(cmdDist14)
            .Add(cmdDist15)
            .Add(cmdDist16)
            .Add(cmdDist17)
            .Add(cmdDist18)
            .Add(cmdDist19)
            .Add(cmdDist20)
        End With
       
    End Sub

    Private Sub cmdDist01_Click(sender As System.Object, e As System.EventArgs) Handles cmdDist01.Click, cmdDist15.Click, cmdDist09.Click, cmdDist18.Click, cmdDist08.Click, cmdDist17.Click, cmdDist07.Click, cmdDist16.Click, cmdDist02.Click, cmdDist10.Click, cmdDist04.Click, cmdDist14.Click, cmdDist03.Click, cmdDist11.Click, cmdDist20.Click, cmdDist19.Click, cmdDist13.Click, cmdDist12.Click, cmdDist06.Click, cmdDist05.Click, cmdDist01.Click, cmdDist01.Click
        ' One handler serves all twenty buttons. Closing the form returns control to ShowDialog in
        ' PickDistress.
        ID = ApplicationAddIns.AllowNull.IntegerValue(CType(sender, Button).Tag)
        mButtonCaption = CType(sender, Button).Text
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without touching ID or mButtonCaption.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
