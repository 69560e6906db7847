/*
 * Drives desktop screens for climate, drainage, backcalculation, DCP and report work through their
 * WinForms controls, on a new desktop whose add-in holds an evaluation project with one section.
 * NewDesktop builds that setup, AddRow seeds lookup tables through the data manager, and Screen
 * opens a screen by application action and returns the newest owned form. Modal dialogs block the
 * calling code, so Drive runs a timer whose ticks find each new modal form and run its action by
 * type name, or close it. Results are read from control texts, report viewers and SQL. Tests that
 * build a desktop close it in finally and expect its log to be empty.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SMS04.ApplicationAddIns;
using SMS04.ApplicationAddIns.Standalone;
using pc07;
using pc07.DS;
using Xunit;
using KV = System.Collections.Generic.KeyValuePair<string, string>;

namespace CSTests
{
    /// <summary>
    /// The NDT, DCP and climate jobs of part 015's screens as the desktop opens them, on the add-in it loaded over a
    /// new database of the SQL Server stand-in. Modal dialogs are driven from a timer by the type name of the form.
    /// </summary>
    [Collection("WinForms")]
    public class NdtDcpClimateTests
    {
        /// <summary>
        /// Yields every descendant depth first, each control before its children, but not c itself.
        /// </summary>
        static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));
        /// <summary>
        /// First throws when no control of that type and name exists, so a renamed control fails at
        /// the lookup.
        /// </summary>
        static T Find<T>(Control c, string name) where T : Control => All(c).OfType<T>().First(x => x.Name == name);
        /// <summary>
        /// DoEvents after the click lets messages posted by the click handler run before the test
        /// reads the screen.
        /// </summary>
        static void Click(Control c, string name) { Find<Button>(c, name).PerformClick(); Application.DoEvents(); }

        /// <summary>Runs the action of each modal dialog that comes up, by its type name; others are closed.</summary>
        static Timer Drive(Dictionary<string, Action<Form>> actions)
        {
            // Handled forms are remembered, because a dialog whose action leaves it open would
            // otherwise be handled again on every tick.
            var seen = new HashSet<Form>();
            // A WinForms timer ticks on the UI thread through the message loop, so it keeps firing
            // while ShowDialog blocks the test code.
            var tm = new Timer { Interval = 50 };
            tm.Tick += (s, e) =>
            {
                // ToList takes a snapshot, because actions close forms and so change OpenForms
                // during the loop.
                foreach (var f in Application.OpenForms.OfType<Form>().Where(x => x.Visible && x.Modal && !seen.Contains(x)).ToList())
                {
                    seen.Add(f);
                    // Dialogs with no action are closed rather than left open, so an unexpected
                    // message box cannot hang the test.
                    if (actions.TryGetValue(f.GetType().Name, out var act)) act(f); else f.Close();
                }
            };
            tm.Start();
            // The caller disposes the timer with using, which stops it once its screens are done.
            return tm;
        }

        /// <summary>
        /// Returns the first column of every row as text, for checking what a screen saved.
        /// </summary>
        static List<string> Column(string sql) =>
            DesktopController.DataManager.OpenDataset(sql, "", "").Tables[0].Rows.Cast<DataRow>().Select(r => r[0].ToString()).ToList();

        static void AddRow(string table, params object[] values)
        {
            // WHERE 1 = 0 fetches no rows, only the table's columns, so a new row can be added
            // without loading existing data.
            var view = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [" + table + "] WHERE 1 = 0", table, "", "");
            DataRowView row = view.Datasource.AddNew();
            // Values alternate column name and value, e.g. "ID", 0. An odd count would read past
            // the end of the array.
            for (int i = 0; i < values.Length; i += 2) row[(string)values[i]] = values[i + 1];
            row.EndEdit();
            // EndEdit commits the row to the view, and Update then writes it to the database.
            view.Update();
        }

        /// <summary>The desktop with a new database, the add-in loaded, an evaluation project and a section in it.</summary>
        static Desktop.DesktopForm NewDesktop(out IAmDaldaraProject project, out pcToolsCore.IFeatureDataRecord fdr)
        {
            project = TrafficTests.NewAddIn(out var desk, out _).Projects.CreateNewBaseEvaluation("Evaluation", new DateTime(2024, 3, 15), null);
            IList<KV> result = null;
            // Each action puts the new item's UID first in result, and the next action takes it as
            // the parent: network, then branch, then section. The section's UID keys the feature
            // data record.
            desk.PerformAction(PerformActionNames.CreateNewNetwork, new List<KV> { new KV("NetworkID", "AIR") }, ref result);
            desk.PerformAction(PerformActionNames.CreateNewBranch, new List<KV> { new KV("UID_NUniqueID", result[0].Value), new KV("BranchID", "RW1") }, ref result);
            desk.PerformAction(PerformActionNames.CreateNewSection, new List<KV> { new KV("UID_BUniqueID", result[0].Value), new KV("SectionID", "01") }, ref result);
            fdr = project.FeatureDataRecords.AddNewFeatureDataRecord(result[0].Value);
            return desk;
        }

        static Form Screen(Desktop.DesktopForm desk, string action, string value)
        {
            // The call returns with the screen still open and owned by the desktop, so after
            // messages are pumped it is the last of OwnedForms.
            desk.RequestApplicationActionWithUserSuppliedValue(action, value);
            Application.DoEvents();
            return desk.OwnedForms.Last();
        }

        static string Texts(Control c) => string.Join("|", All(c).Select(x => x.Text));
        /// <summary>
        /// Display texts are trimmed so that PickStation can match them against plain names.
        /// </summary>
        static string[] Items(ComboBox c) => c.Items.Cast<object>().Select(o => c.GetItemText(o).Trim()).ToArray();
        static string DataFile(string name) => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name);

        /// <summary>Picks the named state or country, then the named station, in a pair of project values combo boxes.</summary>
        static void PickStation(Form screen, string states, string stations, string station)
        {
            // Picking the state first and pumping messages lets the station list fill for that
            // state before it is searched.
            Find<ComboBox>(screen, states).SelectedIndex = 0;
            Application.DoEvents();
            var list = Find<ComboBox>(screen, stations);
            // Checked before IndexOf, so a missing station fails with the list's contents rather
            // than with index -1.
            Assert.Contains(station, Items(list));
            list.SelectedIndex = Array.IndexOf(Items(list), station);
            Application.DoEvents();
        }

        [Fact]
        public void ClimateFrostAndFiveDayMeanOfTheWeatherStation()
        {
            var desk = NewDesktop(out var project, out _);
            try
            {
                // A new database has no stations: they come in with an .e70 file, or as here. Celsius, as they are kept.
                foreach (var (uid, name, t) in new[] { ("W1", "Columbus", 0.0), ("W2", "Dayton", 1.0) })
                {
                    // Each month's average is t plus its index, with max and min 5 above and
                    // below. Columbus (t = 0) gets 5, 0 and -5 °C for January; Dayton is one
                    // degree warmer and lies one degree east.
                    var values = new List<object> { "UID_STN_NAME", uid, "COUNTRY", "USA", "STATE/PROVINCE", "OH", "STN_NAME", name, "YRLY_TAVG", 11.5, "YRLY_AVG_FDD", 300.0, "YRLY_STDEV_FDD", 100.0, "MLFS", 20.0, "StDev_LFS", 2.0,
                        "FRACLAT", 40.0, "FRACLON", -83.0 + t, "ELEVATION", 250.0, "YRLY_AVG_HDD", 3000.0, "YRLY_STDEV_HDD", 200.0, "average_start", "100", "average_stop", "250",
                        "REQ_START_DATE", new DateTime(1990, 1, 1), "REQ_END_DATE", new DateTime(2020, 1, 1), "ACTUAL_START_DATE", new DateTime(1990, 1, 1), "ACTUAL_END_DATE", new DateTime(2020, 1, 1),
                        "NOM_DATA", 30.0, "ACTUAL_DATA", 30.0, "CI", 1.0, "dTratio_max", 1.0, "dTratio_min", 1.0, "F97", 0.0, "Metric", true, "ID", 0 };
                    foreach (var (month, i) in new[] { "JAN", "FEB", "MAR", "APR", "MAY", "JUN", "JUL", "AUG", "SEP", "OCT", "NOV", "DEC" }.Select((m, i) => (m, i)))
                        values.AddRange(new object[] { month + "_MAX_TEMP", t + i + 5, month + "_AVG_TEMP", t + i, month + "_MIN_TEMP", t + i - 5 });
                    AddRow("WeatherData", values.ToArray());
                }
                string frost = "", climate = "", mean = "";
                using (Drive(new Dictionary<string, Action<Form>> {
                    { "DrainageDetails", d => { frost = Texts(d); d.Close(); } },
                    { "ClimateDataSummary", d => {
                        var grid = All(d).OfType<DataGridView>().Single();
                        // January's values as the summary shows them, in row order.
                        climate = string.Join("|", grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["Jan"].FormattedValue));
                        // This edit of 50 in the first row is read back from ClimateData after the
                        // screen is closed.
                        grid.Rows[0].Cells["Jan"].Value = 50.0;
                        d.Close(); } },
                    { "FiveDayMean", d => {
                        // Highs and lows of six days, the second week from its Monday; the sixth day has the mean of the five before it.
                        var week = Find<DataGridView>(d, "dgvWeek2");
                        // Days 2 to 7 get highs of 50 to 55 and lows of 30 to 35.
                        for (int day = 2; day <= 7; day++) { week.Rows[0].Cells[day].Value = 48.0 + day; week.Rows[1].Cells[day].Value = 28.0 + day; }
                        // Row 3 holds the computed mean and is read only after all six days are
                        // set.
                        mean = string.Join("|", Enumerable.Range(2, 6).Select(i => week.Rows[3].Cells[i].FormattedValue));
                        d.Close(); } } }))
                {
                    var manager = Screen(desk, "ProjectValues", project.UniqueID);
                    // Only one entry is listed, because both seeded stations share USA and OH.
                    Assert.Equal(new[] { "USA-OH" }, Items(Find<ComboBox>(manager, "frostStateOrCountyComboBox")));
                    PickStation(manager, "frostStateOrCountyComboBox", "frostWeatherStationComboBox", "Columbus");
                    Click(manager, "frostDetailButton");
                    Click(manager, "bClimateData");
                    Click(manager, "cmdSetDailyHighLows");
                    manager.Close();
                }
                // Mean annual temperature 11.5 °C, design freezing index (300 + 1.5 × 100) °C-days, frost season 20 + 1.5 × 2 days.
                Assert.Contains("|Columbus|", frost);
                // 11.5 °C shows as 52.7 °F, the 450 °C-days of freezing index as 450 × 9/5 = 810
                // °F-days, and 20 + 3 as 23 days.
                Assert.Contains("|52.7|", frost);
                Assert.Contains("|810|", frost);
                Assert.Contains("|23|", frost);
                // Columbus's January max, average and min of 5, 0 and -5 °C are shown as 41, 32
                // and 23 °F.
                Assert.Equal("41|32|23", climate);
                // The 50 typed into the grid was taken as Fahrenheit and stored as (50 − 32) × 5/9
                // = 10 °C.
                Assert.Equal(10.0, double.Parse(Column("SELECT MaxMean FROM ClimateData WHERE MonthIndex = 1")[0]), 6);
                // Only the sixth day shows a mean: highs 50 to 54 average 52, lows 30 to 34
                // average 32, and (52 + 32) / 2 = 42.0.
                Assert.Equal("|||||42.0", mean);
                // One row is saved for each of the six days entered.
                Assert.Equal(6, Column("SELECT DateOfTemp FROM DailyHighLowTemp").Count);
                Assert.Empty(desk.Log);
            }
            finally
            {
                desk.Close();
            }
        }

        [Fact]
        public void StationMapOnOneOfNineStationsAtOnePlaceListsThemAll()
        {
            // Nine stations at one place: no halving of the search radius leaves eight or fewer (the search never ended).
            var stations = Enumerable.Range(1, 9).Select(i => new SMS04AddIn.ORMapping.StaticWeatherData.StationLocationInformation("OH", "W" + i, "USA-OH", "Station " + i, 40.0, -83.0)).ToList();
            int listed = 0;
            // WinForms controls need a single-threaded apartment, so the map is built on its own
            // STA thread.
            var thread = new System.Threading.Thread(() =>
            {
                using (var form = new Form())
                {
                    var map = new obvoVan.LCStationMap();
                    form.Controls.Add(map);
                    map.InitializeMap();
                    map.InitializeWithStations(stations, "", "W1");
                    // The count is copied out before the form is disposed and read after Join.
                    listed = Find<ListBox>(map, "lstNearbyStations").Items.Count;
                }
            }) { IsBackground = true };
            thread.SetApartmentState(System.Threading.ApartmentState.STA);
            thread.Start();
            // Join with a timeout turns a search that never ends into a failed assertion instead
            // of a hung run. Being a background thread, it cannot keep the process alive.
            Assert.True(thread.Join(20000));
            Assert.Equal(9, listed);
        }

        [Fact]
        public void DrainageStationOfADesignProject()
        {
            var desk = NewDesktop(out _, out _);
            try
            {
                ((pcAddIn)desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn")).Projects.CreateNewDesignProject("Design", new DateTime(2024, 3, 15), null);
                foreach (var (uid, name) in new[] { ("D1", "Columbus"), ("D2", "Dayton") })
                    AddRow("DrainageData", "UID_STN_NAME", uid, "COUNTRY", "USA", "STATE/PROVINCE", "OH", "STN_NAME", name, "fracLat", 40.0, "fracLon", -83.0, "ELEV", 250.0, "RecYrs", "30", "Dly_1yr", 50.0,
                        "Dly_2yr", 60.0, "Dly_5yr", 70.0, "Dly_10yr", 80.0, "Dly_25yr", 90.0, "Dly_50yr", 100.0, "Dly_100yr", 110.0, "Metric", true, "ID", 0);
                string drainage = "";
                using (Drive(new Dictionary<string, Action<Form>> { { "DrainageDetails", d => { drainage = Texts(d); d.Close(); } } }))
                {
                    var design = Screen(desk, "DesignWizard", "");
                    // Index 0 picks the first evaluation listed.
                    Find<ComboBox>(design, "cboEvaluations").SelectedIndex = 0;
                    Find<CheckBox>(design, "chkConsiderDrainage").Checked = true;
                    PickStation(design, "drainageSelectStateComboBox", "drainageSelectStationComboBox", "Dayton");
                    Click(design, "drainageDetailButton");
                    design.Close();
                }
                // Daily precipitation of 110 mm in a hundred years is 4.33 in.
                Assert.Contains("|Dayton|", drainage);
                Assert.Contains("|4.33|", drainage);
                // RecYrs is shown as it is stored.
                Assert.Contains("|30|", drainage);
                Assert.Empty(desk.Log);
            }
            finally
            {
                desk.Close();
            }
        }

        [Fact]
        public void BackcalculationParametersOfTheEvaluationAreCheckedAndSaved()
        {
            var desk = NewDesktop(out var project, out _);
            try
            {
                bool refused = false;
                using (Drive(new Dictionary<string, Action<Form>> {
                    { "BackcalculationParameters", d => {
                        // Five iterations must be refused: after validation the Apply button is
                        // disabled.
                        Find<TextBox>(d, "txtMaxIterations").Text = "5";
                        d.ValidateChildren();
                        // The refusal is recorded here and asserted once the screens are done.
                        refused = !Find<Button>(d, "cmdApply").Enabled;
                        Find<TextBox>(d, "txtMaxIterations").Text = "15";
                        Find<TextBox>(d, "txtRMSEDeflectionBasin").Text = "2";
                        d.ValidateChildren();
                        Find<RadioButton>(d, "optBothDeflectionBasinANDModulus").Checked = true;
                        Click(d, "cmdApply"); } } }))
                {
                    var manager = Screen(desk, "ProjectValues", project.UniqueID);
                    Click(manager, "cmdBackCalcParams");
                    manager.Close();
                }
                Assert.True(refused);
                // Three columns join into five values, so the text of SYS_RMSELimits supplies the
                // 1|1|0 that follows 15 iterations and 2 percent.
                Assert.Equal("15|2|1|1|0", string.Join("|", DesktopController.DataManager.OpenDataset("SELECT MaxIterations, RMSEBasinPercent, SYS_RMSELimits FROM PCProjects", "", "").Tables[0].Rows[0].ItemArray));
                Assert.Empty(desk.Log);
            }
            finally
            {
                desk.Close();
            }
        }

        /// <summary>The reports screen as the checklist opens it, the report picked and all its items run; the viewer that comes up.</summary>
        static Form RunReport(IAmDaldaraProject project, string report, out int items)
        {
            // The reports screen is created with the project's UID and shown directly.
            var reports = new obvoVan.Reports(project.UniqueID);
            reports.Show();
            var list = Find<ListBox>(reports, "listReports");
            // FindStringExact gives -1 when no report has that name, which leaves nothing
            // selected.
            list.SelectedIndex = list.FindStringExact(report);
            Application.DoEvents();
            // The layer sets grid's table says how many items the report runs. With none, Run is
            // not clicked and null is returned.
            items = ((DataTable)Find<C1.Win.C1FlexGrid.C1FlexGrid>(reports, "grdLayersets").DataSource).Rows.Count;
            // Forms open now are remembered, so the viewer can be told apart as the new one.
            var before = Application.OpenForms.Cast<Form>().ToList();
            Form viewer = null;
            if (items > 0)
            {
                Click(reports, "cmdRunReport");
                // Polls for up to 20 seconds, pumping messages on each pass, and skips the
                // progress form titled "Working...". On timeout the viewer stays null.
                for (var until = DateTime.Now.AddSeconds(20); viewer == null && DateTime.Now < until; Application.DoEvents())
                    viewer = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !before.Contains(f) && f.Text != "Working...");
            }
            reports.Close();
            return viewer;
        }

        [Fact]
        public void DcpTestsOfTwoFilesAreReportedWithTheirCBRs()
        {
            var desk = NewDesktop(out var project, out var fdr);
            try
            {
                // A DCP test is added to the section's record before files are parsed into it.
                project.DCP.AddEvaluationOrTestForFDR(project.UniqueID, Evaluation_Test_Types.DCPTest, fdr.UniqueID);
                foreach (var name in new[] { "dcp_af.txt", "dcp_ixririo.txt" })
                    using (var stream = File.OpenRead(DataFile(name))) project.DCP.TestEvaluations.Single().Parse(name, stream).ToList();
                var viewer = RunReport(project, "DCP Data", out int items);
                // One report item is expected for each parsed file.
                Assert.Equal(2, items);
                // The viewer holds the report as tab-separated text in a single TextBox.
                string text = All(viewer).OfType<TextBox>().Single().Text;
                viewer.Close();
                Assert.Contains("DCPTest_Report_Readings", text);
                // The first file's 8 kg hammer gives CBR 22.2 and 48.1, the second's 4.6 kg hammer 10 and 21.8.
                foreach (var cbr in new[] { "\t22.2\t", "\t48.1\t", "\t10\t", "\t21.8\t", "dcp_ixririo.txt\t" })
                    Assert.Contains(cbr, text);
                Assert.Empty(desk.Log);
            }
            finally
            {
                desk.Close();
            }
        }

        /// <summary>The KUAB file read into the evaluation, and a LEEP layer model given all its drops.</summary>
        static void LeepModelOfTheKuabFile(Desktop.DesktopForm desk, IAmDaldaraProject project, pcToolsCore.IFeatureDataRecord fdr)
        {
            // newFile parses the KUAB text for the section's record.
            var file = project.NDTFWD.newFile("kuab.txt", fdr.UniqueID, File.ReadAllText(DataFile("kuab.txt")));
            ((pcAddIn)desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn")).AddEvaluationOrTestForFDR(project.UniqueID, Evaluation_Test_Types.LEEP, fdr.UniqueID);
            var layerSet = (pcToolsCore.ILayerSet)project.APE_Leep.LEEPEvaluations.Single().NewLayerset("LEEP");
            // Every drop of every station is handed to the layer set, cast to the reader interface
            // that SaveLEEP_NDTs takes.
            layerSet.SaveLEEP_NDTs(file.Stations.SelectMany(st => st.Drops).Cast<pc07.NDT_FWD_Readers.IAmAnNDTFWDDropRaw>().ToList());
        }

        [Fact]
        public void FwdDropsOfALeepLayerModelGiveItsIsmReport()
        {
            var desk = NewDesktop(out var project, out var fdr);
            try
            {
                LeepModelOfTheKuabFile(desk, project, fdr);
                // No back-calculated layers yet (the engine stand-in computes none): the FWD Excel reports have nothing to show.
                RunReport(project, "Backcalculation Results", out int items);
                Assert.Equal(0, items);
                var viewer = RunReport(project, "ISM Report-Images", out items);
                Assert.Equal(1, items);
                // Rows are picked by a tab-bounded LEEP cell, which leaves out the header and
                // other text.
                var lines = All(viewer).OfType<TextBox>().Single().Text.Split('\n').Where(l => l.Contains("\tLEEP\t")).ToList();
                viewer.Close();
                // A row for each of the file's two stations, from its last drop.
                Assert.Equal(2, lines.Count);
                Assert.Empty(desk.Log);
            }
            finally
            {
                desk.Close();
            }
        }

        [Fact]
        public void IsmReportInEnglishUnitsIsTheMetricOneConverted()
        {
            var desk = NewDesktop(out var project, out var fdr);
            try
            {
                LeepModelOfTheKuabFile(desk, project, fdr);
                Func<string, double[]> ism = units =>
                {
                    // The unit system is set before each run, so the two reports differ only in
                    // units.
                    desk.SetUnitSystem(units);
                    var viewer = RunReport(project, "ISM Report-Images", out _);
                    var lines = All(viewer).OfType<TextBox>().Single().Text.Split('\n').Select(l => l.TrimEnd('\r').Split('\t')).ToList();
                    viewer.Close();
                    // The ISM column is found by name in the header line holding LayerModel, so
                    // the column order does not matter.
                    int column = Array.IndexOf(lines.First(l => l.Contains("LayerModel")), "ISM");
                    // One value per LEEP row, in report order, so Zip pairs the English and Metric
                    // runs row by row.
                    return lines.Where(l => l.Contains("LEEP")).Select(l => double.Parse(l[column])).ToArray();
                };
                // kN/µm in kips/in (pounds-force per mil): 224.809 lbf a kN over 1/25.4 mil a µm.
                var ratios = ism("English").Zip(ism("Metric"), (e, m) => e / (m * 224.809 * 25.4)).ToList();
                // The file's two stations give two LEEP rows in each report.
                Assert.Equal(2, ratios.Count);
                Assert.All(ratios, ratio => Assert.InRange(ratio, 0.999, 1.001));
                Assert.Empty(desk.Log);
            }
            finally
            {
                // English is set back even after a failed assertion, before the desktop closes.
                desk.SetUnitSystem("English");
                desk.Close();
            }
        }
    }
}
