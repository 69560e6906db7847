using System.Windows.Forms;
using pcToolsCore;
using SMS04AddIn.UI;

namespace peldeNia
{
	/// <summary>
	/// Textbox that shows the user the surface type, that is, which category (based on SHRP system)
	/// the current Layerset (either a section if page is generic, or a selected line if FDR is loaded)
	/// is in. Not editable. This lets the user make form layerset selections accordingly.
	/// </summary>
	public class PaverSurfaceType : SMS04AddIn.UI.TextBox<EvaluationLEEP_APE_ControllerBase, System.Windows.Forms.Form>
	{

		/// <summary>
		/// Display only: disabled and read only from construction, and the setter ignores input.
		/// </summary>
		public PaverSurfaceType(EvaluationLEEP_APE_ControllerBase Controller, TextBox SurfaceType, BindingBase Parent) 
            : base(Controller, SurfaceType, "Surface type based on the paver section data", "", true, Parent)
		{
			this.ctl.Enabled = false;
			this.ctl.ReadOnly = true;
		}


		protected override string StringValue {
			get {
				string Value = "";
				string Descriptor = "Unknown";
				if (controller.SelectedLayerset != null) {
					// Assumes the selected layer set has a feature data record.
					Value = controller.SelectedLayerset.FDR.SurfaceTypeName;
                    if (controller.SelectedLayerset.FDR.IsRigidSurface)
                    {
                        Descriptor = "Rigid";
                    } else if (controller.SelectedLayerset.FDR.IsFlexibleSurface)
                    {
                        Descriptor = "Flexible";
                    } else
                    {
                        // Anything neither rigid nor flexible is shown as unsurfaced.
                        Descriptor = "Unsurfaced";
                    }

				}
				// Gives e.g. "name (Rigid)", or " (Unknown)" when nothing is selected.
				return Value + " (" + Descriptor + ")";
			}
			set {
			}
		}

	}
}
