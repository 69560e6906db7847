/*
 * Draws rating-versus-load curves on a C1Chart, with one spline series for each subgrade category
 * A to D, and a vertical black line at a chosen load. The constructor creates the MinMaxGrid
 * binding under this chart, hooks the mouse handlers, styles the axes and then subscribes to four
 * change types. OnNotificationOfChange routes each change to one of three actions: a
 * LoadToPlotHelper change moves only the load line, a SurfaceTypeGroup change replots the stored
 * results, and any other change recomputes ACN or ACR values before replotting. A mouse click, or
 * a left-button drag in line mode, turns the pointer's x position into a Mass and passes it to
 * LoadToPlotHelper. ACNPCNBindingChart, marked Obsolete, only stores the traffic list and styles
 * its own chart's axes.
 */
using SMS04;
using SMS04AddIn;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System.Collections.Generic;
using System;
using System.Windows.Forms;
using System.Data;
using System.Threading.Tasks;
using System.Xml.Linq;
using C1.Win.C1Chart;
using obvoVan.TrafficForms;

namespace obvoVan
{
    class ACNBindingChart : BindingHelperBase<ACNACRController, C1Chart, ACNACRCharts>
    {
        /// <summary>
        /// The load series now on the chart, or null when none is shown. Keeping it lets
        /// removeLoadLine take out just this series and leave the category curves in place.
        /// </summary>
        private ChartDataSeries _currentLoadLine = null;

        internal ACNBindingChart(ACNACRController controller,
            ACNACRCharts form,
            BindingBase parent) :
            base(controller,
                       form.ACNACRChart,
                       "",
                       "",
                       true,
                       parent)

        {
            // The grid is created with this binding as its parent, so it hangs beneath the chart
            // in the binding tree.
            controller.AddBinding<MinMaxGrid>(new MinMaxGrid(controller, form, "", "", true, this));

            ctl.MouseMove += new MouseEventHandler(chartMouseMove);
            ctl.MouseUp += new MouseEventHandler(chartMouseUp);

            // The axes are styled before the change subscriptions below are made.
            initializeChart();

            controller.RequestNotificationOnChangeWithPending<ACNOrACR>(this);            
            controller.RequestNotificationOnChangeWithPending<SurfaceTypeGroup>(this);
            controller.RequestNotificationOnChangeWithPending<LineOrCurve>(this);
            controller.RequestNotificationOnChangeWithPending<LoadToPlotHelper>(this);
        }

        /// <summary>
        /// Any button release sets the load, whether or not line mode is on. Only dragging depends
        /// on line mode.
        /// </summary>
        private void chartMouseUp(object sender, MouseEventArgs e)
        {
            double mouseX = -1;
            double mouseY = -1;

            // With no series plotted, the axis scale has no data behind it, so the pixel is not
            // converted.
            if (ctl.ChartGroups.Group0.ChartData.SeriesList.Count > 0)
            {
                ctl.ChartGroups.Group0.CoordToDataCoord(e.X, e.Y, ref mouseX, ref mouseY);

                // The x axis is in kips or tonnes, so multiplying by 1000 gives pounds or
                // kilograms. For example, a click at x = 250.5 gives 250500 lb in English units or
                // 250500 kg in metric.
                Mass newLoad = new Mass((mouseX * 1000), ( controller.EnglishUnitsSelected ? pcMassUnits.PoundAvoirdupois : pcMassUnits.Kilogram));
                controller.GetBinding<LoadToPlotHelper>().SetLoadValue(newLoad);
            }
        }

        private void chartMouseMove(object sender, MouseEventArgs e)
        {
            if (!controller.LineMode) //curve means they can't drag
                return;

            // Button is a flags value, so the left bit is masked out instead of compared for
            // equality.
            bool leftMouseDown = ((e.Button & MouseButtons.Left) == MouseButtons.Left);

            double mouseX = -1;
            double mouseY = -1;

            if (ctl.ChartGroups.Group0.ChartData.SeriesList.Count > 0)
            {
                ctl.ChartGroups.Group0.CoordToDataCoord(e.X, e.Y, ref mouseX, ref mouseY);

                if (leftMouseDown)
                {
                    Mass newLoad = new Mass((mouseX * 1000), (controller.EnglishUnitsSelected ? pcMassUnits.PoundAvoirdupois : pcMassUnits.Kilogram));
                    controller.GetBinding<LoadToPlotHelper>().SetLoadValue(newLoad);
                }
            }
        }

