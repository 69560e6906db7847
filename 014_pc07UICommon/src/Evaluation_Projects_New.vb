''' <summary>
''' A class for creating a New  
''' </summary>
''' <remarks></remarks>
Public Class Evaluation_Projects_New

  ''' <summary>
  ''' When the flag is false, the form is retitled for plain project creation, and the import button
  ''' and the three start options are hidden.
  ''' </summary>
  Public Sub New(ByVal ForEvaluations As Boolean)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    If Not ForEvaluations Then
      Me.Text = "Create a new project"
      optStartEmpty.Checked = True
      lblProjName.Text = "Project name"
      lblDate.Text = "Date"
      cmdImport.Visible = False
      optStartEmpty.Visible = False
      optIncludeAllSections.Visible = False
      optUseQueryTool.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Runs after the constructor when the form loads, so it always clears the name box and checks
  ''' the include-all-sections option.
  ''' </summary>
  Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    MyBase.OnLoad(e)
    txtProjName.Text = ""
    optIncludeAllSections.Checked = True
  End Sub

  ''' <summary>
  ''' Clearing the name on cancel leaves no typed name in the box once the dialog closes.
  ''' </summary>
  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    txtProjName.Text = ""
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  ''' <summary>
  ''' Yes is a third result, separate from OK and Cancel, so the caller can tell an import request
  ''' from a normal create.
  ''' </summary>
  Private Sub cmdImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImport.Click
    Me.DialogResult = Windows.Forms.DialogResult.Yes
    Me.Close()
  End Sub
End Class
