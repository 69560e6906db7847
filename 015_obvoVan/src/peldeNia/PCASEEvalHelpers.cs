using pc07.UI.Common;
using obvoVan;
using pcToolsCore;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using C1.Win.C1Command;

namespace peldeNia
{
    #region Overall Workflow

    /// <summary>
    /// Control visibility of the entire project-specific panel.
    /// </summary>
    public class LayerModelPropertiesWorkflow : BindingHelperBase<EvaluationLEEP_APE_ControllerBase, Control, Form>
    {
        public LayerModelPropertiesWorkflow(EvaluationLEEP_APE_ControllerBase controller, IHaveAPELEEPCommonControls form,
            BindingBase parent) : base(controller, form.LayerModelPropetiesContainer, "", "", true, parent)
        {
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // The whole layer model properties panel hides while no layer set is selected.
            ctl.Visible = controller.SelectedLayerset != null;
        }

        protected override void ClearUIData() { }
    }

    /// <summary>
    /// Controls visibility of individual tab pages
    /// </summary>
    public class WorkflowBase : BindingHelperBase<EvaluationLEEP_APE_ControllerBase, Control, Form>
    {
        public WorkflowBase(EvaluationLEEP_APE_ControllerBase Controller, Control ctl,
            BindingBase Parent) : base(Controller, ctl, "", "", true, Parent)
        {
        }

        protected override void ClearUIData() { }
    }


    public class CalculateOverlaysWorkflow : WorkflowBase
    {
        public CalculateOverlaysWorkflow(EvaluationLEEP_APE_ControllerBase controller, Control ctl, BindingBase parent)
            : base(controller, ctl, parent)
        { }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

