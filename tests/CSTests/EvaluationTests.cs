using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using pc07;
using pc07.DS;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04.ApplicationAddIns.Standalone;
using Xunit;
using KV = System.Collections.Generic.KeyValuePair<string, string>;

namespace CSTests
{
    /// <summary>
    /// Jobs 9 and 14: APE and LEEP layer models on the evaluation screens that the desktop opens, and the
    /// Excel reports of the checklist's reports screen, on a new database of the SQL Server stand-in.
    /// </summary>
    public class EvaluationTests
    {
        internal static pcAddIn NewAddIn(out Desktop.DesktopForm desk) => TrafficTests.NewAddIn(out desk, out _);

        /// <summary>A host section of network AIR, runway RW1, with its surface and a latest PCI of 70.</summary>
        static string NewSection(Desktop.DesktopForm desk, string id, string surface)
        {
            IList<KV> result = null;
            desk.PerformAction(PerformActionNames.CreateNewNetwork, new List<KV> { new KV("NetworkID", "AIR") }, ref result);
            desk.PerformAction(PerformActionNames.CreateNewBranch, new List<KV> { new KV("UID_NUniqueID", result[0].Value), new KV("BranchID", "RW1"), new KV("UID_BUse", "RUNWAY") }, ref result);
            desk.PerformAction(PerformActionNames.CreateNewSection, new List<KV> { new KV("UID_BUniqueID", result[0].Value), new KV("SectionID", id), new KV("UID_SSurface", surface) }, ref result);
            var conditions = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Conditions] WHERE 1 = 0", "Conditions", "", "");
            var row = conditions.Datasource.AddNew();
            row["UID_CUniqueID"] = Guid.NewGuid().ToString("N");
            row["UID_CSUniqueID"] = result[0].Value;
            row["UID_CMeasureUniqueID"] = "PCI";
            row["SYS_Latest"] = true;
            row["Condition"] = 70.0;
            row["Pct Load"] = 20.0;
            row.EndEdit();
            conditions.Update();
            return result[0].Value;
        }

        /// <summary>
        /// An evaluation of two flexible sections and a pattern of the given type and source: aircraft of the 14 groups,
        /// each flown at the given numbers of passes.
        /// </summary>
        internal static IAmDaldaraProject NewProject(pcAddIn addIn, Desktop.DesktopForm desk, string patternType = "0 - individual", string sourcePattern = "", int groups = 2, params double[] passes)
        {
            var project = addIn.Projects.CreateNewBaseEvaluation("Evaluation", new DateTime(2020, 1, 2), null);
            foreach (var id in new[] { "01", "02" })
                project.FeatureDataRecords.AddNewFeatureDataRecord(NewSection(desk, id, "AC"));
            var vehicles = ((SMS04AddIn.ORMapping.IDataContext)addIn).Vehicles;
            var pattern = project.Traffic.newTrafficPattern("Aircraft groups", "Airfield");
            pattern.UID_TPPatternType = patternType;
            pattern.UID_SRCpattern = sourcePattern;
            for (int group = 1; group <= groups; group++)
            {
                var vehicle = vehicles.Create();
                vehicle.Name = "AF-GROUP" + group.ToString("00");
                var uid = vehicles.Add(vehicle);
                foreach (var total in passes.DefaultIfEmpty(1000))
                {
                    var item = pattern.newTrafficItem(uid, true, null);
                    item.TotalPasses = total;
                    ((SMS04AddIn.ORMapping.ISaveChanges)item).SaveChanges();
                }
            }
            ((SMS04AddIn.ORMapping.ISaveChanges)pattern).SaveChanges();
            return project;
        }

        internal static void Pump(int ms)
        {
            var end = DateTime.Now.AddMilliseconds(ms);
            while (DateTime.Now < end) { Application.DoEvents(); System.Threading.Thread.Sleep(20); }
        }

