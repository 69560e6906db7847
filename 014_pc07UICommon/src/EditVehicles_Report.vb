''' <summary>
''' Declares an empty class body with no fields, methods or event handlers.
''' </summary>
Public Class EditVehicles_Report

End Class