            // Assumes ctl is a C1DockingTabPage, since tab is not null-checked. TabVisible hides
            // the tab header, while setting Visible would only hide the page contents.
            var tab = ctl as C1.Win.C1Command.C1DockingTabPage;
            var calcOverlays = (controller.SelectedLayerset as IHaveLayerSetProperties)?.CalculateOverlays;
            var isRigid = (controller.SelectedLayerset as IHaveSurfaceCategory)?.IsRigid;
            // Lifted bool & yields null if either value is null, and ?? turns that into false. For
            // example, CalculateOverlays true and IsRigid null leaves the tab hidden. Only a rigid
            // layer set with overlays turned on shows the tab.
            tab.TabVisible = (calcOverlays & isRigid) ?? false;
        }
    }
    public class RigidWorkflow : WorkflowBase
    {
        public RigidWorkflow(EvaluationLEEP_APE_ControllerBase Controller, Control ctl, BindingBase Parent) :
            base(Controller, ctl, Parent)
        {
            // Subscribes to the surface-type radio buttons so the rigid panel re-evaluates its
            // visibility when the user switches the category.
            controller.RequestNotificationOnChangeWithPending<PCASEStructureTypes>(this);
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = (controller.SelectedLayerset as IHaveSurfaceCategory)?.IsRigid ?? false;
        }
    }
    public class FlexibleWorkflow : WorkflowBase
    {
        public FlexibleWorkflow(EvaluationLEEP_APE_ControllerBase Controller, Control ctl, BindingBase Parent) :
            base(Controller, ctl, Parent)
        {
            // Subscribes to the surface-type radio buttons so the flexible panel re-evaluates its
            // visibility when the user switches the category.
            controller.RequestNotificationOnChangeWithPending<PCASEStructureTypes>(this);
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            ctl.Visible = (controller.SelectedLayerset as IHaveSurfaceCategory)?.IsFlexible ?? false;
        }
    }
    #endregion

    #region DataGridHelper Stuff
    /// <summary>
    /// Provides methods to both change a cell to read-write and set a cell
    /// to read-only.
    /// </summary>
    public abstract class PCASEGridHelper<ControllerType, FormType> : DataGridViewHelper<ControllerType, FormType> where
        ControllerType : pc07.UI.Common.pcFormControllerBase<IDataContext> where
        FormType : Form
    {
        protected class CellColor
        {
            public Color ReadOnlyColor { get; }
            public Color ReadWriteColor { get; }

            public CellColor(Color readOnly, Color readWrite)
            {
                ReadOnlyColor = readOnly;
                ReadWriteColor = readWrite;
            }
        }

        /// <summary>
        /// Per-column colour overrides keyed by column name. Columns not listed fall back to
        /// ControlLight for read-only and Window for read-write.
        /// </summary>
        private Dictionary<string, CellColor> Colors = new Dictionary<string, CellColor>();

        public PCASEGridHelper(ControllerType Controller,
            DataGridView ctl, string TooltipText, string UserVisibleErrorString,
            bool StartsEnabled, BindingBase BindingBase, Button CreateButton = null,
            Button EditButton = null, Button CopyButton = null, Button DeleteButton = null,
            Button Aux1 = null, Button Aux2 = null) :
            base(Controller, ctl, TooltipText, UserVisibleErrorString, StartsEnabled, BindingBase,
                CreateButton, EditButton, CopyButton, DeleteButton, Aux1, Aux2)
        { }

        /// <summary>
        /// Get the fore color (grayed out text) and the background color for read only and read
        /// write cell for the specified column
        /// </summary>
        protected CellColor GetColorForColumn(string columnName)
        {
            return Colors.ContainsKey(columnName) ? Colors[columnName] :
                new CellColor(SystemColors.ControlLight, SystemColors.Window);
        }

        /// <summary>
        /// Set the foure color (grayed out text) and the background color for read only and read
        /// write cell for the specified column.  Changes all cells in existing rows to reflect the
        /// new settings as well.
        /// </summary>
        protected void SetColorForColumn(string columnName, CellColor color)
        {
            Colors[columnName] = color;
            // Restyles existing rows. Each cell keeps its current read-only state, and a cell
            // shows its value unless its fore colour marks it as hidden.
            foreach (DataGridViewRow row in ctl.Rows)
                ConfigureCellStyle(columnName, row, row.Cells[columnName].ReadOnly, !CellValueIsHidden(row.Cells[columnName]));
        }

        /// <summary>
        /// Resets the foure color (grayed out text) and the background color for read-only and read
        /// write cell for the specified column back to the default colors. Changes all cells in existing
        /// rows to reflect the new settings as well.
        /// </summary>
        protected void ResetColorForColumn(string columnName)
        {
            Colors.Remove(columnName);
            // Restyles existing rows. Each cell keeps its current read-only state, and a cell
            // shows its value unless its fore colour marks it as hidden.
            foreach (DataGridViewRow row in ctl.Rows)
                ConfigureCellStyle(columnName, row, row.Cells[columnName].ReadOnly, !CellValueIsHidden(row.Cells[columnName]));
        }

        /// <summary>
        /// Returns true if the cell value is 'hidden' as configured with <see cref="SetCellValueIsHidden" /> rather
        /// than read-only.  In this case the cell is read-write, but the value is hidden until it is clicked.  This
        /// function is useful for allowing the formatting on an existing cell to be cloned and applied to the new
        /// cell without adding the text adornment of a read-only cell - the value of the text in the hidden cell is black
        /// while the value text in the read-only cell is gray.
        /// </summary>
        protected bool CellValueIsHidden(DataGridViewCell cell)
        {
            // Hidden is inferred purely from the fore colour. Any style colour other than
            // WindowText, including an unset (empty) Color, counts as hidden.
            return cell.Style.ForeColor != SystemColors.WindowText;
        }

        /// <summary>
        /// Sets the cell to either have normal-looking text, or to textdisabled or gray' looking text.
        /// </summary>
        /// <param name="defaultColor">The color to set the cellstyle's Forecolor to when hidden, should typically
        ///     be the CellColor's ReadOnlyColor</param>
        /// <param name="cellStyle">The cell style to modify</param>
        /// <param name="hideCell">True to set the text to be 'readonly-looking'.  The cell
        ///     will appear empty until you click the cell, but the cell is not read-only and the user
        ///     can enter a value if desired</param>
        private void SetCellValueIsHidden(Color defaultColor, DataGridViewCellStyle cellStyle, bool hideCell)
        {
            // With the hiding of the value in a cell, it should appear empty to the user.  However,
            // the cell isn't read-only so the user can click and provide a new value.  Cells
            // need to be checked for a change on every cell validating event, so we need to
            // be able to restore the already entered value.  And we need the value to be empty in
            // the table and when edited so that the insert and update statements don't choke on
            // no value (if we set the table value to 0 then we can't tell if the value really was
            // 0 or was edited to be empty.  This avoids a database error when trying to enter a real
            // value too, and supports both numeric and string readonly-ifying.
            if (hideCell)
            {
                cellStyle.ForeColor = defaultColor;
                // The selection fore colour differs from the hidden fore colour so the value can
                // still be read while the cell is selected.
                cellStyle.SelectionForeColor = SystemColors.Highlight;
            }
            else
            {
                cellStyle.ForeColor = SystemColors.WindowText;
            }
        }

        protected void SetCellToReadWrite(string columname, DataGridViewRow row)
        {
            try
            {
                // Passing true for showValueIfReadOnly has no effect here, because isReadOnly is
                // false, so the cell is always restyled as not hidden with WindowText text.
                ConfigureCellStyle(columname, row, false, !CellValueIsHidden(row.Cells[columname]));
            }
            catch (Exception ex)
            {
                // Styling failures are logged rather than thrown so a grid refresh is not aborted.
                controller.DataContext.LogError($"Unexpected exception in grid layers SetCellStyleToReadWrite", ex);
            }
        }

        protected void SetCellToReadonly(string columnName, DataGridViewRow row, bool setValue, bool showValue = false, bool clearErrorText = true)
        {
            try
            {
                ConfigureCellStyle(columnName, row, true, showValue);
                // The Contains check lets callers pass column names the grid does not have. The
                // style is skipped for them too.
                if (setValue && ctl.Columns.Contains(columnName))
                {
                    // Only nonzero numeric values are overwritten with 0. A non-numeric value, a
                    // null value or an existing 0 stays unchanged, which avoids redundant
                    // value-changed events.
                    double val = -1;
                    if (double.TryParse(row.Cells[columnName].Value?.ToString(), out val) && val != 0)
                        row.Cells[columnName].Value = 0;
                }
                // Clears any validation error left on a cell the user can no longer edit.
                if (clearErrorText)
                    row.Cells[columnName].ErrorText = "";
            }
            catch (Exception ex)
            {
                controller.DataContext.LogError($"Unexpected exception in grid layer SetCellStyleToReadOnly", ex);
            }
        }

        private void ConfigureCellStyle(string columnName, DataGridViewRow row, bool isReadOnly, bool showValueIfReadOnly)
        {
            // Clones the column default so the column's own style is never modified. Missing
            // columns get a fresh style that is discarded.
            var cellStyle = ctl.Columns.Contains(columnName) ? ctl.Columns[columnName].DefaultCellStyle.Clone() : new DataGridViewCellStyle();
            cellStyle.BackColor = isReadOnly ? GetColorForColumn(columnName).ReadOnlyColor : GetColorForColumn(columnName).ReadWriteColor;
            // The cell is hidden only when read-only and showValueIfReadOnly is false.
            SetCellValueIsHidden(GetColorForColumn(columnName).ReadOnlyColor, cellStyle, isReadOnly && !showValueIfReadOnly);
            if (ctl.Columns.Contains(columnName))
            {
                row.Cells[columnName].Style.ApplyStyle(cellStyle);
                // ReadOnly is set after the style so the cell's look and its editability change
                // together.
                row.Cells[columnName].ReadOnly = isReadOnly;
            }
        }
    }

    public abstract class LEEPorAPEorDCPLayersGridHelper<ControllerType, FormType> : PCASEGridHelper<ControllerType, FormType>
        where ControllerType : Evaluation_ControllerBase
        where FormType : Form
    {
        private bool _showLayerDetails;
        protected readonly Button LayerDetailsToggleButton;

        public LEEPorAPEorDCPLayersGridHelper(ControllerType controller, DataGridView ctl, string ToolTipText,
            string userVisibleErrorString, BindingBase parent, Button createButton, Button editButton,
            Button copyButton, Button deleteButton, Button moveLayerUpButton, Button moveLayerDownButton,
            Button layerDetailsToggleButton = null) :
            base(controller, ctl, ToolTipText, userVisibleErrorString, true, parent, createButton, editButton, copyButton,
                deleteButton, moveLayerUpButton, moveLayerDownButton)
        {
            // Columns are defined by the caller, so data-bound fields do not add their own
            // columns.
            ctl.AutoGenerateColumns = false;
            ctl.ShowCellToolTips = true;
            ctl.RowHeadersWidth = 30;
            ctl.AllowUserToAddRows = false;
            ctl.AllowUserToDeleteRows = false;
            ctl.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            // Disabling row resizing keeps all the text visible.
            ctl.AllowUserToResizeRows = false; //Keep all the text visible
            LayerDetailsToggleButton = layerDetailsToggleButton;
            _showLayerDetails = false;
            if (LayerDetailsToggleButton != null)
            {
                LayerDetailsToggleButton.Click += layerDetailsToggleButtonClick;
                LayerDetailsToggleButton.Text = "Show Layer Details";
            }
        }

        private void layerDetailsToggleButtonClick(object sender, EventArgs e)
        {
            // Flips the state and the button caption, then lets subclasses rebuild their columns
            // through OnShowLayerDetailsChanged.
            _showLayerDetails = !_showLayerDetails;
            LayerDetailsToggleButton.Text = _showLayerDetails ? "Hide Layer Details" : "Show Layer Details";
            OnShowLayerDetailsChanged(_showLayerDetails);
        }
        protected virtual void OnShowLayerDetailsChanged(bool newShowDetailsState) { }

        protected bool ShowLayerDetails { get { return _showLayerDetails; } }
    }

    /// <summary>
    /// Grid column names used to look up cells. They must match the Name set on each DataGridView
    /// column, or Contains checks skip the column silently.
    /// </summary>
    public class EvalGridColumnNames
    {
        public const string LAYER_TYPE_UID_COL = "UID_LayerType";
        public const string MATERIAL_TYPE_UID_COL = "UID_MaterialType";
        public const string CBR_COL = "CBR";
        public const string FROST_CONTROLLING_LAYER_COL = "FrostControllingLayer";
        public const string CONTROLLING_LAYER_COL = "ControllingLayer";
        public const string EFFECTIVE_K_COL = "EffectiveK";
        public const string FAIR_COL = "FAIR";
        public const string FASSI_COL = "FASSI";
        public const string LAYER_AGL_COL = "LayerAGL";
        public const string LAYER_PASSES_COL = "LayerPasses";
        public const string LAYER_PSEUDOTHICKNESS_COL = "LayerPseudothickness";
        public const string LAYER_EXTRA_ASPHAULT_COL = "LayerExtraAsphault";
        public const string LAYER_EXTRA_BASE_COL = "LayerExtraBase";
        public const string LAYER_EQUIV_FACTOR_COL = "LayerEquivalencyFactor";
        public const string FROST_COL = "frost_Col";
        public const string FLEX_COL = "Flex";
        public const string FROST_CODE_COL = "FrostCode";
        public const string THICKNESS_COL = "Thickness";
        public const string MODULUS_COL = "Mod";
        public const string DRYWEIGHT_COL = "DryWeight";
        public const string K_VALUE_COL = "KValue";
        public const string BACK_CALC_MODULUS_COL = "BCMod";
        public const string SEED_MODULUS_COL = "SeedMod";
        public const string MIN_MODULUS_COL = "MinMod";
        public const string MAX_MODULUS_COL = "MaxMod";
        public const string POISSON_RATIO_COL = "PoisRatio";
        public const string MOISTURE_CONTENT_COL = "MoistureContent";
        public const string SUBBASE_EQUIV_FACTOR_COL = "SubbaseEquivalencyFactor";
        public const string BASE_EQUIV_FACTOR_COL = "BaseEquivalencyFactor";
        public const string SUBGRADE_COL = "Subgrade";
        public const string BOND_COL = "Bond";
        public const string BACK_CALC_DROP_DOWN_COL = "BCDropDown";
        public const string LIMIT_COL = "Limit";
        public const string MODULUS_HIT_LIMIT_COL = "ModulusHitLimit";
        public const string SURFACE_COL = "Surface";
        public const string ANALYSIS_DROPDOWN_COL = "AnalDropDown";
        public const string LAYER_MINTHICKNESS_COL = "LayerMinThickness";
        public const string LAYER_EQUIVALENTPCCTHICKNESS_COL = "EquivalentPCCThickness";
        public const string LAYER_WEIGHTEDPCCFLEXSTRENGTH_COL = "WeightedAveragePCCFlexStrength";
        public const string ACNPCNRATING_COL = "ACNPCNRating";
        public const string EVALUATIONLOAD_COL = "EvaluationLoad";
        public const string EVALUATIONPASSES_COL = "EvaluationPasses";
        public const string AGL_COL = "AGL";
        public const string ALLOWABLEPASSES_COL = "AllowablePasses";
        public const string ACN_COL = "ACN";
        public const string PCN_COL = "PCN";
        public const string PCNSTRING_COL = "PCNString";
        public const string ACNPCN_COL = "ACNPCN";
        public const string MISSIONACNPCN_COL = "MissionACNPCN";
        public const string MISSIONACNPCNRATING_COL = "MissionACNPCNRating";
        public const string AC_OVERLAY_COL = "AC_Overlay";
        public const string PCC_UNBONDED_OVERLAY_COL = "PCC_Unbonded_Overlay";
        public const string PCC_PARTIALLY_BONDED_OVERLAY_COL = "PCC_Partially_Bonded_Overlay";
        public const string PCC_FULLY_BONDED_OVERLAY_COL = "PCC_Fully_Bonded_Overlay";
        //Overlay Config
        public const string TYPE_COL = "type";
    }
    #endregion DataGridHelper Stuff

}
