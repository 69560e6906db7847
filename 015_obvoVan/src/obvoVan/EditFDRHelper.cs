/*
 * Wires the fields of a uscEditFDR control to the controller's current FDR record through a tree
 * of binding helpers. EditFDRHelper's constructor registers ConditionPCI,
 * RefreshPropertiesButtonHelper and EvidenceOfFrost on the controller. Those in turn register
 * their own children: CalcSCICbCr with SCI, Cb and Cr; Name, PavementSurfaceCategory with
 * PavementSurfaceTypes, and PavementUseCategory with PavementUses, AnalysisLoadFrequency and
 * TrafficAreas; and PercentLoad. Each helper reads from controller.FDR when notified of a change,
 * writes back from its click or selection handler, and calls NotifyInterestedParties to pass
 * changes on. Several helpers set Enabled or Visible on the same group boxes and checkbox, so the
 * final state comes from whichever check runs last.
 */
using SMS04AddIn.UI;
using SMS04.ApplicationAddIns;
using System;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using System.Windows.Forms;
using pc07.UI.Common;
using pcToolsCore;

namespace obvoVan
{
	/// <summary>
	/// Root binding for the whole uscEditFDR control. The properties below retrieve the helpers it
	/// registers directly or indirectly by looking up their closed generic type on the controller.
	/// </summary>
	public class EditFDRHelper<ControllerType, FormType> : SMS04AddIn.UI.BindingHelperBase<ControllerType, uscEditFDR, FormType>
		where ControllerType : FormControllerBase, IControllerWithAnFDR
		where FormType : Form
	{
		/// <summary>
		/// Error key passed to every helper's base constructor in this file, so all of them report
		/// under the same string.
		/// </summary>
		internal const string ErrorString = "EditFDR";

		/// <summary>
		/// ConditionPCI is created first because RefreshPropertiesButtonHelper takes that instance
		/// and subscribes to its change notifications. Each helper is created with `this` as its
		/// parent binding.
		/// </summary>
		public EditFDRHelper(ControllerType controller, uscEditFDR ctl, bool startsEnabled, BindingBase parent)
			: base(controller, ctl, "", ErrorString , startsEnabled, parent)
		{
			ConditionPCI<ControllerType, FormType> pciHelper = controller.AddBinding(new ConditionPCI<ControllerType, FormType>(controller, ctl, this));

			controller.AddBinding(new RefreshPropertiesButtonHelper<ControllerType, FormType>(controller, ctl, pciHelper, this));
            controller.AddBinding(new EvidenceOfFrost<ControllerType, FormType>(controller, ctl, this));

            // Editing needs a non-null FDR that has both AllowChanges and AdHoc set. For example,
            // with AdHoc true but AllowChanges false, all three groups start disabled. Later
            // enable checks in RefreshPropertiesButtonHelper, PavementUseCategory and
            // PavementSurfaceCategory rewrite some of these same Enabled flags.
            bool canEdit = controller.FDR != null && controller.FDR.AllowChanges && controller.FDR.AdHoc;
			ctl.grpName.                Enabled = canEdit;
			ctl.grpPavementUse.         Enabled = canEdit;
			ctl.grpSurfaceType.         Enabled = canEdit;
		}

		/// <summary>
		/// Clears the view by hiding the group boxes and the refresh button rather than blanking
		/// their contents. The PCI box and the frost checkbox are not touched here.
		/// </summary>
		protected override void ClearUIData()
		{
            base.ctl.grpInspection         .Visible = false;
            base.ctl.grpAnalysisData       .Visible = false;
            base.ctl.grpName               .Visible = false;
            base.ctl.grpPavementUse        .Visible = false;
            base.ctl.grpSurfaceType        .Visible = false;
            base.ctl.cmdRefreshSectionProperties.Visible = false;
        }

		/// <summary>
		/// None of these accessors caches anything; each asks the controller for its registered
		/// binding of that exact type. AnalysisLoadFrequency, TrafficAreas, SCI, Cb, Cr and the
		/// other nested helpers are registered by child helpers, not by this constructor.
		/// </summary>
		public BindingBase AnalysisLoadFreqHelper
		{
			get { return controller.GetBinding<AnalysisLoadFrequency<ControllerType, FormType>>(); }
		}
		public BindingBase PCIHelper
		{
			get { return controller.GetBinding<ConditionPCI<ControllerType, FormType>>(); }
		}
        public BindingBase CalcSCICbCrHelper
        {
            get { return controller.GetBinding<CalcSCICbCr<ControllerType, FormType>>(); }
        }
        public BindingBase CbHelper
		{
			get { return controller.GetBinding<Cb<ControllerType, FormType>>(); }
		}
		public BindingBase CrHelper
		{
			get { return controller.GetBinding<Cr<ControllerType, FormType>>(); }
		}
		public BindingBase EvidenceOfFrostHelper
		{
			get { return controller.GetBinding<EvidenceOfFrost<ControllerType, FormType>>(); }
		}
		public BindingBase NameHelper
		{
			get { return controller.GetBinding<Name<ControllerType, FormType>>(); }
		}
		public BindingBase SurfaceCategoryHelper
		{
			get { return controller.GetBinding<PavementSurfaceCategory<ControllerType, FormType>>(); }
		}
        public BindingBase SurfaceTypesHelper
        {
            get { return controller.GetBinding<PavementSurfaceTypes<ControllerType, FormType>>(); }
        }
        public BindingBase UseCategoryHelper
		{
			get { return controller.GetBinding<PavementUseCategory<ControllerType, FormType>>(); }
		}
		public BindingBase UsesHelper
		{
			get { return controller.GetBinding<PavementUses<ControllerType, FormType>>(); }
		}
		public BindingBase PercentLoadHelper
		{
			get { return controller.GetBinding<PercentLoad<ControllerType, FormType>>(); }
		}
		public BindingBase RefreshPropertiesHelper
		{
			get { return controller.GetBinding<RefreshPropertiesButtonHelper<ControllerType, FormType>>(); }
		}
		public BindingBase SCIHelper
		{
			get { return controller.GetBinding<SCI<ControllerType, FormType>>(); }
		}
		public BindingBase TrafficAreaHelper
		{
			get { return controller.GetBinding<TrafficAreas<ControllerType, FormType>>(); }
		}
	}

