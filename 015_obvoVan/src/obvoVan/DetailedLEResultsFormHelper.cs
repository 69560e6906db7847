using SMS04AddIn.UI;

namespace obvoVan
{
    class DetailedLEResultsFormHelper : BindingHelperForm<DetailedLEResultsController, DetailedLEResults>
    {
        internal DetailedLEResultsFormHelper(DetailedLEResultsController controller, DetailedLEResults form) : 
            base(controller, form, "Detailed Layered Elastic Results", DetailedLEResultsController.ErrorString, 
                form.cmdClose)
        {
            // The method helper is built first because TrafficItemHelper passes it on to the
            // DepthsGridHelper it creates.
            LECalculationMethodHelper method = new LECalculationMethodHelper(controller, form, this);
            controller.AddBinding(method);

            controller.AddBinding(new LayersGrid(controller, form, this));
            controller.AddBinding(new TrafficItemHelper(controller, form, this, method));
        }

        public override void OnFormActivate()
        {
            base.OnFormActivate();

            // If the user produced new layers while this form is open, we need to detect that and refresh our own data.
            controller.GetBinding<LayersGrid>().Rebind();
            // DepthsGridHelper is registered inside TrafficItemHelper's constructor, so that
            // constructor must have run before activation.
            controller.GetBinding<DepthsGridHelper>().Rebind();
        }
    }
}
