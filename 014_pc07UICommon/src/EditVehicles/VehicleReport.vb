' Builds a single-sheet Excel specification report for the vehicle selected in the edit-vehicles
' controller, using the workbook, current sheet and save dialog of the base report class.
' GenerateReport is the entry point: it adds the sheet and then calls each section writer in a
' fixed order. One row counter is passed by reference through all the writers, so each section
' starts where the previous one stopped, usually with a blank row in between. The section writers
' lay values out in merged cell ranges built by small helpers, and choose English or metric units
' and decimal places as they write. A vehicle image loaded from a file path goes below the tables,
' and then the save dialog is shown.
Imports pc07.DS
Imports SMS04.SMS04Constants
Imports SMS04.ApplicationAddIns.AllowNull
Imports C1.C1Excel
Imports SMS04.ApplicationAddIns
Imports SMS04AddIn.ORMapping
Imports SMS04AddIn.SMS04DataExporters
Imports SMS04AddIn.UI
Imports SMS04AddIn

Namespace EditVehicles

    Friend Class VehicleReport
        Inherits SMS04ExcelReport

        ''' <summary>
        ''' Total column count of the report. Full-width merges span columns 0 through 13, and the
        ''' gear tire table fills exactly these 14 columns.
        ''' </summary>
        Private Const reportWidthColumns As Integer = 14
        ''' <summary>
        ''' Supplies the selected vehicle, data context and unit choice read by every section
        ''' writer; it is also passed to the base constructor.
        ''' </summary>
        Private ReadOnly _controller As EditVehiclesController

        Friend Sub New(controller As EditVehiclesController)
            MyBase.New(controller, reportWidthColumns, 2)
            _controller = controller
        End Sub