	/// <summary>
	/// Numeric text box whose last two base arguments are 0 and 100, and which starts enabled.
	/// PercentLoad and ConditionPCI derive from it.
	/// </summary>
	public abstract class TextBoxZeroTo100<ControllerType, FormType> : TextBoxDouble<ControllerType, FormType>
	where ControllerType : FormControllerBase, IControllerWithAnFDR
	where FormType : Form
	{
		internal TextBoxZeroTo100(ControllerType c, TextBox ctl, string toolTipText, BindingBase parent)
			: base(c, ctl, toolTipText, EditFDRHelper<ControllerType, FormType>.ErrorString, true, parent, 0, 100)
		{}

		/// <summary>
		/// After the base handling, the text is rewritten from StringValue so the box shows the
		/// FDR's current value instead of whatever was typed before.
		/// </summary>
		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			base.OnNotificationOfChange(ItemChanged);

			base.ctl.Text = StringValue;
		}
	}

	/// <summary>
	/// Fixes the shared error key and startsEnabled = true for text box helpers, so subclasses only
	/// supply the control, the tooltip and the parent.
	/// </summary>
	internal abstract class PropertiesTextBox<ControllerType, FormType> : TextBox<ControllerType, FormType>
		where ControllerType : FormControllerBase, IControllerWithAnFDR
		where FormType : Form
	{
		internal PropertiesTextBox(ControllerType c, TextBox ctl, string toolTip, BindingBase parent)
			: base(c, ctl, toolTip, EditFDRHelper<ControllerType, FormType>.ErrorString ,true, parent)
		{ }
	}
	/// <summary>
	/// Checkbox counterpart of PropertiesTextBox. EvidenceOfFrost is the subclass here.
	/// </summary>
	public abstract class PropertiesCheckBox<ControllerType, FormType> : CheckBox<ControllerType, FormType>
		where ControllerType : FormControllerBase, IControllerWithAnFDR
		where FormType : Form
	{
		internal PropertiesCheckBox(ControllerType c, CheckBox ctl, string toolTip, BindingBase parent)
			: base(c, ctl, toolTip, EditFDRHelper<ControllerType, FormType>.ErrorString, true, parent) { }
	}

	/// <summary>
	/// Drives cmdRefreshSectionProperties, which copies differences between the FDR and its
	/// assigned sections back into the record. It also owns the Name, surface category, use
	/// category and percent load helpers.
	/// </summary>
	internal class RefreshPropertiesButtonHelper<ControllerType, FormType> : Button<ControllerType, FormType>
		where ControllerType : FormControllerBase, IControllerWithAnFDR
		where FormType : Form
	{
		/// <summary>
		/// Filled on every enable check and read by the click handler. A click therefore shows the
		/// differences found by the most recent OnEnableAndVisibleCheck, and the button is enabled
		/// only when those had rows.
		/// </summary>
		private DataSet					_differences;
		private readonly uscEditFDR     _baseControl;

        internal RefreshPropertiesButtonHelper(ControllerType controller, uscEditFDR baseControl, ConditionPCI<ControllerType, FormType> pciHelper, BindingBase parent)
			: base(controller, baseControl.cmdRefreshSectionProperties,
				"Update the section properties from the pavement inventory", parent)
		{
            _baseControl = baseControl;
            // PavementSurfaceCategory is built before PavementUseCategory because its instance is
            // handed down through PavementUses to TrafficAreas.
            Name<ControllerType, FormType>                                          nameHelper      = controller.AddBinding(new Name<ControllerType, FormType>(controller, baseControl, this));
			PavementSurfaceCategory<ControllerType, FormType>                       surfaceHelper  = controller.AddBinding(new PavementSurfaceCategory<ControllerType, FormType>(controller, baseControl, this));
			PavementUseCategory<ControllerType, FormType>                           useHelper       = controller.AddBinding(new PavementUseCategory<ControllerType, FormType>(controller, baseControl, surfaceHelper, this));
			PercentLoad<ControllerType, FormType>                                   percentLoad     = controller.AddBinding(new PercentLoad<ControllerType, FormType>(controller, baseControl, this));
            // Registers this helper with the PCI helper's change notification, so PCI edits reach
            // this binding.
            pciHelper.RequestNotificationOnChange(this);
		}

		/// <summary>
		/// Shows the refresh dialog for the cached differences and saves the returned selections
		/// into the collection's members. The follow-up steps run only when that save reports at
		/// least one change; the base click handler runs in every case.
		/// </summary>
		protected override Task OnClickAsync(object sender, EventArgs e)
		{
			Dictionary<string, Dictionary<string, string>>    pset = (new RefreshSectionsController()).ShowSectionRefresh(_differences);
#pragma warning disable CS0618 // Type or member is obsolete
            if ((controller.FDRCollection.SaveDifferencesToMembers(pset)).Count > 0)
			{
				NotifyInterestedParties();

				// Marks the controller as refreshed after the save and the notification, and
				// before the PCI text is re-synchronised.
				controller.SetPropertiesRefreshed();
                // The PCI box is rewritten only if its text parses as a number that differs from
                // the FDR. For example, text "72" with FDR.PCI now 65 becomes "65". Empty or
                // non-numeric text fails TryParse and is left unchanged.
                if (double.TryParse(_baseControl.txtPCI.Text, out double pci))
                    if (pci != controller.FDR.PCI)
                        _baseControl.txtPCI.Text = controller.FDR.PCI.ToString();

			}
#pragma warning restore CS0618 // Type or member is obsolete

			return base.OnClickAsync(sender, e);
		}

		/// <summary>
		/// Recomputes the differences on every check, so the button's Enabled state follows the
		/// current FDR and collection.
		/// </summary>
		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();

#pragma warning disable CS0618 // Type or member is obsolete
            // Without a collection or an FDR there is nothing to compare against, so the button is
            // disabled and the rest of the check is skipped.
            if (controller.FDRCollection == null || controller.FDR == null)
#pragma warning restore CS0618 // Type or member is obsolete
            {
                ctl.Enabled = false;
				return;
			}

			_differences = controller.FDRCollection.DifferencesFromAssignedSections(controller.FDR);
			// An empty result means either no tables or no rows in the first table. In that case
			// nothing can be refreshed, and the group boxes fall back to the same AllowChanges &&
			// AdHoc rule the root constructor uses. When differences exist, the groups keep
			// whatever other helpers set.
			if (_differences.Tables.Count == 0  ||  _differences.Tables[0].Rows.Count == 0)
			{
				ctl.Enabled = false;
                bool canEdit = controller.FDR.AllowChanges && controller.FDR.AdHoc;
                _baseControl.grpName         .Enabled = canEdit;
                _baseControl.grpPavementUse  .Enabled = canEdit;
                _baseControl.grpSurfaceType  .Enabled = canEdit;
            }
			else
				ctl.Enabled = true;

            // The frost checkbox is shown for every surface category except Unsurfaced.
            // EvidenceOfFrost's own check also writes this Visible property from ProjectHasFrost,
            // so the result depends on which check runs last.
            if (controller.FDR.SYS_FDRSurfaceCategory != IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced)
            {
                _baseControl.chkEvidenceOfFrost.Visible = true;
            }
#pragma warning disable CS0618 // Type or member is obsolete
            else
#pragma warning restore CS0618 // Type or member is obsolete
                _baseControl.chkEvidenceOfFrost.Visible = false;

        }
    }
    /// <summary>
    /// Binds txtPercentLoad to the FDR's LoadDistress value. The box is enabled whenever an FDR is
    /// present.
    /// </summary>
    internal class PercentLoad<ControllerType, FormType>
        : TextBoxZeroTo100<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        internal PercentLoad(ControllerType c, uscEditFDR baseControl, BindingBase parent)
            : base(c, baseControl.txtPercentLoad, "Percent load-related distresses", parent) { }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            ctl.Enabled = controller.FDR != null;