        /// <summary>
        /// The y axis starts at 0 and its maximum scales to the data, so ratings increase upward
        /// from a fixed zero.
        /// </summary>
        internal void initializeChart()
        {
            //Clear any existing series
            ctl.ChartGroups[0].ChartData.SeriesList.Clear();

            //Setup background color
            ctl.ChartArea.Style.BackColor = System.Drawing.Color.LightGray;
            ctl.ChartArea.AxisY.Font = new System.Drawing.Font(ctl.ChartArea.AxisY.Font.FontFamily, 9);
            ctl.ChartArea.AxisX.Font = new System.Drawing.Font(ctl.ChartArea.AxisX.Font.FontFamily, 9);
            
            //These are for the grid styling
            ctl.ChartArea.AxisX.GridMinor.Visible = true;
            ctl.ChartArea.AxisX.GridMinor.Color = System.Drawing.Color.WhiteSmoke;
            ctl.ChartArea.AxisX.AutoOrigin = true;

            //Setup increasing bottom up
            ctl.ChartArea.AxisY.AutoMax = true;
            ctl.ChartArea.AxisY.AutoMin = false;
            ctl.ChartArea.AxisY.AutoOrigin = false;
            ctl.ChartArea.AxisY.Origin = 0;
            ctl.ChartArea.AxisY.Min = 0;

            ctl.ChartArea.PlotArea.ForeColor = System.Drawing.Color.Black;
        }

        /// <summary>
        /// Adds one series for categoryCode. Each ResultView row gives one point, with LoadVal on x
        /// and the category's value column on y.
        /// </summary>
        private void addPlotForSGCat(string categoryCode, System.Drawing.Color color)
        {
            //Values are load on x, rating on y
            var newSeries = new ChartDataSeries();
            newSeries.LineStyle.Color = color;
            newSeries.FitType = FitTypeEnum.Spline; //kind of matches the shape of aircraft load lines

            foreach (DataRowView row in controller.ResultView)
            {
                newSeries.SymbolStyle.Shape = SymbolShapeEnum.Circle;

                newSeries.Label = categoryCode;

                float x = float.Parse(row["LoadVal"].ToString());
                float y = float.Parse(row[controller.ResultViewValueColNameByCategory(categoryCode)].ToString()); //eg CategoryAValue

                    //Normal
                    newSeries.PointData.Add(new System.Drawing.PointF(x, y));
                }

            //Done, add to chart.
            ctl.ChartGroups[0].ChartData.SeriesList.Add(newSeries);
        }

        /// <summary>
        /// The steps run in this order: remove the load line, clear every series, recompute values
        /// if asked, label the axes, add the four category curves, and redraw the load line at the
        /// vehicle's standard load. Always returns true.
        /// </summary>
        private async Task<bool> computeAndPlot(bool recomputeValues = true)
        {
            // Clears the field first, so it never refers to a series that Clear below has already
            // dropped.
            removeLoadLine();
            ctl.ChartGroups[0].ChartData.SeriesList.Clear();

            if (recomputeValues)
            {
                if (controller.ACNMode)
                {
                    await controller.ComputeACNs();
                }
                else
                {
                    await controller.ComputeACRs();
                }
            }
            //Set the label
            ctl.ChartArea.AxisY.Text = controller.ACNMode ? "ACN" : "ACR";
            //tooltip for this
            ctl.ChartArea.AxisX.Text = controller.EnglishUnitsSelected ? "Load (kips)" : "Load (tonnes)";

            // This call order sets the order of the series in the legend.
            addPlotForSGCat("A", System.Drawing.Color.Red);
            addPlotForSGCat("B", System.Drawing.Color.Green);
            addPlotForSGCat("C", System.Drawing.Color.Yellow);
            addPlotForSGCat("D", System.Drawing.Color.Blue);

            ctl.Legend.Visible = true;

            // This resets the load line to the standard load, replacing any load the user picked
            // before.
            addPlotForLoad(controller.SelectedVehicle.StandardLoadValue);

            return true;
        }

        /// <summary>
        /// Calling this again when no line is shown does nothing.
        /// </summary>
        private void removeLoadLine()
        {
            if (_currentLoadLine != null)
            {
                ctl.ChartGroups[0].ChartData.SeriesList.Remove(_currentLoadLine);
                _currentLoadLine = null;
            }
        }

