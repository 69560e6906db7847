''' <summary>
''' The form that holds the report workbook component. SMS04ExcelReport takes its C1XLBook from
''' XLBook; the form itself is never shown.
''' </summary>
Public Class pc7pvr7ExcelReportForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents XLBook As New C1.C1Excel.C1XLBook
End Class