#pragma warning restore CS0618 // Type or member is obsolete
        }

        protected override string StringValue
        {
#pragma warning disable CS0618 // Type or member is obsolete
            // With no FDR the getter yields an empty string. The setter converts the text through
            // AllowNull.DoubleValue before storing it.
            get { return controller.FDR?.LoadDistress.ToString() ?? ""; }
#pragma warning restore CS0618 // Type or member is obsolete
            set { controller.FDR.LoadDistress = AllowNull.DoubleValue(value); }
        }
    }
    /// <summary>
    /// Binds txtName to the FDR's LocationName. It is created with startsEnabled = false, and
    /// editing is allowed only for AdHoc records.
    /// </summary>
    internal class Name<ControllerType, FormType>
        : TextBox<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        internal Name(ControllerType controller, uscEditFDR rootControl, BindingBase parent)
            : base(controller, 
                  rootControl.txtName, 
                  "Section PID or name", 
                  EditFDRHelper<ControllerType, FormType>.ErrorString, false, parent)

        {
            // Limits what can be typed to 50 characters. Values set in code through Text are not
            // limited by this.
            ctl.MaxLength = 50;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

            // Re-displays the stored LocationName after each notification, replacing any pending
            // typed text.
            ctl.Text = StringValue;
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            // A null FDR gives false through the null-coalescing operator. This controls the text
            // box itself; grpName's Enabled flag is set separately by the root and refresh
            // helpers.
            ctl.Enabled = controller.FDR?.AdHoc ?? false;
#pragma warning restore CS0618 // Type or member is obsolete
        }
        protected override string StringValue
        {
#pragma warning disable CS0618 // Type or member is obsolete
            // An absent FDR shows an empty name.
            get { return controller.FDR?.LocationName ?? ""; }
            set { controller.FDR.LocationName = value; }
        }
    }
    /// <summary>
    /// Radio buttons choosing Airfield or Roadway_Parking inside grpPavementUse. It creates the
    /// PavementUses combo and passes the surface category helper on to it.
    /// </summary>
    internal class PavementUseCategory<ControllerType, FormType>
        : NominalValueRadioButtons<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        private readonly uscEditFDR _baseControl;

        internal PavementUseCategory(
                ControllerType controller,
                uscEditFDR baseControl,
                PavementSurfaceCategory<ControllerType, FormType> surfaceCatHelper,
                BindingBase parent)
            : base(controller,
                ctls(baseControl),
                "Manage use",
                EditFDRHelper<ControllerType, FormType>.ErrorString, true, parent, baseControl.grpPavementUse)

        {
            _baseControl = baseControl;
            PavementUses<ControllerType, FormType> usesHelper = controller.AddBinding(
                new PavementUses<ControllerType, FormType>(
                            controller,
                            baseControl,
                            surfaceCatHelper,
                            this));
        }
        /// <summary>
        /// Builds a new array on each call, in Airfield then Roadway order. The same list feeds
        /// both the base constructor and the enable loop.
        /// </summary>
        private static RadioButton[] ctls(uscEditFDR baseControl)
        {
            List<RadioButton> ctls = new List<RadioButton>() { baseControl.optAirfield, baseControl.optRoadway };

            return ctls.ToArray();
        }
        /// <summary>
        /// Checks the radio button that matches the FDR's use category. Notification fires only
        /// when that button was not already checked, so repeated notifications with unchanged data
        /// do not cascade. Any other category leaves ctl null and changes nothing.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

            RadioButton ctl = null;
