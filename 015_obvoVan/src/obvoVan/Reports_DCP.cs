/*
 * Writes a DCP report workbook: one sheet per test supplied by the chart provider, each with a
 * header block of project and test details, the test's chart picture when one exists, and a table
 * of the selected layer set whose extra column shows the property picked in the output choice. The
 * layer helpers extend the base class's common layer columns with that extra column six places to
 * the right of the first. All sheets are built before the save dialog is shown once at the end.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using pc07.DS;
using System.Security;
using pc07;

namespace obvoVan
{

    public class Reports_DCP : pcExcelReportBase
    {

        public Reports_DCP(SMS04AddIn.UI.IOpenExcelReportData DataContext) : base(DataContext, 9, 2)
        {
        }
        /// <summary>
        /// Adds the shared layer headers starting at StartingCol, then the extra property header at
        /// StartingCol + 6.
        /// </summary>
        public void AddDCPLayerColumnHeaders(int Row, string ExtraColumnHeader, int StartingCol = 2)
        {
            AddCommonLayerColumnHeaders(Row, StartingCol, false, false);

            AddColumnHeader(Row, StartingCol + 6, ExtraColumnHeader, false, false);  // extra

        }

        public void AddDCPLayerValues(int Row, string LayerType, string MaterialType, double Thickness, double ExtraValue)
        {

            AddCommonLayerValues(Row, LayerType, MaterialType, Thickness);
            // A negative ExtraValue leaves the extra cell blank; zero is still written.
            if (ExtraValue >= 0)
            {
                CurrentSheet[Row, mLayerStartingColumn + 6].Value = ExtraValue;
            }
        }

        public void DCPReport(IProvideDCPReportCharts DCPCharts, IAmDaldaraDataContext DataContext, IAmADCPLayerSet selectedLayerSet, IEnumerable<IAmADCPTest> selectedTests, string OutputCmb_SelectedItem, string Network, string Branch, string Section, string TestDate)
        {
            // Each test returned by the chart provider gets its own sheet, and every sheet repeats
            // the same layer table.
            foreach (IAmADCPTest test in DCPCharts.GetTestsToDisplay())
            {

                // Header rows advance from row 2: version at 2, network, branch and section from
                // 4, date at 8, latitude 9, longitude 10, surface depth 11, start depth 12 and
                // zero-blows reading 13; labels go in column 0, values in column 3 and units in
                // column 4.
                var refIndex = 2;
                int StartingCol = 3;
                int StartingRow = refIndex;

                var chartImage = DCPCharts.GetchartImage(test);

                var testSheet = base.SheetAdd("DCP Test Data", "");

                testSheet[StartingRow, 0].Value = "PCASE Version:";

                testSheet[StartingRow, StartingCol].Value = DataContext.PCASEVersion;

                StartingRow += 2;
                AddNBS(Network, Branch, Section, StartingRow, 0, StartingCol);
                StartingRow += 4;

                testSheet[StartingRow, 0].Value = "Date: ";
                testSheet[StartingRow, StartingCol].Value = TestDate;

                StartingRow += 1;
                testSheet[StartingRow, 0].Value = "Latitude: ";
                testSheet[StartingRow, StartingCol].Value = test.Latitude;

                StartingRow += 1;
                testSheet[StartingRow, 0].Value = "Longitude: ";
                testSheet[StartingRow, StartingCol].Value = test.Longitude;

                StartingRow += 1;
                testSheet[StartingRow, 0].Value = "Surface course thickness:";
                testSheet[StartingRow, StartingCol].Value = test.uSurfaceDepth;
                testSheet[StartingRow, StartingCol + 1].Value = DataContext.UnitsText.Thickness ?? "";

                StartingRow += 1;
                testSheet[StartingRow, 0].Value = "Starting Depth:";
                testSheet[StartingRow, StartingCol].Value = test.uStartDepth;
                testSheet[StartingRow, StartingCol + 1].Value = DataContext.UnitsText.Thickness ?? "";

                StartingRow += 1;
                testSheet[StartingRow, 0].Value = "Zero blows reading: ";
                // Takes the penetration of the first reading with zero blows; when there is none
                // the cell receives null.
                testSheet[StartingRow, StartingCol].Value = test.Readings.FirstOrDefault((r) => r.Blows == 0)?.uPenetration;
                testSheet[StartingRow, StartingCol + 1].Value = DataContext.UnitsText.Thickness ?? "";


                // The picture is placed at offset 5070, 200 and scaled by 1.4 from 3800 by 5380,
                // giving 5320 by 7532 in the shape's coordinate units.
                double scale = 1.4;
                if (chartImage != null)
                {
                    var shape = new C1.C1Excel.XLPictureShape(chartImage, 5070, 200, Convert.ToInt32(3800 * scale), Convert.ToInt32(5380 * scale));
                    shape.LineStyle = C1.C1Excel.XLShapeLineStyleEnum.Solid;
                    shape.LineColor = System.Drawing.Color.Black;

                    testSheet.Shapes.Add(shape);
                }
                // An output choice that matches no case leaves this header empty and, in the loop
                // below, gives each layer an extra value of 0.
                string ExtraColumnHeader = "";

                switch (OutputCmb_SelectedItem)
                {
                    case "E, Modulus of Elasticity":
                        ExtraColumnHeader = "Modulus (" + DataContext.UnitsText.Modulus + ")";
                        break;

                    case "k, Modulus of Subgrade Reaction":
                        ExtraColumnHeader = "K (" + DataContext.UnitsText.KValue + ")";
                        break;

                    case "CBR, California Bearing Ratio":
                        ExtraColumnHeader = "CBR %";
                        break;

                    case "Bearing Capacity":
                        ExtraColumnHeader = "Bearing Capacity (" + DataContext.UnitsText.BearingCapacity + ")";
                        break;

                }

                // The layer table sits at fixed rows: headers on row 31 and one row per layer from
                // row 32, in the set's OrderedLayers order.
                AddDCPLayerColumnHeaders(31, ExtraColumnHeader, StartingCol: 2);

                int refrow = 32;

                double extraValue = 0d;
                foreach (var lay in selectedLayerSet.OrderedLayers)
                {
                    switch (OutputCmb_SelectedItem)
                    {

                        case "E, Modulus of Elasticity":

                            extraValue = lay.uModulus;

                            break;

                        case "k, Modulus of Subgrade Reaction":

                            extraValue = lay.uKValue;
                            break;

                        case "CBR, California Bearing Ratio":

                            extraValue = lay.CBR;

                            break;

                        case "Bearing Capacity":

                            extraValue = lay.uBearingCapacity;

                            break;
                        default:
                            extraValue = 0d;
                            break;
                    }

                    AddDCPLayerValues(refrow, lay.LayerType.Description, lay.MaterialType.Description, lay.uThickness, extraValue);

                    refrow += 1;

                }

            }
            // Called once after the loop, so a single dialog covers all test sheets together.
            base.SaveFileDialog("DCP Report");
        }


    }
}
