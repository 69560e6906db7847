using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using SMS04AddIn.UI;

namespace obvoVan
{
    /// <summary>
    /// A month choice for the combobox. ID runs 1 to 12 and maps to combobox index ID minus 1.
    /// </summary>
    class MonthUI
    {

        public MonthUI(int ID, string Name)
        {
            this.ID = ID;
            this.Name = Name;
        }

        public int ID { get; }
        public string Name { get; }

        /// <summary>
        /// Returns a list of all MonthUIs
        /// </summary>
        public static IList<MonthUI> List
        {
            get
            {
                // A new array is built on each call, so callers never share one instance.
                return new MonthUI[]
                    {
                    new MonthUI(1, "Jan"),
                    new MonthUI(2, "Feb"),
                    new MonthUI(3, "Mar"),
                    new MonthUI(4, "Apr"),
                    new MonthUI(5, "May"),
                    new MonthUI(6, "Jun"),
                    new MonthUI(7, "Jul"),
                    new MonthUI(8, "Aug"),
                    new MonthUI(9, "Sep"),
                    new MonthUI(10, "Oct"),
                    new MonthUI(11, "Nov"),
                    new MonthUI(12, "Dec")
                    };
            }
        }
    }

    /// <summary>
    /// Handles loading of combobox options with months, and ensuring selected month maps to
    /// and is loaded from a single int property of a single IDataClass object
    /// </summary>
    /// <typeparam name="ControllerType">
    /// FormController instance type that will be passed in
    /// </typeparam>
    abstract public class ComboBoxBoundMonthHelper<ControllerType> : ComboBox<ControllerType, Form>
        where ControllerType : FormControllerBase
    {
        /// <summary>
        /// Set while the control is filled or changed in code, so the resulting
        /// SelectedIndexChanged events are not written back to the data.
        /// </summary>
        bool _loading;

        /// <summary>
        /// Subclasses supply the 1-based month value, where it is stored, and whether there is
        /// something to store it in.
        /// </summary>
        abstract protected int ValueFromController { get; }
        abstract protected void SetValueToController(int newValue);
        abstract protected bool ControllerProperlyInitialized { get; }

        public ComboBoxBoundMonthHelper(ControllerType controller, ComboBox ctl, string ToolTipText, string userVisibleErrorString, BindingBase parent)
            : base(controller, ctl, ToolTipText, userVisibleErrorString, parent, null, null, null, null, null, null, null)
        {
            _loading = false;
        }

        protected override void LoadStaticMembers()
        {
            _loading = true;
            ctl.DataSource = MonthUI.List;
            ctl.ValueMember = "ID";
            ctl.DisplayMember = "Name";
            _loading = false;
        }

        /// <summary>
        /// Gets or sets the number of the month, 1-based (1 = Jan, etc..).
        /// </summary>
        virtual protected int DSValue
        {
            get {
                // Falls back to 1 (Jan) when there is nothing to read from. Writes are dropped in
                // that case.
                return (ControllerProperlyInitialized) ? ValueFromController : 1;
            }
            set {
                if (ControllerProperlyInitialized)
                {
                    SetValueToController(value);
                }
            }
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            base.OnNotificationOfChange(ItemChanged);

            if (ControllerProperlyInitialized)
            {
                _loading = true;
                // Converts the 1-based month to a 0-based index. For example, month 3 selects
                // index 2, Mar.
                ctl.SelectedIndex = DSValue - 1;
                _loading = false;
            }
        }

        abstract protected void OnAfterDSValueChange();

        protected override void OnSelectedIndexChanged()
        {
            if (!ControllerProperlyInitialized || _loading )
            {
                return;
            }

            // Change the data in the datastore
            //  "DSValue" is now the "Thaw month"
            if (DSValue != ((MonthUI)ctl.SelectedItem).ID)
            {
                DSValue = ((MonthUI)ctl.SelectedItem).ID;
                OnAfterDSValueChange();
            }
        }
    }

    /// <summary>
    /// Month picker bound to project values. It needs a selected project before it reads or writes.
    /// </summary>
    abstract internal class ComboBoxBoundMonthHelperProject : ComboBoxBoundMonthHelper<ProjectValuesController>
    {
        internal ComboBoxBoundMonthHelperProject(ProjectValuesController controller, ComboBox ctl, string toolTipText, BindingBase parent)
            : base(controller, ctl, toolTipText, "Evaluation Manager", parent)
        {
            // The datastore value may be changed by another UI form while this form is active; we need to know about those changes.
            controller.RequestNotificationOnChangeWithPending<FrostStationProjectValues>(this);
        }

        /// <summary>
        /// Without a project the month picker neither reads nor writes data.
        /// </summary>
        protected override bool ControllerProperlyInitialized => controller.Project != null;

        /// after changing the frost percentages and "first thaw month" for MR and MR Overall
        /// call these updates
        protected override void OnAfterDSValueChange()
        {
            controller.SelectedProjectThawMonthsChanged();
        }
    }
}