        /// <summary>
        /// Answers the next modal dialog to open (it would hold the run) with the given action, once it is
        /// activated as a window manager would (Xvfb has none).
        /// </summary>
        internal static void Answer(Action<Form> action)
        {
            var open = Application.OpenForms.Cast<Form>().ToList();
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                var dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && !open.Contains(f));
                if (dialog == null) return;
                timer.Dispose();
                typeof(Form).GetMethod("OnActivated", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(dialog, new object[] { EventArgs.Empty });
                Pump(300);
                action(dialog);
            };
            timer.Start();
        }

        static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));

        static T Find<T>(Control form, string name) where T : Control => (T)form.Controls.Find(name, true).Single();

        static List<string> Column(string sql) =>
            DesktopController.DataManager.OpenDataset(sql, "", "").Tables[0].Rows.Cast<System.Data.DataRow>().Select(r => r[0].ToString()).ToList();

        /// <summary>The screen that the desktop opens for the action.</summary>
        internal static T OpenScreen<T>(Desktop.DesktopForm desk, string action) where T : Form
        {
            desk.RequestApplicationAction(action);
            Pump(300);
            return desk.OwnedForms.OfType<T>().Last();
        }

        /// <summary>Opens the grid's groups, as a click on each node's sign does, and moves to the first row that matches.</summary>
        static void SelectRow(SMS04AddIn.UI.C1FlexGridExtended grid, Func<object, bool> which)
        {
            foreach (var node in grid.Rows.Cast<C1.Win.C1FlexGrid.Row>().Where(r => r.IsNode).Select(r => r.Node).ToList())
                node.Expanded = true;
            grid.Row = grid.Rows.Cast<C1.Win.C1FlexGrid.Row>().First(r => !r.IsNode && r.DataSource != null && which(r.DataSource)).Index;
            Pump(300);
        }

        /// <summary>New layer models, named Model A, for every section of the project, through the section picker.</summary>
        internal static peldeNia.EvaluationLEEP_APE NewLayerModels(Desktop.DesktopForm desk, string action)
        {
            var form = OpenScreen<peldeNia.EvaluationLEEP_APE>(desk, action);
            Answer(dialog =>
            {
                Find<Button>(dialog, "cmdSelectAll").PerformClick();
                Find<TextBox>(dialog, "txtNewName").Text = "Model A";
                Find<Button>(dialog, "cmdOk").PerformClick();
            });
            form.cmdNewModel.PerformClick();
            Pump(300);
            SelectRow(form.grdLayersets, l => ((ILayerSet)l).FDR.LocationName == "AIR::RW1::01");
            return form;
        }

        [Fact]
        public void ApeLayerModelIsBuiltAndAnalysedOnTheEvaluationScreen()
        {
            var addIn = NewAddIn(out var desk);
            var project = NewProject(addIn, desk);
            var form = NewLayerModels(desk, "OpenForm.APE");
            Assert.Equal(new[] { "Model A", "Model A" }, Column("SELECT Name FROM Evaluation_LayerSet"));
            Assert.Equal(new[] { "0 - AC", "10 - BASE", "21 - SUBG" }, form.grdLayers.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["UID_LayerType"].Value.ToString()));

            Answer(dialog =>
            {
                SelectRow(Find<SMS04AddIn.UI.C1FlexGridExtended>(dialog, "flexgridLayertypes"), t => ((peldeNia.LayerMaterialSelectionGrid.LayerMaterialType)t).LayerName == "Subbase");
                Find<Button>(dialog, "cmdOk").PerformClick();
            });
            form.cmdAddLayer.PerformClick();
            Pump(300);
            Assert.Equal(4, form.grdLayers.Rows.Count);
            foreach (var (row, column, value) in new[] { (0, "Thickness", 4.0), (0, "CBR", 100.0), (1, "Thickness", 8.0), (2, "Thickness", 6.0), (3, "CBR", 10.0) })
                form.grdLayers.Rows[row].Cells[column].Value = value;

            form.tabs.SelectedTab = form.tabResults;
            form.cmdCalculate.PerformClick();
            Pump(300);
            Assert.Equal(2, Column("SELECT UID_Vehicle FROM Evaluation_Results").Count);
            Assert.Equal("10", Column("SELECT CBR FROM Evaluation_Layer WHERE UID_LayerType = '21 - SUBG' ORDER BY CBR DESC")[0]);
            form.lstVehicles.SelectedIndex = 1;
            Pump(300);
            Assert.Equal("AF-GROUP02", form.lstVehicles.SelectedItem.ToString());
            Assert.Equal(1, form.grdResults.Rows.Count);
            // The checklist's status of each section (OR_APE_LEEP_Manager): only the analysed model has results.
            Assert.Equal(new[] { "Unassigned no evaluation not applicable", "AIR::RW1::01 has results no evaluation", "AIR::RW1::02 no results no evaluation" },
                project.FeatureDataRecords.Select(f => f.LocationName + " " + f.APEStatus + " " + f.LEEPStatus));
            Assert.Empty(desk.Log);
        }

        [Fact]
        public void LayerValueOutOfRangeShowsItsCheckAndOneInRangeIsTakenInEitherUnitSystem()
        {
            var addIn = NewAddIn(out var desk);
            NewProject(addIn, desk);
            var thickness = NewLayerModels(desk, "OpenForm.APE").grdLayers.Rows[0].Cells["Thickness"];
            // An asphalt layer of 1 to 120 in., 25 to 3048 mm: each value is checked in the units the desktop shows.
            var shown = new List<string>();
            foreach (var (units, value) in new[] { ("English", 100.0), ("Metric", 2000.0), ("Metric", 5000.0) })
            {
                desk.SetUnitSystem(units);
                thickness.Value = value;
                shown.Add(thickness.ErrorText);
            }
            desk.SetUnitSystem("English");
            desk.Close();
            Assert.Equal(new[] { "", "", "Thickness must be between 25 and 3048 mm" }, shown);
        }

        [Fact]
        public void MixedTrafficIsAnalysedOnceItsControllingVehicleIsChosen()
        {
            var addIn = NewAddIn(out var desk);
            var project = NewProject(addIn, desk, patternType: "1 - mixed");
            var form = NewLayerModels(desk, "OpenForm.APE");
            Analyse(form);
            // A mixed pattern lists no vehicle until its controlling one is chosen (in the traffic screen): nothing is analysed.
            Assert.Empty(Column("SELECT UID_Vehicle FROM Evaluation_Results"));
            var pattern = project.Traffic.PatternsCollection.Members.Single();
            pattern.UID_TPControllingTraffic = pattern.TrafficCollection.Members.Last().UniqueID;
            ((SMS04AddIn.ORMapping.ISaveChanges)pattern).SaveChanges();
            form.tabs.SelectedTab = form.tabLayers;
            Analyse(form);
            Assert.Single(Column("SELECT UID_Vehicle FROM Evaluation_Results"));
            Assert.Equal(new[] { "AF-GROUP02" }, form.lstVehicles.Items.Cast<object>().Select(v => v.ToString()));
            Assert.Empty(desk.Log);
        }

        [Fact]
        public void LeepLayerModelShowsItsDetailedLayeredElasticResults()
        {
            var addIn = NewAddIn(out var desk);
            NewProject(addIn, desk);
            var form = NewLayerModels(desk, "OpenForm.LEEP");
            var layers = new List<string>();
            int depths = 0, addedDepths = 0, results = 0;
            Answer(dialog =>
            {
                var grid = Find<DataGridView>(dialog, "dgvLayers");
                layers = grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells["LayerType"].Value + " " + r.Cells["Modulus"].Value).ToList();
                depths = Find<DataGridView>(dialog, "dgvDepths").Rows.Count;
                Find<Button>(dialog, "cmdAddDepth").PerformClick();
                Pump(300);
                addedDepths = Find<DataGridView>(dialog, "dgvDepths").Rows.Count;
                results = Find<DataGridView>(dialog, "dgvResults").Rows.Count;
                Find<Button>(dialog, "cmdClose").PerformClick();
            });
            form.tabs.SelectedTab = form.tabResults;
            form.cmdDetailedLEResults.PerformClick();
            Pump(300);
            // Each layer with its modulus, blank where none is set (reading a modulus once recursed without end).
            Assert.Equal(new[] { "Asphalt Concrete ", "Base ", "Natural Subgrade ", "Bedrock 1,000,000" }, layers);
            Assert.Equal(depths + 1, addedDepths);
            Assert.NotEqual(0, results);
            Assert.Empty(desk.Log);
        }

        /// <summary>Layer values typed into the layers grid of the selected APE model, then Run analysis.</summary>
        internal static void Analyse(peldeNia.EvaluationLEEP_APE form)
        {
            foreach (var (row, column, value) in new[] { (0, "Thickness", 4.0), (0, "CBR", 100.0), (1, "Thickness", 8.0), (2, "CBR", 10.0) })
                form.grdLayers.Rows[row].Cells[column].Value = value;
            form.tabs.SelectedTab = form.tabResults;
            form.cmdCalculate.PerformClick();
            Pump(300);
        }

        /// <summary>Saves through the save dialog under the given file, then closes the note that no spreadsheet program opens it.</summary>
        static Action<Form> SaveAs(string file) => dialog =>
        {
            if (dialog.Text != "Save As") { dialog.Close(); return; }
            All(dialog).OfType<ComboBox>().Single(c => c.Text.Contains(".xls")).Text = file;
            Answer(note => note.Close());
            All(dialog).OfType<Button>().Single(b => b.Text == "Save").PerformClick();
        };

        /// <summary>Runs the named report of the reports screen on all the layer models it lists, into the file; gives how many it listed.</summary>
        static int RunReport(obvoVan.Reports reports, string name, string file)
        {
            reports.listReports.SelectedIndex = reports.listReports.FindStringExact(name);
            Pump(200);
            reports.cmdSelectAll.PerformClick();
            var items = ((System.Data.DataTable)reports.grdLayersets.DataSource).Rows.Count;
            Answer(SaveAs(file));
            reports.cmdRunReport.PerformClick();
            for (int i = 0; i < 50 && !System.IO.File.Exists(file); i++) Pump(200);
            Pump(500);
            return items;
        }

        [Fact]
        public void ChecklistReportsAreWrittenAsWorkbooks()
        {
            var addIn = NewAddIn(out var desk);
            NewProject(addIn, desk, sourcePattern: "WESF8#<1(Z6D#>;+-K", groups: 14, passes: new[] { 100.0, 1000, 10000, 100000 });
            var form = NewLayerModels(desk, "OpenForm.APE");
            Analyse(form);
            SelectRow(form.grdLayersets, l => ((ILayerSet)l).FDR.LocationName == "AIR::RW1::02");
            Analyse(form);
            form.Close();

            var folder = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName;
            var names = new[] { "Evaluation Checklist", "Evaluation Results", "Mixed Traffic AGL-PCN Report Normal Period", "ISR Report", "14-Group AGL Normal Period" };
            var items = new Dictionary<string, int>();
            var checklist = OpenScreen<obvoVan.ProjectTreeSelector>(desk, "OpenForm.ProjectChecklist");
            Answer(dialog =>
            {
                var reports = (obvoVan.Reports)dialog;
                foreach (var name in names)
                    items[name] = RunReport(reports, name, System.IO.Path.Combine(folder, name + ".xls"));
                dialog.Close();
            });
            checklist.cmdReports.PerformClick();
            Pump(300);
            Assert.All(names, name => Assert.Equal(2, items[name]));
            var rows = names.ToDictionary(name => name, name => Rows(System.IO.Path.Combine(folder, name + ".xls")));
            Assert.Contains("AIR::RW1::01|Model A|Flexible|APE|Yes|Yes|Yes|No|Yes", rows["Evaluation Checklist"]);
            Assert.Contains("AIR::RW1::02|Model A|Flexible|APE|Yes|Yes|Yes|No|Yes", rows["Evaluation Checklist"]);
            Assert.Equal(2, rows["Evaluation Results"].Count(r => r.StartsWith("Section: AIR::RW1::0")));
            Assert.Equal(new[] { "01", "02" }, rows["Mixed Traffic AGL-PCN Report Normal Period"].Where(r => r.Contains("|AF-GROUP01|")).Select(r => r.Split('|')[3]));
            Assert.Equal(new[] { "RW1|01|70", "RW1|02|70" }, rows["ISR Report"].Where(r => r.StartsWith("RW1|")).Select(r => string.Join("|", r.Split('|').Take(3))));
            // Four pass intensity levels of each section, one column for each of the 14 groups.
            Assert.Equal(new[] { "01|I", "|II", "|III", "|IV", "02|I", "|II", "|III", "|IV" },
                rows["14-Group AGL Normal Period"].Where(r => r.Split('|').Length == 16 && r.Split('|')[1].Trim('I', 'V') == "" && r.Split('|')[1] != "").Select(r => string.Join("|", r.Split('|').Take(2))));
            Assert.Empty(desk.Log);
        }

        [Fact]
        public void IsrReportNamesABranchOfNoUseFromItsSection()
        {
            var addIn = NewAddIn(out var desk);
            NewProject(addIn, desk, sourcePattern: "WESF8#<1(Z6D#>;+-K");
            var form = NewLayerModels(desk, "OpenForm.APE");
            Analyse(form);
            form.Close();
            // Branches given no use, as a new branch is (the report once failed on them).
            var branches = DesktopController.DataManager.UpdatableDatasource("SELECT * FROM [Branch]", "Branch", "", "");
            foreach (var row in branches.Datasource.Cast<System.Data.DataRowView>().ToList())
                row["UID_BUse"] = DBNull.Value;
            branches.Update();

            Assert.Equal(new[] { "RW1|01|70" }, ReportRows(desk, "ISR Report").Where(r => r.Contains("|70|")).Select(r => string.Join("|", r.Split('|').Take(3))));
            Assert.Empty(desk.Log);
        }

        [Fact]
        public void MixedTrafficReportOfTheThawWeakenedPeriodGivesTheOverlayItsPcnNeeds()
        {
            var addIn = NewAddIn(out var desk);
            var project = NewProject(addIn, desk, sourcePattern: "WESF8#<1(Z6D#>;+-K");
            project.EvidenceOfFrost = true;
            var fdr = project.FeatureDataRecords.Single(f => f.LocationName == "AIR::RW1::01");
            fdr.EvidenceOfFrostDamage = true;
            var form = NewLayerModels(desk, "OpenForm.APE");
            Analyse(form);
            form.Close();
            // ACN 50 over a PCN of 60 needs no overlay, over the thaw-weakened PCN of 40 it does.
            foreach (var result in project.APE_Leep.APEEvaluations.SelectMany(e => e.LayerSets).Single(l => ((ILayerSet)l).FDR == fdr).Results)
            {
                result.ACN = 50; result.PCN = 60; result.Frost_ACN = 50; result.Frost_PCN = 40; result.engFrost_AC_Overlay = 3;
                ((SMS04AddIn.ORMapping.ISaveChanges)result).SaveChanges();
            }

            // The AC overlay column of the aircraft's row.
            Assert.Equal(new[] { "3.0" }, ReportRows(desk, "Mixed Traffic AGL-PCN Report Thaw-Weakened Period").Where(r => r.Contains("|AF-GROUP01|")).Select(r => r.Split('|')[14]));
            Assert.Empty(desk.Log);
        }

        [Fact]
        public void FourteenGroupReportKeepsTheApeAndLeepModelsOfASectionApart()
        {
            var addIn = NewAddIn(out var desk);
            NewProject(addIn, desk, sourcePattern: "WESF8#<1(Z6D#>;+-K", groups: 14, passes: new[] { 100.0, 1000, 10000, 100000 });
            var form = NewLayerModels(desk, "OpenForm.APE");
            Analyse(form);
            form.Close();
            // A LEEP model of the same sections, analysed on the first: two models of one location name.
            form = NewLayerModels(desk, "OpenForm.LEEP");
            foreach (var (row, column, value) in new[] { (0, "Thickness", 4.0), (0, "Mod", 500000.0), (1, "Thickness", 8.0), (1, "Mod", 50000.0), (2, "Mod", 10000.0) })
                form.grdLayers.Rows[row].Cells[column].Value = value;
            form.tabs.SelectedTab = form.tabResults;
            form.cmdCalculate.PerformClick();
            Pump(300);
            form.Close();

            // The four pass intensity levels of one model, then of the other (their rows once alternated).
            Assert.Equal(new[] { "01|I", "|II", "|III", "|IV", "01|I", "|II", "|III", "|IV" },
                ReportRows(desk, "14-Group AGL Normal Period").Where(r => r.Split('|').Length == 16 && r.Split('|')[1].Trim('I', 'V') == "" && r.Split('|')[1] != "").Select(r => string.Join("|", r.Split('|').Take(2))));
            Assert.Empty(desk.Log);
        }

        /// <summary>The rows of the named report, run from the checklist's reports screen on all the layer models it lists.</summary>
        static List<string> ReportRows(Desktop.DesktopForm desk, string name)
        {
            var file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xls");
            var checklist = OpenScreen<obvoVan.ProjectTreeSelector>(desk, "OpenForm.ProjectChecklist");
            Answer(dialog =>
            {
                RunReport((obvoVan.Reports)dialog, name, file);
                dialog.Close();
            });
            checklist.cmdReports.PerformClick();
            Pump(300);
            return Rows(file);
        }

        /// <summary>The rows of a workbook's first sheet, their cells joined by |.</summary>
        static List<string> Rows(string file)
        {
            using (var stream = System.IO.File.OpenRead(file))
            {
                var sheet = new NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheetAt(0);
                return Enumerable.Range(0, sheet.LastRowNum + 1).Select(r => string.Join("|", sheet.GetRow(r)?.Cells.Select(c => c.ToString()) ?? new string[0])).ToList();
            }
        }

        [Fact]
        public void IsmReportOfFwdTestsIsWrittenAsWorkbook()
        {
            var addIn = NewAddIn(out var desk);
            var project = NewProject(addIn, desk);
            var fdr = project.FeatureDataRecords.Single(f => f.LocationName == "AIR::RW1::01");
            var data = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "fwd18_3.txt");
            project.NDTFWD.newFile("fwd18_3.txt", fdr.UniqueID, System.IO.File.ReadAllText(data));
            NewLayerModels(desk, "OpenForm.LEEP").Close();
            var model = project.APE_Leep.LEEPEvaluations.SelectMany(e => e.LayerSets).Single(l => l.FDR == fdr);
            model.SaveLEEP_NDTs(project.NDTFWD.Files.Single().Stations.SelectMany(st => st.Drops).ToList());

            var file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xlsx");
            var checklist = OpenScreen<obvoVan.ProjectTreeSelector>(desk, "OpenForm.ProjectChecklist");
            int items = 0;
            Answer(dialog =>
            {
                items = RunReport((obvoVan.Reports)dialog, "ISM Report-Excel", file);
                dialog.Close();
            });
            checklist.cmdReports.PerformClick();
            Pump(300);
            Assert.Equal(1, items);
            using (var doc = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(file, false))
            {
                var part = doc.WorkbookPart.WorksheetParts.Single();
                var cells = part.Worksheet.Descendants<DocumentFormat.OpenXml.Spreadsheet.Cell>().ToDictionary(c => c.CellReference.Value, c => c.InnerText);
                Assert.Equal(new[] { "ISM Report-Excel", "Station", "ISM" }, new[] { cells["A1"], cells["M5"], cells["N5"] });
                Assert.True(double.Parse(cells["N6"]) > 0);
                Assert.Single(part.DrawingsPart.ChartParts);
            }
            Assert.Empty(desk.Log);
        }

        /// <summary>
        /// The LEEP layer model of section 01 in a Navy project, holding the basins of fwd18_3.txt. Its first basin is
        /// given a back-calculated layer, as a back-calculation leaves it, and is marked representative where asked.
        /// </summary>
        static ILayerSet NavyLayerModelWithABackCalculatedBasin(out Desktop.DesktopForm desk, bool representative)
        {
            var addIn = NewAddIn(out desk);
            var project = NewProject(addIn, desk);
            ((IHaveProjectProperties)project).UID_ServiceCode = "2 - Navy";
            project.SaveChanges();
            var fdr = project.FeatureDataRecords.Single(f => f.LocationName == "AIR::RW1::01");
            var data = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "fwd18_3.txt");
            project.NDTFWD.newFile("fwd18_3.txt", fdr.UniqueID, System.IO.File.ReadAllText(data));
            NewLayerModels(desk, "OpenForm.LEEP").Close();
            var model = project.APE_Leep.LEEPEvaluations.SelectMany(e => e.LayerSets).Single(l => l.FDR == fdr);
            model.SaveLEEP_NDTs(project.NDTFWD.Files.Single().Stations.SelectMany(st => st.Drops).ToList());
            var ndt = model.NDTs.First();
            if (representative) ndt.RepBasin = true;
            ndt.TotalIterations = 1;
            ndt.LayersCollection.AddNewItem();
            ndt.SaveChanges();
            return model;
        }

        /// <summary>
        /// The cells of the Modulus Tables row of section 01 from the Basin Error heading on, in a Navy project whose
        /// section 01 has a back-calculated basin and a layer model changed as given.
        /// </summary>
        static string[] NavyModulusErrorCells(Action<ILayerSet> change)
        {
            var model = NavyLayerModelWithABackCalculatedBasin(out var desk, false);
            change(model);
            model.SaveChanges();

            var rows = ReportRows(desk, "Modulus Tables");
            Assert.Empty(desk.Log);
            int basinError = Array.IndexOf(rows.First(r => r.StartsWith("Branch")).Split('|'), "Basin Error (%)");
            return rows.First(r => r.StartsWith("RW1|01|")).Split('|').Skip(basinError).ToArray();
        }

        [Fact]
        public void ModulusTableLeavesAUserDefinedLayerOutOfItsLayerColumns()
        {
            // A layer of a user-defined (unknown) type added to the AC, base and subgrade.
            var errors = NavyModulusErrorCells(model => model.AddNewLayer("99 - UNKNOWN", "", false));
            Assert.Equal(new[] { "0.00%", "0.00%" }, errors);
        }

        [Fact]
        public void ModulusTableOfTwoLayerModelsKeepsTheErrorsUnderTheirHeadings()
        {
            // AC over subgrade: the second layer is the last, with a Flex. Str. heading but no value.
            var errors = NavyModulusErrorCells(model => model.DeleteLayer(model.OrderedLayers.Single(l => l.LayerTypeID == pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.BASE)));
            Assert.Equal(new[] { "0.00%", "0.00%" }, errors);
        }

        /// <summary>The controller of a LEEP screen with new layer models, as its layer grid (the handler of Delete layer) holds it.</summary>
        static peldeNia.EvaluationLEEP_APE_Controller NewLeepScreen(out peldeNia.EvaluationLEEP_APE form)
        {
            var addIn = NewAddIn(out var desk);
            NewProject(addIn, desk);
            form = NewLayerModels(desk, "OpenForm.LEEP");
            var flags = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
            var clicks = (System.ComponentModel.EventHandlerList)typeof(System.ComponentModel.Component).GetProperty("Events", flags).GetValue(form.cmdDeleteLayer);
            var grid = clicks[typeof(Control).GetField("ClickEvent", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static).GetValue(null)].Target;
            return (peldeNia.EvaluationLEEP_APE_Controller)grid.GetType().GetProperty("controller", flags).GetValue(grid);
        }

        [Fact]
        public void RefusedTwentyFirstLayerKeepsEarlierChangesFlagged()
        {
            var controller = NewLeepScreen(out var form);
            // Layers added to the model that the grid does not show yet, up to the 20 a layer set may hold.
            while (controller.SelectedLayerset.OrderedLayers.Count() < 20)
                controller.SelectedLayerset.AddNewLayer("10 - BASE", "", false);
            controller.ChangesExist = true; // an earlier change, not saved yet
            Answer(dialog => dialog.Close());
            form.cmdAddLayer.PerformClick();
            Pump(300);
            Assert.Equal(20, controller.SelectedLayerset.OrderedLayers.Count());
            Assert.True(controller.ChangesExist);
            form.Close();
        }

        [Fact]
        public void RefusedDeleteOfTheOnlySubgradeLayerKeepsEarlierChangesFlagged()
        {
            var controller = NewLeepScreen(out var form);
            // The only subgrade layer is of a type that its own rule lets be deleted, as an imported one may be.
            controller.SelectedLayerset.OrderedLayers.Single(l => l.LayerTypeID == pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.SUBG).LayerTypeID = pcToolsCore.StaticLibraryTypes.LayerTypes.TypeIDs.CSUBG;
            SelectRow(form.grdLayersets, l => ((ILayerSet)l).FDR.LocationName == "AIR::RW1::01");
            form.grdLayers.CurrentCell = form.grdLayers.Rows[2].Cells["UID_LayerType"];
            Pump(300);
            controller.ChangesExist = true; // an earlier change, not saved yet
            Answer(dialog => dialog.Close());
            form.cmdDeleteLayer.PerformClick();
            Pump(300);
            Assert.Equal(4, form.grdLayers.Rows.Count);
            Assert.True(controller.ChangesExist);
            form.Close();
        }

        [Fact]
        public void RepresentativeBasinOfANavyProjectIsWrittenBelowItsHeadings()
        {
            NavyLayerModelWithABackCalculatedBasin(out var desk, true);
            var rows = ReportRows(desk, "Representative Basins");
            // The Navy headings are three rows deep (the deflections' heading over their two-row offsets): the basin's row follows them.
            Assert.Equal(rows.FindIndex(r => r.StartsWith("Branch")) + 3, rows.FindIndex(r => r.StartsWith("RW1|01|")));
            // The file's three sensors give three deflection columns; the basin's ISM stands under its heading after them.
            int ism = Array.FindIndex(rows.First(r => r.StartsWith("Branch")).Split('|'), c => c.StartsWith("ISM"));
            Assert.NotEqual("", rows.First(r => r.StartsWith("RW1|01|")).Split('|')[ism]);
            Assert.Empty(desk.Log);
        }
    }
}
