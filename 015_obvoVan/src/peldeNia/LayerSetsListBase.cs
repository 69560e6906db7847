/*
 * Binds a grid to the layer sets of the controller's project evaluations and keeps the
 * controller's SelectedLayerset in step with the current row. Each refresh first creates an
 * evaluation, with one new layer set, for every feature data record picked by IsSelectedByFDR that
 * has none yet. It then loads layer sets through the abstract LoadLayersets overloads, filtered by
 * the selected section in desktop mode. Derived classes supply the evaluations, how a new one is
 * made, the selection test and the loading. Create, copy and delete are gated on
 * controller.AllowChanges, and each ends by refreshing and calling OnEvaluationStatusChanged.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using SMS04AddIn.UI;
using pcToolsCore;
using System.Threading.Tasks;

namespace peldeNia
{
	public abstract class LayerSetsListBase<ControllerType, FormType> : DataGridViewHelper<ControllerType, FormType>
		where ControllerType : EvaluationWithLayerset_ControllerBase
		where FormType : Form
	{
		/// <summary>
		/// Controls made visible only while a layer set is selected; may be null.
		/// </summary>
		private readonly IEnumerable<Control> _unboundDependantControls;

		protected BindingBase CalculateButton;


		protected abstract bool IsSelectedByFDR(IFeatureDataRecord FDR);
		protected abstract IEnumerable<IHaveFDR> Evaluations();
		protected abstract IHaveFDR NewEvaluation();
		protected abstract void LoadLayersets();
		protected abstract void LoadLayersets(string SectionUID);
		protected abstract void SetSelectedBit(IFeatureDataRecord FDR);
		protected abstract void OnEvaluationStatusChanged();

		protected TrafficPatterns TrafficPatterns;

		protected string Name;

		public LayerSetsListBase(ControllerType controller, DataGridView ctl, string tooltipText, string userVisibleErrorString, BindingBase parent, IEnumerable<Control> unboundDependentControls, Button createButton, Button copyButton, Button deleteButton, Button aux1Button = null, Button aux2Button = null, bool addEvalType = false, bool addLocationName = false, bool addLayersetName = true)
			: base(controller, ctl, tooltipText, userVisibleErrorString, true, parent, createButton, null, copyButton, deleteButton, aux1Button, aux2Button)
		{
			_unboundDependantControls = unboundDependentControls;

			ctl.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			ctl.AutoGenerateColumns = false;
			ctl.Columns.Clear();

			if (addEvalType) AddGridColumn("EvaluationType", "Type", "EvaluationType", "", true);
			if (addLocationName) AddGridColumn("LocationName", "Location", "LocationName", "", true);
			if (addLayersetName) AddGridColumn("LayersetName", "LS Name", "LayersetName", "", true);
		}

		public override void OnUserFocusChanged(string classUniqueID, string itemUniqueID, string itemName)
		{
			RefreshLayersetListWithDefault();
		}

		protected void AddLayersets<LayersetType>(List<LayersetType> L, IHaveFDR Item, bool AllowUnAssigned)
		{
			// Items at an unassigned location are skipped unless AllowUnAssigned; casting a layer
			// set to the wrong LayersetType throws InvalidCastException.
			if (Item.IsUnassignedLocation == false || AllowUnAssigned)
			{
				foreach (var OneLS in Item.Layersets)
				{
					LayersetType LS = (LayersetType)OneLS;
					L.Add(LS);
				}

				// L.Count covers the whole list, not only this item, so a layer set is created
				// only while nothing has been added yet; for example, a later item with no layer
				// sets gets none once an earlier item has added two.
				if (IsSelectedByFDR(Item.FDR) && L.Count == 0)
				{
					controller.CreateNewLayerSet(Item, "", null);
					foreach (var OneLS in Item.Layersets)
					{
						LayersetType LS = (LayersetType)OneLS;
						L.Add(LS);
					}
				}
			}
		}

		protected List<LayersetType> MakeList<LayersetType>(string CurrentSectionUID, bool AllowUnAssigned)
		{
			List<LayersetType> L = new List<LayersetType>();

			foreach (IHaveFDR Item in Evaluations())
			{
				// An empty section UID matches every item.
				if (CurrentSectionUIDMatches(Item, CurrentSectionUID))
				{
					AddLayersets<LayersetType>(L, Item, AllowUnAssigned);
				}
			}

			return L;
		}

		protected List<LayersetType> MakeList<LayersetType>(bool AllowUnAssigned)
		{
			List<LayersetType> L = new List<LayersetType>();

			foreach (IHaveFDR Item in Evaluations())
			{
				AddLayersets<LayersetType>(L, Item, AllowUnAssigned);
			}

			return L;
		}

		private void AddEvaluations()
		{
			// Keyed by record UniqueID; a duplicate UniqueID makes Add throw ArgumentException.
			Dictionary<string, IFeatureDataRecord> CoresToAdd = new Dictionary<string, IFeatureDataRecord>();
			foreach (IFeatureDataRecord FDR in controller.Project.FeatureDataRecords)
			{
				if (IsSelectedByFDR(FDR))
				{
					CoresToAdd.Add(FDR.UniqueID, FDR);
				}
			}

			// Drops records that already have an evaluation, leaving only those that need a new
			// one.
			foreach (var OneEval in Evaluations())
			{
				if (CoresToAdd.ContainsKey(OneEval.UID_EvaluationFDR))
				{
					CoresToAdd.Remove(OneEval.UID_EvaluationFDR);
				}
			}

			foreach (var OneNew in CoresToAdd.Values)
			{
				IHaveFDR NewCore = NewEvaluation();
				NewCore.UID_EvaluationFDR = OneNew.UniqueID;

				// The new evaluation gets an unnamed layer set before it is saved.
				controller.CreateNewLayerSet(NewCore, "", null);

				NewCore.SaveChanges();
			}
		}

		protected bool CurrentSectionUIDMatches(IHaveFDR Item, string CurrentSectionUID)
		{
			// Only the empty string disables the filter; null falls through and is compared with
			// UID_LocationUniqueID.
			if (CurrentSectionUID == "")
			{
				return true;
			}

			return Item.FDR.UID_LocationUniqueID == CurrentSectionUID;
		}

		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			RefreshLayersetListWithDefault();
		}

		protected override void OnSelectionChanged(object sender, EventArgs e)
		{
			if (ctl.CurrentCell == null)
			{
				controller.SelectedLayerset = null;
			}
			else if (controller.SelectedLayerset != (ILayerSet)ctl.Rows[ctl.CurrentCell.RowIndex].DataBoundItem)
			{
				controller.StartLoadLayerModel();
				controller.SelectedLayerset = (ILayerSet)ctl.Rows[ctl.CurrentCell.RowIndex].DataBoundItem;
				controller.StopLoadLayerModel();

				NotifyInterestedParties();

				base.OnSelectionChanged(sender, e);

				ShowOrHideData(controller.SelectedLayerset != null);
			}

			// The title and section sync below run on every selection event, even when the row is
			// unchanged.
			this.Form.Text = controller.Title;

			if (this.controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.InternalSelection)
			{
				var fdr = this.controller.SelectedLayerset?.FDR;
				// Skips ad hoc, unassigned and sectionless records before passing the section to
				// the add-in controller.
				if (fdr != null && !fdr.AdHoc && !fdr.IsUnassigned && !string.IsNullOrEmpty(fdr.UID_LocationUniqueID))
				{
					var sectionUid = fdr.UID_LocationUniqueID;
					this.controller.AddInController.SelectSection(sectionUid);
				}
			}
		}

		protected virtual void ShowOrHideData(bool Visible)
		{
			if (_unboundDependantControls != null)
			{
				foreach (Control ctl in _unboundDependantControls)
				{
					ctl.Visible = Visible;
				}
			}
		}

		public override object ObjectBeingBound
		{
			get
			{
				return controller.SelectedLayerset;
			}
		}

		public void RefreshLayersetListWithDefault()
		{
			AddEvaluations();

			if (controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection)
			{
				string CurrentSectionUID = controller.GetSelectedSection();

				LoadLayersets(CurrentSectionUID);

				// The loop does not stop at a match, so the last row in the section becomes
				// current.
				foreach (DataGridViewRow OneRow in ctl.Rows)
				{
					if (((IHaveAnFDR)(OneRow.DataBoundItem as ILayerSet)).FDR.UID_LocationUniqueID == CurrentSectionUID)
					{
						ctl.CurrentCell = OneRow.Cells[0];
					}
				}
			}
			else
			{
				LoadLayersets();
			}
			Form.Text = controller.Title;
		}

		protected override bool AllowCreate()
		{
			return base.AllowCreate() && controller.AllowChanges;
		}

		protected override bool AllowCopy()
		{
			// Copy and delete also need at least one selected row.
			return base.AllowCopy() && controller.AllowChanges && ctl.SelectedRows.Count > 0;
		}

		protected override bool AllowDelete()
		{
			return base.AllowDelete() && controller.AllowChanges && ctl.SelectedRows.Count > 0;
		}

		protected override async Task OnCreateClickAsync()
		{
			await Task.CompletedTask;
			if (controller.SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection)
			{
				var UID = controller.Project.FeatureDataRecords.FeatureDataRecordUIDfromSectionUID(controller.GetSelectedSection(), true, "");
				var FDR = controller.Project.FeatureDataRecords[UID];
				var NewCore = GetEvaluationWithFDR(FDR);

				controller.CreateNewLayerSet(NewCore, "", null);
			}
			else
			{
				// Goes through GetFDRs, which throws unless a derived class overrides it.
				CreateNewLayerSetWithSectionSelection();
			}

			RefreshLayersetListWithDefault();
			OnEvaluationStatusChanged();
		}

		public void CreateNewLayerSetWithSectionSelection()
		{
			var fdrs = GetFDRs();
			foreach (var OneCore in fdrs)
			{
				var Core = GetEvaluationWithFDR(OneCore);

				if (Core != null)
				{
					controller.CreateNewLayerSet(Core, Name, null);
				}
			}
		}

		protected virtual bool AllowDuplicates { get { return true; } }

		protected virtual IEnumerable<IFeatureDataRecord> GetFDRs()
		{
			// Always throws here; a class that uses CreateNewLayerSetWithSectionSelection must
			// override it.
			throw new Exception("This is for PPD and corelog. move to the C1 grid, because it's more complete.");
		}

		/// <summary>
		/// Returns the first evaluation whose UID_EvaluationFDR equals the record's UniqueID, or
		/// else creates one, marks the record selected and saves both.
		/// </summary>
		protected virtual IHaveFDR GetEvaluationWithFDR(IFeatureDataRecord FDR)
		{
			IHaveFDR Core = null;
			foreach (var OneEvaluation in Evaluations())
			{
				// This lookup compares the evaluation's UID_EvaluationFDR with the record's
				// UniqueID.
				if (OneEvaluation.UID_EvaluationFDR == FDR.UniqueID)
				{
					Core = OneEvaluation;
					break;
				}
			}

			if (Core == null)
			{
				Core = NewEvaluation();
				Core.UID_EvaluationFDR = FDR.UniqueID;

				SetSelectedBit(FDR);

				FDR.SaveChanges();
				Core.SaveChanges();
			}

			return Core;
		}

		protected override void OnCopyClick()
		{
			// Copies whatever the controller currently has selected.
			controller.Copy();

			RefreshLayersetListWithDefault();
			OnEvaluationStatusChanged();
		}

		protected override void OnDeleteClick()
		{
			// AllowDelete requires a selected row, so index 0 exists when the button is enabled.
			ILayerSet MyLayerSet = ctl.SelectedRows[0].DataBoundItem as ILayerSet;

			if (MyLayerSet != null)
			{
				// Clears the controller's selection so it no longer refers to the layer set being
				// deleted.
				controller.SelectedLayerset = null;
				MyLayerSet.Delete();
				RefreshLayersetListWithDefault();
			}

			// Raised even when the selected row held no layer set.
			OnEvaluationStatusChanged();
		}
	}
}
