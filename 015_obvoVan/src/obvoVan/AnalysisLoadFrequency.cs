/*
 * Lets the user pick the analysis load frequency of the current FDR record through a combo box,
 * which is shown and enabled only when a record exists and its surface category is known. On a
 * change notification it reloads the choices from the data context. If NeedsRecalc is set, it next
 * derives the frequency from the record's use, then selects whatever frequency the record holds.
 * Choosing an item writes its UniqueID back to the record.
 */
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using System.Windows.Forms;

namespace obvoVan
{
    internal class AnalysisLoadFrequency<ControllerType, FormType> : ComboBox<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        /// <summary>
        /// Starts false, so the use-based recalculation runs only after NeedsRecalc is explicitly
        /// set.
        /// </summary>
        bool _needsRecalc = false;

        internal AnalysisLoadFrequency(ControllerType c, uscEditFDR baseControl, PavementUses<ControllerType, FormType> parent)
            : base(c, baseControl.cmbAnalysisLoadFreq, "Analysis Load Frequency", "EditFDR", parent)
        {
            // Ties the load-frequency layout panel to this binding so the visibility check below
            // can hide the whole panel, not just the combo box.
            this.AssociatedControl = baseControl.tlpLoadFrequency;
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // A null FDR short-circuits to false, so the category is never read when there is no
            // record.
            var enabled = this.controller.FDR != null && this.controller.FDR.SYS_FDRSurfaceCategory != pcToolsCore.IFeatureDataRecord.SurfaceOrStructureTypeCategories.UNKNOWN;
            this.AssociatedControl.Visible = enabled;
            this.ctl.Enabled = enabled;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            BindingBase.LoadComboBox("Name", "UniqueID", this.ctl,
                this.controller.DataContext.AnalysisLoadFrequencyNames);

            // Runs before the selection step so the freshly derived value is the one selected just
            // below.
            if (NeedsRecalc)
                recalculateLoadFreqFromUse();

            //IF there is a 'load frequency', use that
            if (!string.IsNullOrEmpty(this.controller.FDR?.AnalysisLoadFrequency ?? ""))
            {
                ctl.SelectedValue = this.controller.FDR.AnalysisLoadFrequency;
            }
        }

        protected override void OnSelectedIndexChanged()
        {
            // Items that are not ListItem instances leave the record unchanged.
            if (ctl.SelectedItem != null && ctl.SelectedItem is ListItem li)
            {
                this.controller.FDR.AnalysisLoadFrequency = li.UniqueID;
            }
        }

        internal bool NeedsRecalc
        {
            get
            {
                return _needsRecalc;
            }
            set
            {
                _needsRecalc = value;
            }
        }

        /// <summary>
        /// Maps the use UID case-insensitively to a frequency name, e.g. "taxiway" gives "2 -
        /// Overruns, Taxi, and Aprons", while any unlisted use falls to "2 - Everything Else".
        /// </summary>
        void recalculateLoadFreqFromUse()
        {
            string uid = controller.FDR.SYS_FDRUseUID;
            string loadFreqToUse;

            if (uid.Equals("Runway", System.StringComparison.OrdinalIgnoreCase))
                loadFreqToUse = "10 - Runways";
            else if (uid.Equals("Apron", System.StringComparison.OrdinalIgnoreCase)
                || uid.Equals("Taxiway", System.StringComparison.OrdinalIgnoreCase)
                || uid.Equals("Overrun", System.StringComparison.OrdinalIgnoreCase)
                )
                loadFreqToUse = "2 - Overruns, Taxi, and Aprons";
            else
                loadFreqToUse = "2 - Everything Else";

            // Assigns only when the value differs, so an unchanged record receives no write.
            if (loadFreqToUse != this.controller.FDR.AnalysisLoadFrequency)
                this.controller.FDR.AnalysisLoadFrequency = loadFreqToUse;

            // Cleared here so later notifications keep the user's own choice instead of
            // recomputing it.
            NeedsRecalc = false;
        }
    }
}
