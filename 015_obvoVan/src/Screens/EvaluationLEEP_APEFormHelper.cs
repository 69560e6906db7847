/*
 * Wires the APE or LEEP screen's controls to its controller through a chain of bindings, each
 * registered with controller.AddBinding. The form helper adds the track-selections and layout
 * bindings plus the close, compatibility-options and load handlers. Its
 * CreateProjectEvaluationDates override supplies the project list, whose CreateLayersetsHelper
 * override supplies the layer model list. That list's constructor registers every binding of the
 * selected layer model. The run button's binding is parent to the result bindings, and the vehicle
 * list is parent to the results grid. The controller's test type picks the evaluations, selection
 * flags, status events and layer columns used.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using obvoVan;
using pcToolsCore;
using SMS04AddIn.UI;
using Modes = pc07.UI.Common.CompatibilityOptions209Controller.CompatibilityOptionModes;

namespace peldeNia
{
    /// <summary>
    /// Binds the APE or LEEP evaluation screen: the project list, which holds the layer model list,
    /// which in turn holds the bindings of the selected layer model.
    /// </summary>
    internal class EvaluationLEEP_APEFormHelper : BindingFormHelperEvaluationBase<EvaluationLEEP_APE_Controller, EvaluationLEEP_APE>
    {
        internal EvaluationLEEP_APEFormHelper(EvaluationLEEP_APE_Controller controller, EvaluationLEEP_APE form)
            : base(controller, form, form.Text, form.Text, false)
        {
            // Fetched from the controller rather than created here, and handed to both of the next
            // two bindings.
            var dates = controller.GetBinding<EvaluationLEEP_APEDates>();
            controller.AddBinding(new ChkSelectionModeTrackSelections<EvaluationLEEP_APE_Controller, EvaluationLEEP_APE>(controller, form, form.chkTrackSelections, dates, false));
            controller.AddBinding(new PanelLayoutHelper<EvaluationLEEP_APE_Controller>(controller, form, dates));
            form.cmdClose.Click += (s, e) => form.Close();
            // The 2.09 compatibility options of the selected layer model, for the analysis tool of the screen.
            form.cmdCompatibilityOptions.Click += (s, e) =>
            {
                // Nothing opens without a selected layer model. LEEP always uses LEEPMode. APE
                // uses APEModeK for a rigid model and APEModeCBR otherwise, so an APE flexible
                // model opens in APEModeCBR.
                if (controller.SelectedLayerset != null)
                    new pc07.UI.Common.CompatibilityOptions209Controller().ShowForm(controller.IsLEEP ? Modes.LEEPMode
                        : controller.SelectedLayerset.LayersetIsRigid ? Modes.APEModeK : Modes.APEModeCBR, controller.SelectedLayerset);
            };
            // The controller hears of the finished load through the form's Load event, which comes
            // after this constructor and all bindings built from it have finished.
            form.Load += (s, e) => controller.formLoadComplete();
        }

        protected override ProjectListBase<EvaluationLEEP_APE_Controller, EvaluationLEEP_APE> CreateProjectEvaluationDates()
        {
            // Supplies the project list binding; the layer model list is created from it in turn.
            return new EvaluationLEEP_APEDates(controller, Form);
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            // Base handling runs first, then the controller is told; the null check skips that
            // when there is no controller.
            base.OnClosing(e);
            controller?.FormClose();
        }
    }

    /// <summary>
    /// The evaluation projects of the screen.
    /// </summary>
    internal class EvaluationLEEP_APEDates : EvaluationDatesBaseAPELEEPDCPFWD<EvaluationLEEP_APE_Controller, EvaluationLEEP_APE>
    {
        internal EvaluationLEEP_APEDates(EvaluationLEEP_APE_Controller controller, EvaluationLEEP_APE form)
            : base(controller, form, new List<Control> { form.splitBody }, "APE/LEEP Eval Form", controller.TestType)
        {
        }

        protected override BindingBase CreateLayersetsHelper()
        {
            // Builds the layer model list with this project list as its parent binding.
            return new EvaluationLEEP_APELayersets(controller, Form, this);
        }
    }

    /// <summary>
    /// The layer models of the project's APE or LEEP evaluations, grouped by location; selecting one
    /// shows it in the bindings made here.
    /// </summary>
    internal class EvaluationLEEP_APELayersets : LayerSetsListBaseForApeLeepPpd<EvaluationLEEP_APE_Controller, EvaluationLEEP_APE, ILayerSet>
    {
        internal EvaluationLEEP_APELayersets(EvaluationLEEP_APE_Controller controller, EvaluationLEEP_APE form, BindingBase evalDates)
            : base(controller, form, evalDates, "APE/LEEP Eval Form", null)
        {
            // Each binding below gets this list as parent, except those that take the run button
            // or the vehicle list instead.
            controller.AddBinding(new LayerModelPropertiesWorkflow(controller, form, this));
            // Unsurfaced is offered only where the controller allows it, which is APE and not
            // LEEP.
            controller.AddBinding(new PCASEStructureTypes(controller, form, controller.AllowsUnsurfaced, this));
            controller.AddBinding(new RigidWorkflow(controller, form.grpRigid, this));
            controller.AddBinding(new PaverSurfaceType(controller, form.txtSurfaceType, this));
            controller.AddBinding(new DepthOfFrostUnits(controller, form, this));
            controller.AddBinding(new TrafficPatterns(controller, form.cboTrafficPattern, form.cmdEditTrafficPatterns, form.lblTrafficPattern, this));
            controller.AddBinding(new CalculateOverlays(controller, form.chkCalculateOverlays, this));
            controller.AddBinding(new CommentsCMD(controller, form.cmdComments, this));
            controller.AddBinding(new LayersetUseMissionCriticalAircraft(controller, form.missionCriticalAircraft, this));
            controller.AddBinding(new SCITextBox(controller, form.txtSCI, this));
            controller.AddBinding(new CBTextBox(controller, form.txtCB, this));
            controller.AddBinding(new CRTextBox(controller, form.txtCR, this));
            // These three bindings share the load transfer and joint deflection options, their
            // text boxes and the read-only max edge stress box.
            controller.AddBinding(new radioLoadTransferJointDeflection(controller, form.optLoadTransfer, form.optJointDeflection, form.txtJointDeflection, form.txtLoadTransfer, this));
            controller.AddBinding(new JointDeflectionRatioTextBox(controller, form.txtJointDeflection, form.txtLoadTransfer, form.txtMaxEdgeStress, form.optJointDeflection, this));
            controller.AddBinding(new LoadTransferTextBox(controller, form.txtLoadTransfer, form.lstVehicles, form.txtJointDeflection, form.txtMaxEdgeStress, form.optLoadTransfer, this));
            controller.AddBinding(new EvaluationLEEP_APELayersGrid(controller, form, this));
            controller.AddBinding(new KValueInfo(controller, form.cmdKValueInfo, this));
            controller.AddBinding(new SurfaceInfo(controller, form.cmdSurfaceInfo, this));
            controller.AddBinding(new SubgradeInfo(controller, form.cmdSubgradeInfo, this));
            controller.AddBinding(new FFactorsButton(controller, form.cmdFFactors, this, controller.IsLEEP));
            controller.AddBinding(new PCRButton(controller, form.cmdPCR, this));
            // The value AddBinding returns is kept as calculate and passed to the next four
            // bindings.
            var calculate = controller.AddBinding(new CalculateEvaluationButton(controller, form.cmdCalculate, this));
            controller.AddBinding(new NeedsRecalcLabel(controller, form.lblNeedsRecalc, calculate));
            controller.AddBinding(new CalculationResultInformationButton<EvaluationLEEP_APE_Controller, EvaluationLEEP_APE>(controller, form.cmdCalculationInfo, calculate));
            controller.AddBinding(new DetailedLEResultsButton(controller, form.cmdDetailedLEResults, calculate));
            var vehicles = controller.AddBinding(new LEEP_APElstVehiclesHelper(controller, form.lstVehicles, calculate));
            // The vehicle list is this grid's parent, so choosing another vehicle reaches it.
            var results = controller.AddBinding(new LEEP_or_APEgrid_Results(controller, form.grdResults, "Results of the selected vehicle", vehicles));
            // The list tells the grid only of another vehicle: the grid follows each analysis and layer model itself.
            calculate.RequestNotificationOnChange(results);
        }

        protected override bool AllowUnsurfaced => controller.AllowsUnsurfaced;

        /// <summary>
        /// IncludeAPE and IncludeLEEP are always opposites, so the list takes one test type's
        /// evaluations and never both.
        /// </summary>
        protected override bool IncludeAPE => !controller.IsLEEP;

        protected override bool IncludeLEEP => controller.IsLEEP;

        protected override bool IsSelectedByFDR(IFeatureDataRecord FDR)
        {
            // Reads only the selection flag of this screen's test type; the other type's flag is
            // ignored.
            return controller.IsLEEP ? FDR.SYS_FDRLEEPSelected : FDR.SYS_FDRAPESelected;
        }

        protected override IEnumerable<IHaveFDR> Evaluations()
        {
            return controller.Evaluations;
        }

        protected override IHaveFDR NewEvaluation()
        {
            // The new item goes into the LEEP or the APE evaluation collection to match the
            // screen.
            return controller.NewEvaluation();
        }

        protected override void SetSelectedBit(IFeatureDataRecord FDR)
        {
            // Only sets a flag to true, and only this test type's flag; nothing here clears it.
            if (controller.IsLEEP)
                FDR.SYS_FDRLEEPSelected = true;
            else
                FDR.SYS_FDRAPESelected = true;
        }

        protected override void OnEvaluationStatusChanged(IFeatureDataRecord fdr)
        {
            // Raises only the status event of this screen's test type.
            if (controller.IsLEEP)
                fdr.RaiseLEEPStatusChanged();
            else
                fdr.RaiseAPEStatusChanged();
        }
    }

    /// <summary>
    /// The layers of the selected layer model: type, material, frost code, thickness and the values
    /// the evaluation reads (CBR and k-value for APE, modulus, Poisson's ratio and bond for LEEP).
    /// </summary>
    internal class EvaluationLEEP_APELayersGrid : DesignEvaluationSharedLayersGrid<EvaluationLEEP_APE_Controller, ILayer, EvaluationLEEP_APE>
    {
        internal EvaluationLEEP_APELayersGrid(EvaluationLEEP_APE_Controller controller, EvaluationLEEP_APE form, BindingBase parent)
            : base(controller, form.grdLayers, "Layers of the selected layer model", "APE/LEEP Eval Form", parent,
                  form.cmdAddLayer, null, null, form.cmdDeleteLayer, form.cmdMoveLayerUp, form.cmdMoveLayerDown)
        {
            // The checks are built before any column is added, each with the controller's data
            // context.
            columnValidators = new List<pc07.UI.Common.IValidateGridColumn<ILayer, ILayerSet>> { new ThicknessColumnValidator(controller.DataContext),
                new FlexuralStrengthColumnValidator(controller.DataContext), new ModulusColumnValidator(controller.DataContext) };
            AddLayerAndMaterialColumns();
            // The cell stores the chosen frost code's UniqueID in the layer's UID_FrostCode and
            // shows its Name, taken from the controller's frost code list.
            ctl.Columns.Add(new DataGridViewComboBoxColumn { Name = "FrostCode", DataPropertyName = "UID_FrostCode", HeaderText = "Frost Code", ValueMember = "UniqueID", DisplayMember = "Name", DataSource = controller.FrostCodes });
            AddColumn("Thickness", "uThickness", "Thickness");
            AddColumn("Flex", "uFlexStrength", "Flex Strength");
            // After flex strength, LEEP layers show modulus, Poisson's ratio and bond, while APE
            // layers show CBR and k-value, so the two screens never share those columns.
            if (controller.IsLEEP)
            {
                AddColumn("Mod", "uModulus", "Modulus");
                AddColumn("PoisRatio", "PoissonsRatio", "Poisson's Ratio");
                ctl.Columns.Add(new DataGridViewComboBoxColumn { Name = "Bond", DataPropertyName = "Bond", HeaderText = "Bond" });
            }
            else
            {
                AddColumn("CBR", "CBR", "CBR");
                AddColumn("KValue", "uKValue", "k-Value");
            }
            AddColumn("DryWeight", "uDryWeight", "Dry Weight");
            AddColumn("MoistureContent", "MoistureContent", "Moisture Content");
            // Both calls come after every column exists, so they see the full set for this test
            // type.
            GridInitializationAPEandLEEP();
            ChangeHeadersUnits();
        }

        private void AddColumn(string name, string dataPropertyName, string headerText)
        {
            // NotSortable stops header clicks from reordering rows, so the grid keeps the layer
            // order that the move up and move down buttons change.
            ctl.Columns.Add(new DataGridViewTextBoxColumn { Name = name, DataPropertyName = dataPropertyName, HeaderText = headerText, SortMode = DataGridViewColumnSortMode.NotSortable });
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // After base handling, the layers are reloaded on every notification, whichever
            // binding sent it.
            base.OnNotificationOfChange(ItemChanged);
            ReLoadLayers();
        }

        /// <summary>The checks of the layer columns that the grid shows.</summary>
        private readonly List<pc07.UI.Common.IValidateGridColumn<ILayer, ILayerSet>> columnValidators;

        /// <summary>
        /// Each cell of a layer shows the first message of the checks that apply to it, as the vehicle editor's tire grid
        /// does; the grid counts as invalid while one does.
        /// </summary>
        protected override void ValidateCellValues()
        {
            // Rows not bound to an ILayer are skipped. In each cell, every check whose AppliesTo
            // is true gives a message, and the first non-empty one wins. If only the thickness
            // check applies and it returns "", FirstOrDefault yields null and ?? turns it into "",
            // which clears any old error.
            foreach (DataGridViewRow row in ctl.Rows)
                if (row.DataBoundItem is ILayer layer)
                    foreach (DataGridViewCell cell in row.Cells)
                        cell.ErrorText = columnValidators.Where(v => v.AppliesTo(cell, controller.SelectedLayerset, layer))
                            .Select(v => v.ValidationError(cell, controller.SelectedLayerset, layer)).FirstOrDefault(m => m != "") ?? "";
        }

        /// <summary>A value typed or set is checked with the others, which the checks of some columns read.</summary>
        protected override void OnCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Runs after the base handling of the change, then rechecks every row.
            base.OnCellValueChanged(sender, e);
            ValidateCellValues();
        }
    }

    /// <summary>
    /// Runs the analysis of the selected layer model; the result bindings hang off this button and
    /// are refreshed with the layer model and after each run.
    /// </summary>
    internal class CalculateEvaluationButton : ButtonLEEP_or_APE
    {
        internal CalculateEvaluationButton(EvaluationLEEP_APE_Controller controller, Button button, BindingBase parent)
            : base(controller, button, "Run the analysis of the selected layer model", parent)
        {
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // Passes each change it hears of, such as a newly selected layer model, on to the
            // bindings that hang off it, so the results follow without a new run.
            base.OnNotificationOfChange(ItemChanged);
            NotifyInterestedParties();
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Needs a selected layer model, permission to change it and a traffic pattern; if any
            // one is missing, the button is disabled.
            ctl.Enabled = controller.SelectedLayerset != null && controller.AllowChanges && controller.TrafficPattern != null;
        }

        protected override async Task OnClickAsync(object sender, EventArgs e)
        {
            // Awaiting an already completed task lets the method be async while the rest still
            // runs synchronously, so the analysis blocks until it ends.
            await Task.CompletedTask;
            // If any check fails, the method stops here: nothing is calculated or saved, and no
            // dependent is notified.
            controller.ValidateAll();
            if (!controller.AllValid)
                return;
            // The progress window is disposed as soon as Calculate returns; Calculate also marks
            // changes and saves.
            using (var progress = new ProgressForAsync(Form, false))
            {
                ((EvaluationLEEP_APE_Controller)controller).Calculate(progress, ErrorLoggingKey);
            }
            // Reached only after a run, so the result bindings refresh with its output.
            NotifyInterestedParties();
        }
    }

    /// <summary>
    /// Opens the detailed layered elastic results of the selected LEEP layer model.
    /// </summary>
    internal class DetailedLEResultsButton : ButtonLEEP_or_APE
    {
        internal DetailedLEResultsButton(EvaluationLEEP_APE_Controller controller, Button button, BindingBase parent)
            : base(controller, button, "Stresses and strains of the selected layer model at chosen depths", parent)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Shown only on a LEEP screen. Unlike the run button, it does not require
            // AllowChanges.
            ctl.Visible = ((EvaluationLEEP_APE_Controller)controller).IsLEEP;
            ctl.Enabled = controller.SelectedLayerset != null && controller.TrafficPattern != null;
        }

        protected override async Task OnClickAsync(object sender, EventArgs e)
        {
            await Task.CompletedTask;
            // The dialog gets the project and the selected layer model, is modal to the screen,
            // and is disposed once it is closed.
            using (var results = new DetailedLEResults(controller.Project, controller.SelectedLayerset))
            {
                results.ShowDialog(Form);
            }
        }
    }
}
