/*
 * Builds the APE or LEEP evaluation window in code. Each control is a field created by its
 * initializer, and the constructor nests them in docked panels: a left splitter panel holds the
 * layer model list, and a right one holds the selected model's properties, tabs and results. The
 * form holds no data logic. At the end of the constructor it creates the controller for the given
 * test type and registers the form helper. The helper reaches the controls through the internal
 * fields and the explicitly implemented interfaces. The title is set before that because the
 * helper reads it, and the results grid gets its fixed columns first.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1Command;
using C1.Win.C1SplitContainer;
using obvoVan;
using SMS04AddIn.UI;

namespace peldeNia
{
    /// <summary>
    /// The APE or LEEP evaluation screen: the evaluation project, its layer models by location, and
    /// for the selected layer model its surface, traffic, condition, layers, overlay inputs and the
    /// results per vehicle. EvaluationLEEP_APEFormHelper binds the controls.
    /// </summary>
    public class EvaluationLEEP_APE : Form, IHaveEvaluationSelectionUI, IHaveGridLayersets, IHaveAPELEEPCommonControls, IHaveSplitterPanelLayout
    {
        internal readonly uscEvaluationSelection evaluationSelection = new uscEvaluationSelection { Width = 420 };
        /// <summary>
        /// The form helper hands this box to a ChkSelectionModeTrackSelections binding, together
        /// with the evaluation dates binding.
        /// </summary>
        internal readonly CheckBox chkTrackSelections = new CheckBox { Text = "Follow the desktop's section", AutoSize = true };
        internal readonly Button cmdLayout = new Button { Text = "Layout", Width = 80 };
        internal readonly Button cmdClose = new Button { Text = "Close", AutoSize = true };

        /// <summary>
        /// Fills the window below the top bar and holds the two panels registered in
        /// _splitterPanels. It is also the only control passed in the control list of the
        /// evaluation dates binding.
        /// </summary>
        internal readonly C1SplitContainer splitBody = new C1SplitContainer { Dock = DockStyle.Fill };
        internal readonly C1SplitterPanel pnlLayerModels = new C1SplitterPanel { Text = "Layer models", Dock = PanelDockStyle.Left, SizeRatio = 28, Collapsible = true };
        internal readonly C1SplitterPanel pnlLayerModel = new C1SplitterPanel();
        internal readonly C1FlexGridExtended grdLayersets = new C1FlexGridExtended { Dock = DockStyle.Fill };
        /// <summary>
        /// Built through the static factory methods, since a field initializer cannot call instance
        /// members.
        /// </summary>
        internal readonly Button cmdNewModel = NewButton("New");
        internal readonly Button cmdCopyModel = NewButton("Copy");
        internal readonly Button cmdRenameModel = NewButton("Rename");
        internal readonly Button cmdDeleteModel = NewButton("Delete");
        internal readonly CheckBox chkOrderBySectionID = new CheckBox { Text = "Order by section ID", AutoSize = true };

        internal readonly Panel pnlProperties = new Panel { Dock = DockStyle.Fill };
        internal readonly RadioButton optRigid = new RadioButton { Text = "Rigid", AutoSize = true };
        internal readonly RadioButton optFlexible = new RadioButton { Text = "Flexible", AutoSize = true };
        internal readonly RadioButton optUnsurfaced = new RadioButton { Text = "Unsurfaced", AutoSize = true };
        internal readonly TextBox txtSurfaceType = new TextBox { Width = 220 };
        internal readonly Label lblDepthOfFrostUnits = new Label { AutoSize = true, Anchor = AnchorStyles.Left };
        internal readonly Label lblTrafficPattern = NewLabel("Traffic Pattern");
        internal readonly ComboBox cboTrafficPattern = NewCombo();
        internal readonly Button cmdEditTrafficPatterns = NewButton("Edit...");
        internal readonly Label lblTrafficMode = NewLabel("Traffic mode");
        internal readonly ComboBox cboTrafficMode = NewCombo();
        internal readonly Button cmdViewCalculatedTraffic = NewButton("View...");
        internal readonly Label lblChooseControllingTraffic = NewLabel("Controlling vehicle");
        internal readonly ComboBox cboChooseControllingVehicle = NewCombo();
        internal readonly CheckBox chkCalculateOverlays = new CheckBox { Text = "Calculate overlays", AutoSize = true };
        internal readonly Button cmdComments = NewButton("Comments...");
        /// <summary>
        /// Its click handler in the form helper opens the 2.09 options for the selected layer
        /// model, in a mode chosen from the test type and whether the model is rigid.
        /// </summary>
        internal readonly Button cmdCompatibilityOptions = NewButton("2.09 options...");
        internal readonly uscMissionCriticalAircraft missionCriticalAircraft = new uscMissionCriticalAircraft();

        /// <summary>
        /// The RigidWorkflow binding receives the whole group rather than its individual boxes.
        /// </summary>
        internal readonly GroupBox grpRigid = new GroupBox { Text = "Rigid pavement condition", Dock = DockStyle.Top, AutoSize = true };
        internal readonly TextBox txtSCI = new TextBox { Width = 70 };
        internal readonly TextBox txtCB = new TextBox { Width = 70 };
        internal readonly TextBox txtCR = new TextBox { Width = 70 };
        internal readonly RadioButton optLoadTransfer = new RadioButton { Text = "Load transfer (%)", AutoSize = true };
        internal readonly TextBox txtLoadTransfer = new TextBox { Width = 70 };
        internal readonly RadioButton optJointDeflection = new RadioButton { Text = "Joint deflection ratio", AutoSize = true };
        internal readonly TextBox txtJointDeflection = new TextBox { Width = 70 };
        /// <summary>
        /// The user cannot type here; the joint deflection ratio binding and the load transfer
        /// binding both receive this box.
        /// </summary>
        internal readonly TextBox txtMaxEdgeStress = new TextBox { Width = 70, ReadOnly = true };

        internal readonly C1DockingTab tabs = new C1DockingTab { Dock = DockStyle.Fill };
        internal readonly C1DockingTabPage tabLayers = new C1DockingTabPage { Text = "Layers" };
        internal readonly C1DockingTabPage tabOverlays = new C1DockingTabPage { Text = "Overlays" };
        internal readonly C1DockingTabPage tabResults = new C1DockingTabPage { Text = "Results" };
        internal readonly DataGridView grdLayers = new DataGridView { Dock = DockStyle.Fill };
        internal readonly Button cmdAddLayer = NewButton("Add layer...");
        internal readonly Button cmdDeleteLayer = NewButton("Delete layer");
        internal readonly Button cmdMoveLayerUp = NewButton("Move up");
        internal readonly Button cmdMoveLayerDown = NewButton("Move down");
        internal readonly Button cmdKValueInfo = NewButton("k-value?");
        internal readonly Button cmdSurfaceInfo = NewButton("Surface?");
        internal readonly Button cmdSubgradeInfo = NewButton("Subgrade?");
        internal readonly TextBox txtOverlayFlexStrength = new TextBox { Width = 90 };
        internal readonly Label lblOverlayFlexStrengthUnits = new Label { AutoSize = true, Anchor = AnchorStyles.Left };
        internal readonly TextBox txtOverlayModulus = new TextBox { Width = 90 };
        internal readonly Label lblOverlayModulusUnits = new Label { AutoSize = true, Anchor = AnchorStyles.Left };
        internal readonly Button cmdOverlayHelp = NewButton("?");
        internal readonly Button cmdCalculate = NewButton("Run analysis");
        /// <summary>
        /// Driven by the NeedsRecalcLabel binding, which hangs off the run button's binding.
        /// </summary>
        internal readonly Label lblNeedsRecalc = new Label { AutoSize = true, ForeColor = Color.DarkRed, Anchor = AnchorStyles.Left };
        internal readonly Button cmdCalculationInfo = NewButton("Messages...");
        internal readonly Button cmdFFactors = NewButton("F factors...");
        internal readonly Button cmdPCR = NewButton("Pass to coverage...");
        internal readonly Button cmdDetailedLEResults = NewButton("Detailed LE results...");
        /// <summary>
        /// Docked left of grdResults on the results tab. The vehicle list binding decides which
        /// vehicle's rows the grid shows, and the load transfer binding also receives this list.
        /// </summary>
        internal readonly ListBox lstVehicles = new ListBox { Dock = DockStyle.Left, Width = 200 };
        /// <summary>
        /// Read-only with whole-row selection; its columns come from AddResultColumns, not from the
        /// data source.
        /// </summary>
        internal readonly DataGridView grdResults = new DataGridView
        {
            Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect
        };
        internal readonly ToolTip toolTip = new ToolTip();

        /// <summary>
        /// Keyed by the names exposed through IHaveSplitterPanelLayout. It is filled in the
        /// constructor, after the field initializers have created both panels.
        /// </summary>
        private readonly Dictionary<string, C1SplitterPanel> _splitterPanels;
        private readonly pc07.Evaluation_Test_Types _testType;

        /// <summary>
        /// Opens the screen for APE or LEEP evaluations.
        /// </summary>
        public EvaluationLEEP_APE(pc07.Evaluation_Test_Types testType)
        {
            // Kept for the TestType property; the controller gets the same value at the end of the
            // constructor.
            _testType = testType;
            // Uses the enum member's name, so a LEEP screen is titled "LEEP Evaluation". This must
            // happen before the form helper is built, because the helper's base constructor
            // receives form.Text.
            Text = testType + " Evaluation";
            ClientSize = new Size(1100, 720);
            StartPosition = FormStartPosition.CenterParent;
            _splitterPanels = new Dictionary<string, C1SplitterPanel> { { "LayerModels", pnlLayerModels }, { "LayerModel", pnlLayerModel } };

            // Column 0 is the fixed header column, which leaves columns 1 and 2 for location and
            // layer model. Each of those gets a Name so it can be addressed by name as well as by
            // index.
            grdLayersets.Cols.Count = 3;
            grdLayersets.Cols.Fixed = 1;
            grdLayersets.Cols[1].Name = "LocationName";
            grdLayersets.Cols[1].Caption = "Location";
            grdLayersets.Cols[2].Name = "LayersetName";
            grdLayersets.Cols[2].Caption = "Layer model";
            // Docked bottom and added after the grid, so WinForms lays it out first and the
            // Fill-docked grid takes the remaining height.
            var modelButtons = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true };
            modelButtons.Controls.AddRange(new Control[] { cmdNewModel, cmdCopyModel, cmdRenameModel, cmdDeleteModel, chkOrderBySectionID });
            pnlLayerModels.Controls.AddRange(new Control[] { grdLayersets, modelButtons });

            var surface = new FlowLayoutPanel { AutoSize = true, Dock = DockStyle.Fill };
            surface.Controls.AddRange(new Control[] { optRigid, optFlexible, optUnsurfaced, NewLabel("Paver surface"), txtSurfaceType, lblDepthOfFrostUnits, chkCalculateOverlays, cmdComments, cmdCompatibilityOptions });
            var traffic = new FlowLayoutPanel { AutoSize = true, Dock = DockStyle.Fill };
            traffic.Controls.AddRange(new Control[] { lblTrafficPattern, cboTrafficPattern, cmdEditTrafficPatterns, lblTrafficMode, cboTrafficMode, cmdViewCalculatedTraffic,
                lblChooseControllingTraffic, cboChooseControllingVehicle });
            var rigid = new FlowLayoutPanel { AutoSize = true, Dock = DockStyle.Fill };
            rigid.Controls.AddRange(new Control[] { NewLabel("SCI"), txtSCI, NewLabel("Cb"), txtCB, NewLabel("Cr"), txtCR, optLoadTransfer, txtLoadTransfer,
                optJointDeflection, txtJointDeflection, NewLabel("Max edge stress"), txtMaxEdgeStress });
            grpRigid.Controls.Add(rigid);
            // Stacks the surface, traffic and mission-critical rows top to bottom without
            // wrapping, while each row wraps its own controls.
            var header = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true, FlowDirection = FlowDirection.TopDown, WrapContents = false };
            header.Controls.AddRange(new Control[] { surface, traffic, missionCriticalAircraft });

            var layerButtons = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true };
            layerButtons.Controls.AddRange(new Control[] { cmdAddLayer, cmdDeleteLayer, cmdMoveLayerUp, cmdMoveLayerDown, cmdKValueInfo, cmdSurfaceInfo, cmdSubgradeInfo });
            tabLayers.Controls.AddRange(new Control[] { grdLayers, layerButtons });
            var overlay = new FlowLayoutPanel { Dock = DockStyle.Fill };
            overlay.Controls.AddRange(new Control[] { NewLabel("Overlay flex strength"), txtOverlayFlexStrength, lblOverlayFlexStrengthUnits,
                NewLabel("Overlay modulus"), txtOverlayModulus, lblOverlayModulusUnits, cmdOverlayHelp });
            tabOverlays.Controls.Add(overlay);
            var resultButtons = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
            resultButtons.Controls.AddRange(new Control[] { cmdCalculate, cmdCalculationInfo, cmdFFactors, cmdPCR, cmdDetailedLEResults, lblNeedsRecalc });
            tabResults.Controls.AddRange(new Control[] { grdResults, lstVehicles, resultButtons });
            tabs.TabPages.AddRange(new TabPage[] { tabLayers, tabOverlays, tabResults });

            // Collection order decides docking. The header, added last, docks at the top first;
            // the rigid group docks below it; the tabs, added first, fill what is left.
            pnlProperties.Controls.AddRange(new Control[] { tabs, grpRigid, header });
            pnlLayerModel.Controls.Add(pnlProperties);
            splitBody.Panels.Add(pnlLayerModels);
            splitBody.Panels.Add(pnlLayerModel);

            var top = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
            top.Controls.AddRange(new Control[] { evaluationSelection, chkTrackSelections, cmdLayout, cmdClose });
            // splitBody comes before top in the collection, so the top bar is docked first and the
            // split body fills the space under it.
            Controls.AddRange(new Control[] { splitBody, top });

            // The columns are added before the controller and bindings exist, so they are already
            // in place whenever a data source is assigned later.
            AddResultColumns();
            // Neither the controller nor the helper is kept in a field. The controller stays
            // reachable through the handlers the helper attaches to this form's events.
            var controller = new EvaluationLEEP_APE_Controller(testType);
            controller.AddBinding(new EvaluationLEEP_APEFormHelper(controller, this));
        }

        /// <summary>
        /// The results grid's columns, each named after the results table column it shows; the two
        /// rating columns are filled from the ACN/PCN values.
        /// </summary>
        private void AddResultColumns()
        {
            // Turned off so an assigned DataTable adds no columns of its own. Only the columns
            // below appear, filled by matching DataPropertyName.
            grdResults.AutoGenerateColumns = false;
            foreach (var name in new[] { "type", "EvaluationLoad", "EvaluationPasses", "AGL", "AllowablePasses", "ACN", "PCN", "PCNString", "ACNPCN", "ACNPCNRating",
                "MissionACNPCN", "MissionACNPCNRating", "AC_Overlay", "PCC_Unbonded_Overlay", "PCC_Partially_Bonded_Overlay", "PCC_Fully_Bonded_Overlay" })
            {
                // Names ending in "Rating" get an empty DataPropertyName and stay unbound, since
                // the results table has no such column. For example, "ACNPCNRating" is unbound,
                // while "ACNPCN" binds to the table column of the same name.
                grdResults.Columns.Add(new DataGridViewTextBoxColumn { Name = name, HeaderText = name, DataPropertyName = name.EndsWith("Rating") ? "" : name });
            }
            // Only these six headers are reworded; the others keep the column name as caption,
            // such as "AGL" or "PCC_Unbonded_Overlay".
            grdResults.Columns["ACNPCN"].HeaderText = "ACN/PCN";
            grdResults.Columns["ACNPCNRating"].HeaderText = "Rating";
            grdResults.Columns["MissionACNPCN"].HeaderText = "Mission ACN/PCN";
            grdResults.Columns["MissionACNPCNRating"].HeaderText = "Mission Rating";
            grdResults.Columns["PCNString"].HeaderText = "PCN String";
            grdResults.Columns["EvaluationPasses"].HeaderText = "Evaluation Passes";
        }

        internal pc07.Evaluation_Test_Types TestType => _testType;

        /// <summary>
        /// Implemented explicitly, so these members are reachable only through an interface
        /// reference; the helper classes in this assembly use the internal fields directly.
        /// </summary>
        IEvaluationSelectionUI IHaveEvaluationSelectionUI.EvaluationSelectionUI => evaluationSelection;

        C1FlexGridExtended IHaveGridLayersets.GridLayersets => grdLayersets;
        Button IHaveGridLayersets.CmdNewModel => cmdNewModel;
        Button IHaveGridLayersets.CmdCopyModel => cmdCopyModel;
        Button IHaveGridLayersets.CmdDeleteModel => cmdDeleteModel;
        Button IHaveGridLayersets.CmdRenameModel => cmdRenameModel;
        CheckBox IHaveGridLayersets.OrderBySectionIDCheckBox => chkOrderBySectionID;

        RadioButton IHaveAPELEEPCommonControls.RigidButton => optRigid;
        RadioButton IHaveAPELEEPCommonControls.FlexibleButton => optFlexible;
        RadioButton IHaveAPELEEPCommonControls.UnsurfacedButton => optUnsurfaced;
        /// <summary>
        /// The container is pnlProperties, so it holds the header, the rigid group and the tabs
        /// together.
        /// </summary>
        Control IHaveAPELEEPCommonControls.LayerModelPropetiesContainer => pnlProperties;
        Label IHaveAPELEEPCommonControls.DepthOfFrostUnitsLabel => lblDepthOfFrostUnits;
        ComboBox IHaveAPELEEPCommonControls.TrafficModeCombo => cboTrafficMode;
        Button IHaveAPELEEPCommonControls.ViewCalculatedTrafficButton => cmdViewCalculatedTraffic;
        Label IHaveAPELEEPCommonControls.TrafficModeLabel => lblTrafficMode;
        ComboBox IHaveAPELEEPCommonControls.ChooseControllingVehicleCombo => cboChooseControllingVehicle;
        Label IHaveAPELEEPCommonControls.ChooseControllingTrafficLabel => lblChooseControllingTraffic;
        /// <summary>
        /// The whole overlays tab page serves as the overlay container.
        /// </summary>
        Control IHaveAPELEEPCommonControls.OverlayCalculationContainer => tabOverlays;
        TextBox IHaveAPELEEPCommonControls.OverlayFlexStrengthText => txtOverlayFlexStrength;
        TextBox IHaveAPELEEPCommonControls.OverlayModulusText => txtOverlayModulus;
        Label IHaveAPELEEPCommonControls.OverlayFlexStrengthUnitsLabel => lblOverlayFlexStrengthUnits;
        Label IHaveAPELEEPCommonControls.OverlayModulusUnitsLabel => lblOverlayModulusUnits;
        Button IHaveAPELEEPCommonControls.OverlayHelpButton => cmdOverlayHelp;

        Button IHaveSplitterPanelLayout.LayoutMenuButton => cmdLayout;
        Dictionary<string, C1SplitterPanel> IHaveSplitterPanelLayout.SplitterPanels => _splitterPanels;
        /// <summary>
        /// A constant, so APE and LEEP screens share one layout setting identifier.
        /// </summary>
        string IHaveSplitterPanelLayout.SettingUID => "EvaluationLEEP_APELayout";

        /// <summary>
        /// Anchored left only, so a flow panel centers each label vertically beside the taller box
        /// next to it.
        /// </summary>
        private static Label NewLabel(string text)
        {
            return new Label { Text = text, AutoSize = true, Anchor = AnchorStyles.Left };
        }

        /// <summary>
        /// DropDownList limits the combo to its list items; no free text can be typed.
        /// </summary>
        private static ComboBox NewCombo()
        {
            return new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 200 };
        }

        /// <summary>
        /// AutoSize lets each button fit its caption, long ones like "Detailed LE results..."
        /// included.
        /// </summary>
        private static Button NewButton(string text)
        {
            return new Button { Text = text, AutoSize = true };
        }
    }
}