#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR == null)
#pragma warning restore CS0618 // Type or member is obsolete
                return;

            switch (controller.FDR.SYS_FDRUseCategory)
            {
                case IFeatureDataRecord.PavementUseCategories.Airfield:
                    ctl = _baseControl.optAirfield;
                    break;
                case IFeatureDataRecord.PavementUseCategories.Roadway_Parking:
                    ctl = _baseControl.optRoadway;
                    break;
            }

            if (ctl != null && ctl.Checked == false)
            {
                ctl.Checked = true;
                NotifyInterestedParties();
            }
        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR != null)
#pragma warning restore CS0618 // Type or member is obsolete
            {
                // Here editability depends on AdHoc alone, not AllowChanges. Whichever enable
                // check runs last decides grpPavementUse.Enabled.
                bool canEdit = controller.FDR.AdHoc;
                _baseControl.grpPavementUse.Enabled = canEdit;
                foreach (RadioButton rb in ctls(_baseControl))
                    rb.Enabled = canEdit;
            }
            else
                _baseControl.grpPavementUse.Enabled = false;
        }
        /// <summary>
        /// Handles a use category change and chooses a use UID for the new category. If the old UID
        /// appears in the new category's list, it is kept. Otherwise the default is applied. For
        /// example, switching Roadway to Airfield with an old use absent from the airfield list
        /// sets the UID to "RUNWAY".
        /// </summary>
        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
            bool allOK = true;
            ListItemMembers oldItem = new ListItemMembers();
