
/*
 * Registers a fixed deployment key with the LightningChart library through a static call.
 */
namespace obvoVan
{
    public class ControlLicensing
    {                
        public static void SetLightningChartDeploymentKey()
        {
            Arction.WinForms.Charting.LightningChart.SetDeploymentKey(
                "YOUR_LIGHTNINGCHART_DEPLOYMENT_KEY");
        }
    }
}
