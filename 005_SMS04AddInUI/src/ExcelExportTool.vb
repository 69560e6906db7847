Public Class ExcelExportTool

    ''' <summary>
    ''' ExportToExcel stays Nothing until InitializeComponent has run here.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

End Class