#pragma warning disable CS0618 // Type or member is obsolete
            // Captures the current UID and name before the category changes, because the new
            // category's list is checked against the old UID.
            oldItem.Add(controller.FDR.SYS_FDRUseUID, controller.FDR.BranchUseName);
#pragma warning restore CS0618 // Type or member is obsolete
            IFeatureDataRecord.PavementUseCategories? category = null;
            string defaultUse = null;

            if (_baseControl.optAirfield.Checked)
            {
                category = IFeatureDataRecord.PavementUseCategories.Airfield;
                defaultUse = "RUNWAY";
            }
            else if (_baseControl.optRoadway.Checked)
            {
                category = IFeatureDataRecord.PavementUseCategories.Roadway_Parking;
                defaultUse = "ROADWAY";
            }

            // Nothing happens if neither radio is checked, or if the checked one already matches
            // the stored category.
            if (category != null)
            {
#pragma warning disable CS0618 // Type or member is obsolete
                if (controller.FDR.SYS_FDRUseCategory != category)
#pragma warning restore CS0618 // Type or member is obsolete
                { 
#pragma warning disable CS0618 // Type or member is obsolete
                    controller.FDR.SYS_FDRUseCategory = (IFeatureDataRecord.PavementUseCategories)category;
                    // The DataContext indexer with the category and false returns that category's
                    // use list. PavementUses loads its combo from the same indexer.
                    foreach (ListItem item in (List<ListItem>)controller.DataContext[controller.FDR.SYS_FDRUseCategory, false])
                    {
                        if (item.UniqueID == ((List<ListItem>)oldItem)[0].UniqueID)
                            allOK = false;
                    }

                    if (allOK  && defaultUse != null)
                        controller.FDR.SYS_FDRUseUID = defaultUse;
#pragma warning restore CS0618 // Type or member is obsolete

                    // Notifies interested parties after every real category change, whether or not
                    // the default use was applied.
                    NotifyInterestedParties();
                }
            }
        }
    }
    /// <summary>
    /// Combo box for the branch use. It registers AnalysisLoadFrequency and TrafficAreas, and keeps
    /// the first of these so that a use change can flag it for recalculation.
    /// </summary>
    internal class PavementUses<ControllerType, FormType> 
        : ComboBox<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        private readonly AnalysisLoadFrequency<ControllerType, FormType>    _analysisFrequencyHelper;

        internal PavementUses(
            ControllerType c, 
            uscEditFDR baseControl, 
            PavementSurfaceCategory<ControllerType, FormType> surfaceCatHelper, 
            BindingBase parent)
            : base(c, baseControl.cmbUse, "The branch use", 
                    EditFDRHelper<ControllerType, FormType>.ErrorString, parent, null, null, null, null, null, null, null)
        {
            _analysisFrequencyHelper = base.controller.AddBinding(
                new AnalysisLoadFrequency<ControllerType, FormType>(
                    c,
                    baseControl,
                    this));

            base.controller.AddBinding(
                new TrafficAreas<ControllerType, FormType>(
                    c,
                    baseControl,
                    surfaceCatHelper,
                    this));
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            ctl.Enabled = controller.FDR != null;
#pragma warning restore CS0618 // Type or member is obsolete
        }

        /// <summary>
        /// Reloads the items for the FDR's current use category on each notification, showing
        /// "Name" and storing "UniqueID". It then selects the stored UID if there is one; an empty
        /// UID leaves whatever selection the reload produced.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR == null)
                return;

            BindingBase.LoadComboBox("Name", "UniqueID", base.ctl, 
                controller.DataContext[controller.FDR.SYS_FDRUseCategory, false]);

            string uid = controller.FDR.SYS_FDRUseUID;
            if (!string.IsNullOrEmpty(uid))
