Namespace Global.SMS04AddIn.UI.Common
    ''' <summary>
    ''' Asks the severity level of a distress: L (low), M (medium) or H (high). Cancel gives "".
    ''' </summary>
    Public Class CalcPCISeverity
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Stays "" unless a level button is clicked, so closing the window also returns "".
        ''' </summary>
        Private mSeverity As String = ""

        Private Sub New(DistressID As Double)
            Text = "Severity of distress " & DistressID.ToString
            ClientSize = New Size(330, 60)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            Dim Levels As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
            ' Each tuple pairs the code that is returned with the button caption. The & in each
            ' caption gives the Alt shortcuts L, M and H.
            For Each Level In {Tuple.Create("L", "&Low"), Tuple.Create("M", "&Medium"), Tuple.Create("H", "&High")}
                Dim B As New Button With {.Name = "cmd" & Level.Item1, .Text = Level.Item2, .Size = New Size(100, 44)}
                ' In a VB For Each loop, each iteration has its own Level, so each button's lambda
                ' sets the code of its own level.
                AddHandler B.Click, Sub()
                                        mSeverity = Level.Item1
                                        ' Setting DialogResult closes the modal dialog right after
                                        ' the code is stored.
                                        DialogResult = DialogResult.OK
                                    End Sub
                Levels.Controls.Add(B)
            Next
            Controls.Add(Levels)
        End Sub

        Public Shared Function GetSeverity(DistressID As Double) As String
            Using F As New CalcPCISeverity(DistressID)
                ' The dialog result is ignored, and mSeverity alone tells whether a level was
                ' picked.
                F.ShowDialog()
                Return F.mSeverity
            End Using
        End Function
    End Class
End Namespace
