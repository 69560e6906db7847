/*
 * Binds three radio buttons to the controller's selected layered elastic implementation. The
 * constructor sets the buttons from the controller, and the getter maps the checked button back. A
 * click pushes the choice to the controller and notifies dependants, while _loading suppresses
 * that echo during programmatic changes. The BISAR button is hidden whenever the enable/visible
 * check runs.
 */
using System;
using System.Windows.Forms;
using EngineeringModule;
using SMS04AddIn.UI;

namespace obvoVan
{
    internal class LECalculationMethodHelper : NominalValueRadioButtons<DetailedLEResultsController, DetailedLEResults>
    {
        /// <summary>
        /// True only while the setter changes buttons, so the Checked changes it makes are not
        /// treated as user clicks.
        /// </summary>
        private bool _loading;

        internal LECalculationMethodHelper(DetailedLEResultsController controller, DetailedLEResults form, BindingBase parent) :
            base(controller, new [] {form.optYULEA, form.optBELBEVIO5, form.optBISAR}, "Selected the layered elastic implementation to use", "Detailed LE Results", true, parent, form.grpMethod)
        {
            selectedMethodInUI = controller.SelectedMethod;
        }

        private LayeredElasticSystemImplementations selectedMethodInUI
        {
            get
            {
                if (Form.optYULEA.Checked) return LayeredElasticSystemImplementations.YULEA;
                if (Form.optBELBEVIO5.Checked) return LayeredElasticSystemImplementations.BELBEVIO5;
                // BISAR is the fallback whenever neither of the other two buttons is checked.
                return LayeredElasticSystemImplementations.BISAR;
            }

            set
            {
                _loading = true;
                if (value == LayeredElasticSystemImplementations.YULEA)
                {
                    Form.optYULEA.Checked = true;
                }
                else if (value == LayeredElasticSystemImplementations.BELBEVIO5)
                {
                    Form.optBELBEVIO5.Checked = true;
                }
                else Form.optBISAR.Checked = true;
                _loading = false;
            }
        }

        protected override void OnEnableAndVisibleCheck()
        {
            base.OnEnableAndVisibleCheck();
            // Runs after the base check, so the base class cannot make the button visible again.
            Form.optBISAR.Visible = false;
        }

        protected override void OnRadioButtonClick(object sender, EventArgs e)
        {
            if (!_loading)
            {
                // Reads the choice from the buttons themselves, then lets subscribers such as the
                // results grid rebind.
                controller.SetSelectedLEMethod(selectedMethodInUI);
                NotifyInterestedParties();
            }
        }
    }
}
