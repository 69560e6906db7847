/*
 * A dialog that shows one weather station's details in one of two overlapping designer panels,
 * both hidden at start. The constructor chosen picks the panel: drainage station data fills the
 * precipitation panel, frost station data fills the frost panel, and the other panel stays hidden.
 * The caller's unit string is copied into the unit labels next to the values.
 */
using System;
using System.Windows.Forms;
using SMS04AddIn.ORMapping.StaticDrainageData;
using SMS04AddIn.ORMapping.StaticWeatherData;

namespace obvoVan
{
    internal partial class DrainageDetails : Form
    {
        #region Constructors

        /// <summary>
        /// With this constructor both panels stay hidden, so only the Close button shows.
        /// </summary>
        internal DrainageDetails()
        {
            InitializeComponent();
        }

        internal DrainageDetails(DrainageStationInformation dsi, string unit)
        {
            // InitializeComponent creates the labels, so it must run before any label text is set
            // below.
            InitializeComponent();

            designResultsStationEntryLabel.Text = dsi.Station;
            designResultsStateEntryLabel.Text = dsi.Region;
            designResultsCoordinatesEntryLabel.Text = "(" + dsi.Latitude.ToString() + "," + dsi.Longitude.ToString() + ")";
            designResultsElevationEntryLabel.Text = dsi.uElevation.ToString();
            designResults1YearEntryLabel.Text = dsi.uDaily1Year.ToString();
            designResults1YearUnitLabel.Text = unit;
            designResults2YearEntryLabel.Text = dsi.uDaily2Year.ToString();
            designResults2YearUnitLabel.Text = unit;
            designResults5YearEntryLabel.Text = dsi.uDaily5Year.ToString();
            designResults5YearUnitLabel.Text = unit;
            designResults10YearEntryLabel.Text = dsi.uDaily10Year.ToString();
            designResults10YearUnitLabel.Text = unit;
            designResults25YearEntryLabel.Text = dsi.uDaily25Year.ToString();
            designResults25YearUnitLabel.Text = unit;
            designResults50YearEntryLabel.Text = dsi.uDaily50Year.ToString();
            designResults50YearUnitLabel.Text = unit;
            designResults100YearEntryLabel.Text = dsi.uDaily100Year.ToString();
            designResults100YearUnitLabel.Text = unit;
            designResultsMaxDailyUnitLabel.Text = unit;
            designResultsYearsInRecordEntryLabel.Text = dsi.NumberOfYearsRecorded.ToString();

            // The panels overlap, so the shown one is raised to the top of the z-order before it
            // is made visible.
            drainageResultsPanel.BringToFront();
            drainageResultsPanel.Visible = true;
        }

        internal DrainageDetails(FrostStationInformation fi, string unit)
        {
            InitializeComponent();

            frostResultsStationEntryLabel.Text = fi.Station;
            frostResultsStateEntryLabel.Text = fi.Country;
            frostResultsCoordinatesEntryLabel.Text = "(" + fi.Latitude.ToString() + "," + fi.Longitude.ToString() + ")";
            frostResultsMATEntryLabel.Text = fi.uMeanAnnualTemperature.ToString();
            // Only the mean annual temperature gets the unit; the freezing index and frost season
            // values are shown without one.
            frostResultsMATUnitLabel.Text = unit;
            frostResultsMAFDDEntryLabel.Text = fi.uAirFreezingIndex.ToString();
            frostResultsMLFSEntryLabel.Text = fi.LengthOfFrostSeason.ToString();

            frostResultsPanel.BringToFront();
            frostResultsPanel.Visible = true;
        }
        private void closeButton_Click(object sender, EventArgs e)
        {
            // Setting the result to OK lets a caller using ShowDialog see a normal close.
            DialogResult = DialogResult.OK;
            Close();
        }

        #endregion Constructors
    }
}