#pragma warning restore CS0618 // Type or member is obsolete
                base.SelectedValue = uid;
        }
        /// <summary>
        /// Acts only when the selection differs from the stored UID. Re-selecting the same value,
        /// such as during a reload, does not force an analysis recalculation. NeedsRecalc is set
        /// before the new UID is written.
        /// </summary>
        protected override void OnSelectedIndexChanged()
        {
#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR.SYS_FDRUseUID != SelectedListItemUniqueID)
            {
                _analysisFrequencyHelper.NeedsRecalc = true;
                controller.FDR.SYS_FDRUseUID = SelectedListItemUniqueID;
            }
#pragma warning restore CS0618 // Type or member is obsolete
        }
    }
    /// <summary>
    /// Radio buttons for Flexible, Rigid or Unsurfaced inside grpSurfaceType. It creates the
    /// surface type combo with itself as parent.
    /// </summary>
    internal class PavementSurfaceCategory<ControllerType, FormType> 
        : NominalValueRadioButtons<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        private readonly uscEditFDR _baseControl;

        internal PavementSurfaceCategory(ControllerType c, uscEditFDR baseControl, BindingBase parent)
            :base(c, 
                  new RadioButton [] { baseControl.optFlexibleSurface, baseControl.optRigidSurface, baseControl.optUnsurfaced },
                  "Change the pavement surface type of the section",
                  EditFDRHelper<ControllerType, FormType>.ErrorString, true, parent, baseControl.grpSurfaceType)
        {
            _baseControl = baseControl;
            base.controller.AddBinding(new PavementSurfaceTypes<ControllerType, FormType>(c, baseControl, this));
        }

        /// <summary>
        /// Maps the stored surface category to a radio button and inspection-group visibility.
        /// Unlike the use category helper, it notifies on every call, even when the radio was
        /// already checked.
        /// </summary>
        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR == null)
#pragma warning restore CS0618 // Type or member is obsolete
                return;

#pragma warning disable CS0618 // Type or member is obsolete
            switch (controller.FDR.SYS_FDRSurfaceCategory)
