/*
 * Drives the Evaluation Reports form through an evaluation combo-box binding. The binding is
 * created when the base class asks for its project list, and Startup later selects the project UID
 * given at construction. On closing, the last selected evaluation is saved only when no initial
 * UID was supplied, and the controller is then closed.
 */
using peldeNia;
using SMS04AddIn.UI;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace obvoVan
{
    class ReportsFormHelper : BindingFormHelperEvaluationBase<APELEEPReportsController, Reports>
    {
        readonly string _initialEvaluationProjectUID;

        internal ReportsFormHelper(APELEEPReportsController controller, Reports frm, string initialProjectUID)
            : base(controller, frm, "Evaluation Reports", "Evaluation Reports", true)
        {
            _initialEvaluationProjectUID = initialProjectUID;
        }

        internal void Startup() => controller.GetBinding<EvaluationComboBox>().Startup(_initialEvaluationProjectUID);

        protected override ProjectListBase<APELEEPReportsController, Reports> CreateProjectEvaluationDates()
        {
            return controller.AddBinding(new EvaluationComboBox(controller, Form));
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);
            if (controller != null)
            {
                if (String.IsNullOrEmpty(_initialEvaluationProjectUID))
                    controller.SaveReportFormLastSelectedEvaluation();
                controller.FormClose();
            }
        }
    }
}