        /// <summary>
        /// The line height is the largest value in all four category columns across every row. For
        /// example, if D holds 20 and 35 and C holds 30, the line runs from (x, 0) to (x, 35). A
        /// load of 0 kg or less leaves no line, because the old one is removed first.
        /// </summary>
        private void addPlotForLoad(Mass load)
        {
            removeLoadLine();

            if (load.Kg > 0)
            {
                //Find y-axis max via the category D line because A < B < C < D
                float max = Single.MinValue;

                foreach (DataRowView row in controller.ResultView)
                {
                    float acr = float.Parse(row[controller.ResultViewValueColNameByCategory("D")].ToString());

                    if (acr > max)
                        max = acr;

                    acr = float.Parse(row[controller.ResultViewValueColNameByCategory("C")].ToString());

                    if (acr > max)
                        max = acr;

                    acr = float.Parse(row[controller.ResultViewValueColNameByCategory("B")].ToString());

                    if (acr > max)
                        max = acr;

                    acr = float.Parse(row[controller.ResultViewValueColNameByCategory("A")].ToString());

                    if (acr > max)
                        max = acr;
                }

                // The x value uses the same unit as the axis label set in computeAndPlot.
                float x = controller.EnglishUnitsSelected ? (float)load.Kips : (float)load.Tonnes; 

                //create a series for the load
                _currentLoadLine = new  ChartDataSeries();
                _currentLoadLine.LineStyle.Color = System.Drawing.Color.Black;
                _currentLoadLine.SymbolStyle.Shape = SymbolShapeEnum.None;
                _currentLoadLine.LineStyle.Thickness = 3;
                _currentLoadLine.Label = "Load";

                _currentLoadLine.PointData.Add(new System.Drawing.PointF(x, 0));
                _currentLoadLine.PointData.Add(new System.Drawing.PointF(x, max));

                // The tooltip shows x in standard numeric format, with group separators.
                _currentLoadLine.TooltipText = x.ToString("N");

                ctl.ChartGroups[0].ChartData.SeriesList.Add(_currentLoadLine);
            }
        }

        protected override void ClearUIData()
        {            
        }

        /// <summary>
        /// Only the full-recompute branch calls the base handler. Load and surface-type changes
        /// stop here.
        /// </summary>
        protected override async void OnNotificationOfChange(BindingBase ItemChanged)
        {
            if (ItemChanged is LoadToPlotHelper)
            {
                // A load of 0 kg or less hides the line instead of drawing it at zero.
                if (controller.LoadToPlot.Kg > 0)
                {
                    addPlotForLoad(controller.LoadToPlot);
                }
                else
                {
                    removeLoadLine();
                }
            }
            else if (ItemChanged is SurfaceTypeGroup)
            {
                // Passing false replots the stored results without recomputing them.
                await computeAndPlot(false);
            }
            else
            {
                await computeAndPlot(true);
                base.OnNotificationOfChange(ItemChanged);
            }
        }
    }


    [Obsolete]
    class ACNPCNBindingChart : BindingHelperBase<TrafficController, C1Chart, Traffic_Plots>
    {
        private C1.Win.C1Chart.C1Chart myChart;
        internal IEnumerable<pcToolsCore.ITrafficItem> vehiclesList;
        public ACNPCNBindingChart(TrafficController controller, C1Chart trafficChart, BindingBase parent) :
           base(controller,
                      trafficChart,
                      "",
                      "",
                      true,
                      parent)
        {
            vehiclesList = controller.Traffic;
            myChart = trafficChart;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);
        }

        internal void InitializeChart()
        {
            // The y-axis label follows the English-units flag: ACN when it is set, ACR when it is
            // not.
            if (controller.DataContext.EnglishUnitsSelected)
            {
                myChart.ChartArea.AxisY.Text = "ACN";
            }
            else
            {
                myChart.ChartArea.AxisY.Text = "ACR";
            }

            myChart.ChartArea.AxisY.Font = new System.Drawing.Font(myChart.ChartArea.AxisY.Font.FontFamily, 9);
            myChart.ChartArea.AxisX.Font = new System.Drawing.Font(myChart.ChartArea.AxisX.Font.FontFamily, 9);
            myChart.ChartArea.AxisX.GridMinor.Visible = true;
            myChart.ChartArea.AxisX.GridMinor.Color = System.Drawing.Color.WhiteSmoke;
            // The y axis is drawn reversed, with its minimum held at 0.
            myChart.ChartArea.AxisY.Reversed = true;
            myChart.ChartArea.AxisY.Min = 0;
            myChart.ChartArea.PlotArea.ForeColor = System.Drawing.Color.Black;
            
        }

        protected override void ClearUIData()
        {
        }

        internal void ReplotVehicle(IVehicle OnlyThisVehicle = null)
        {
        }
    }
}