#pragma warning restore CS0618 // Type or member is obsolete
            {
                case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible:
                    _baseControl.optFlexibleSurface.Checked = true;
                    _baseControl.grpInspection.Visible = true;
                    NotifyInterestedParties();
                    break;

                case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid:
                    _baseControl.optRigidSurface.Checked = true;
                    _baseControl.grpInspection.Visible = true;
                    NotifyInterestedParties();
                    break;
                case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced:
                    _baseControl.optUnsurfaced.Checked = true;
                    _baseControl.grpInspection.Visible = true;
                    NotifyInterestedParties();
                    break;
                // Structure has no radio button, so the previous choice stays checked and only the
                // inspection group is hidden.
                case IFeatureDataRecord.SurfaceOrStructureTypeCategories.Structure:
                    _baseControl.grpInspection.Visible = false;
                    NotifyInterestedParties();
                    break;
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();

#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR != null)
#pragma warning restore CS0618 // Type or member is obsolete
            {
                // Editing needs an AdHoc record and the controller's permission to change the
                // surface category. The group and each radio button are set individually.
                bool canEdit = controller.FDR.AdHoc && controller.AllowSurfaceCategoryChange();

                _baseControl.grpSurfaceType.Enabled = canEdit;
                _baseControl.optFlexibleSurface.Enabled = canEdit;
                _baseControl.optRigidSurface.Enabled = canEdit;
                _baseControl.optUnsurfaced.Enabled = canEdit;
            }
#pragma warning disable CS0618 // Type or member is obsolete
            else
#pragma warning restore CS0618 // Type or member is obsolete
                _baseControl.grpSurfaceType.Enabled = false;
        }

        /// <summary>
        /// Writes the category of the checked radio button, then calls the notification handler
        /// directly. That re-syncs the radios and inspection visibility and notifies interested
        /// parties in the same pass.
        /// </summary>
        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
            if (_baseControl.optFlexibleSurface.Checked)
#pragma warning disable CS0618 // Type or member is obsolete
                controller.FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Flexible;
            else if (_baseControl.optRigidSurface.Checked)
                controller.FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid;
            else if (_baseControl.optUnsurfaced.Checked)
                controller.FDR.SYS_FDRSurfaceCategory = IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced;
#pragma warning restore CS0618 // Type or member is obsolete

            OnNotificationOfChange(null);
        }
    }

    /// <summary>
    /// Combo box for the surface type, filtered by the FDR's surface category.
    /// </summary>
    internal class PavementSurfaceTypes<ControllerType, FormType> : ComboBox<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        internal PavementSurfaceTypes(ControllerType c, uscEditFDR baseControl, BindingBase parent)
             : base(c, baseControl.cmbSurfaceType, "Surface type", 
                    EditFDRHelper<ControllerType, FormType>.ErrorString, parent, null, null, null, null, null, null, null)
        {

        }
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            ctl.Enabled = controller.FDR != null;
#pragma warning restore CS0618 // Type or member is obsolete
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

#pragma warning disable CS0618 // Type or member is obsolete
            if (controller.FDR == null)
                return;

            // Item list comes from the data context for the current surface category, with "Name"
            // shown and "UniqueID" stored. The stored UID is reselected only when it is non-empty.
            BindingBase.LoadComboBox("Name", "UniqueID", base.ctl, 
                controller.DataContext.get_PavementSurfaceTypeNames(controller.FDR.SYS_FDRSurfaceCategory, true));

            string uid = controller.FDR.SYS_FDRSurfaceTypeUID;
            if (!string.IsNullOrEmpty(uid))
