/*
 * Shows read-only reference tables in a modal pop-up when one of two buttons on the traffic form
 * is clicked. The abstract base handles the click and creates the pop-up. Each subclass supplies
 * the table to show and its own visibility rules. One subclass lists traffic area letters with
 * their descriptions. The other lists subgrade categories with default CBR and K values from the
 * project's traffic data, in English or metric units depending on the data context.
 */
using SMS04.ApplicationAddIns;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using Button = System.Windows.Forms.Button;

namespace obvoVan
{
    internal abstract class InformationalPopUpButton : SMS04AddIn.UI.Button<TrafficController, pc07.UI.Common.Forms.Traffic_Form>
    {
        /// <summary>
        /// Wraps a form button. The subclasses pass in the specific button taken from the traffic
        /// form.
        /// </summary>
        internal InformationalPopUpButton(TrafficController Controller, Button button, BindingBase parent)
            : base(Controller, button, "", "Traffic Form", true, parent)
        {
        }
        /// <summary>
        /// Read again on every click, so the pop-up always shows a freshly built table that
        /// reflects the current unit setting and project values.
        /// </summary>
        protected abstract DataTable TableToDisplay { get; }
        /// <summary>
        /// ShowDialog blocks until the user closes the pop-up. Awaiting the already-completed task
        /// only satisfies the async signature, so the method completes synchronously.
        /// </summary>
        protected override async Task OnClickAsync(object sender, EventArgs e)
        {
            obvoVan.TrafficForms.Traffic_PopUpForm pf = new obvoVan.TrafficForms.Traffic_PopUpForm(TableToDisplay);
            pf.ShowDialog();
            await Task.CompletedTask;
        }
    }
    internal class trafficAreaButton : InformationalPopUpButton
    {
        internal trafficAreaButton(TrafficController Controller, pc07.UI.Common.Forms.Traffic_Form Form, BindingBase parent) : base(Controller, Form.trafficAreaButton, parent) { }

        protected override DataTable TableToDisplay
        {
            get
            {
                _ = controller.DataContext;
                // A fixed four-row table, with traffic letters A to D in the first column and
                // their descriptions in the second.
                DataTable dt = new DataTable("Traffic Areas");
                dt.Columns.Add("Traffic");
                dt.Columns.Add("Description");
                dt.Rows.Add("A", "Taxiways & Runway Ends");
                dt.Rows.Add("B", "Aprons");
                dt.Rows.Add("C", "Runway Interiors");
                dt.Rows.Add("D", "Runway Edges");
                return dt;
            }
        }

        /// <summary>
        /// Runs after the base check, so its settings win. In Design_Edit only Visible is set, so
        /// Enabled keeps whatever the base left. In any mode other than the two named ones, the
        /// button is both shown and usable only for a mixed pattern type.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                    ctl.Visible = true;
                    ctl.Enabled = true;
                    break;
                default:
                    ctl.Visible = controller.PatternTypeIsMixed;
                    ctl.Enabled = controller.PatternTypeIsMixed;
                    break;
            }
        }
    }
    internal class subgCategoryButton : InformationalPopUpButton
    {
        internal subgCategoryButton(TrafficController Controller, pc07.UI.Common.Forms.Traffic_Form Form, BindingBase parent) : base(Controller, Form.subgCategoryButton, parent) { }

        protected override DataTable TableToDisplay
        {
            get
            {
                // Collects two values per letter: nn feeds the "Default CBR (%)" column and xx
                // feeds the "Default K" column.
                Dictionary<string, double> nn = new Dictionary<string, double>(), xx = new Dictionary<string, double>();
                for (char ltr = 'A'; ltr <= 'D'; ltr++)
                {
                    // inc is the letter's offset, so 'A' gives 0 and 'D' gives 3. The first
                    // argument selects which value is returned: 0 goes into nn and 1 into xx.
                    int zero = 0, inc = ltr - 'A';
                    nn[ltr.ToString()] = controller.Project.Traffic.GetValueStandardSubgradeCategory(ref zero, ref inc);
                    // Both arguments are passed by ref, so the first call may change inc. It is
                    // reset before the second call so that both values are for the same letter.
                    inc = ltr - 'A';
                    int one = 1;
                    xx[ltr.ToString()] = controller.Project.Traffic.GetValueStandardSubgradeCategory(ref one, ref inc);
                }
                DataTable dt = new DataTable("Subgrade Categories");
                dt.Columns.Add("Subgrade Category");
                dt.Columns.Add("Flexible (CBR %)");
                // "rigidColumn" is a placeholder name used only to find the column. It is renamed
                // once the unit system is known. The rows are added by position, so renaming
                // afterwards does not affect them.
                dt.Columns.Add("rigidColumn");
                dt.Columns.Add("Default CBR (%)");
                dt.Columns.Add("Default K");
                if (controller.DataContext.EnglishUnitsSelected)
                {
                    dt.Rows.Add("A", "CBR ≥ 13", "k ≥ 442", nn["A"], xx["A"]);
                    dt.Rows.Add("B", "8 < CBR < 13", "221 < k < 442", nn["B"], xx["B"]);
                    dt.Rows.Add("C", "4 < CBR ≤ 8", "92 < k ≤ 221", nn["C"], xx["C"]);
                    dt.Rows.Add("D", "CBR ≤ 4", "k ≤ 92", nn["D"], xx["D"]);
                    dt.Columns["rigidColumn"].ColumnName = "Rigid (K, pci)";
                    dt.Columns["Default K"].ColumnName = "Default K (pci)";
                } else
                {
                    // Copies the keys first, so the dictionary is not being enumerated while its
                    // values are reassigned.
                    List<string> keys = xx.Keys.ToList();
                    foreach (string ltr in keys)
                    {
                        // Only the K defaults are converted, from pounds per cubic inch to
                        // kilopascals per millimetre. The CBR defaults in nn are used unchanged.
                        xx[ltr] = SMS04.Main.Measurements().SoilReaction.Convert(SMS04.pcSoilReactionUnits.PoundsPerCubicInch, SMS04.pcSoilReactionUnits.KiloPascalsPerMillimeter, xx[ltr]);
                    }
                    dt.Rows.Add("A", "CBR ≥ 13", "k ≥ 120", nn["A"], xx["A"]);
                    dt.Rows.Add("B", "8 < CBR < 13", "60 < k < 120", nn["B"], xx["B"]);
                    dt.Rows.Add("C", "4 < CBR ≤ 8", "25 < k ≤ 60", nn["C"], xx["C"]);
                    dt.Rows.Add("D", "CBR ≤ 4", "k ≤ 25", nn["D"], xx["D"]);
                    dt.Columns["rigidColumn"].ColumnName = "Rigid (K, mN/(mm³))";
                    dt.Columns["Default K"].ColumnName = "Default K (mN/(mm³))";
                }
                return dt;
            }
        }

        /// <summary>
        /// Same rules as the traffic area button. The button is hidden in Design_Edit, usable in
        /// Design_LayerSet_Data, and otherwise follows whether the pattern type is mixed.
        /// </summary>
        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            switch (controller.operating_Mode)
            {
                case TrafficController.Operating_Modes.Design_Edit:
                    ctl.Visible = false;
                    break;
                case TrafficController.Operating_Modes.Design_LayerSet_Data:
                    ctl.Visible = true;
                    ctl.Enabled = true;
                    break;
                default:
                    ctl.Visible = controller.PatternTypeIsMixed;
                    ctl.Enabled = controller.PatternTypeIsMixed;
                    break;
            }
        }
    }
}