#Region "Report Creation"

        ''' <summary>
        ''' Writes three full-width, centered title rows and leaves currentRow on the row after the
        ''' last one; starting at 0, it returns 3. The name line casts the vehicle to IHaveAName,
        ''' which throws if the vehicle does not implement it.
        ''' </summary>
        Private Sub writeReportHeader(ByRef currentRow As Integer)
            CurrentSheet(currentRow, 0).Value = "PCASE Vehicle Specification Data"
            Dim mergeCells = New XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1)
            CurrentSheet.MergedCells.Add(mergeCells)
            mergeCells.Style = FilledHeaderStyle
            mergeCells.Style.AlignHorz = XLAlignHorzEnum.Center
            currentRow = currentRow + 1
            CurrentSheet(currentRow, 0).Value = String.Format("Vehicle Designation: {0}",
                                                              CType(_controller.SelectedVehicle, IHaveAName).Name)
            mergeCells = New XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1)
            CurrentSheet.MergedCells.Add(mergeCells)
            mergeCells.Style = FilledHeaderStyle
            mergeCells.Style.AlignHorz = XLAlignHorzEnum.Center

            currentRow = currentRow + 1
            ' Relies on the data context implementing IAmDaldaraDataContextWithoutProjects; the cast
            ' throws if it does not.
            CurrentSheet(currentRow, 0).Value = String.Format("PCASE {0}",
                                                              CType(_controller.DataContext, IAmDaldaraDataContextWithoutProjects).
                                                                  PCASEVersion)
            mergeCells = New XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1)
            CurrentSheet.MergedCells.Add(mergeCells)
            mergeCells.Style = FilledHeaderStyle
            mergeCells.Style.AlignHorz = XLAlignHorzEnum.Center
            currentRow = currentRow + 1
        End Sub

        ''' <summary>
        ''' Registers an inclusive row/column range as merged on the current sheet and returns it so
        ''' callers can style or fill it. addGeneralVehicleInformation ignores the result and writes
        ''' text into the range's first cell instead.
        ''' </summary>
        Private Function createMergedCells(startRow As Integer, endRow As Integer, startCol As Integer,
                                           endCol As Integer) _
            As XLCellRange
            Dim mergeCells = New XLCellRange(startRow, endRow, startCol, endCol)
            CurrentSheet.MergedCells.Add(mergeCells)
            Return mergeCells
        End Function


        ''' <summary>
        ''' Merges startCol..endCol on one row, then applies the style and text to the whole range.
        ''' </summary>
        Private Sub mergedCellsOnRowWithStyleAndValue(currentRow As Integer, startCol As Integer, endCol As Integer,
                                                      styleToApply As XLStyle, value As String)
            Dim mergeCells = createMergedCells(currentRow, currentRow, startCol, endCol)
            mergeCells.Style = styleToApply
            mergeCells.Value = value
        End Sub

        ''' <summary>
        ''' Lays out a two-pair grid on each row: label in columns 0-1 and value in 2-3, column 4
        ''' left empty, then label in 5-8 and value in 9-10. Each label and value sits right-aligned
        ''' in the first cell of its merged range.
        ''' </summary>
        Private Sub addGeneralVehicleInformation(ByRef currentRow As Integer)
            Dim vehicle As IVehicle = _controller.SelectedVehicle
            createMergedCells(currentRow, currentRow, startCol:=0, endCol:=1)
            AddRightAlignedItem(currentRow, 0, "Vehicle Type:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=2, endCol:=3)
            AddRightAlignedItem(currentRow, 2, If(vehicle.IsAircraft, "Aircraft", "Ground Vehicle"), Nothing)
            createMergedCells(currentRow, currentRow, startCol:=5, endCol:=8)
            AddRightAlignedItem(currentRow, 5, "Standard/Custom:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=9, endCol:=10)
            AddRightAlignedItem(currentRow, 9, If(vehicle.IsCustom, "Custom", "Standard"), Nothing)
            currentRow = currentRow + 1

            createMergedCells(currentRow, currentRow, startCol:=0, endCol:=1)
            AddRightAlignedItem(currentRow, 0, "Standard Load:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=2, endCol:=3)
            AddRightAlignedItem(currentRow, 2, uMassValueWithUnits(vehicle.StandardLoadValue), Nothing)

            ' The main-gear share is the sum of PercentLoad over non-nose tires. For example,
            ' tires at 47.5, 47.5 and a nose tire at 5 give "95.00".
            If vehicle.IsAircraft Then
                Dim percentLoadNotNose As Double = 0.0
                For Each gearTire In vehicle.GearTireList
                    If Not gearTire.IsNoseGearTire Then
                        percentLoadNotNose += gearTire.PercentLoad
                    End If
                Next

                createMergedCells(currentRow, currentRow, startCol:=5, endCol:=8)
                AddRightAlignedItem(currentRow, 5, "Percent of Load on Main Gear:", Nothing)
                createMergedCells(currentRow, currentRow, startCol:=9, endCol:=10)
                AddRightAlignedItem(currentRow, 9, percentLoadNotNose.ToString("F2"), Nothing)
            End If
            ' The row advances for ground vehicles too, so the right half of this row stays empty
            ' when there is no main-gear figure.
            currentRow = currentRow + 1

            createMergedCells(currentRow, currentRow, startCol:=0, endCol:=1)
            AddRightAlignedItem(currentRow, 0, "Minimum Load:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=2, endCol:=3)
            AddRightAlignedItem(currentRow, 2, uMassValueWithUnits(vehicle.MinimumLoadValue), Nothing)

            createMergedCells(currentRow, currentRow, startCol:=5, endCol:=8)
            AddRightAlignedItem(currentRow, 5, "Surface Thickness Group Number:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=9, endCol:=10)
            AddRightAlignedItem(currentRow, 9, vehicle.SurfaceThicknessNumber, Nothing)
            currentRow = currentRow + 1

            createMergedCells(currentRow, currentRow, startCol:=0, endCol:=1)
            AddRightAlignedItem(currentRow, 0, "Maximum Load:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=2, endCol:=3)
            AddRightAlignedItem(currentRow, 2, uMassValueWithUnits(vehicle.MaximumLoadValue), Nothing)

            createMergedCells(currentRow, currentRow, startCol:=5, endCol:=8)
            AddRightAlignedItem(currentRow, 5, "Base Thickness Group Number:", Nothing)
            createMergedCells(currentRow, currentRow, startCol:=9, endCol:=10)
            AddRightAlignedItem(currentRow, 9, vehicle.BaseThicknessNumber, Nothing)
            ' Advancing by two leaves one blank row before the constants table, because
            ' GenerateReport adds no spacing between these two sections.
            currentRow = currentRow + 2
        End Sub

        ''' <summary>
        ''' Reads the unit choice from ReportContext and rounds to whole units with group separators
        ''' from the current culture. For example, 12345.6 kg in metric gives "12,346 kgs".
        ''' </summary>
        Private Function uMassValueWithUnits(massValue As Mass) As String
            If ReportContext.EnglishUnitsSelected Then
                Return String.Format("{0:N0} lbs.", massValue.PoundsAvoirdupois)
            End If
            Return String.Format("{0:N0} kgs", massValue.Kg)
        End Function

        ''' <summary>
        ''' Writes the intercept into startCol..startCol+1 and the slope into
        ''' startCol+2..startCol+3, both to four decimals. startCol 2 gives the rigid columns 2-5,
        ''' and startCol 6 gives the flexible columns 6-9.
        ''' </summary>
        Private Sub addSubgradeInterceptSlopeRow(currentRow As Integer,
                                                 startCol As Integer, styleToApply As XLStyle, intercept As Double,
                                                 slope As Double)
            mergedCellsOnRowWithStyleAndValue(currentRow, startCol, startCol + 1, styleToApply, intercept.ToString("F4"))
            mergedCellsOnRowWithStyleAndValue(currentRow, startCol + 2, startCol + 3, styleToApply, slope.ToString("F4"))
        End Sub

        ''' <summary>
        ''' Writes a three-row header (title, Rigid/Flexible band, column names) and then one row
        ''' per subgrade A-D. On return currentRow is seven rows further on.
        ''' </summary>
        Private Sub addACNPCNSlopeIntercepts(ByRef currentRow As Integer, styleToApply As XLStyle)
            mergedCellsOnRowWithStyleAndValue(currentRow, 0, 9, styleToApply, "ACN/PCN Rigid and Flexible Constants")
            currentRow = currentRow + 1

            mergedCellsOnRowWithStyleAndValue(currentRow, 0, 1, styleToApply, "")
            mergedCellsOnRowWithStyleAndValue(currentRow, 2, 5, styleToApply, "Rigid")
            mergedCellsOnRowWithStyleAndValue(currentRow, 6, 9, styleToApply, "Flexible")
            currentRow = currentRow + 1

            mergedCellsOnRowWithStyleAndValue(currentRow, 0, 1, styleToApply, "Subgrade Category")
            mergedCellsOnRowWithStyleAndValue(currentRow, 2, 3, styleToApply, "Intercept")
            mergedCellsOnRowWithStyleAndValue(currentRow, 4, 5, styleToApply, "Slope")
            mergedCellsOnRowWithStyleAndValue(currentRow, 6, 7, styleToApply, "Intercept")
            mergedCellsOnRowWithStyleAndValue(currentRow, 8, 9, styleToApply, "Slope")
            currentRow = currentRow + 1

            Dim vehicle As IVehicle = _controller.SelectedVehicle
            ' Only the first row of each slope/intercept view is read, so each must contain at
            ' least one row.
            Dim rigidSubgradeSlopeIntercepts As DataRowView = vehicle.RigidACNSlopeIntercepts()(0)
            Dim flexibleSubgradeSlopeIntercepts As DataRowView = vehicle.FlexibleACNSlopeIntercepts()(0)

            ' Column names are built from the letter; for "B" the values come from "InterceptB"
            ' and "SlopeB" in both the rigid and flexible rows.
            For Each subgradeLetter In {"A", "B", "C", "D"}
                mergedCellsOnRowWithStyleAndValue(currentRow, 0, 1, styleToApply, subgradeLetter)
                addSubgradeInterceptSlopeRow(currentRow, 2, styleToApply,
                                             DoubleValue(rigidSubgradeSlopeIntercepts(
                                                 String.Format("Intercept{0}", subgradeLetter))),
                                             DoubleValue(rigidSubgradeSlopeIntercepts(
                                                 String.Format("Slope{0}", subgradeLetter))))
                addSubgradeInterceptSlopeRow(currentRow, 6, styleToApply,
                                             DoubleValue(flexibleSubgradeSlopeIntercepts(
                                                 String.Format("Intercept{0}", subgradeLetter))),
                                             DoubleValue(flexibleSubgradeSlopeIntercepts(
                                                 String.Format("Slope{0}", subgradeLetter))))
                currentRow = currentRow + 1
            Next
        End Sub

        ''' <summary>
        ''' Matches area and pavement names case-insensitively through ToUpper. Only "AREA A" and
        ''' "AREA B" are used; the Area B value feeds the combined B,C,D row, and other area names
        ''' are ignored. Any pavement name other than FLEXIBLE counts as rigid. A later matching
        ''' entry overwrites an earlier one, and outputs with no match keep the value the caller
        ''' passed in.
        ''' </summary>
        Private Sub getAirfieldPassToCoverageValues(ByRef areaAFlex As Double, ByRef areaBCDFlex As Double,
                                                    ByRef areaARigid As Double, ByRef areaBCDRigid As Double)
            Dim ratios As List(Of Tuple(Of String, String, Double)) = _controller.SelectedVehicle.PassToCoverageRatios
            For Each item In ratios
                If item.Item1.ToUpper = "AREA A" Then
                    If item.Item2.ToUpper = "FLEXIBLE" Then
                        areaAFlex = item.Item3
                    Else
                        areaARigid = item.Item3
                    End If
                ElseIf item.Item1.ToUpper = "AREA B" Then
                    If item.Item2.ToUpper = "FLEXIBLE" Then
                        areaBCDFlex = item.Item3
                    Else
                        areaBCDRigid = item.Item3
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Works the same way as the airfield version but keys on "ROADWAY" and "PARKING".
        ''' Unmatched outputs keep their incoming values, and a non-FLEXIBLE pavement name is
        ''' treated as rigid.
        ''' </summary>
        Private Sub getGroundPassToCoverageValues(ByRef roadFlex As Double, ByRef parkingFlex As Double,
                                                  ByRef roadRigid As Double, ByRef parkingRigid As Double)
            Dim ratios As List(Of Tuple(Of String, String, Double)) = _controller.SelectedVehicle.PassToCoverageRatios
            For Each item In ratios
                If item.Item1.ToUpper = "ROADWAY" Then
                    If item.Item2.ToUpper = "FLEXIBLE" Then
                        roadFlex = item.Item3
                    Else
                        roadRigid = item.Item3
                    End If
                ElseIf item.Item1.ToUpper = "PARKING" Then
                    If item.Item2.ToUpper = "FLEXIBLE" Then
                        parkingFlex = item.Item3
                    Else
                        parkingRigid = item.Item3
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Styles and fills a single, unmerged cell.
        ''' </summary>
        Private Sub setCellStyleAndValue(row As Integer, col As Integer, style As XLStyle, value As String)
            Dim cell As XLCell = CurrentSheet(row, col)
            cell.Style = style
            cell.Value = value
        End Sub

        ''' <summary>
        ''' Columns are area name, rigid ratio and flexible ratio, each ratio to three decimals;
        ''' 1.23456 prints as "1.235".
        ''' </summary>
        Private Sub addPToCRow(currentRow As Integer, styleToApply As XLStyle, area As String, rigidRatio As Double,
                               flexRatio As Double)
            setCellStyleAndValue(currentRow, 0, styleToApply, area)
            setCellStyleAndValue(currentRow, 1, styleToApply, rigidRatio.ToString("F3"))
            setCellStyleAndValue(currentRow, 2, styleToApply, flexRatio.ToString("F3"))
        End Sub

        ''' <summary>
        ''' Uses columns 0-2: a merged title row, a column-name row, and then two data rows whose
        ''' labels depend on whether the vehicle is an aircraft.
        ''' </summary>
        Private Sub addPassToCoverageRatios(ByRef currentRow As Integer, styleToApply As XLStyle)
            mergedCellsOnRowWithStyleAndValue(currentRow, 0, 2, styleToApply, "Pass to Coverage Ratios")
            currentRow = currentRow + 1

            setCellStyleAndValue(currentRow, 0, styleToApply, "Traffic Area")
            setCellStyleAndValue(currentRow, 1, styleToApply, "Rigid")
            setCellStyleAndValue(currentRow, 2, styleToApply, "Flexible")
            currentRow = currentRow + 1

            If _controller.SelectedVehicle.IsAircraft Then
                ' VB initializes these locals to 0, so a ratio missing from the vehicle's list
                ' prints as "0.000".
                Dim areaAFlex As Double
                Dim areaBCDFlex As Double
                Dim areaARigid As Double
                Dim areaBCDRigid As Double
                getAirfieldPassToCoverageValues(areaAFlex, areaBCDFlex, areaARigid, areaBCDRigid)
                addPToCRow(currentRow, styleToApply, "A", areaARigid, areaAFlex)
                currentRow = currentRow + 1
                addPToCRow(currentRow, styleToApply, "B,C,D", areaBCDRigid, areaBCDFlex)
                currentRow = currentRow + 1
            Else
                Dim roadFlex As Double
                Dim parkingFlex As Double
                Dim roadRigid As Double
                Dim parkingRigid As Double
                getGroundPassToCoverageValues(roadFlex, parkingFlex, roadRigid, parkingRigid)
                addPToCRow(currentRow, styleToApply, "Roads", roadRigid, roadFlex)
                currentRow = currentRow + 1
                addPToCRow(currentRow, styleToApply, "Parking", parkingRigid, parkingFlex)
                currentRow = currentRow + 1
            End If
        End Sub

        ''' <summary>
        ''' A two-column table of X/Y coordinates with the unit suffix in the headers; currentRow
        ''' ends on the row after the last point.
        ''' </summary>
        Private Sub addEvaluationPoints(ByRef currentRow As Integer, styleToApply As XLStyle)
            mergedCellsOnRowWithStyleAndValue(currentRow, 0, 1, styleToApply, "Evaluation Points")
            currentRow = currentRow + 1
            Dim units As String = If(_controller.EnglishUnitsSelected, "(in.)", "(mm)")

            Dim vehicle As IVehicle = _controller.SelectedVehicle

            ' English values print with two decimals and metric with none, the same choice used
            ' for gear tire coordinates.
            Dim dpUnits = If(_controller.EnglishUnitsSelected, "F2", "F0")

            setCellStyleAndValue(currentRow, 0, styleToApply, String.Format("X {0}", units))
            setCellStyleAndValue(currentRow, 1, styleToApply, String.Format("Y {0}", units))
            ' Sorts descending by uX*1000 + uY, which orders by X first and then Y while Y values
            ' differ by less than 1000. For example, (10, 5) has key 10005 and comes before (2,
            ' 900) with key 2900.
            For Each evalPoint In vehicle.EvaluationPointList.OrderByDescending(Function(ep) ep.uX * 1000 + ep.uY)
                setCellStyleAndValue(currentRow, 0, styleToApply, evalPoint.uX.ToString(dpUnits))
                setCellStyleAndValue(currentRow, 1, styleToApply, evalPoint.uY.ToString(dpUnits))
                currentRow = currentRow + 1
            Next
        End Sub

        ''' <summary>
        ''' Each header cell merges three rows in a single column, so the wrapped header text has
        ''' room. The caller must then advance currentRow by 3.
        ''' </summary>
        Private Sub addGearTireHeader(row As Integer, col As Integer, styleToUse As XLStyle, value As String)
            Dim mergeCells = New XLCellRange(row, row + 2, col, col)
            CurrentSheet.MergedCells.Add(mergeCells)
            mergeCells.Style = styleToUse
            mergeCells.Value = value
        End Sub

        Private Function boolToYesNo(value As Boolean) As String
            Return If(value, "Yes", "No")
        End Function

        ''' <summary>
        ''' Picks the unit labels and numeric format codes once from the controller's unit choice.
        ''' Stress uses no decimals in English and two in metric, the reverse of the coordinate
        ''' formats.
        ''' </summary>
        Private Sub addGearTires(ByRef currentRow As Integer, styleToUse As XLStyle)
            Dim units As String = If(_controller.EnglishUnitsSelected, "(in.)", "(mm)")
            Dim dpUnits = If(_controller.EnglishUnitsSelected, "F2", "F0")
            Dim stressUnits As String = If(_controller.EnglishUnitsSelected, "(psi)", "(MPa)")
            Dim stressDpUnits = If(_controller.EnglishUnitsSelected, "F0", "F2")
            Dim areaUnits As String = If(_controller.EnglishUnitsSelected, "(in.^2)", "(m^2)")
            Dim areaDpUnits = If(_controller.EnglishUnitsSelected, "F2", "F2")

            ' The title spans all reportWidthColumns columns, matching the 14 data columns written
            ' below.
            Dim mergeCells = New XLCellRange(currentRow, currentRow, 0, reportWidthColumns - 1)
            CurrentSheet.MergedCells.Add(mergeCells)
            mergeCells.Style = styleToUse
            mergeCells.Value = "Gear Tire Data"

            currentRow = currentRow + 1
            addGearTireHeader(currentRow, 0, styleToUse, string.Format("X {0}", units))
            addGearTireHeader(currentRow, 1, styleToUse, string.Format("Y {0}", units))
            addGearTireHeader(currentRow, 2, styleToUse, "% Load")
            addGearTireHeader(currentRow, 3, styleToUse, string.Format("Contact Pressure {0}", stressUnits))
            addGearTireHeader(currentRow, 4, styleToUse, string.Format("Contact Area {0}", areaUnits))
            addGearTireHeader(currentRow, 5, styleToUse, "Shape")
            addGearTireHeader(currentRow, 6, styleToUse, "Aspect Ratio")
            addGearTireHeader(currentRow, 7, styleToUse, "Nose Gear Tire")
            addGearTireHeader(currentRow, 8, styleToUse, "Use for PCC")
            addGearTireHeader(currentRow, 9, styleToUse, "Use for ESWL")
            addGearTireHeader(currentRow, 10, styleToUse, "Use For ACN")
            addGearTireHeader(currentRow, 11, styleToUse, "Use for PCR")
            addGearTireHeader(currentRow, 12, styleToUse, "Use for LED")
            addGearTireHeader(currentRow, 13, styleToUse, "Use for BETA")
            currentRow = currentRow + 3

            Dim vehicle As IVehicle = _controller.SelectedVehicle

            ' Tires use the same X-then-Y descending sort key as the evaluation points, so rows in
            ' both tables follow the same order.
            For Each gearTire In vehicle.GearTireList.OrderByDescending(Function(gt) gt.uX * 1000 + gt.uY)
                setCellStyleAndValue(currentRow, 0, styleToUse, gearTire.uX.ToString(dpUnits))
                setCellStyleAndValue(currentRow, 1, styleToUse, gearTire.uY.ToString(dpUnits))
                setCellStyleAndValue(currentRow, 2, styleToUse, gearTire.PercentLoad.ToString("F2"))
                setCellStyleAndValue(currentRow, 3, styleToUse, gearTire.uPressureForTire.ToString(stressDpUnits))
                setCellStyleAndValue(currentRow, 4, styleToUse, gearTire.uContactAreaForTire.ToString(areaDpUnits))
                ' ShapeType 0 maps to "Ellipse"; any other value prints as "Rectangle".
                setCellStyleAndValue(currentRow, 5, styleToUse, If(gearTire.ShapeType = 0, "Ellipse", "Rectangle"))
                setCellStyleAndValue(currentRow, 6, styleToUse, gearTire.ShapeRatioForTire.ToString("F2"))
                setCellStyleAndValue(currentRow, 7, styleToUse, boolToYesNo(gearTire.IsNoseGearTire))
                setCellStyleAndValue(currentRow, 8, styleToUse, boolToYesNo(gearTire.UseInStress))
                setCellStyleAndValue(currentRow, 9, styleToUse, boolToYesNo(gearTire.UseInEswl))
                setCellStyleAndValue(currentRow, 10, styleToUse, boolToYesNo(gearTire.UseInAcn))
                setCellStyleAndValue(currentRow, 11, styleToUse, boolToYesNo(gearTire.UseInPcr))
                setCellStyleAndValue(currentRow, 12, styleToUse, boolToYesNo(gearTire.UseInLed))
                setCellStyleAndValue(currentRow, 13, styleToUse, boolToYesNo(gearTire.UseInBeta))

                currentRow = currentRow + 1
            Next

        End Sub

#End Region

        ''' <summary>
        ''' Writes every section in order onto a new "Vehicle" sheet, places the image from
        ''' vehicleImagePath and then opens the save dialog. The single currentRow variable passed
        ''' by reference is what keeps the sections from overlapping.
        ''' </summary>
        Friend Sub GenerateReport(vehicleImagePath As String)
            ' The sheet must exist before any writer runs, because every one of them writes
            ' through CurrentSheet.
            SheetAdd("Vehicle", "")

            Dim currentRow As Integer = 0
            writeReportHeader(currentRow)
            Dim vehicle As IVehicle = _controller.SelectedVehicle

            currentRow = currentRow + 1
            addGeneralVehicleInformation(currentRow)

            ' One bordered, centered, word-wrapping style is shared by all the tables after the
            ' general information block. That block uses AddRightAlignedItem with no style.
            Dim styleToApply As XLStyle = New XLStyle(XLBook)
            styleToApply.AlignHorz = XLAlignHorzEnum.Center
            styleToApply.BorderLeft = XLLineStyleEnum.Thin
            styleToApply.BorderRight = XLLineStyleEnum.Thin
            styleToApply.BorderTop = XLLineStyleEnum.Thin
            styleToApply.BorderBottom = XLLineStyleEnum.Thin
            styleToApply.WordWrap = True
            addACNPCNSlopeIntercepts(currentRow, styleToApply)

            currentRow = currentRow + 1
            addPassToCoverageRatios(currentRow, styleToApply)

            currentRow = currentRow + 1
            addEvaluationPoints(currentRow, styleToApply)

            currentRow = currentRow + 1
            addGearTires(currentRow, styleToApply)

            currentRow = currentRow + 1
            ' The image goes two empty rows below the last gear tire row. Image.FromFile throws if
            ' the file is missing or unreadable, so in that case the dialog never opens.
            Using image As Image = Image.FromFile(vehicleImagePath)
                currentRow = currentRow + 1
                CurrentSheet(currentRow, 0).Value = image

                ' The save runs inside the Using block, so the image assigned to the cell is not
                ' yet disposed when the workbook is written.
                SaveFileDialog("VehicleReport")
            End Using
        End Sub
    End Class
End Namespace
