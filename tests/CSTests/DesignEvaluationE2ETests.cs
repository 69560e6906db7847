using System;
using System.Linq;
using System.Windows.Forms;
using obvoVan;
using Xunit;
using static CSTests.TrafficTests;

namespace CSTests
{
    /// <summary>
    /// Jobs 4, 9 and 23: the project values for design on a new database; an APE or LEEP layer model's mixed pattern
    /// with its controlling vehicle: its results are shown after each analysis; its 2.09 compatibility options open
    /// from the evaluation screen.
    /// </summary>
    public class DesignEvaluationE2ETests
    {
        [Fact]
        public void DesignProjectValuesOfferTheFirstProjectAndSelectItWhenOpenedAgain()
        {
            NewAddIn(out var desk, out _);
            // An error shown to the user is closed, so that the test fails on the desktop's log instead of waiting.
            var closer = new Timer { Interval = 200, Enabled = true };
            closer.Tick += (s, e) => Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "Error Encountered")?.Close();
            // The first project, offered on a new database, is refused and the screen closes with none; then it is made.
            var offered = 0;
            WhenShown<pc07.UI.Common.Evaluation_Projects_New>(dialog => { offered++; dialog.Close(); });
            Click(EvaluationTests.OpenScreen<ProjectValuesForDesign>(desk, "DesignWizard"), "&Close");
            WhenShown<pc07.UI.Common.Evaluation_Projects_New>(dialog => { offered++; dialog.txtProjName.Text = "Runway"; Click(dialog, "Ok"); });
            Click(EvaluationTests.OpenScreen<ProjectValuesForDesign>(desk, "DesignWizard"), "&Close");
            var selected = Find<ComboBox>(EvaluationTests.OpenScreen<ProjectValuesForDesign>(desk, "DesignWizard"), c => c.Name == "cboEvaluations").Text;
            closer.Dispose();
            desk.Close();
            Assert.Empty(desk.Log);
            Assert.Equal(2, offered);
            Assert.StartsWith("Runway", selected);
        }

        [Fact]
        public void LeepResultsOfTheChosenVehicleAreShown()
        {
            var addIn = EvaluationTests.NewAddIn(out var desk);
            var project = EvaluationTests.NewProject(addIn, desk, patternType: "1 - mixed");
            var pattern = project.Traffic.PatternsCollection.Members.Single();
            pattern.UID_TPControllingTraffic = pattern.TrafficCollection.Members.Last().UniqueID;
            ((SMS04AddIn.ORMapping.ISaveChanges)pattern).SaveChanges();
            var form = EvaluationTests.NewLayerModels(desk, "OpenForm.LEEP");
            form.grdLayers.Rows[0].Cells["Thickness"].Value = 4.0;
            form.grdLayers.Rows[1].Cells["Thickness"].Value = 8.0;
            form.tabs.SelectedTab = form.tabResults;
            form.cmdCalculate.PerformClick();
            EvaluationTests.Pump(300);
            form.lstVehicles.SelectedIndex = 0;
            EvaluationTests.Pump(300);
            var rows = form.grdResults.Rows.Count;
            var log = desk.Log.ToList();
            desk.Close();
            Assert.Empty(log);
            Assert.Equal(1, rows);
        }

        [Fact]
        public void CompatibilityOptionsOpenFromTheEvaluationScreen()
        {
            var addIn = EvaluationTests.NewAddIn(out var desk);
            EvaluationTests.NewProject(addIn, desk);
            var form = EvaluationTests.NewLayerModels(desk, "OpenForm.APE");
            EvaluationTests.Answer(dialog =>
            {
                Find<RadioButton>(dialog, r => r.Name == "optCBRAlpha").PerformClick();
                Find<Button>(dialog, b => b.Name == "cmdOK").PerformClick();
            });
            form.cmdCompatibilityOptions.PerformClick();
            EvaluationTests.Pump(300);
            var saved = SMS04.ApplicationAddIns.Standalone.DesktopController.DataManager.OpenDataset("SELECT UID_CBRCalculationOption FROM Evaluation_LayerSet ORDER BY 1", "", "").Tables[0].Rows.Cast<System.Data.DataRow>().Select(r => r[0].ToString()).ToList();
            desk.Close();
            Assert.Equal(new[] { pcToolsCore.StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs.AlphaCriteria, pcToolsCore.StaticLibraryTypes.EMCBRCalculationOptions.UniqueIDs.HybridCriteria }, saved);
        }
    }
}