#pragma warning restore CS0618 // Type or member is obsolete
                base.SelectedValue = uid;
        }
        /// <summary>
        /// Stores both the UID and the display text of the selected item on every selection change,
        /// with no comparison to the current value.
        /// </summary>
        protected override void OnSelectedIndexChanged()
        {
#pragma warning disable CS0618 // Type or member is obsolete
            controller.FDR.SYS_FDRSurfaceTypeUID = SelectedListItemUniqueID;
            controller.FDR.SurfaceTypeName = base.SelectedItem.ToString();
#pragma warning restore CS0618 // Type or member is obsolete
        }
    }

    /// <summary>
    /// Binds txtPCI to the FDR's PCI within the 0 to 100 box. It registers the calculate button
    /// that derives SCI, Cb and Cr from PCI.
    /// </summary>
    internal class ConditionPCI<ControllerType, FormType>
        : TextBoxZeroTo100<ControllerType, FormType>
        where ControllerType : FormControllerBase, IControllerWithAnFDR
        where FormType : Form
    {
        internal ConditionPCI(ControllerType c, uscEditFDR baseControl, BindingBase parent)
            : base(c, baseControl.txtPCI, "Pavement Condition Index", parent)
        {
            base.controller.AddBinding(new CalcSCICbCr<ControllerType, FormType>(c, baseControl, this));
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            ctl.Enabled = controller.FDR != null;
#pragma warning restore CS0618 // Type or member is obsolete
        }

        protected override string StringValue
        {
#pragma warning disable CS0618 // Type or member is obsolete
            get { return controller.FDR?.PCI.ToString() ?? ""; }
#pragma warning restore CS0618 // Type or member is obsolete
            // Writes only when the converted number differs from the stored one. For example,
            // typing "65.0" while PCI is 65 causes no write.
            set
            {
#pragma warning disable CS0618 // Type or member is obsolete
                double curNumeric = controller.FDR.PCI;
#pragma warning restore CS0618 // Type or member is obsolete
                double newNumeric = AllowNull.DoubleValue(value);
                if (curNumeric != newNumeric)
#pragma warning disable CS0618 // Type or member is obsolete
                    controller.FDR.PCI = newNumeric;
#pragma warning restore CS0618 // Type or member is obsolete
            }
        }
    }
    /// <summary>
    /// Checkbox for frost damage, read and written through the IHaveEvidenceOfFrost interface on
    /// the FDR.
    /// </summary>
    public class EvidenceOfFrost<ControllerType, FormType>
            : PropertiesCheckBox<ControllerType, FormType>
            where ControllerType : FormControllerBase, IControllerWithAnFDR
            where FormType : Form
    {
        internal EvidenceOfFrost(ControllerType c, uscEditFDR baseControl, BindingBase parent)
            : base(c, baseControl.chkEvidenceOfFrost, "Evidence of Frost Damage", parent) { }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Visibility follows the project-level frost flag. RefreshPropertiesButtonHelper also
            // sets this checkbox's Visible property from the surface category.
            ctl.Visible = controller.ProjectHasFrost;
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

            ctl.Checked = BooleanValue;
        }

        protected override bool BooleanValue
        {
            // An FDR that is null or does not implement IHaveEvidenceOfFrost reads as unchecked.
            get { return (controller.FDR as IHaveEvidenceOfFrost)?.EvidenceOfFrostDamage ?? false; }
            set { (controller.FDR as IHaveEvidenceOfFrost).EvidenceOfFrostDamage = value; }
        }
    }

    /// <summary>
    /// Button that derives SCI, Cb and Cr from PCI and load distress. It registers the SCI, Cb and
    /// Cr helpers as its children.
    /// </summary>
    internal class CalcSCICbCr<ControllerType, FormType>
            : Button<ControllerType, FormType>
            where ControllerType : FormControllerBase, IControllerWithAnFDR
            where FormType : Form
    {
        internal CalcSCICbCr(ControllerType c, uscEditFDR baseControl, BindingBase parent)
            : base(c, baseControl.cmdCalculateSCICbCr,
                    "Calculates SCI, Cb and Cr from PCI and % load-related distress", parent)
        {
            controller.AddBinding(new SCI<ControllerType, FormType>(base.controller, baseControl, this));
            controller.AddBinding(new Cb<ControllerType, FormType>(base.controller, baseControl, this));
            controller.AddBinding(new Cr<ControllerType, FormType>(base.controller, baseControl, this));
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
#pragma warning disable CS0618 // Type or member is obsolete
            ctl.Enabled = controller.FDR != null;
#pragma warning restore CS0618 // Type or member is obsolete
        }

        /// <summary>
        /// Passes PCI and LoadDistress by reference to the data context calculation, which fills
        /// Cb, Cr and sci. The two inputs are copied into locals and are not written back to the
        /// FDR.
        /// </summary>
        protected override void OnClick(object sender, EventArgs e)
        {
            base.OnClick(sender, e);

#pragma warning disable CS0618 // Type or member is obsolete
            double PCI = controller.FDR.PCI;
            double LoadDistress = controller.FDR.LoadDistress;
            double Cb = 0;
            // Zero start values are needed because ref arguments must be definitely assigned
            // before the call.
            double Cr = 0;
            double sci = 0;
            ((pc07.DS.IAmDaldaraDataContextWithoutProjects)controller.DataContext).InspectionConditions.CalculateCbCrSCI(ref PCI, ref LoadDistress, ref Cb, ref Cr, ref sci);

#pragma warning restore CS0618 // Type or member is obsolete
            (controller.FDR as IHaveSCICrCb).SCIOverlay = Math.Round(sci, 2);
            (controller.FDR as IHaveSCICrCb).Cb = Math.Round(Cb, 2);
            (controller.FDR as IHaveSCICrCb).Cr = Math.Round(Cr, 2);
            // The results are stored rounded to two decimals (for example 3.14159 becomes 3.14)
            // before the notification fires.
            NotifyInterestedParties();
        }
    }
}
