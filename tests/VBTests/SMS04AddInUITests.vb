Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.UI
Imports Xunit

''' <summary>Windows Forms tests run alone: the drawing library fails when two threads measure fonts at once.</summary>
<CollectionDefinition("WinForms", DisableParallelization:=True)>
Public Class WinFormsCollection
End Class

''' <summary>
''' Joins the WinForms collection defined above, so these tests never run alongside the other
''' Windows Forms tests.
''' </summary>
<Collection("WinForms")>
Public Class SMS04AddInUITests

    ''' <summary>The host's shared tools as the grid helper uses them: saved layouts and the error log.</summary>
    Private Class Tools
        Implements IHaveSharedTools
        ''' <summary>
        ''' Layouts are saved and read through this instance; each test points it at its own folder
        ''' with ReadUserData before use.
        ''' </summary>
        Public ReadOnly Saved As New GridLayouts
        ''' <summary>
        ''' Every exception handed to LogErrorToUser lands here, so tests can assert that none were
        ''' logged.
        ''' </summary>
        Public ReadOnly Errors As New List(Of Exception)
        Public Sub LogErrorToUser(logfilemsg As String, key As Object, ex As Exception) Implements ILogErrorToUser.LogErrorToUser
            Errors.Add(ex)
        End Sub
        ''' <summary>
        ''' The remaining members do nothing: no table is shown, no data is read, and every
        ''' preference reads as an empty string while settings are dropped. ExportToExcel writes
        ''' nothing either, so any Excel file a test finds is written by the grid helper itself.
        ''' </summary>
        Public Sub ShowTable(tbl As DataTable, Caption As String, LayoutUniqueID As String) Implements IHaveSharedTools.ShowTable
        End Sub
        Public ReadOnly Property Layouts As ICollectGridLayouts Implements IHaveSharedTools.Layouts
            Get
                Return Saved
            End Get
        End Property
        Public Function ReadTabularData(filename As String) As DataSet Implements IHaveSharedTools.ReadTabularData
            Return Nothing
        End Function
        Default Public Property ConfigurationPreference(Name As String) As String Implements IHaveSharedTools.ConfigurationPreference
            Get
                Return ""
            End Get
            Set(value As String)
            End Set
        End Property
        Public Sub ExportToExcel(DS As DataSet, FileName As String) Implements IHaveSharedTools.ExportToExcel
        End Sub
        Public ReadOnly Property ShowAssetTags As Boolean Implements IHaveSharedTools.ShowAssetTags
    End Class

    ''' <summary>Runs Act on the first shown form of type T but Other, from a timer, so a modal dialog can be driven.</summary>
    Private Shared Function WhenShown(Of T As Form)(Act As Action(Of T), Optional Other As Form = Nothing) As Timer
        ' Polls every 50 ms. A modal ShowDialog blocks the calling code, so the Tick handler runs
        ' from the dialog's own message loop.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' Only a visible, modal form of type T counts, and Other is
                                ' skipped.
                                Dim f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x IsNot Other)
                                If f IsNot Nothing Then
                                    ' Stopped before acting, so Act runs only once; if no matching
                                    ' form ever shows up, the timer keeps ticking until it is
                                    ' disposed.
                                    tm.Stop()
                                    Act(f)
                                End If
                            End Sub
        tm.Start()
        Return tm
    End Function

    Private Shared Sub Click(f As Form, Name As String)
        ' Searches the whole control tree. First throws when no control has the name, and the cast
        ' fails if that control is not a Button.
        CType(f.Controls.Find(Name, True).First, Button).PerformClick()
    End Sub

    Private Shared Function NewFiles(Before As String(), Pattern As String) As String()
        ' Returns the files in the temp folder that match Pattern and were not in the Before
        ' snapshot. This is how a test finds an export whose file name it does not choose; Single
        ' on the result fails if another process writes a matching file meanwhile.
        Return Directory.GetFiles(Path.GetTempPath, Pattern).Except(Before).ToArray
    End Function

    <Fact>
    Public Sub GridLayoutIsRevisedSavedReappliedAndExported()
        ' A fresh folder for each run keeps one test's saved layouts away from any other test.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        Dim tools As New Tools
        tools.Saved.ReadUserData(dir)
        Dim t As New DataTable("Sections")
        t.Columns.Add("Section", GetType(String))
        t.Columns.Add("PCI", GetType(Integer))
        t.Columns.Add("Area", GetType(Double))
        t.Rows.Add("A1", 71, 250.5)
        t.Rows.Add("B2", 40, 80.0)
        Using frm As New Form, grid As New DataGridView With {.Dock = DockStyle.Fill}
            frm.Controls.Add(grid)
            frm.Show()
            ' The helper is attached before the data is bound, so it sees the first binding and
            ' later rebinding. DoEvents then lets the grid build its columns.
            Dim helper As New gridTableHelperDataGridView(grid, tools, "SectionGrid", True, Nothing)
            grid.DataSource = t
            Application.DoEvents()

            ' The layout dialog: taller headers, the PCI column hidden.
            WhenShown(Of EditGridLayout)(Sub(dlg)
                                             ' The dialog lists the columns in a DataView keyed by
                                             ' Column UID; clearing IsVisible on the PCI row hides
                                             ' that column.
                                             CType(dlg.Controls.Find("udHeaderHeight", True).First, NumericUpDown).Value = 40
                                             Dim dv = CType(CType(dlg.Controls.Find("grdVisibleColumns", True).First, DataGridView).DataSource, DataView)
                                             dv.Cast(Of DataRowView).Single(Function(r) r("Column UID").ToString = "PCI")("IsVisible") = False
                                             Click(dlg, "cmdOk")
                                         End Sub)
            ' The timer was armed first because ReviseLayout shows the layout dialog modally and
            ' returns only after OK.
            helper.ReviseLayout(Nothing, EventArgs.Empty)
            Assert.Equal(40, grid.ColumnHeadersHeight)
            Assert.False(grid.Columns("PCI").Visible)

            Dim menu = grid.ContextMenuStrip
            ' Menu items are searched by name on their own level only, so the export items are
            ' read from the ExportTo submenu.
            Dim export = CType(menu.Items.Find("ExportTo", False).First, ToolStripMenuItem).DropDownItems
            ' Saving writes GridLayouts.xml into the folder given to ReadUserData.
            menu.Items.Find("SaveLayout", False).First.PerformClick()
            Assert.True(File.Exists(Path.Combine(dir, "GridLayouts.xml")))

            ' Rebinding applies the saved layout again.
            grid.Columns("PCI").Visible = True
            ' Setting the source to Nothing and back makes the helper apply the saved layout
            ' again, which overrides the manual change to PCI.
            grid.DataSource = Nothing
            grid.DataSource = t
            Assert.False(grid.Columns("PCI").Visible)
            Assert.True(grid.Columns("Area").Visible)

            ' Only the visible columns are exported.
            Dim before = Directory.GetFiles(Path.GetTempPath, "*.xml")
            ' The exported XML holds only the visible columns, and A1's area reads back as 250.5.
            export.Find("ExportToXML", False).First.PerformClick()
            Dim xml = NewFiles(before, "*.xml").Single
            Dim ds As New DataSet
            ds.ReadXml(xml)
            File.Delete(xml)
            Assert.Equal({"Section", "Area"}, ds.Tables(0).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
            Assert.Equal(250.5, CDbl(ds.Tables(0).Rows(0)("Area")))

            ' Excel is not on this machine: the message that says so is closed.
            before = Directory.GetFiles(Path.GetTempPath, "*.xlsx")
            ' Any modal form other than frm is closed. The Using disposes the timer, so it stops
            ' polling once the export returns.
            Using WhenShown(Of Form)(Sub(f) f.Close(), frm)
                export.Find("ExportToExcel", False).First.PerformClick()
            End Using
            Dim xlsx = NewFiles(before, "*.xlsx").Single
            Using fs = File.OpenRead(xlsx)
                Dim sheet = New XSSFWorkbook(fs).GetSheetAt(0)
                ' The first three rows are read as text with empty cells dropped; the numeric 80.0
                ' reads back as "80".
                Dim cells = Enumerable.Range(0, 3).Select(Function(r) sheet.GetRow(r).Cells.Select(Function(c) c.ToString).Where(Function(s) s <> "").ToArray).ToArray
                Assert.Equal({"Section", "Area"}, cells(0))
                Assert.Equal({"A1", "250.5"}, cells(1))
                Assert.Equal({"B2", "80"}, cells(2))
            End Using
            File.Delete(xlsx)
            ' No step logged an error through the shared tools.
            Assert.Empty(tools.Errors)
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub FlexGridWithRepeatedCaptionsIsExported()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)).FullName
        Dim tools As New Tools
        tools.Saved.ReadUserData(dir)
        Dim t As New DataTable("Loads")
        t.Columns.Add("LoadMain", GetType(Double))
        t.Columns.Add("LoadNose", GetType(Double))
        t.Rows.Add(20.5, 4.5)
        Using frm As New Form, grid As New C1.Win.C1FlexGrid.C1FlexGrid With {.Dock = DockStyle.Fill}
            frm.Controls.Add(grid)
            frm.Show()
            Dim helper As New gridTableHelperC1FlexGrid(grid, tools, "LoadGrid", True, Nothing)
            grid.DataSource = t
            ' Both columns get the same caption, yet the export must still produce distinct column
            ' names.
            grid.Cols("LoadMain").Caption = "Load (kN)"
            grid.Cols("LoadNose").Caption = "Load (kN)"
            Dim before = Directory.GetFiles(Path.GetTempPath, "*.xml")
            CType(grid.ContextMenuStrip.Items.Find("ExportTo", False).First, ToolStripMenuItem).DropDownItems.Find("ExportToXML", False).First.PerformClick()
            Assert.Empty(tools.Errors)
            Dim xml = NewFiles(before, "*.xml").Single
            Dim ds As New DataSet
            ds.ReadXml(xml)
            File.Delete(xml)
            ' The first exported column is skipped. The repeated caption gets the suffix _1 on its
            ' second use.
            Assert.Equal({"Load (kN)", "Load (kN)_1"}, ds.Tables(0).Columns.Cast(Of DataColumn).Skip(1).Select(Function(c) c.ColumnName).ToArray)
            Assert.Equal({"20.5", "4.5"}, ds.Tables(0).Rows(0).ItemArray.Skip(1).Select(Function(o) o.ToString).ToArray)
        End Using
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PickDistressListsTheSurfacesCodesAndReturnsTheOneClicked()
        Dim t As New DataTable
        For Each c In {"Distress Code", "Short Description", "UID_Domain Unit", "UID_SurfaceCategory", "UID_UseCategory"}
            t.Columns.Add(c)
        Next
        ' The table holds two rigid airfield codes, one flexible airfield code and one flexible
        ' Roadway/Parking code.
        t.Rows.Add(41, "ALLIGATOR CR", "Distress_Area", "Flexible", "Airfield")
        t.Rows.Add(61, "BLOW-UP", "Distress_Count", "Rigid", "Airfield")
        t.Rows.Add(62, "CORNER BREAK", "Distress_Count", "Rigid", "Airfield")
        t.Rows.Add(1, "ALLIGATOR CR", "Distress_Area", "Flexible", "Roadway/Parking")
        Dim codes As New Distress_Codes(t)
        Dim shown As String() = Nothing
        WhenShown(Of frmPickDistress)(Sub(f)
                                          ' Button names run from cmdDist01 to cmdDist20, since
                                          ' the format "00" pads to two digits. The texts of the
                                          ' visible buttons are collected before the second button
                                          ' is clicked.
                                          shown = Enumerable.Range(1, 20).Select(Function(i) f.Controls.Find("cmdDist" & i.ToString("00"), True).First).
                                                    Where(Function(b) b.Visible).Select(Function(b) b.Text).ToArray
                                          Click(f, "cmdDist02")
                                      End Sub)
        Dim caption As String = ""
        ' With these arguments only the two rigid airfield codes are offered, in table order, so
        ' the second button returns 62 along with its caption.
        Assert.Equal(62, frmPickDistress.PickDistress(codes, True, True, False, caption))
        Assert.Equal("62 CORNER BREAK", caption)
        Assert.Equal({"61 BLOW-UP", "62 CORNER BREAK"}, shown)

        ' Cancel returns 0 and clears the caption.
        WhenShown(Of frmPickDistress)(Sub(f) Click(f, "cmdCancel"))
        Assert.Equal(0, frmPickDistress.PickDistress(codes, False, False, True, caption))
        Assert.Equal("", caption)
    End Sub

    <Fact>
    Public Sub EnteredValueIsReturnedOnlyOnOK()
        Dim result As String = Nothing
        WhenShown(Of frmEnterOrCalculateValue)(Sub(f)
                                                   ' Starting from "3", the digit buttons give 3127,
                                                   ' backspace drops the 7 to leave 312, and 5 makes
                                                   ' 3125; OK then returns True with that text.
                                                   For Each b In {"cmd1", "cmd2", "cmd7", "cmdBackSpace", "cmd5", "cmdOK"}
                                                       Click(f, b)
                                                   Next
                                               End Sub)
        Assert.True(frmEnterOrCalculateValue.GetValue("3", result))
        Assert.Equal("3125", result)
        WhenShown(Of frmEnterOrCalculateValue)(Sub(f)
                                                   Click(f, "cmd9")
                                                   ' Cancel returns False and empties the result, even
                                                   ' though the value started as 3 and a 9 was entered.
                                                   Click(f, "cmdCancel")
                                               End Sub)
        Assert.False(frmEnterOrCalculateValue.GetValue("3", result))
        Assert.Equal("", result)
    End Sub

    ''' <summary>
    ''' A minimal controller with no data context and metric units, which is why the X axis is
    ''' titled in millimetres.
    ''' </summary>
    Private Class ChartController
        Inherits FormControllerBase
        Public Sub New()
            MyBase.New("")
        End Sub
        Protected Overrides Function GetAddInController() As IDataContext
            Return Nothing
        End Function
        Public Overrides ReadOnly Property EnglishUnitsSelected As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Private Class GearChart
        Inherits VehicleChartBase(Of ChartController, Form)
        ''' <summary>
        ''' The test fills this list; MyTires and ObjectBeingBound both return it.
        ''' </summary>
        Public ReadOnly Tires As New List(Of IUITire)
        Public Sub New(C As ChartController, Chart As VehicleChart)
            MyBase.New(C, Chart.FlexChart, Nothing)
        End Sub
        Protected Overrides ReadOnly Property MyTires As IEnumerable(Of IUITire)
            Get
                Return Tires
            End Get
        End Property
        Protected Overrides ReadOnly Property MyEvaluationPoints As IEnumerable(Of Tuple(Of Double, Double))
            Get
                ' Two fixed evaluation points, at 0 and at 300 on the X axis.
                Return {Tuple.Create(0.0, 0.0), Tuple.Create(300.0, 0.0)}
            End Get
        End Property
        Protected Overrides ReadOnly Property StrokeColor As Color
            Get
                Return Color.Black
            End Get
        End Property
        Public Overrides ReadOnly Property ObjectBeingBound As Object
            Get
                Return Tires
            End Get
        End Property
        Protected Overrides ReadOnly Property ErrorLoggingKey As Object
            Get
                Return Me
            End Get
        End Property
        Protected Overrides Sub ClearUIData()
        End Sub
        ''' <summary>
        ''' Reloads everything, then reports how many annotations each layer holds: tires, tire
        ''' numbers and points.
        ''' </summary>
        Public Function Reload() As Integer()
            ReloadData(True, True, True)
            Return {TireAnnotationLayer.Annotations.Count, TireNumberAnnotationLayer.Annotations.Count, PointAnnotationLayer.Annotations.Count}
        End Function
        Public ReadOnly Property Bounds As RectangleF
            Get
                ' Exposes the data bounds that the base class computed on the last reload.
                Return _CurrentDataBounds
            End Get
        End Property
    End Class

    <Fact>
    Public Sub VehicleChartDrawsTiresPointsAndFindsOverlaps()
        Using frm As New Form With {.ClientSize = New Size(600, 500)}, chart As New VehicleChart With {.Dock = DockStyle.Fill}
            frm.Controls.Add(chart)
            frm.Show()
            Dim gear As New GearChart(New ChartController, chart)
            ' Each tire is an ellipse of area 60000 with a shape ratio of 1.5, centred on the X
            ' axis.
            Dim tire = Function(n As String, x As Single) New GearChart.DefaultUITire With {.Number = n, .Shape = GearChart.IUITire.TireShape.Ellipse, .ShapeRatio = 1.5, .Area = 60000, .Location = New PointF(x, 0)}
            ' Tires 1 and 2 sit 200 apart and overlap; tire 3 at 1000 is clear of both.
            gear.Tires.AddRange({tire("1", 0), tire("2", 200), tire("3", 1000)})
            ' Three tire shapes, three tire numbers and the two evaluation points.
            Assert.Equal({3, 3, 2}, gear.Reload())
            Assert.Equal({True, True, False}, gear.Tires.Select(Function(x) x.IsIntersect).ToArray)
            Assert.Equal("X (mm)", chart.FlexChart.AxisX.Title)
            ' The data bounds reach 100 inches (2540 mm) beyond the outer tires.
            Assert.Equal(New RectangleF(-2540, -2540, 6080, 5080), gear.Bounds)
            ' The margin is measured from tire centres: x runs from 0 − 2540 = −2540 to 1000 +
            ' 2540 = 3540, a width of 6080, while y stays within ±2540. The axis range must take
            ' in that span.
            Assert.True(chart.FlexChart.AxisX.Min <= -2540 AndAlso chart.FlexChart.AxisX.Max >= 3540)
            Using bmp As New Bitmap(600, 500)
                ' Drawing to a bitmap renders the whole chart, so any failure while painting
                ' surfaces as an exception in the test.
                chart.DrawToBitmap(bmp, New Rectangle(0, 0, 600, 500))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub VehicleChartWithoutTiresFramesTheOrigin()
        Using frm As New Form With {.ClientSize = New Size(600, 500)}, chart As New VehicleChart With {.Dock = DockStyle.Fill}
            frm.Controls.Add(chart)
            frm.Show()
            Dim gear As New GearChart(New ChartController, chart)
            ' With no tires there are no tire or number annotations, but both evaluation points
            ' are still drawn.
            Assert.Equal({0, 0, 2}, gear.Reload())
            ' The frame is 2540 either side of the origin; the point at 300 does not widen it.
            Assert.Equal(New RectangleF(-2540, -2540, 5080, 5080), gear.Bounds)
            Assert.True(chart.FlexChart.AxisX.Min <= -2540 AndAlso chart.FlexChart.AxisX.Max >= 2540)
        End Using
    End Sub

    ''' <summary>A report's data from the open database.</summary>
    Friend Class ReportData
        Implements IOpenExcelReportData
        Public Function OpenDataset(SQL As String) As DataSet Implements IOpenExcelReportData.OpenDataset
            ' Report queries run against the database open in the standalone desktop.
            Return SMS04.ApplicationAddIns.Standalone.DesktopController.DataManager.OpenDataset(SQL, "", "")
        End Function
        Public ReadOnly Property EnglishUnitsSelected As Boolean Implements IOpenExcelReportData.EnglishUnitsSelected
        Public ReadOnly Property ThicknessText As String Implements IOpenExcelReportData.ThicknessText
    End Class

    Private Class Report
        Inherits SMS04ExcelReport
        Public Sub New()
            MyBase.New(New ReportData, 4)
        End Sub
        Public Sub Write(FileName As String)
            ' The slash is not kept in the sheet name; the test expects Results-Layers.
            SheetAdd("Results/Layers")
            AddSectionHeader(0, 0, "Section A1")
            ' Rows 1 to 1 and columns 0 to 2 become the merged range A2:C2 in Excel notation.
            MergedCellRangeOnCurrentSheet(1, 1, 0, 2, FilledHeaderStyle, "Layer thickness")
            Dim row As Integer = 2
            ' The headers go on row 2, and the values land on row 3, where the test reads them
            ' back.
            AddColumnHeaders(row, 0, New List(Of Object) From {"Layer", "Thickness", "Modulus"}, True)
            AddValues(row, 0, New List(Of Object) From {"AC surface course with a long name", 5.0, 200000})
            AutoSizeColumns(True)
            AutoSizeTableHeaderRows()
            ' A second sheet with the same name is given a numeric suffix, becoming
            ' Results-Layers001.
            SheetAdd("Results/Layers")
            XLBook.Save(FileName)
        End Sub
        Public Sub WriteSheet(Name As String, FileName As String)
            SheetAdd(Name)
            XLBook.Save(FileName)
        End Sub
    End Class

    <Fact>
    Public Sub ExcelReportIsWrittenAsXlsAndReadsBack()
        Dim fl = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xls")
        ' Call is needed to invoke a method on a New expression as a statement.
        Call New Report().Write(fl)
        Using fs = File.OpenRead(fl)
            Dim book As New HSSFWorkbook(fs)
            Assert.Equal(2, book.NumberOfSheets)
            Assert.Equal("Results-Layers", book.GetSheetName(0))
            Assert.Equal("Results-Layers001", book.GetSheetName(1))
            Dim sheet = book.GetSheetAt(0)
            Assert.Equal("Section A1", sheet.GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal("Layer thickness", sheet.GetRow(1).GetCell(0).StringCellValue)
            ' The merged range is reported in A1 notation.
            Assert.Equal("A2:C2", sheet.GetMergedRegion(0).FormatAsString())
            Assert.Equal("Modulus", sheet.GetRow(2).GetCell(2).StringCellValue)
            Assert.Equal(5.0, sheet.GetRow(3).GetCell(1).NumericCellValue)
            Assert.True(sheet.GetRow(2).GetCell(0).CellStyle.GetFont(book).IsBold)
            ' The long name widens its column past the default.
            Assert.True(sheet.GetColumnWidth(0) > sheet.GetColumnWidth(3))
        End Using
        File.Delete(fl)
    End Sub

    <Fact>
    Public Sub ExcelSheetNameDropsTheColon()
        Dim fl = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".xls")
        ' A colon may not appear in an Excel sheet name, so it is removed and nothing takes its
        ' place.
        Call New Report().WriteSheet("Runway 10:28", fl)
        Using fs = File.OpenRead(fl)
            Assert.Equal("Runway 1028", New HSSFWorkbook(fs).GetSheetName(0))
        End Using
        File.Delete(fl)
    End Sub

End Class
