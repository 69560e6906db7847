''' <summary>
''' Displays an HTML file in a Windows Forms Dialog that is embedded as an EmbeddedResource in this project.
''' No logic, just display the file.
''' </summary>
Public Class DisplayHTMLContent

    ''' <summary>
    ''' The appropriate name for the form and the name of the embedded resource for the file to be displayed.
    ''' NOTE: The fully qualified name of the embedded resource should be used and should be a file of build type type "EmbeddedResource".
    ''' </summary>
    Public Sub New(formTitle As String, resourceName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Using stream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(resourceName)
            ' If resourceName does not exactly match a fully qualified embedded resource, the
            ' stream is Nothing and the StreamReader constructor throws.
            Using reader As New IO.StreamReader(stream)
                browserContent.DocumentText = reader.ReadToEnd
            End Using
        End Using

        Me.Text = formTitle
    End Sub

End Class
