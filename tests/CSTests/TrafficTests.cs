/*
 * Each test builds a desktop with a freshly named database through NewAddIn, creates vehicles and
 * projects through the add-in, and then drives the traffic screen or calls TrafficController
 * directly. It finishes by checking that the desktop log is empty and reading stored rows back
 * with plain SQL through Column. Modal forms are driven by WhenShown, which has to be called
 * before the blocking call that opens the form. Nested dialogs are registered inside an outer
 * callback just before the button that opens them is clicked. Find and Click locate controls
 * anywhere in a form's control tree.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using obvoVan;
using obvoVan.TrafficForms;
using pc07;
using pc07.DS;
using SMS04.ApplicationAddIns.Standalone;
using SMS04AddIn.ORMapping;
using Xunit;

namespace CSTests
{
    /// <summary>
    /// Jobs 7 and 13: traffic patterns on the traffic screen that the project values open, patterns imported
    /// from another database and from the standard ones, the controlling vehicle; the ACN/ACR charts; on new
    /// databases of the SQL Server stand-in.
    /// </summary>
    public class TrafficTests
    {
        /// <summary>
        /// Starts the desktop with an empty connect string and the add-ins folder three levels
        /// above the test binaries, then creates a new database and returns the add-in found by its
        /// full type name. The database name is passed back for tests that later open a second
        /// database.
        /// </summary>
        internal static pcAddIn NewAddIn(out Desktop.DesktopForm desk, out string database)
        {
            desk = new Desktop.DesktopForm();
            DesktopController.Start("TrafficTests", desk);
            DesktopController.Preferences.dbConnectString = "";
            DesktopController.Preferences.smsAddInDirectory = System.IO.Path.GetFullPath(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "bin", "addins"));
            // The "N" format is 32 hex digits without dashes, so every test gets its own database
            // name made of letters and digits only.
            database = "R" + Guid.NewGuid().ToString("N");
            desk.NewDatabase(database);
            desk.Show();
            return (pcAddIn)desk.GetAddInPointerByFullTypeName("pc07.DS.pcAddIn");
        }

        /// <summary>
        /// Returns whatever Add returns; the tests compare this value with Traffic.UID_Vehicle, so
        /// it serves as the vehicle's key.
        /// </summary>
        internal static string NewVehicle(IManageVehicles vehicles, string name)
        {
            var vehicle = vehicles.Create();
            vehicle.Name = name;
            return vehicles.Add(vehicle);
        }

        /// <summary>
        /// Runs the query on the current database and returns the first column of every row as
        /// text; a DBNull field becomes an empty string.
        /// </summary>
        static List<string> Column(string sql) =>
            DesktopController.DataManager.OpenDataset(sql, "", "").Tables[0].Rows.Cast<System.Data.DataRow>().Select(r => r[0].ToString()).ToList();

        /// <summary>
        /// Searches depth first in control order, taking a child that is a T and matches, or else
        /// the first match inside that child. It returns null when nothing matches, and Click then
        /// throws on the null button.
        /// </summary>
        internal static T Find<T>(Control parent, Func<T, bool> match) where T : Control =>
            parent.Controls.Cast<Control>().Select(c => c as T != null && match((T)c) ? (T)c : Find(c, match)).FirstOrDefault(c => c != null);

        internal static void Click(Form form, string text) => Find<Button>(form, b => b.Text == text).PerformClick();

        /// <summary>Runs act on the first shown form of type T, from a timer, so that a modal dialog can be driven.</summary>
        internal static void WhenShown<T>(Action<T> act) where T : Form
        {
            // A Windows Forms timer ticks on the UI thread, so it keeps firing inside the message
            // loop that a modal dialog runs and can reach that dialog.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Only visible forms count, so a form that is created but not yet shown is picked
                // up on a later tick.
                var form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible);
                if (form == null) return;
                // The timer stops before act runs, because act may click buttons that open further
                // modal dialogs, and the tick must not fire again. Each call therefore handles one
                // form only.
                timer.Stop();
                act(form);
            };
            timer.Start();
        }

        [Fact]
        public void PatternIsMadeFilledGivenItsControllingVehicleAndCopiedOnTheTrafficScreen()
        {
            var addIn = NewAddIn(out var desk, out _);
            var project = addIn.Projects.CreateNewBaseEvaluation("Evaluation", new DateTime(2020, 1, 2), null);
            var vehicles = ((IDataContext)addIn).Vehicles;
            NewVehicle(vehicles, "Jet");
            var tanker = NewVehicle(vehicles, "Tanker");
            bool shown = false;
            WhenShown<pc07.UI.Common.Forms.Traffic_Form>(screen =>
            {
                // This must be registered before "New..." is clicked, since the click opens the
                // name dialog modally and returns only after this callback presses OK.
                WhenShown<Traffic_CreateOrModify>(dialog => { Find<TextBox>(dialog, t => true).Text = "Mixed"; Click(dialog, "OK"); });
                Click(screen, "New...");
                WhenShown<pc07.UI.Common.ChooseVehicles>(dialog =>
                {
                    var list = Find<CheckedListBox>(dialog, c => true);
                    // Every vehicle is checked, so both Jet and Tanker join the pattern; the four
                    // Traffic rows asserted below depend on this.
                    for (int i = 0; i < list.Items.Count; i++) list.SetItemChecked(i, true);
                    Click(dialog, "OK");
                });
                Click(screen, "Add vehicles...");
                // The controlling vehicle chosen by hand, offered while the pattern has none (the engine stand-in finds none)
                var detect = Find<CheckBox>(screen, c => c.Text == "Detect the controlling vehicle");
                shown = detect.Visible;
                detect.Checked = false;
                // The selector is found by its items rather than its label: the first combo
                // holding an entry that starts with "Tanker".
                var controlling = Find<ComboBox>(screen, c => c.Items.Cast<object>().Any(i => i.ToString().StartsWith("Tanker")));
                controlling.SelectedItem = controlling.Items.Cast<object>().Single(i => i.ToString().StartsWith("Tanker"));
                // OK accepts the copy dialog's proposed name, which the assertion below expects to
                // be "Mixed Copy".
                WhenShown<Traffic_CreateOrModify>(dialog => Click(dialog, "OK"));
                Click(screen, "Copy...");
                screen.Close();
            });
            new TrafficController(TrafficController.Operating_Modes.Evaluation_Edit, "", project, TrafficController.PatternTypeModes.UseTrafficPatternValue, false, false, false).ShowTrafficDialog();
            Assert.True(shown);
            Assert.Empty(desk.Log);
            Assert.Equal(new[] { "Mixed", "Mixed Copy" }, Column("SELECT PatternName FROM TrafficPatterns ORDER BY PatternName"));
            // Two vehicles in Mixed plus their copies in Mixed Copy give four rows.
            Assert.Equal(4, Column("SELECT UID_Vehicle FROM Traffic").Count);
            // The pattern's controlling-traffic key is joined to its Traffic row, so the result is
            // the vehicle of the controlling item, which should be Tanker.
            Assert.Equal(new[] { tanker }, Column("SELECT t.UID_Vehicle FROM TrafficPatterns p JOIN Traffic t ON t.UID_TRFCUniqueID = p.UID_TPControllingTraffic WHERE p.PatternName = 'Mixed'"));
        }

        [Fact]
        public void PatternRenamedToRoadwayUseGetsTheParkingArea()
        {
            var addIn = NewAddIn(out var desk, out _);
            var project = addIn.Projects.CreateNewBaseEvaluation("Evaluation", new DateTime(2020, 1, 2), null);
            project.Traffic.newTrafficPattern("Wing", "Airfield");
            WhenShown<pc07.UI.Common.Forms.Traffic_Form>(screen =>
            {
                WhenShown<Traffic_CreateOrModify>(dialog => { dialog.cboPavementUse.SelectedValue = "Roadway/Parking"; Click(dialog, "OK"); });
                Click(screen, "Rename...");
                screen.Close();
            });
            new TrafficController(TrafficController.Operating_Modes.Evaluation_Edit, "", project, TrafficController.PatternTypeModes.UseTrafficPatternValue, false, false, false).ShowTrafficDialog();
            Assert.Empty(desk.Log);
            Assert.Equal(new[] { "Roadway/Parking" }, Column("SELECT UID_TPPavementUseCategory FROM TrafficPatterns"));
            // The test never sets the traffic area, so this value is filled in by the rename path
            // when the pavement use becomes Roadway/Parking.
            Assert.Equal(new[] { "1 - area parking" }, Column("SELECT UID_TPTrafficArea FROM TrafficPatterns"));
        }

        [Fact]
        public void PatternsComeFromAnotherDatabaseAndFromTheStandardOnes()
        {
            var addIn = NewAddIn(out var desk, out var first);
            var jet = NewVehicle(((IDataContext)addIn).Vehicles, "Jet");
            var source = addIn.Projects.CreateNewBaseEvaluation("Source", new DateTime(2020, 1, 2), null);
            source.Traffic.newTrafficPattern("Wing", "Airfield").newTrafficItem(jet, true, null);
            // Switches the desktop to a second new database; the evaluation project and all later
            // queries use it, while first still holds Source and its Wing pattern.
            desk.NewDatabase("R" + Guid.NewGuid().ToString("N"));
            var project = addIn.Projects.CreateNewBaseEvaluation("Evaluation", new DateTime(2020, 1, 2), null);
            // A standard pattern: one of no project
            var patterns = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [TrafficPatterns] WHERE 1 = 0", "TrafficPatterns", "", "");
            var row = patterns.Datasource.AddNew();
            row["UID_PTRNUniqueID"] = Guid.NewGuid().ToString("N");
            row["PatternName"] = "Standard";
            row["UID_TPPavementUseCategory"] = "Airfield";
            row.EndEdit();
            patterns.Update();
            var controller = new TrafficController(TrafficController.Operating_Modes.Evaluation_Edit, "", project, TrafficController.PatternTypeModes.UseTrafficPatternValue, false, false, false);
            // The source database is looked up by the name NewAddIn returned, and then the Source
            // project inside it.
            var sourceProject = controller.GetProjectsForTrafficPatternImport(controller.DatabasesAvailable.Single(d => d.Name == first).UniqueID).Single(p => p.Name == "Source");
            controller.NewTrafficPatternImport(controller.GetImportTrafficPatterns(first, sourceProject.UniqueID).Select(p => p.UniqueID).ToList(), first);
            controller.NewTrafficPatternStandard(pcToolsCore.ITrafficPattern.StandardCopyModes.ReadOnlyCopy, controller.StandardTrafficPatterns().Select(p => p.UniqueID).ToList());
            Assert.Empty(desk.Log);
            // The filter on this project's key leaves out the standard row itself, so "Standard"
            // here is the copy made for the project.
            Assert.Equal(new[] { "Standard", "Wing" }, Column("SELECT PatternName FROM TrafficPatterns WHERE UID_PTRNProjectUniqueID = '" + project.UniqueID + "' ORDER BY PatternName"));
            // Only Jet's item from the imported Wing pattern adds a Traffic row, because the
            // standard pattern has no items.
            Assert.Equal(new[] { jet }, Column("SELECT UID_Vehicle FROM Traffic"));
        }

        [Fact]
        public void AcnAcrChartsTabulateTheLoadsOfTheAircraft()
        {
            var addIn = NewAddIn(out var desk, out _);
            NewVehicle(((IDataContext)addIn).Vehicles, "Jet");
            desk.RequestApplicationAction("OpenForm.ACNACR");
            var grid = desk.OwnedForms.OfType<ACNACRCharts>().Single().grdAircraftResults;
            Assert.Empty(desk.Log);
            // The DataGridView indexer takes the column first, so every value here comes from the
            // first row.
            Assert.Equal(new[] { "Jet", "5.0", "15.0" }, new[] { grid[0, 0], grid[3, 0], grid[grid.Rows.Count - 1, 0] }.Select(v => v?.ToString()));
        }
    }
}
