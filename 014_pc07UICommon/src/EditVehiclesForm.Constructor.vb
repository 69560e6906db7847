Imports System.Windows.Forms

Imports pc07.UI.Common.EditVehicles

Partial Public Class EditVehiclesForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim controller As New Common.EditVehicles.EditVehiclesController
        ' Attached after InitializeComponent so every designer control already exists.
        controller.AddBinding(New EditVehiclesFormBinding(controller, Me))

    End Sub

End Class
