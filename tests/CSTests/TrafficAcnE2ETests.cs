/*
 * Builds a database whose traffic pattern still refers to a vehicle that has been deleted from the
 * vehicle list. It then opens the traffic screen and checks that the controlling-vehicle selector
 * offers only the vehicle that remains, with nothing written to the desktop log. NewAddIn,
 * NewVehicle and WhenShown come from TrafficTests, and the screen is read and closed from a timer
 * while ShowTrafficDialog blocks.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using obvoVan;
using SMS04AddIn.ORMapping;
using Xunit;
using static CSTests.TrafficTests;

namespace CSTests
{
    /// <summary>
    /// Job 7 as tried from the start: a pattern imported with a vehicle that this database lacks.
    /// </summary>
    public class TrafficAcnE2ETests
    {
        [Fact]
        public void ControllingVehicleListLeavesOutAVehicleNotInTheDatabase()
        {
            var addIn = NewAddIn(out var desk, out _);
            var project = addIn.Projects.CreateNewBaseEvaluation("Evaluation", new DateTime(2020, 1, 2), null);
            var vehicles = ((IDataContext)addIn).Vehicles;
            var jet = NewVehicle(vehicles, "Jet");
            var gone = NewVehicle(vehicles, "Gone");
            var pattern = project.Traffic.newTrafficPattern("Imported", "Airfield");
            pattern.UID_TPPatternType = "1 - mixed";
            pattern.AutoDetect = false;
            ((ISaveChanges)pattern.newTrafficItem(jet, true, null)).SaveChanges();
            ((ISaveChanges)pattern.newTrafficItem(gone, true, null)).SaveChanges();
            ((ISaveChanges)pattern).SaveChanges();
            // The delete comes after both traffic items are saved, so the pattern keeps an item
            // for a vehicle the list no longer holds, which is the case under test.
            vehicles.Delete(gone);
            string[] offered = null;
            // An error shown to the user is closed, so that the test fails on the desktop's log instead of waiting.
            var closer = new Timer { Interval = 200, Enabled = true };
            closer.Tick += (s, e) => Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Error Encountered")?.Close();
            // This must be registered before ShowTrafficDialog, which blocks until the screen
            // closes; the callback copies the selector's item texts and then closes the screen so
            // that the call returns.
            WhenShown<pc07.UI.Common.Forms.Traffic_Form>(screen =>
            {
                offered = screen.cboControllingSelector.Items.Cast<object>().Select(i => i.ToString()).ToArray();
                screen.Close();
            });
            new TrafficController(TrafficController.Operating_Modes.Evaluation_Edit, "", project, TrafficController.PatternTypeModes.UseTrafficPatternValue, false, false, false).ShowTrafficDialog();
            Assert.Empty(desk.Log);
            // Assert.Single fails if the deleted vehicle is offered as well or if nothing is
            // offered.
            Assert.StartsWith("Jet", Assert.Single(offered));
            closer.Dispose();
            desk.Close();
        }
    }
}
