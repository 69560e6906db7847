/*
 * Base class for the layer grids of design-evaluation forms. It shows the controller's selected
 * layerset as grid rows, sets up the layer-type and material combo columns, and writes unit text
 * into the headers. When cells are formatted it blanks or relabels them based on each row's layer,
 * and it decides which create, edit, delete and move buttons are enabled. Data flows from
 * controller.SelectedLayerset through LoadLayerClassRowItems into a BindingList bound to the grid;
 * OnDataBindingComplete then fills each row's droplists and read-only state. Every change goes
 * through the controller or layerset first, then a save where one is made, then ReLoadLayers, and,
 * for create and OnDeleteClick, validation and notification.
 */
using pc07;
using obvoVan;
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace peldeNia
{
    public abstract class DesignEvaluationSharedLayersGrid<ControllerType, RowObjectType, FormType> : LEEPorAPEorDCPLayersGridHelper<ControllerType, FormType>
        where ControllerType : EvaluationWithLayerset_ControllerBase
        where FormType : Form
    {
        /// <summary>
        /// Kept alongside the base class copy; the constructor assigns it from the same parent
        /// argument passed to the base.
        /// </summary>
        protected BindingBase _parent;

        /// <summary>
        /// Derived grids check cell contents here. It runs when the binding list resets and again
        /// after a layer is created or deleted through OnCreateClickAsync or OnDeleteClick.
        /// </summary>
        protected abstract void ValidateCellValues();

        public LayerTypes.TypeIDs  firstLayerType = LayerTypes.TypeIDs.UNKNOWN;

        /// <summary>
        /// The optional details-toggle button defaults to null; every other button is passed
        /// straight to the base helper.
        /// </summary>
        public DesignEvaluationSharedLayersGrid(ControllerType controller, DataGridView ctl, string toolTipText, string userVisibleErrorString, BindingBase parent, Button createLayerButton, Button editLayerButton, Button copyLayerButton, Button deleteLayerButton, Button moveLayerUpButton, Button moveLayerDownButton, Button layerDetailsToggleButton = null)
            : base(controller, ctl, toolTipText, userVisibleErrorString, parent, createLayerButton, editLayerButton, copyLayerButton, deleteLayerButton, moveLayerUpButton, moveLayerDownButton, layerDetailsToggleButton)
        {
            _parent = parent;
            // Subscribing here means checkbox edits are committed as soon as they are toggled (see
            // Ctl_CurrentCellDirtyStateChanged), for the lifetime of the grid.
            ctl.CurrentCellDirtyStateChanged += this.Ctl_CurrentCellDirtyStateChanged; 
        }



        /// <summary>
        /// Returns the layer behind the current row, or null when there is no current row or its
        /// bound item is not an ILayer. Every Allow* check and click handler below starts from
        /// this.
        /// </summary>
        protected ILayer CurrentLayer
        {
            get
            {
                if (ctl.CurrentRow != null)
                {
                    return ctl.CurrentRow.DataBoundItem as ILayer;
                }

                return null;
            }
        }

        /// <summary>
        /// Fills a layer-type combo column with one ListItem per entry of LayerTypes.List(), keyed
        /// by UniqueID and showing Description. Items are cleared first so repeated calls do not
        /// duplicate entries.
        /// </summary>
        protected void AddLayerTypesListValues(DataGridViewComboBoxColumn layer_Col)
        {
            layer_Col.Items.Clear();

            foreach (LayerType layerType in LayerTypes.List())
            {
                layer_Col.Items.Add(new ListItem(layerType.UniqueID, layerType.Description, ""));
            }

            // With DisplayStyle Nothing and ReadOnly set, the column shows the type's text but
            // offers no dropdown, so a layer's type cannot be changed in the grid.
            layer_Col.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing;
            layer_Col.ReadOnly = true;

            layer_Col.ValueMember   = "UniqueID";
            layer_Col.DisplayMember = "Name";
        }


        /// <summary>
        /// Binds a Bond combo column to the shared bond table. A null column or one that is not a
        /// combo column fails the pattern test and is left alone, so callers may pass a column that
        /// might not exist.
        /// </summary>
        protected void AddBondListValues(DataGridViewColumn column)
        {
            if (column is DataGridViewComboBoxColumn bondColumn)
            {
                bondColumn.Items.Clear();
                bondColumn.DataSource = EMBondTypes.BondTable;
                bondColumn.ValueMember = EMBondTypes.ValueMember;
                bondColumn.DisplayMember = EMBondTypes.DisplayMember;
            }
        }


        /// <summary>
        /// Rebuilds the grid's columns from scratch with just the layer-type and material-type
        /// combos. The material column gets no items here; each row's choices are loaded per cell
        /// by SetMaterialTypeDroplists after binding.
        /// </summary>
        protected void AddLayerAndMaterialColumns()
        {
            try
            {
                ctl.DataSource = null;
            }
            catch (Exception)
            {
                /* not binding a data source the first time */
            }

            // Clearing removes columns left from an earlier call, so the method can run more than
            // once without duplicating them.
            ctl.Columns.Clear();

            DataGridViewComboBoxColumn layer_Col = new DataGridViewComboBoxColumn
            {
                Name = "UID_LayerType",
                DataPropertyName = "UID_LayerType",
                HeaderText = "Layer Type",
                ReadOnly = true,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                ToolTipText = "The Layer's Type",
            };

            
            AddLayerTypesListValues(layer_Col);

            ctl.Columns.Add(layer_Col);

            DataGridViewComboBoxColumn material_Col = new DataGridViewComboBoxColumn
            {
                Name = "UID_MaterialType",
                DataPropertyName = "UID_MaterialType",
                HeaderText = "Material Type",
                ReadOnly = false,
                AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells,
                SortMode = DataGridViewColumnSortMode.NotSortable,
                ToolTipText = "The Layer's Material Type"
            };

            // Unlike the layer-type column, material stays editable and shows a dropdown button,
            // because the material is the value users choose per layer.
            material_Col.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton;
            material_Col.ValueMember = "UniqueID";
            material_Col.DisplayMember = "Name";
            
            material_Col.FlatStyle = FlatStyle.Flat;

            ctl.Columns.Add(material_Col);
        }

        /// <summary>
        /// Runs after each binding change and brings the per-row state back in line with the newly
        /// bound data.
        /// </summary>
        protected override void OnDataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            base.OnDataBindingComplete(sender, e);

            // Any list change except an in-place item edit (for example a reset or an added row)
            // can produce cells without their per-row choices, so the droplists are rebuilt. Plain
            // value edits skip this work.
            if (e.ListChangedType != ListChangedType.ItemChanged)
            {
                SetMaterialTypeDroplists();
                SetFrostCodeDroplists();
            }


            // Full validation runs only on a reset, which is what a new DataSource assignment in
            // LoadLayerClassRowItems produces.
            if (e.ListChangedType == ListChangedType.Reset)
            {
                ValidateCellValues();
            }


            // Each row's read-only flag follows controller.AllowChanges. Only rows whose flag
            // differs are written, so rows already in the right state are not touched.
            bool userCannotChangeAny = !controller.AllowChanges;

            foreach (DataGridViewRow row in ctl.Rows)
            {
                if (row.ReadOnly != userCannotChangeAny)
                {
                    row.ReadOnly = userCannotChangeAny;
                }
            }

        }

        /// <summary>
        /// For boolean columns the edit is ended right away, so a checkbox click reaches the bound
        /// layer without the user leaving the cell. Other column types keep the normal
        /// commit-on-leave behaviour.
        /// </summary>
        private void Ctl_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (ctl == null) { return; }
            if (ctl.CurrentCell.OwningColumn.ValueType == typeof(bool))
            {
                ctl.EndEdit();
            }
        }


        /// <summary>
        /// Changes only what is displayed, never the bound values. Each branch sets
        /// FormattingApplied so the grid shows the replacement text as given.
        /// </summary>
        protected override void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (ctl == null) { return; }

            base.OnCellFormatting(sender, e);

            DataGridViewCell cell = ctl[e.ColumnIndex, e.RowIndex];
            DataGridViewColumn column = ctl.Columns[e.ColumnIndex];


            //special coloring
            if (ctl.Columns.Contains("Flex") && ctl.Columns["Flex"].Index == e.ColumnIndex)
            {
                ILayer layer = cell.OwningRow.DataBoundItem as ILayer;

                if (layer != null)
                {
                    LayerTypes.TypeIDs layer_type = layer.LayerTypeID;
                    MaterialTypes.TypeIDs material_type = layer.MaterialTypeID;

                    // A layerset that does not implement IHaveSurfaceCategory, or a null one, is
                    // treated as not rigid.
                    bool isRigid = (controller.SelectedLayerset as IHaveSurfaceCategory)?.IsRigid ?? false;

                    if (!(isRigid && (material_type == MaterialTypes.TypeIDs.PCC)))
                    {
                        e.Value = "";
                        e.FormattingApplied = true;
                    }
                }
            }


            // The presence of a BCDropDown column marks a backcalculation grid. Only then are the
            // modulus and limit cells relabelled by backcalculation mode.
            if (ctl.Columns.Contains("BCDropDown"))
            {
                string column_name = cell.OwningColumn.Name;

                if ((column_name == "SeedMod") || (column_name == "MinMod") || (column_name == "MaxMod"))
                {
                    IAmALEEP_Layer AmALEEP_Layer = cell.OwningRow.DataBoundItem as IAmALEEP_Layer;

                    if (AmALEEP_Layer != null)
                    {
                        // In TempPerDrop and EN1 modes the seed modulus cell reads "per basin"
                        // instead of a number.
                        if ((AmALEEP_Layer.BackCalcMode == "TempPerDrop") && (column_name == "SeedMod"))
                        {
                            e.Value = "per basin";
                            e.FormattingApplied = true;
                        }


                        // In TempAvg mode a seed modulus of exactly 0 is shown as "needs data" so
                        // the missing input stands out; any non-zero value displays normally.
                        if ((AmALEEP_Layer.BackCalcMode == "TempAvg") && (column_name == "SeedMod") && (AmALEEP_Layer.SeedModulus == 0))
                        {
                            e.Value = "needs data";
                            e.FormattingApplied = true;
                        }


                        if ((AmALEEP_Layer.BackCalcMode == "EN1") && (column_name == "SeedMod"))
                        {
                            e.Value = "per basin";
                            e.FormattingApplied = true;
                        }


                        // Min and max modulus are blanked in these four modes. In any other mode
                        // they display their bound values.
                        if (((AmALEEP_Layer.BackCalcMode == "TempAvg") ||
                                (AmALEEP_Layer.BackCalcMode == "TempPerDrop") ||
                                (AmALEEP_Layer.BackCalcMode == "EN1") ||
                                (AmALEEP_Layer.BackCalcMode == "Manual")) && ((column_name == "MinMod") || (column_name == "MaxMod")))
                        {
                            e.Value = "";
                            e.FormattingApplied = true;
                        }
                    }
                }
                else if (column_name == "ModulusHitLimit")
                {
                    IAmALEEP_Layer EnglishLayer = cell.OwningRow.DataBoundItem as IAmALEEP_Layer;


                    // The hit-limit cell is blank for TempAvg, TempPerDrop and Manual, and for any
                    // mode when Limit is false. So with Limit true it shows in EN1 mode or any
                    // mode not listed.
                    if ((EnglishLayer != null) && ((EnglishLayer.BackCalcMode == "TempAvg") || (EnglishLayer.BackCalcMode == "TempPerDrop") || (EnglishLayer.BackCalcMode == "Manual") || !EnglishLayer.Limit))
                    {
                        e.Value = "";
                        e.FormattingApplied = true;
                    }
                }
            }


            // A read-only thickness that is missing, zero or negative shows as blank. Because of
            // the as-cast, a value that is not a double also counts as missing.
            if (column.Name == "Thickness" && cell.ReadOnly)
            {
                double? t = cell.Value as double?;

                if (!t.HasValue || t <= 0)
                {
                    e.Value = "";
                    e.FormattingApplied = true;
                }
            }

            // The bond cell is blanked for the row equal to the last entry of OrderedLayers; every
            // other layer shows its bond.
            if (column.Name == "Bond")
            {
                ILayer layer = cell.OwningRow.DataBoundItem as ILayer;
                if (layer != null)
                {
                    ILayerSet layerSet = controller.SelectedLayerset;
                    ILayer firstLayer = layerSet?.OrderedLayers.LastOrDefault();

                    if (layer == firstLayer)
                    {
                        e.Value = "";
                        e.FormattingApplied = true;
                    }
                }
            }
        }

        /// <summary>
        /// Builds a fresh BindingList from the selected layerset's ordered layers and binds it.
        /// With no layerset, an empty list is bound, which clears the rows.
        /// </summary>
        protected void LoadLayerClassRowItems()
        {
            BindingList<RowObjectType> layers = new BindingList<RowObjectType>();

            if (controller.SelectedLayerset != null)
            {
                foreach (ILayer layer in controller.SelectedLayerset.OrderedLayers)
                {
                    // The cast goes through object, so each layer must actually be a RowObjectType
                    // at runtime; otherwise it throws InvalidCastException.
                    RowObjectType item = (RowObjectType)(object)layer;

                    layers.Add(item);
                }
                // Called once the rows are collected and before the new list is bound to the grid.
                controller.SelectedLayerset.LimitUserActions();
            }

            // Assigning a new source triggers a Reset binding, so OnDataBindingComplete rebuilds
            // the droplists and calls ValidateCellValues.
            ctl.DataSource = layers;
        }

        protected virtual void SetRigidFlex()
        {
            /* default does nothing, derived classes may implement */
        }

        /// <summary>
        /// Sets fixed widths and frozen columns for APE and LEEP grids. UID_LayerType,
        /// UID_MaterialType, FrostCode and Thickness must exist, because indexing a missing name
        /// yields null. Optional columns are sized only when present.
        /// </summary>
        protected void GridInitializationAPEandLEEP()
        {
            //adjust headers
            ctl.ColumnHeadersDefaultCellStyle.Font = new Font("Tahoma", 7, FontStyle.Regular);
            //adjust column formatting
            ctl.Columns["UID_LayerType"].Width = 140;
            // The layer type, material and thickness columns stay in view while the rest scroll
            // horizontally.
            ctl.Columns["UID_LayerType"].Frozen = true;
            ctl.Columns["UID_LayerType"].ReadOnly = true;
            ctl.Columns["UID_MaterialType"].Width = 140;
            ctl.Columns["UID_MaterialType"].Frozen = true;
            ctl.Columns["FrostCode"].Width = 70;
            ctl.Columns["Thickness"].Width = 70;
            ctl.Columns["Thickness"].Frozen = true;
            if (ctl.Columns.Contains("Mod"))
            {
                ctl.Columns["Mod"].Width = 90;
            }

            if (ctl.Columns.Contains("FASSI"))
            {
                ctl.Columns["FASSI"].Width = 70;
            }

            if (ctl.Columns.Contains("FAIR"))
            {
                ctl.Columns["FAIR"].Width = 70;
            }

            if (ctl.Columns.Contains("MoistureContent"))
            {
                ctl.Columns["MoistureContent"].Width = 70;
            }

            if (ctl.Columns.Contains("DryWeight"))
            {
                ctl.Columns["DryWeight"].Width = 70;
            }

            if (ctl.Columns.Contains("BaseEquivalencyFactor"))
            {
                ctl.Columns["BaseEquivalencyFactor"].Width = 70;
            }

            if (ctl.Columns.Contains("SubbaseEquivalencyFactor"))
            {
                ctl.Columns["SubbaseEquivalencyFactor"].Width = 70;
            }

            if (ctl.Columns.Contains("LayerAGL"))
            {
                ctl.Columns["LayerAGL"].Width = 70;
            }

            if (ctl.Columns.Contains("LayerPasses"))
            {
                ctl.Columns["LayerPasses"].Width = 70;
            }

            if (ctl.Columns.Contains("LayerMinThickness"))
            {
                ctl.Columns["LayerMinThickness"].Width = 70;
            }

            if (ctl.Columns.Contains("LayerPseudothickness"))
            {
                ctl.Columns["LayerPseudothickness"].Width = 90;
            }

            if (ctl.Columns.Contains("LayerExtraAsphault"))
            {
                ctl.Columns["LayerExtraAsphault"].Width = 70;
            }

            if (ctl.Columns.Contains("LayerExtraBase"))
            {
                ctl.Columns["LayerExtraBase"].Width = 70;
            }

            if (ctl.Columns.Contains("LayerEquivalencyFactor"))
            {
                ctl.Columns["LayerEquivalencyFactor"].Width = 70;
            }
            // UID_LayerType must be a combo column or this cast throws; Bond may be absent or
            // another column type, since AddBondListValues checks for that.
            AddLayerTypesListValues((DataGridViewComboBoxColumn)ctl.Columns["UID_LayerType"]);
            AddBondListValues(ctl.Columns["Bond"]);
        }

        /// <summary>
        /// Writes the current unit text into headers and picks number formats by unit system.
        /// Thickness uses N2 in English units and N0 in metric; Flex uses the reverse. Thickness,
        /// Flex and DryWeight must exist; Mod is optional.
        /// </summary>
        protected void ChangeHeadersUnits()
        {
            ctl.Columns["Thickness"].HeaderText = "Thickness (" + controller.DataContext.UnitsText.Thickness + ")";
            ctl.Columns["Thickness"].DefaultCellStyle.Format = controller.DataContext.EnglishUnitsSelected ? "N2" : "N0";
            ctl.Columns["Flex"].HeaderText = "Flex Strength (" + controller.DataContext.UnitsText.Modulus + ")";
            ctl.Columns["Flex"].DefaultCellStyle.Format = controller.DataContext.EnglishUnitsSelected ? "N0" : "N2";
            if (ctl.Columns.Contains("Mod"))
            {
                ctl.Columns["Mod"].HeaderText = "Modulus (" + controller.DataContext.UnitsText.Modulus + ")";
            }

            ctl.Columns["DryWeight"].HeaderText = "Dry Weight (" + controller.DataContext.UnitsText.DryWeight + ")";
        }

        /// <summary>
        /// Builds the header as prefix, space, and units in parentheses. The cell format changes
        /// only when both formats are non-empty, so calls without formats keep whatever format the
        /// column already had. The named column must exist.
        /// </summary>
        private void setColumnHeaderAndFormat(string columnName, string headerPrefix, string headerUnits, string englishFormat = "", string metricFormat = "")
        {
            DataGridViewColumn column = ctl.Columns[columnName];

            column.HeaderText = headerPrefix + " (" + headerUnits + ")";

            if (!string.IsNullOrEmpty(englishFormat) && !string.IsNullOrEmpty(metricFormat))
            {
                column.DefaultCellStyle.Format = controller.DataContext.EnglishUnitsSelected ? englishFormat : metricFormat;
            }
        }

        /// <summary>
        /// Each APE column gets its header from the matching unit text. Thickness-type columns take
        /// N2 for English and N0 for metric, and the flex-strength column the reverse; the k-value
        /// and load columns keep their existing formats.
        /// </summary>
        protected void ChangeHeadersAPEUnits()
        {
            string kValueUnits = controller.DataContext.UnitsText.KValue;
            string loadUnits = controller.DataContext.UnitsText.Load;
            string thicknessUnits = controller.DataContext.UnitsText.Thickness;
            string modulusUnits = controller.DataContext.UnitsText.Modulus;

            setColumnHeaderAndFormat("KValue", "        k-Value", kValueUnits);
            setColumnHeaderAndFormat("EffectiveK", "Effective-k", kValueUnits);
            setColumnHeaderAndFormat("FAIR", "FAIR", kValueUnits);
            setColumnHeaderAndFormat("LayerAGL", "Allowable Gross Load", loadUnits);
            setColumnHeaderAndFormat("LayerPseudothickness", "Pseudothickness", thicknessUnits, "N2", "N0");
            setColumnHeaderAndFormat("LayerMinThickness", "Minimum Thickness", thicknessUnits, "N2", "N0");
            setColumnHeaderAndFormat("LayerExtraAsphault", "Extra Asphalt", thicknessUnits, "N2", "N0");
            setColumnHeaderAndFormat("LayerExtraBase", "Extra Base", thicknessUnits, "N2", "N0");
            setColumnHeaderAndFormat("EquivalentPCCThickness", "Equivalent PCC Thickness", thicknessUnits, "N2", "N0");
            setColumnHeaderAndFormat("WeightedAveragePCCFlexStrength", "Weighted PCC Flex Strength", modulusUnits, "N0", "N2");
        }

        /// <summary>
        /// The four backcalculation modulus headers all use the modulus unit text and keep their
        /// existing formats; all four columns must exist.
        /// </summary>
        protected void ChangeHeadersBackCalcUnits()
        {
            ctl.Columns["BCMod"].HeaderText = "Backcalculated Modulus (" + controller.DataContext.UnitsText.Modulus + ")";
            ctl.Columns["SeedMod"].HeaderText = "Seed Modulus (" + controller.DataContext.UnitsText.Modulus + ")";
            ctl.Columns["MinMod"].HeaderText = "Min Modulus (" + controller.DataContext.UnitsText.Modulus + ")";
            ctl.Columns["MaxMod"].HeaderText = "Max Modulus (" + controller.DataContext.UnitsText.Modulus + ")";
        }

        /// <summary>
        /// Highlights with SystemColors.Info whichever of k and effective-k governs, for non-PCC,
        /// non-AC and non-HQSTAB layers whose KValue is not negative and for which
        /// OnEffectiveKRelevant is true. It does nothing if either column is missing.
        /// </summary>
        protected void AdjustColorForEffectiveK(string kColumnName, string effectiveKColumnName)
        {
            if (!ctl.Columns.Contains(kColumnName) || !ctl.Columns.Contains(effectiveKColumnName)) { return; }
            foreach (DataGridViewRow gridRow in ctl.Rows)
            {
                ILayer ll = gridRow.DataBoundItem as ILayer;
                MaterialTypes.TypeIDs material_type = ll.MaterialTypeID;
                LayerTypes.TypeIDs layer_type = ll.LayerTypeID;
                // New style objects are created for each row, so no style instance is shared
                // between cells.
                DataGridViewCellStyle infoColorStyle = new DataGridViewCellStyle();
                DataGridViewCellStyle lightGrayColorStyle = new DataGridViewCellStyle();
                DataGridViewCellStyle whiteColorStyle = new DataGridViewCellStyle();
                infoColorStyle.BackColor = SystemColors.Info;
                lightGrayColorStyle.BackColor = SystemColors.ControlLight;
                whiteColorStyle.BackColor = SystemColors.Window;
                if (!LayerTypes.IsPCC(layer_type) && (layer_type != LayerTypes.TypeIDs.ACOV) && (layer_type != LayerTypes.TypeIDs.AC) && (layer_type != LayerTypes.TypeIDs.HQSTAB) && ll.KValue >= 0 && OnEffectiveKRelevant(ll))
                {
                    if ((Convert.ToDouble(gridRow.Cells[kColumnName].Value) < Convert.ToDouble(gridRow.Cells[effectiveKColumnName].Value)) && Convert.ToDouble(gridRow.Cells[kColumnName].Value) > 0)
                    {
                        gridRow.Cells[kColumnName].Style = infoColorStyle;
                        gridRow.Cells[effectiveKColumnName].Style = lightGrayColorStyle;
                        return;
                    }
                    else
                    {
                        gridRow.Cells[effectiveKColumnName].Style = infoColorStyle;
                        gridRow.Cells[kColumnName].Style = whiteColorStyle;
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Hook for derived grids to leave out layers where effective-k does not apply; the default
        /// treats every layer as relevant.
        /// </summary>
        protected virtual bool OnEffectiveKRelevant(ILayer layer)
        {
            return true;
        }

        /// <summary>
        /// Maps a layer-type database UID to its modulus calculation options. AC and ACOV share one
        /// list, PCC and PCCBS share another, and HQSTAB reuses the STAB list. Unmatched types get
        /// the default list, and each call returns a new list that callers may modify.
        /// </summary>
        public List<ListItem> GetAnalysisOptionValues(string layerType)
        {
            List<ListItem> analysisoptions = new List<ListItem>();

            switch (LayerTypes.DBUID2Id(layerType))
            {
                case LayerTypes.TypeIDs.AC:
                case LayerTypes.TypeIDs.ACOV:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.ACModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.PCC:
                case LayerTypes.TypeIDs.PCCBS:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.PCCModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.BASE:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.BaseModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.SBASE:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.SBaseModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.STAB:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.StabModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.HQSTAB:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.StabModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.SUBG:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.SubgModulusCalculationTypes);
                    break;
                case LayerTypes.TypeIDs.CSUBG:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.CSubgModulusCalculationTypes);
                    break;
                default:
                    analysisoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.DefaultModulusCalculationTypes);
                    break;
            }


            return analysisoptions;
        }

        /// <summary>
        /// When isAsphalt is true, the asphalt backcalculation list is returned whatever the layer
        /// type. Otherwise the lists match GetAnalysisOptionValues, except that AC and ACOV have no
        /// case here and so fall to the default list.
        /// </summary>
        public List<ListItem> GetBackcalcOptionValues(string layerType, bool isAsphalt)
        {
            List<ListItem> backCalcoptions = new List<ListItem>();

            LayerTypes.TypeIDs ltype = LayerTypes.DBUID2Id(layerType);
            if (isAsphalt)
                return pcStaticLibrary.Types.ModulusCalculationTypes.ACModulusBackcalculationTypes.ToList();             

            switch (ltype)
                {
                    case LayerTypes.TypeIDs.PCC:
                    case LayerTypes.TypeIDs.PCCBS:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.PCCModulusCalculationTypes);
                        break;
                    case LayerTypes.TypeIDs.BASE:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.BaseModulusCalculationTypes);
                        break;
                    case LayerTypes.TypeIDs.SBASE:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.SBaseModulusCalculationTypes);
                        break;
                    case LayerTypes.TypeIDs.STAB:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.StabModulusCalculationTypes);
                        break;
                    case LayerTypes.TypeIDs.HQSTAB:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.StabModulusCalculationTypes);
                        break;
                    case LayerTypes.TypeIDs.SUBG:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.SubgModulusCalculationTypes);
                        break;
                case LayerTypes.TypeIDs.CSUBG:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.CSubgModulusCalculationTypes);
                    break;
                default:
                    backCalcoptions.AddRange(pcStaticLibrary.Types.ModulusCalculationTypes.DefaultModulusCalculationTypes);
                        break;
                }

            return backCalcoptions;
        }

        /// <summary>
        /// Gives each row's material combo cell only the materials valid for that row's layer type,
        /// because valid materials differ from row to row. Rows whose bound item is not an ILayer
        /// are skipped.
        /// </summary>
        private void SetMaterialTypeDroplists()
        {
            if (ctl == null) { return; }

            foreach (DataGridViewRow row in ctl.Rows)
            {
                ILayer ll = row.DataBoundItem as ILayer;

                if (ll != null)
                {

                    // The layer's type ID is turned into its database UID and back into a
                    // LayerType so that its TypeID can be passed to controller.MaterialTypes.
                    // Items show Description and store UniqueID.
                    LayerType layer_type = LayerTypes.Item(LayerTypes.Id2DBUID(ll.LayerTypeID));
                    DataGridViewComboBoxCell materialCell = (DataGridViewComboBoxCell)row.Cells["UID_MaterialType"];
                    BindingBase.LoadDataGridViewComboBoxCell<IMaterialType>("Description", "UniqueID", (DataGridViewComboBoxCell)row.Cells["UID_MaterialType"], controller.MaterialTypes(layer_type.TypeID));

                    materialCell.FlatStyle = FlatStyle.Flat;
                    
                }
            }
        }

        /// <summary>
        /// Frost code choices also depend on each layer, so every row's combo is loaded by the
        /// controller. It does nothing without a layerset, when the analysis does not consider
        /// frost, or when the grid has no FrostCode column.
        /// </summary>
        protected void SetFrostCodeDroplists()
        {
            if (ctl == null) { return; }
            if (controller.SelectedLayerset == null || !controller.SelectedLayerset.FDR.AnalysisShouldConsiderFrost) { return; } // intentionally not checking IsAnalyzed
            if (!ctl.Columns.Contains("FrostCode")) { return; }

            foreach (DataGridViewRow gridRow in ctl.Rows)
            {
                ILayer ll = gridRow.DataBoundItem as ILayer;

                if (ll != null)
                {
                    DataGridViewComboBoxCell frostCodeComboBox = (DataGridViewComboBoxCell)gridRow.Cells["FrostCode"];

                    controller.LoadFrostCodesForLayer(frostCodeComboBox, ll);

                }
            }
        }

        /// <summary>
        /// Creating is allowed only with a selected layerset, the base check, project changes
        /// enabled, and fewer than 20 rows.
        /// </summary>
        protected override bool AllowCreate()
        {
            return controller.SelectedLayerset != null &&
                   base.AllowCreate() &&
                   controller.AllowProjectChanges &&
                   ctl.Rows.Count < 20;
        }

        /// <summary>
        /// Awaiting an already completed task means the rest of this method runs synchronously on
        /// the caller's thread.
        /// </summary>
        protected override async Task OnCreateClickAsync()
        {
            await Task.CompletedTask;
            // The 20-layer cap is checked again against the layerset itself, since it may differ
            // from the grid's row count.
            if (controller.SelectedLayerset.OrderedLayers.Count() < 20)
            {
                AddLayerForm addForm = new AddLayerForm(controller);

                addForm.Start();
                if (addForm.OkSelected)
                {
                    // After the add, the order is: flag changes, save, rebind so the new row
                    // appears, validate, then notify listeners. If the dialog is cancelled,
                    // nothing changes.
                    controller.SelectedLayerset.AddNewLayer(addForm.UID_LayerType, addForm.UID_MaterialType, controller.IsDesign); 
                    controller.ChangesExist = true;
                    controller.Save();
                    ReLoadLayers(); 
                    ValidateCellValues();
                    ValidateItem();
                    NotifyInterestedParties();
                }
            }
            else
            {
                MessageBox.Show("Only a maximum of 20 layers can be added", "Add Layer", MessageBoxButtons.OK);
                // Nothing was added, so any earlier unsaved change stays flagged.
            }
        }


        


        /// <summary>
        /// Edit needs a current layer whose SYS_AllowTypeChange is set and project changes to be
        /// allowed; otherwise it returns false.
        /// </summary>
        protected override bool AllowEdit()
        {
            ILayer layer = CurrentLayer;

            bool retval = false;
            if (layer != null && layer.SYS_AllowTypeChange)
            {
                retval = controller.AllowProjectChanges && layer.SYS_AllowTypeChange;
            }

            return retval;
        }

        /// <summary>
        /// Delete follows the same pattern using SYS_AllowDelete.
        /// </summary>
        protected override bool AllowDelete()
        {
            ILayer layer = CurrentLayer;

            bool retval = false;
            if (layer != null && layer.SYS_AllowDelete)
            {
                retval = controller.AllowProjectChanges && layer.SYS_AllowDelete;
            }

            return retval;
        }

        /// <summary>
        /// Aux1 is move-up. It also needs a selected layerset and at least one selected row.
        /// </summary>
        protected override bool AllowAux1()
        {
            ILayer the_layer = CurrentLayer;

            bool retval = false;
            if (the_layer != null && the_layer.SYS_AllowMoveUp)
            {
                retval = controller.SelectedLayerset != null &&
                        controller.AllowProjectChanges &&
                        the_layer.SYS_AllowMoveUp &&
                        ctl.SelectedRows.Count > 0;
            }


            return retval;
        }

        /// <summary>
        /// Aux2 is move-down, with the same conditions built on SYS_AllowMoveDown.
        /// </summary>
        protected override bool AllowAux2()
        {
            ILayer the_layer = CurrentLayer;

            bool retval = false;
            if (the_layer != null && the_layer.SYS_AllowMoveDown)
            {
                retval =
                    controller.SelectedLayerset != null &&
                    controller.AllowProjectChanges &&
                    the_layer.SYS_AllowMoveDown &&
                    ctl.SelectedRows.Count > 0;
            }


            return retval;
        }



        /// <summary>
        /// The controller moves the layer, then the hook runs while the grid still shows the old
        /// order, then the rows are rebuilt in the new order. No save is made here.
        /// </summary>
        protected override void OnAux1_Click()
        {
            ILayer the_layer = CurrentLayer;

            if (the_layer != null && the_layer.SYS_AllowMoveUp)
            {
                if (controller.SelectedLayerset != null)
                {
                    controller.MoveLayerUp(the_layer);

                    OnAfterLayerMoveUp(the_layer);

                    ReLoadLayers();
                }
            }
        }

        /// <summary>
        /// Hook for derived grids to act on the moved layer before the grid is rebound.
        /// </summary>
        protected virtual void OnAfterLayerMoveUp(ILayer movedLayer)
        {
            /* do nothing */
        }

        /// <summary>
        /// Mirrors OnAux1_Click, moving the layer down with its own hook.
        /// </summary>
        protected override void OnAux2_Click()
        {
            ILayer the_layer = CurrentLayer;

            if (the_layer != null && the_layer.SYS_AllowMoveDown)
            {
                if (controller.SelectedLayerset != null)
                {
                    controller.MoveLayerDown(the_layer);

                    OnAfterLayerMoveDown(the_layer);

                    ReLoadLayers();
                }
            }
        }

        protected virtual void OnAfterLayerMoveDown(ILayer movedLayer)
        {
            /* do nothing */
        }

        /// <summary>
        /// Returns the live ordered layers of the selected layerset, which must not be null.
        /// </summary>
        public virtual IEnumerable<ILayer> GetLayers()
        {
            return controller.SelectedLayerset.OrderedLayers;
        }

        /// <summary>
        /// Deletes the current layer unless it is the only subgrade layer. Example: with AC, BASE
        /// and SUBG, deleting SUBG is refused, but with two subgrade layers either can go.
        /// </summary>
        protected override void OnDeleteClick()
        {
            ILayer the_layer = CurrentLayer;

            if (the_layer == null)
            {
                return;
            }

            // The controller's busy cursor stays up until the using block ends, including on the
            // early refusal return.
            using (controller.BusyMouse(Form))
            {
                _ = the_layer.LayerNumber;
                _ = the_layer.LayerTypeID;
                int subgradeCount = 0;
                foreach (ILayer layer in controller.SelectedLayerset.OrderedLayers)
                {
                    if (layer.LayerType.Category.IsSubgrade)
                    {
                        subgradeCount++;
                    }
                }


                if (the_layer.LayerType.Category.IsSubgrade && subgradeCount == 1)
                {
                    MessageBox.Show("You cannot delete the last layer", "Delete", MessageBoxButtons.OK);
                    return;
                }

                // The grid is unbound before the layer is removed and bound again by ReLoadLayers.
                // Then the same save, validate and notify sequence as create runs.
                ctl.DataSource = null;
                controller.SelectedLayerset.DeleteLayer(the_layer);
                controller.ChangesExist = true;
                controller.Save();
                ReLoadLayers(); 
                ValidateCellValues();
                ValidateItem();
                NotifyInterestedParties();
            }
        }

        /// <summary>
        /// Design-grid delete. It needs SYS_AllowDelete, casts the layerset to IDesignLayerset, and
        /// has no subgrade check or validation. Rows are reloaded even when there is no selected
        /// layerset.
        /// </summary>
        protected void OnDeleteClickDesign()
        {
            ILayer the_layer = CurrentLayer;

            if (the_layer != null && the_layer.SYS_AllowDelete)
            {
                if (controller.SelectedLayerset != null)
                {
                    ctl.DataSource = null;

                    ((IDesignLayerset)controller.SelectedLayerset).DeleteLayer(the_layer);

                    controller.ChangesExist = true;
                    controller.Save();
                }

                ReLoadLayers();
            }
        }

        /// <summary>
        /// Rebinding hook used after every create, move and delete. Derived grids may override it
        /// to reload extra state, and the default just rebinds the rows.
        /// </summary>
        protected virtual void ReLoadLayers()
        {
            LoadLayerClassRowItems();
        }
    }
}
