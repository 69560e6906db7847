/*
 * Shows layersets in a grid, grouped by location, for evaluations driven by an FDR controller. The
 * constructor passes the form's grid and model buttons to the base class. It also subscribes to
 * the controller's before-delete event, so that an FDR used by a listed evaluation triggers a
 * reload with that FDR's UID excluded.
 */
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using pcToolsCore;

namespace peldeNia {
	// Handles layersets that are 1) assigned to an FDR and 2) assigned to a location and grouped by location.
	public abstract class LayerSetsListBaseForApeLeepPpd<ControllerType, FormType, DataType> : LayerSetsListBaseForC1<ControllerType, FormType, DataType>
		where ControllerType : EvaluationWithLayerset_ControllerBase
		where FormType : System.Windows.Forms.Form, obvoVan.IHaveGridLayersets
		where DataType : class, ILayerSet {

		public LayerSetsListBaseForApeLeepPpd (ControllerType controller, FormType form, BindingBase evalDates, string errorContext, System.Collections.Generic.IEnumerable<System.Windows.Forms.Control> unboundDependentControls, Button importButton = null)
			: base(controller, form.GridLayersets, "", errorContext, evalDates, unboundDependentControls,
				form.CmdNewModel, form.CmdCopyModel, form.CmdDeleteModel, importButton, null, form.CmdRenameModel, form.OrderBySectionIDCheckBox) {
			
			controller.BeforeFDRDeleted += new EvaluationWithLayerset_ControllerBase.BeforeFDRDeletedEventHandler(BeforeFDRDeletedHandler);
		}

		protected void BeforeFDRDeletedHandler (string deletedFDRUID) {
			OnBeforeFDRDeleted(deletedFDRUID);
		}

		protected virtual void OnBeforeFDRDeleted (string deletedFDRUID) {
			List<string> l = new List<string> { deletedFDRUID };

			// The grid reloads only when some evaluation holds this FDR; evaluations with a null
			// FDR are skipped.
			IHaveFDR evalMatch = Evaluations().Where(a => a.FDR != null && a.FDR.UniqueID == deletedFDRUID).FirstOrDefault();

			if (evalMatch != null) {
				LoadLayersetsIntoGrid(l);
			}
		}

		protected override bool AllowUnassigned {
			get {
				return false;
			}
		}

		protected override System.Collections.Generic.IList<DataType> LoadLayersetsIntoGrid (IEnumerable<string> fdrUIDsToExclude = null) {
			System.Collections.Generic.IList<DataType> retVal = null;

			if (ctl != null) {
				try {
					ctl.BeginUpdate();
					// Grouping is cleared before rebinding, and ApplyLayersetGrouping sets it
					// again afterwards.
					ctl.GroupDescriptions = null;

					retVal = MakeList(fdrUIDsToExclude);
					ctl.DataSource = retVal;
					ctl.DefaultCollapsedNodeLevel = 0;
				}
				finally {
					// EndUpdate runs in finally, so grid updates resume even if MakeList throws;
					// the exception still propagates.
					ctl.EndUpdate();
				}
			}

			// This is null when there is no grid control.
			return retVal;
		}

		protected override void LoadLayersets (string SectionUID) {
			ctl.GroupDescriptions = null;
			// This path filters by section UID and does not use the BeginUpdate and EndUpdate
			// pair.
			ctl.DataSource = MakeList(SectionUID);
		}

		protected override void ApplyLayersetGrouping () {
			ctl.GroupDescriptions = new string[] { LocationNameDataPropertyName };
		}
	}
}
