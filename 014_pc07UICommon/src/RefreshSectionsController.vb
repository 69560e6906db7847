' Shows a modal dialog over a DataSet of differences and returns the accepted changes as nested
' string dictionaries. The form helper's constructor registers a grid helper, and that grid helper
' supplies the result.
Imports SMS04AddIn.UI
Imports SMS04AddIn

Public Class RefreshSectionsController
    Inherits pcFormControllerBase(Of SMS04AddIn.ORMapping.IDataContext)

    Public Function ShowSectionRefresh(ByVal Differences As DataSet) As Dictionary(Of String, Dictionary(Of String, String))
        Dim form As New RefreshSections()
        AddBinding(New RefreshSectionsFormHelper(Me, form, Differences))
        ' Works only after the form helper has been added, since its constructor is what registers
        ' this grid helper.
        Dim GridHelper As RefreshSectionsGridHelper = GetBinding(Of RefreshSectionsGridHelper)()

        If form.ShowDialog() = DialogResult.OK Then
            Return GridHelper.GetFDRChanges()
        Else
            ' Any dialog result other than OK gives an empty dictionary, never Nothing.
            Return New Dictionary(Of String, Dictionary(Of String, String))
        End If
    End Function
End Class

Public Class RefreshSectionsFormHelper
    Inherits BindingHelperForm(Of RefreshSectionsController, RefreshSections)

    Friend Sub New(ByVal Controller As RefreshSectionsController,
                   ByVal Form As RefreshSections,
                   ByVal differences As DataSet)

        MyBase.New(Controller, Form, "", "", Nothing)
        Controller.AddBinding(New RefreshSectionsGridHelper(Controller, Form, differences, Me))
    End Sub
End Class
