/*
 * Shows the current ACN or ACR value for one subgrade category in a label. The base class stores
 * the category, and the four subclasses fix it to A, B, C or D. On each change notification the
 * label is refreshed from controller.CurrentLoadACNOrACR with one decimal place.
 */
using System.Windows.Forms;
using SMS04AddIn.UI;

namespace obvoVan
{
    class CalculatedACNValueHelper : BindingHelperBase<ACNACRController, Label, TrafficForms.ACNACRCharts>
    {
        readonly string _categoryCode;
        internal CalculatedACNValueHelper(ACNACRController controller, Label ctl, string categoryCode, BindingBase parent) : base(controller, ctl, $"ACN value for subgrade category {categoryCode}", "", true, parent)
        {
            // Stored in upper case so that a lower-case code reaches the same category; for
            // example, "b" becomes "B".
            _categoryCode = categoryCode.ToUpper();
        }

        protected string CategoryCode { get{ return _categoryCode; } }

        protected override void ClearUIData()
        {
            ctl.Text = "";
        }

        protected override void OnNotificationOfChange(BindingBase ItemChanged)
        {
            // The base handling runs first, then the text is overwritten with the newly computed
            // value; for example, 37.46 shows as "37.5".
            base.OnNotificationOfChange(ItemChanged);
            ctl.Text = controller.CurrentLoadACNOrACR(_categoryCode).ToString("F1");
        }
    }
    class CalculatedValueHelperA : CalculatedACNValueHelper
    {
        public CalculatedValueHelperA(ACNACRController controller, Label ctl, BindingBase parent) : base(controller, ctl, "A", parent){}
    }
    class CalculatedValueHelperB : CalculatedACNValueHelper
    {
        public CalculatedValueHelperB(ACNACRController controller, Label ctl, BindingBase parent) : base(controller, ctl, "B", parent){}
    }
    class CalculatedValueHelperC : CalculatedACNValueHelper
    {
        public CalculatedValueHelperC(ACNACRController controller, Label ctl, BindingBase parent) : base(controller, ctl, "C", parent){}
    }
    class CalculatedValueHelperD : CalculatedACNValueHelper
    {
        public CalculatedValueHelperD(ACNACRController controller, Label ctl, BindingBase parent) : base(controller, ctl, "D", parent){}
    }
}
