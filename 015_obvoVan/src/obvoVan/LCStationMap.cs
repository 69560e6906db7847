/*
 * Hosts an interactive map of the United States that lets the user find weather stations near a
 * point and pick one of them. The map chart is created by InitializeMap, which must run first;
 * InitializeWithStations then supplies the station list, clears old markers and either centers the
 * map or runs a nearby-station search. A search, started by a left click on the map, the Show
 * button or a station identifier, keeps stations within 500 miles and narrows them to a short
 * list. It then draws them as star markers and fills the list box, sorted by distance. The list
 * box selection is exposed through SelectedLocation and announced through StationSelectionChanged.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;
using Arction.WinForms.Charting;
using Arction.WinForms.Charting.Maps;
using Arction.WinForms.Charting.Titles;
using Arction.WinForms.Charting.SeriesXY;
using Arction.WinForms.Charting.Views;
using Arction.WinForms.Charting.EventMarkers;
using Arction.WinForms.Charting.Axes;
using SMS04AddIn.ORMapping.StaticWeatherData;

namespace obvoVan
{
    public partial class LCStationMap : UserControl
    {
        /// <summary>
        /// Map data file name, looked up in the folder that holds the executing assembly.
        /// </summary>
        private const string _mapFileName = "LCStationMapData.md";
        /// <summary>
        /// Default center used when neither a region nor a station identifier is given.
        /// </summary>
        private const double _defaultLatitude = 39.833333;
        private const double _defaultLongitude = -98.583333;
        /// <summary>
        /// Created only in InitializeMap; every other method assumes it already exists.
        /// </summary>
        private LightningChart _chart;
        /// <summary>
        /// Full station list passed to InitializeWithStations; every distance search scans all of
        /// it.
        /// </summary>
        private IList<StationLocationInformation> _stations;
        /// <summary>
        /// Null means no search has been made, an empty list means the last search found nothing,
        /// and otherwise it holds the narrowed result shown on the map and in the list box.
        /// </summary>
        private List<Tuple<StationLocationInformation, double>> _nearbyStations; // tuple is station object plus distance from specification location

        public LCStationMap()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Builds the chart inside BeginUpdate/EndUpdate so all settings are applied together. The
        /// primary mouse button zooms and the secondary button pans. The map is set to show major
        /// cities before the radio button handlers are attached, so checking the Major option here
        /// does not raise setCities. The axis ranges set here are only the starting view; later
        /// centering and zooming replace them.
        /// </summary>
        public void InitializeMap()
        {
            this._chart = new LightningChart();
            this._chart.BeginUpdate();
            // Adds the chart to the table layout that also holds the zoom buttons and mouse help
            // labels.
            this._chart.Parent = this.tlpMapAndControls;
            this._chart.Dock = DockStyle.Fill;
            this._chart.Title.Text = "";
            this._chart.ViewXY.Margins = new System.Windows.Forms.Padding(100, 30, 20, 50);
            this._chart.ViewXY.LegendBoxes[0].Visible = false;
            this._chart.ViewXY.ZoomPanOptions.DevicePrimaryButtonAction = UserInteractiveDeviceButtonAction.Zoom;
            this._chart.ViewXY.ZoomPanOptions.DeviceSecondaryButtonAction = UserInteractiveDeviceButtonAction.Pan;
            this._chart.RenderOptions.AntiAliasLevel = 4;

            Map map = this._chart.ViewXY.Maps;
            map.Type = Arction.WinForms.Charting.Maps.Map.MapType.USASimple;
            map.Path = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            map.FileName = _mapFileName;
            map.AllowUserInteraction = false;
            map.LandOptions.Fill.Color = Color.FromArgb(110, 110, 0);
            map.LandOptions.Fill.GradientFill = GradientFill.Solid;
            map.CityOptions.ShowCities = CityOptions.CityType.Major;
            this.optMajorCities.Checked = true;
            this.optMajorCities.CheckedChanged += optCities_CheckChanged;
            this.optNoCities.CheckedChanged += optCities_CheckChanged;
            this.optAllCities.CheckedChanged += optCities_CheckChanged;
            foreach (PopulationCategory pc in this._chart.ViewXY.Maps.CityOptions.PopulationCategories)
            {
                pc.LabelStyle.Color = Color.White;
                pc.LabelStyle.Shadow.ContrastColor = Color.FromArgb(100, 20, 20, 20);
            }

            AxisX xAxis = this._chart.ViewXY.XAxes[0];
            xAxis.ValueType = AxisValueType.Time;
            xAxis.ScrollMode = XAxisScrollMode.None;
            xAxis.MajorGrid.Color = Color.FromArgb(40, 0, 0, 0);
            xAxis.ValueType = AxisValueType.MapCoordsDegMinSecNESW;
            xAxis.Title.Text = "Longitude";
            xAxis.SetRange(-10, 35d);

            AxisY yAxis = this._chart.ViewXY.YAxes[0];
            yAxis.MajorGrid.Color = Color.FromArgb(40, 0, 0, 0);
            yAxis.Title.Text = "Latitude";
            ((AxisTitle)yAxis.Title).DistanceToAxis = 80;
            yAxis.ValueType = AxisValueType.MapCoordsDegMinSecNESW;
            yAxis.SetRange(40d, 70d);

            this._chart.MouseClick += chart_MouseClick;

            // The raw version is used because the chart is already inside an update block.
            this.setLayerVisibilityRaw();

            this._chart.EndUpdate();
        }

        /// <summary>
        /// Requires InitializeMap to have run. A non-empty stationUID takes precedence over
        /// regionUID; a regionUID alone centers on the region, and with neither the map centers on
        /// the default point. Unchecking the three layer boxes raises their change handlers, and
        /// checking Major raises setCities through the handlers attached in InitializeMap.
        /// </summary>
        public void InitializeWithStations(IList<StationLocationInformation> stations, string regionUID = "", string stationUID = "")
        {
            this._stations = stations;
            this.chkRivers.Checked = false;
            this.chkRoads.Checked = false;
            this.chkStates.Checked = false;
            this.setLayerVisibility();

            this.optMajorCities.Checked = true;

            // Removes markers from any earlier search so they do not survive into the new view.
            this._chart.ViewXY.FreeformPointLineSeries.Clear();

            if (!string.IsNullOrEmpty(regionUID) && string.IsNullOrEmpty(stationUID))
            {
                // Initialize centered at region location
                double latitude = 0.0, longitude = 0.0, count = 0;
                // Averages the coordinates of the region's stations; for example, stations at (40,
                // -100) and (42, -96) give the center (41, -98).
                foreach (StationLocationInformation station in stations)
                {
                    if (station.RegionUID == regionUID)
                    {
                        latitude += station.Latitude;
                        longitude += station.Longitude;
                        count++;
                    }
                }

                // With no station in the region the map keeps its current center instead of
                // dividing by zero.
                if (count > 0)
                {
                    latitude /= count;
                    longitude /= count;
                    this._chart.ViewXY.Maps.Center((float)longitude, (float)latitude);
                }

                this._nearbyStations = null;
            }
            else if (!string.IsNullOrEmpty(stationUID))
            {
                // Initialize centered at station location, and show nearby stations
                StationLocationInformation station = stations.Where(s => s.StationUID == stationUID).FirstOrDefault();
                if (station != null)
                {
                    // NumericUpDown raises ArgumentOutOfRangeException for values outside its
                    // limits of ±90 latitude and ±180 longitude.
                    this.nudLat.Value = (decimal)station.Latitude;
                    this.nudLong.Value = (decimal)station.Longitude;
                    // Reuses the Show button logic so the search, centering and zoom match a
                    // manual search from these coordinates.
                    this.cmdShowStations_Click(this, null);
                }
                else
                {
                    this._nearbyStations = null;
                }
            }
            else
            {
                // Initialize map centered at geographic center of CONUS
                this._nearbyStations = null;
                this._chart.ViewXY.Maps.Center((float)_defaultLongitude, (float)_defaultLatitude);
            }

            // Hides the list box when no search result is held; in the station branch it refreshes
            // a list that the search has already filled.
            this.updateNearbyStationsListBox();
        }

        /// <summary>
        /// Wraps the raw layer update in an update block for callers outside InitializeMap.
        /// </summary>
        private void setLayerVisibility()
        {
            this._chart.BeginUpdate();
            this.setLayerVisibilityRaw();
            this._chart.EndUpdate();
        }

        /// <summary>
        /// Moves each axis bound outward by half the current span, doubling the span around the
        /// same center; for example, -10 to 35 becomes -32.5 to 57.5.
        /// </summary>
        public void ZoomOut()
        {
            AxisX xAxis = this._chart.ViewXY.XAxes[0];
            AxisY yAxis = this._chart.ViewXY.YAxes[0];

            double halfRange = (xAxis.Maximum - xAxis.Minimum) / 2.0;
            xAxis.SetRange(xAxis.Minimum - halfRange, xAxis.Maximum + halfRange);

            halfRange = (yAxis.Maximum - yAxis.Minimum) / 2.0;
            yAxis.SetRange(yAxis.Minimum - halfRange, yAxis.Maximum + halfRange);
        }

        /// <summary>
        /// Moves each axis bound inward by a quarter of the span, halving it around the same
        /// center; for example, -10 to 35 becomes 1.25 to 23.75, so ZoomIn undoes one ZoomOut.
        /// </summary>
        public void ZoomIn()
        {
            AxisX xAxis = this._chart.ViewXY.XAxes[0];
            AxisY yAxis = this._chart.ViewXY.YAxes[0];

            double halfRange = (xAxis.Maximum - xAxis.Minimum) / 4.0;
            xAxis.SetRange(xAxis.Minimum + halfRange, xAxis.Maximum - halfRange);

            halfRange = (yAxis.Maximum - yAxis.Minimum) / 4.0;
            yAxis.SetRange(yAxis.Minimum + halfRange, yAxis.Maximum - halfRange);
        }

        /// <summary>
        /// Matches each layer to its check box by layer type; other layer types are left as they
        /// are. The statistical layer is only changed when its name matches exactly.
        /// </summary>
        private void setLayerVisibilityRaw()
        {
            foreach (MapLayer mapLayer in this._chart.ViewXY.Maps.Layers)
            {
                if (mapLayer.Type == MapLayer.LayerType.Roads)
                {
                    mapLayer.Visible = this.chkRoads.Checked;
                }
                if (mapLayer.Type == MapLayer.LayerType.Rivers)
                {
                    mapLayer.Visible = this.chkRivers.Checked;
                }
                if (mapLayer.Type == MapLayer.LayerType.Statistical && mapLayer.Name == "Layer 4")
                {
                    mapLayer.Visible = this.chkStates.Checked;
                }
            }
        }

        /// <summary>
        /// Reads all three radio buttons rather than the sender, so the map follows whichever
        /// option is currently checked; if neither None nor Major is checked, all cities are shown.
        /// </summary>
        private void setCities()
        {
            if (this.optNoCities.Checked)
            {
                this._chart.ViewXY.Maps.CityOptions.ShowCities = CityOptions.CityType.None;
            }
            else if (this.optMajorCities.Checked)
            {
                this._chart.ViewXY.Maps.CityOptions.ShowCities = CityOptions.CityType.Major;
            }
            else
            {
                this._chart.ViewXY.Maps.CityOptions.ShowCities = CityOptions.CityType.All;
            }
        }

        private void optCities_CheckChanged(object sender, EventArgs e)
        {
            this.setCities();
        }

        /// <summary>
        /// Converts degrees to radians, computes the haversine of the central angle in s, the angle
        /// itself in h, and scales by a mean Earth radius of 6371 km converted to miles. For
        /// example, two points one degree of latitude apart give h of about 0.017453, about 111,195
        /// m, or about 69.1 miles.
        /// </summary>
        private double haversineDistanceMiles(double lat1, double long1, double lat2, double long2)
        {
            // per Wikipedia article on Haversine distance between two latitude-longitude positions
            // https://en.wikipedia.org/wiki/Haversine_formula
            double metersPerMile = 1609.34;
            double earthRadiusMeters = 6371000.0;
            double lat1_r = lat1 * Math.PI / 180.0;
            double lat2_r = lat2 * Math.PI / 180.0;
            double latDelta_r = (lat2 - lat1) * Math.PI / 180.0;
            double longDelta_r = (long2 - long1) * Math.PI / 180.0;
            double s = Math.Pow(Math.Sin(latDelta_r / 2.0), 2.0) + Math.Cos(lat1_r) * Math.Cos(lat2_r) * Math.Pow(Math.Sin(longDelta_r / 2.0), 2.0);
            double h = 2.0 * Math.Atan2(Math.Sqrt(s), Math.Sqrt(1.0 - s));
            return earthRadiusMeters * h / metersPerMile;
        }

        /// <summary>
        /// Linear scan of every known station; the bound is inclusive and the result keeps the
        /// order of the station list, unsorted. It needs InitializeWithStations to have set the
        /// station list.
        /// </summary>
        private List<Tuple<StationLocationInformation, double>> stationsNearLatLong(double latitude, double longitude, double distanceInMiles)
        {
            List<Tuple<StationLocationInformation, double>> result = new List<Tuple<StationLocationInformation, double>>();
            foreach (StationLocationInformation station in this._stations)
            {
                double distance = this.haversineDistanceMiles(station.Latitude, station.Longitude, latitude, longitude);
                if (distance <= distanceInMiles)
                {
                    result.Add(new Tuple<StationLocationInformation, double>(station, distance));
                }
            }

            return result;
        }

        /// <summary>
        /// Returns true only when at least one station lies within 500 miles. On failure it warns
        /// the user, hides the list box and leaves the existing map markers in place. On success it
        /// replaces the markers and the list box contents with the narrowed set.
        /// </summary>
        private bool showStationsNear(double latitude, double longitude)
        {
            // Reset before the search so a failed search leaves an empty list rather than the
            // previous result.
            this._nearbyStations = new List<Tuple<StationLocationInformation, double>>();
            List<Tuple<StationLocationInformation, double>> nearbyStations = this.stationsNearLatLong(latitude, longitude, 500d);
            if (nearbyStations.Count == 0)
            {
                MessageBox.Show(string.Format("There are no stations within {0} miles of ({1}, {2})", 500d, Math.Round(latitude, 2), Math.Round(longitude, 2)), "No stations found", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.updateNearbyStationsListBox();
                return false;
            }

            // Halves the radius, starting at 250 miles, until at most 8 stations remain. For
            // example, 30 within 500, 20 within 250, 12 within 125 and 5 within 62.5 shows those
            // 5. If a halving leaves none, the previous list is kept even if it holds more than 8.
            List<Tuple<StationLocationInformation, double>> filteredList = nearbyStations;
            double filterDistance = 250d;
            bool finished = filteredList.Count <= 8;
            while (!finished)
            {
                List<Tuple<StationLocationInformation, double>> newFilteredList = new List<Tuple<StationLocationInformation, double>>();
                foreach (Tuple<StationLocationInformation, double> tuple in filteredList)
                {
                    if (tuple.Item2 <= filterDistance)
                    {
                        newFilteredList.Add(tuple);
                    }
                }

                if (newFilteredList.Count == 0)
                {
                    finished = true;
                }
                else if (newFilteredList.Count <= 8 || filterDistance == 0d)
                {
                    filteredList = newFilteredList;
                    finished = true;
                }
                else
                {
                    filteredList = newFilteredList;
                    filterDistance /= 2.0;
                }
            }

            this._chart.BeginUpdate();

            this._chart.ViewXY.FreeformPointLineSeries.Clear();
            this._nearbyStations = filteredList;

            int filteredCount = filteredList.Count;
            double[] xList = new double[filteredCount];
            double[] yList = new double[filteredCount];
            string[] names = new string[filteredCount];
            int i = 0;
            foreach (Tuple<StationLocationInformation, double> tuple in filteredList)
            {
                yList[i] = tuple.Item1.Latitude;
                xList[i] = tuple.Item1.Longitude;
                names[i++] = tuple.Item1.StationName;
            }

            // A single point series with its line hidden carries one star marker per station,
            // labeled with the station name; user interaction is turned off so clicks fall through
            // to the chart.
            FreeformPointLineSeries flSeries = new FreeformPointLineSeries(this._chart.ViewXY, this._chart.ViewXY.XAxes[0], this._chart.ViewXY.YAxes[0]);
            flSeries.LineStyle.Color = Color.FromArgb(0);
            flSeries.LineVisible = false;
            flSeries.AllowUserInteraction = false;
            this._chart.ViewXY.FreeformPointLineSeries.Add(flSeries);

            SeriesPoint[] flSPoints = new SeriesPoint[filteredCount];
            for (int j = 0; j < filteredCount; j++)
            {
                SeriesEventMarker eventMarker = new SeriesEventMarker(flSeries);
                eventMarker.Label.Text = names[j];
                eventMarker.Label.HorizontalAlign = AlignmentHorizontal.Center;
                eventMarker.Label.Shadow.Style = TextShadowStyle.None;
                eventMarker.XValue = xList[j];
                eventMarker.YValue = yList[j];
                eventMarker.Symbol.GradientFill = GradientFillPoint.LeftRight;
                // The star symbol color is blended halfway from the series line color toward
                // white.
                eventMarker.Symbol.Color1 = ChartTools.CalcGradient(flSeries.LineStyle.Color, Color.White, 50);
                eventMarker.Symbol.Shape = SeriesMarkerPointShape.Star1;
                eventMarker.Symbol.BorderWidth = 1;
                eventMarker.Symbol.Width = 4;
                eventMarker.Symbol.Height = 4;
                eventMarker.Label.Color = Color.Black;
                eventMarker.VerticalPosition = Arction.WinForms.Charting.SeriesEventMarkerVerticalPosition.Above;
                eventMarker.Highlight = Highlight.None;
                flSeries.SeriesEventMarkers.Add(eventMarker);
                flSPoints[j].X = xList[j];
                flSPoints[j].Y = yList[j];
            }
            // The points repeat the marker coordinates so the series holds the same positions the
            // markers show.
            flSeries.Points = flSPoints;

            this._chart.EndUpdate();

            this.updateNearbyStationsListBox();

            return true;
        }

        /// <summary>
        /// Outputs are NaN and the result false when the pointer is outside the plot area. It
        /// returns true only when both axes convert the pixel position; x is longitude and y is
        /// latitude.
        /// </summary>
        private bool solveMouseCoordinates(MouseEventArgs e, out double x, out double y)
        {
            // check if it is over the chart area
            x = Double.NaN;
            y = Double.NaN;
            if (this._chart.ViewXY.IsPositionOverGraphArea(e.X, e.Y))
            {
                bool xSuccess = this._chart.ViewXY.XAxes[0].CoordToValue(e.X, ref x, true, true);
                bool ySuccess = this._chart.ViewXY.YAxes[0].CoordToValue(e.Y, ref y, true);
                return xSuccess && ySuccess;
            }

            return false;
        }

        /// <summary>
        /// Only a left click starts a search; latitude (y) is passed first. The numeric boxes are
        /// updated only when the search found stations, so a failed click keeps the previous
        /// coordinates.
        /// </summary>
        private void chart_MouseClick(object sender, MouseEventArgs e)
        {
            double x, y;
            bool success = this.solveMouseCoordinates(e, out x, out y);
            if (success)
            {
                if (e.Button == MouseButtons.Left)
                {
                    bool treeResultsFound = this.showStationsNear(y, x);
                    if (treeResultsFound)
                    {
                        this.nudLat.Value = (decimal)y;
                        this.nudLong.Value = (decimal)x;
                    }
                }

                this.updateNearbyStationsListBox();
            }
        }

        /// <summary>
        /// Builds items of display text and station, sorted from nearest to farthest, with text
        /// such as "Name (12.3 miles)" rounded to one decimal. Selecting index 0 makes the nearest
        /// station the selection, which raises StationSelectionChanged through the list box
        /// handler.
        /// </summary>
        private void updateNearbyStationsListBox()
        {
            if (this._nearbyStations == null || this._nearbyStations.Count == 0)
            {
                this.lstNearbyStations.Visible = false;
                this.lstNearbyStations.DataSource = null;
                return;
            }

            this.lstNearbyStations.Visible = true;
            ArrayList stations = new ArrayList();
            foreach (Tuple<StationLocationInformation, double> tuple in this._nearbyStations.OrderBy(s => s.Item2))
            {
                stations.Add(new Tuple<string, StationLocationInformation>(string.Format("{0} ({1} miles)", tuple.Item1.StationName, Math.Round(tuple.Item2, 1)), tuple.Item1));
            }

            this.lstNearbyStations.DisplayMember = "Item1";
            this.lstNearbyStations.ValueMember = "Item2";
            this.lstNearbyStations.DataSource = stations;
            this.lstNearbyStations.SelectedIndex = 0;
        }

        private void layerVisibilityChange(object sender, EventArgs e)
        {
            this.setLayerVisibility();
        }

        /// <summary>
        /// Also called directly from InitializeWithStations with null event arguments, which this
        /// handler does not read. On success it centers the map on the point, then converts the
        /// point to screen coordinates after centering and zooms by a factor of 20 around it.
        /// </summary>
        private void cmdShowStations_Click(object sender, EventArgs e)
        {
            double lat = (double)this.nudLat.Value;
            double longi = (double)this.nudLong.Value;

            bool result = this.showStationsNear(lat, longi);
            if (result)
            {
                this._chart.ViewXY.Maps.Center((float)longi, (float)lat);
                PointInt zoomPoint = new PointInt(this._chart.ViewXY.XAxes[0].ValueToCoord((float)longi, true), this._chart.ViewXY.YAxes[0].ValueToCoord((float)lat, true));
                this._chart.ViewXY.ZoomByFactor(zoomPoint, 20.0d, true, true, true);
            }
        }

        /// <summary>
        /// Returns the station part of the selected list item, or null when the list is empty or
        /// nothing is selected.
        /// </summary>
        public StationLocationInformation SelectedLocation
        {
            get
            {
                if (this.lstNearbyStations.SelectedItem != null && this.lstNearbyStations.SelectedItem is Tuple<string, StationLocationInformation>)
                {
                    return (this.lstNearbyStations.SelectedItem as Tuple<string, StationLocationInformation>).Item2;
                }

                return null;
            }
        }

        /// <summary>
        /// Raised whenever the list box selection changes, including when a new search fills the
        /// list, and passes the list box event arguments through.
        /// </summary>
        public event EventHandler StationSelectionChanged;
        private void lstNearbyStations_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.StationSelectionChanged?.Invoke(this, e);
        }

        private void cmdZoomOut_Click(object sender, EventArgs e)
        {
            this.ZoomOut();
        }

        private void cmdZoomIn_Click(object sender, EventArgs e)
        {
            this.ZoomIn();
        }

        #region helper classes

        /// <summary>
        /// Read-only holder of a station's name, position and distance from a given point; all
        /// values are set once in the constructor.
        /// </summary>
        internal class NearbyStation
        {
            private readonly double _distanceFromSpec;
            private readonly double _latitude;
            private readonly double _longitude;
            private readonly string _name;

            internal NearbyStation(double distanceFromSpec, double latitude, double longitude, string name)
            {
                this._distanceFromSpec = distanceFromSpec;
                this._latitude = latitude;
                this._longitude = longitude;
                this._name = name;
            }

            internal double DistanceFromSpec { get { return this._distanceFromSpec; } }
            internal double Latitude { get { return this._latitude; } }
            internal double Longitude { get { return this._longitude; } }
            internal string Name { get { return this._name; } }
        }

        #endregion helper classes
    }
}
