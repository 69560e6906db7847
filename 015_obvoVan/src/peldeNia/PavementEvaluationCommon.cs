/*
 * Provides a generic grid list of layer-set models for pavement evaluations, plus small bound
 * controls for APE/LEEP forms. Each refresh first gives every feature data record the subclass
 * selects an evaluation with a "Default model" layer set if it has none. It then loads layer sets
 * through subclass loaders, either for the controller's current section or for the whole list,
 * applies grouping and reselects an item. The grid and the controller share the selected layer
 * set: grid selection pushes it to the controller, and change notifications pull it back into the
 * grid. Layer-set names within a record are ordered by a part-number comparer that compares digit
 * runs by value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;

using C1.Win.C1FlexGrid;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using pcToolsCore;
using SMS04AddIn.ORMapping;
using pc07.UI.Common;

namespace peldeNia
{
	/// <summary>
	/// Subclasses supply the evaluation collection, the record filter, the grid loaders and
	/// grouping through the abstract members; this base handles ordering, refresh, selection sync
	/// and the create, copy, rename and delete buttons.
	/// </summary>
	public abstract class LayerSetsListBaseForC1<ControllerType, FormType, DataType> : C1FlexGridForListItems<ControllerType, FormType, DataType>
		where ControllerType : EvaluationWithLayerset_ControllerBase
		where FormType : Form
		where DataType : class, ILayerSet
	{
		/// <summary>
		/// Controls outside the grid binding that ShowOrHideData shows only while the controller
		/// has a selected layer set.
		/// </summary>
		IEnumerable<Control> _unboundDependentControls;
		System.Windows.Forms.CheckBox _CheckboxOrderBySectionID;
		/// <summary>
		/// Grid column 1 is taken as the location-name column; its Name is switched before each
		/// list build to match the chosen sort order.
		/// </summary>
		C1.Win.C1FlexGrid.Column _LocationNameColumn;
		/// <summary>
		/// True while RefreshLayersetListWithDefault rebuilds the grid, so OnSelectionChanged
		/// ignores the selection events the rebuild itself raises.
		/// </summary>
		protected bool _datasetLoading;
		/// <summary>
		/// Holds the name entered in the last successful rename.
		/// </summary>
		protected string Name;

		public LayerSetsListBaseForC1(
			ControllerType controller,
			C1FlexGridExtended ctl,
			string tooltipText,
			string errorContext,
			BindingBase parent,
			IEnumerable<Control> unboundDependentControls,
			Button createButton,
			Button copyButton,
			Button deleteButton,
			Button auxButton1 = null,
			Button auxButton2 = null,
			Button renameButton = null,
			System.Windows.Forms.CheckBox orderBySectionIDCheckBox = null
		) :
			base(controller, ctl, tooltipText, errorContext, true, parent, createButton, null, copyButton, deleteButton, auxButton1, auxButton2, renameButton)
		{
			_unboundDependentControls = unboundDependentControls;
			_CheckboxOrderBySectionID = orderBySectionIDCheckBox;

			ctl.SelectionMode = SelectionMode.One;
			ctl.AutoGenerateColumns = false;

			_LocationNameColumn = ctl.Cols[1];
		}

		/// <summary>
		/// With no checkbox supplied this is false, so lists sort network-first.
		/// </summary>
		protected bool OrderBySectionID { get { return _CheckboxOrderBySectionID?.Checked ?? false; } }

		protected Func<IHaveFDR, string> OrderBySelector
		{
			get
			{
				if (OrderBySectionID == false) return _networkIDFirstSelector;
				return _sectionIDFirstSelector;
			}
		}

		/// <summary>
		/// Evaluations whose record is gone get placeholder text instead of a null key, so OrderBy
		/// can still sort them.
		/// </summary>
		Func<IHaveFDR, string> _networkIDFirstSelector = e => e.FDR?.LocationName ?? " -Deleted-";
		Func<IHaveFDR, string> _sectionIDFirstSelector = e => e.FDR?.LocationNameBySectionID ?? " -Deleted";

		protected string LocationNameDataPropertyName
		{
			get
			{
				if (OrderBySectionID == false) return nameof(IFeatureDataRecord.LocationName);
				return nameof(IFeatureDataRecord.LocationNameBySectionID);
			}
		}

		public override void OnUserFocusChanged(string classUniqueID, string itemUniqueID, string itemName)
		{
			// In desktop mode the controller's section is updated from the broadcast before the
			// list is rebuilt, so the refresh filters on the new section.
			if (controller.SelectionMode == EvaluationWithLayerset_ControllerBase.SelectionModes.DesktopSelection) controller.SetSelectedSectionAfterBroadcast(classUniqueID, itemUniqueID);
			RefreshLayersetListWithDefault(controller.SelectedLayerset as DataType);
			Form.Text = controller.Title;
		}


		/// <summary>
		/// Unassigned-location evaluations add nothing unless the subclass allows them; otherwise
		/// the evaluation's layer sets are appended in part-number order of their names, e.g.
		/// "Model 9" before "Model 10".
		/// </summary>
		protected void AddLayersets(List<DataType> L, IHaveFDR Item)
		{
			if (Item.IsUnassignedLocation == false || AllowUnassigned)
			{
				foreach (ILayerSet ls in Item.Layersets.OrderBy(e => e.Name, new PartNumberIComparer()))
				{
					DataType Lset = ls as DataType;
					L.Add(Lset);
				}

				if (IsSelectedByFDR(Item.FDR) && L.Count == 0)
				{
					foreach (ILayerSet ls in Item.Layersets)
					{
						DataType Lset = ls as DataType;
						L.Add(Lset);
					}
				}
			}
		}

		/// <summary>
		/// Builds the list for one section: evaluations are walked in location-name order and only
		/// those whose record's location UID equals CurrentSectionUID contribute layer sets.
		/// </summary>
		protected List<DataType> MakeList(string CurrentSectionUID)
		{
			List<DataType> L = new List<DataType>();
			SetLocationNameDataProperty();

			foreach (IHaveFDR Item in Evaluations().OrderBy(OrderBySelector))
			{
				if (CurrentSectionUIDMatches(Item, CurrentSectionUID))
				{
					this.AddLayersets(L, Item);
				}
			}
			return L;
		}

		/// <summary>
		/// Builds the list across sections: an evaluation contributes when its record's flag for
		/// its evaluation type is set and its record UID is not in the exclusion list; a null list
		/// excludes nothing.
		/// </summary>
		protected List<DataType> MakeList(IEnumerable<string> fdrUIDsToExclude = null)
		{
			List<DataType> L = new List<DataType>();
			SetLocationNameDataProperty();

			foreach (IHaveFDR Item in Evaluations().OrderBy(OrderBySelector))
			{
				if (IsSelectedByEvaluationType(Item) == true)
				{
					if (fdrUIDsToExclude == null || !fdrUIDsToExclude.Contains(Item.FDR.UniqueID))
					{
						this.AddLayersets(L, Item);
					}
				}
			}
			return L;
		}

		private void SetLocationNameDataProperty()
		{
			_LocationNameColumn.Name = LocationNameDataPropertyName;
		}

		/// <summary>
		/// Returns null when the evaluation has no record, which the caller's "== true" test treats
		/// as not selected; unknown evaluation types are never selected.
		/// </summary>
		bool? IsSelectedByEvaluationType(IHaveFDR Item)
		{
			switch (Item.EvaluationType)
			{
				case "APE": return Item.FDR?.SYS_FDRAPESelected;
				case "LEEP": return Item.FDR?.SYS_FDRLEEPSelected;
				case "PPD": return Item.FDR?.SYS_FDRPPDSelected;
				default: return false;
			}
		}

		/// <summary>
		/// Finds selected records that no evaluation references yet and creates an evaluation for
		/// each, with a "Default model" layer set, saving each one. Records are keyed by UniqueID,
		/// and any record already referenced by an existing evaluation is removed before creation.
		/// </summary>
		private void AddEvaluations()
		{
			Dictionary<string, IFeatureDataRecord> FDR = new Dictionary<string, IFeatureDataRecord>();
			using (controller.BusyMouse(Form, true))
			{
				foreach (IFeatureDataRecord f in controller.Project.FeatureDataRecords)
				{
					if (IsSelectedByFDR(f)) FDR.Add(f.UniqueID, f);
				}
				foreach (IHaveFDR Item in this.Evaluations())
				{
					if (FDR.ContainsKey(Item.UID_EvaluationFDR)) FDR.Remove(Item.UID_EvaluationFDR);
				}
			}

			if (FDR.Count() > 0)
			{
				using (ProgressForAsync p = new ProgressForAsync(Form, false))
				{
					int Ctr=0;
					int Ctrmax = FDR.Count;
					foreach (IFeatureDataRecord f in FDR.Values)
					{
						IHaveFDR Item = this.NewEvaluation();
						Ctr++;
						// Percent uses integer division: with 3 records the steps report 33, 66
						// and 100.
						p.Report(new Tuple<string, int>("Creating layer model for " + f.LocationName, (Ctr * 100) / Ctrmax));
						Item.UID_EvaluationFDR = f.UniqueID;
						controller.CreateNewLayerSet(Item, "Default model");
						Item.SaveChanges();
					}
				}
			}
		}

		/// <summary>
		/// An evaluation without a record never matches a section.
		/// </summary>
		protected bool CurrentSectionUIDMatches(IHaveFDR Item, string CurrentSectionUID)
		{
			if (Item.FDR == null) return false;
			if (Item.FDR.UID_LocationUniqueID == CurrentSectionUID) return true;
			return false;
		}

		/// <summary>
		/// Called to notify the list that something has changed, possibly the current pavement section
		/// </summary>
		/// <param name="ItemChanged"></param>
		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			/*	If the user owns the list and changes Current Section, the we need to change the list to match. (All of the other bindings will be triggered by a C1Grid OnSelectionChange)
			 * If somebody else changes the current section, the list will signal a Notification of Change. In the VERY odd case that list owns the current Layerset and the Current Section has changed
			 * we select the first available item.
			 * 
			 * Trouble is. When the user just owns the list, OnSelectionChange may well be triggered by the Layerset setters.
			 * 
			 * So.
			 * If the user owns the list, an OnSelectionChange event WILL refresh the list and find the matching Layerset, 
			 * OR select the first Layerset in the list.
			 */
			if (controller.SelectedLayerset != null)
			{
				// Passing the current layer set lets the refresh keep it selected if it is still
				// in the rebuilt list; otherwise a default is chosen.
				RefreshLayersetListWithDefault(controller.SelectedLayerset as DataType);
				return;
			}

			RefreshLayersetListWithDefault(null);
		}

		/// <summary>
		/// Passes the selected layer set to the controller
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		protected override void OnSelectionChanged(object sender, RangeEventArgs e)
		{
			// Skipped while the grid is being rebuilt; the final selection after the rebuild runs
			// with the flag cleared and does reach here.
			if (_datasetLoading == false)
			{
				DataType Item = SelectedItem;

				if (Item == null)
				{
					controller.SelectedLayerset = null;
				}
				else
				{
					// Assigning the same layer set again is avoided, so the load bracket only runs
					// when the selection really changes.
					if (controller.SelectedLayerset != Item)
					{
						controller.StartLoadLayerModel();
						controller.SelectedLayerset = Item;
						controller.StopLoadLayerModel();
					}
				}

				Form.Text = controller.Title;

				ShowOrHideData(controller.SelectedLayerset != null);
				NotifyInterestedParties();

				// In internal-selection mode the chosen layer set's section is pushed out to the
				// add-in, but only for records that are neither ad hoc nor unassigned and that
				// carry a location UID.
				if (controller.SelectionMode == EvaluationWithLayerset_ControllerBase.SelectionModes.InternalSelection && controller.SelectedLayerset != null && controller.SelectedLayerset.FDR != null)
				{
					IFeatureDataRecord fdr = controller.SelectedLayerset.FDR;
					if (!fdr.AdHoc & !fdr.IsUnassigned & !string.IsNullOrEmpty(fdr.UID_LocationUniqueID))
					{
						string sectionUID = fdr.UID_LocationUniqueID;
						controller.AddInController.SelectSection(sectionUID);
					}
				}
			}
		}

		/// <summary>
		/// Subclasses may override to toggle more than the unbound dependent controls.
		/// </summary>
		protected virtual void ShowOrHideData(bool Visible)
		{
			if (_unboundDependentControls != null)
			{
				foreach (Control c in _unboundDependentControls)
				{
					c.Visible = Visible;
				}
			}
		}

		public override object ObjectBeingBound { get { return controller.SelectedLayerset; } }

		protected abstract bool AllowUnassigned { get; }
		protected abstract bool AllowUnsurfaced { get; }

		protected abstract bool IsSelectedByFDR(IFeatureDataRecord FDR);

		protected abstract IEnumerable<IHaveFDR> Evaluations();

		protected abstract IHaveFDR NewEvaluation();

		protected abstract IList<DataType> LoadLayersetsIntoGrid(IEnumerable<string> fdrUIDsToExclude = null);

		protected abstract void ApplyLayersetGrouping();

		protected abstract void LoadLayersets(string SectionUID);

		protected abstract void SetSelectedBit(IFeatureDataRecord FDR);

		protected abstract void OnEvaluationStatusChanged(IFeatureDataRecord fdr);

		/// <summary>
		/// Rebuilds the grid and then selects an item. In desktop mode the requested item is kept
		/// only if its record lies on the current section. Otherwise it is kept if it is in the
		/// loaded list, or replaced by the first layer set on the current section. When nothing
		/// qualifies, the first row is selected.
		/// </summary>
		public void RefreshLayersetListWithDefault(DataType specificItemToSelect = null)
		{
			try
			{
				using (ctl.DeferUpdate())
				{
					_datasetLoading = true;
					// The grid is hidden during the rebuild; the finally block shows it again even
					// if loading throws.
					ctl.Visible = false;

					// Missing evaluations are created first so their default layer sets appear in
					// the list loaded below.
					AddEvaluations();

					string CurrentSectionUID = controller.SelectedProjectAndSection?.SelectedSectionUID;

					// Create a new DataType for each Layer in the list.
					if (controller.SelectionMode == EvaluationWithLayerset_ControllerBase.SelectionModes.DesktopSelection)
					{
						LoadLayersets(CurrentSectionUID);

						if (specificItemToSelect != null)
						{
							if (specificItemToSelect.FDR == null)
							{
								specificItemToSelect = null;
							}
							else if (specificItemToSelect.FDR.UID_LocationUniqueID != CurrentSectionUID)
							{
								specificItemToSelect = null;
							}
						}
					}
					else
					{
						// With no argument the grid loader excludes no records.
						var list = LoadLayersetsIntoGrid();
						if (!list.Contains(specificItemToSelect)) specificItemToSelect = null;
						if (specificItemToSelect == null) foreach (DataType Layerset in list)
							{
								if (Layerset.FDR.UID_LocationUniqueID == CurrentSectionUID)
								{
									specificItemToSelect = Layerset;
									break;
								}
							}
					}


					ApplyLayersetGrouping();


					// Scroll to top of page.
					ctl.Row = -2;

					_datasetLoading = false;
				}
			}
			finally
			{
				ctl.Visible = true;
			}

			// Selection happens after _datasetLoading is cleared, so OnSelectionChanged passes
			// this item to the controller.
			if (specificItemToSelect == null)
				SelectFirstItem();
			else SelectedItem = specificItemToSelect;

		}

		/// <summary>
		/// In internal-selection mode the current project and the selected layer set's record are
		/// handed to the controller before the base shutdown runs.
		/// </summary>
		public override void OnShutDown()
		{
			if (controller != null && controller.SelectionMode == EvaluationWithLayerset_ControllerBase.SelectionModes.InternalSelection && controller.SelectedLayerset != null && controller.SelectedLayerset.FDR != null)
			{
				controller.SetIndependentModeSelectedProjectAndSection(controller.ProjectUID, controller.SelectedLayerset?.FDR);
			}
			base.OnShutDown();
		}

		/// <summary>
		/// In desktop mode creation needs a selected section; the explanatory error text is shown
		/// only when changes are allowed, and cleared otherwise. The non-short-circuit &amp; still
		/// evaluates base.AllowCreate().
		/// </summary>
		protected override bool AllowCreate()
		{
			bool sectionAvailable = !IsDesktopSelection || !(controller.GetSelectedSection() == "");
			if (!sectionAvailable & controller.AllowChanges)
			{
				ErrorTextSet(mCreateButton, "No section selected. Add inventory sections to the evaluation from the evaluation checklist or switch to 'All sections mode'.");
			}
			else
			{
				ErrorTextSet(mCreateButton, "");
			}
			return base.AllowCreate() & controller.AllowChanges & sectionAvailable;
		}

		private bool IsDesktopSelection
		{
			get { return controller.SelectionMode == EvaluationWithLayerset_ControllerBase.SelectionModes.DesktopSelection; }
		}

		protected override bool AllowCopy()
		{
			return base.AllowCopy() && controller.AllowChanges && ItemSelected;
		}

		protected override bool AllowDelete()
		{
			return base.AllowDelete() && controller.AllowChanges && ItemSelected;
		}

		/// <summary>
		/// The awaited task is already complete, so the body runs synchronously on the calling
		/// thread.
		/// </summary>
		protected override async Task OnCreateClickAsync()
		{
			ILayerSet Layerset = null;
			await Task.CompletedTask;

			if (IsDesktopSelection)
			{
				// Desktop mode maps the selected section to its record UID, finds or creates the
				// evaluation for that record and adds a layer set with an empty name.
				string fdrUID = controller.Project.FeatureDataRecords.FeatureDataRecordUIDfromSectionUID(controller.GetSelectedSection(), true, "");
				IFeatureDataRecord fdr = ((ICollectItems<IFeatureDataRecord>)controller.Project.FeatureDataRecords)[fdrUID];
				IHaveFDR Item = GetEvaluationWithFDR(fdr);
				Layerset = controller.CreateNewLayerSet(Item, "");
			}
			else
			{
				Layerset = CreateNewLayerSetWithSectionSelection();
			}

			// A null result, as when the section picker yields no records, leaves the list
			// untouched.
			if (Layerset != null)
			{
				RefreshLayersetListWithDefault(Layerset as DataType);
				OnEvaluationStatusChanged(Layerset.FDR);
			}
		}

		/// <summary>
		/// NewLayersetName passes its label and result through static members; the dialog's label
		/// shows the old name, or an empty one if nothing is selected.
		/// </summary>
		protected override void OnRenameClick()
		{
			Form nameForm = new NewLayersetName();
			nameForm.StartPosition = FormStartPosition.CenterParent;
			string originalName = controller.SelectedLayerset?.Name ?? "";
			NewLayersetName.LabelText = "Enter a new name for this layer model. (Originally " + originalName + ")";
			nameForm.ShowDialog();

			// Cancelling leaves the name unchanged; on OK the selected layer set is renamed and
			// the list is rebuilt with it still selected.
			if (nameForm.DialogResult == DialogResult.OK)
			{
				Name = NewLayersetName.NewName;
				controller.SelectedLayerset.Name = Name;
				RefreshLayersetListWithDefault(controller.SelectedLayerset as DataType);
			}
		}

		/// <summary>
		/// Shows the section picker, which may change LayersetName through the ref argument, then
		/// creates one layer set per chosen record and returns the last one created. It returns
		/// null when no records are chosen.
		/// </summary>
		public ILayerSet CreateNewLayerSetWithSectionSelection()
		{
			ILayerSet Layerset = null;
			string LayersetName = "Default model";
			IEnumerable<IFeatureDataRecord> FDRs = Section_SelectForLayerset.GetFDRs(ref LayersetName, controller.Project, controller.DataContext, AllowDuplicates, AllowUnassigned, AllowUnsurfaced, true, IncludeAPE, IncludeLEEP, Form);

			if (FDRs.Count() > 0)
			{
				using (ProgressForAsync p = new ProgressForAsync(Form, false))
				{
					int Ctr = 0;
					int Ctrmax = FDRs.Count();
					foreach (IFeatureDataRecord f in FDRs)
					{
						IHaveFDR Item = GetEvaluationWithFDR(f);
						Ctr++;
						p.Report(new Tuple<string, int>("Creating layer model for " + Item.FDR.LocationName, (Ctr * 100) / Ctrmax));
						if (Item != null) Layerset = controller.CreateNewLayerSet(Item, LayersetName);
					}
				}
			}
			return Layerset;
		}

		/// <summary>
		/// These defaults are passed to the section picker; subclasses override them to widen or
		/// narrow its choices.
		/// </summary>
		protected virtual bool AllowDuplicates { get { return true; } }

		protected virtual bool IncludeAPE { get { return false; } }

		protected virtual bool IncludeLEEP { get { return false; } }

		/// <summary>
		/// Searches the evaluations linearly for one referencing the record. If none exists, a new
		/// evaluation is created, the subclass marks the record as selected, and both the record
		/// and the evaluation are saved.
		/// </summary>
		protected virtual IHaveFDR GetEvaluationWithFDR(IFeatureDataRecord FDR)
		{
			IHaveFDR Evaluation = null;
			foreach (IHaveFDR Item in Evaluations())
			{
				if (Item.UID_EvaluationFDR == FDR.UniqueID)
				{
					Evaluation = Item;
					break;
				}
			}

			if (Evaluation == null)
			{
				Evaluation = NewEvaluation();
				Evaluation.UID_EvaluationFDR = FDR.UniqueID;
				SetSelectedBit(FDR);
				FDR.SaveChanges();
				Evaluation.SaveChanges();
			}
			return Evaluation;
		}

		/// <summary>
		/// The controller copies the selected layer set; the list is rebuilt with the copy selected
		/// and the record's evaluation status is refreshed.
		/// </summary>
		protected override void OnCopyClick()
		{
			ILayerSet Layerset = controller.Copy();
			RefreshLayersetListWithDefault(Layerset as DataType);
			OnEvaluationStatusChanged(Layerset.FDR);
		}

		/// <summary>
		/// The record is captured before deletion so its status can still be refreshed, and the
		/// controller's selection is cleared before the delete. The rebuild then falls back to the
		/// first row.
		/// </summary>
		protected override void OnDeleteClick()
		{
			DataType Item = SelectedItem;
			if (Item != null)
			{
				IFeatureDataRecord fdr = Item.FDR;
				controller.SelectedLayerset = null;
				Item.Delete();
				RefreshLayersetListWithDefault(null);
				OnEvaluationStatusChanged(fdr);
			}
		}

		/// <summary>
		/// Compares names so that embedded numbers sort by value: "a9" comes before "a10" because
		/// the digit segments 9 and 10 are compared as numbers.
		/// </summary>
		public class PartNumberIComparer : System.Collections.Generic.IComparer<string>
		{
			#region IComparer<string> Members

			public int Compare(string x, string y)
			{
				return PartNumberStringSort(x, y);
			}

			#endregion

			#region  Functions

			/// <summary>
			/// Names that both parse as numbers compare numerically. Other names are lowercased,
			/// split into letter, digit and other-character segments, and compared segment by
			/// segment. Mismatched segment types order as other, then digit, then letter. If all
			/// shared segments are equal, the name with fewer segments sorts first.
			/// </summary>
			private static int PartNumberStringSort(string pOriginal, string pAgainst)
			{
				//Part numbering sort as a string
				//returns 0 if the strings have identical numbers/letters
				//      < 0 if pOriginal is smaller than pAgainst
				//      > 0 if pOriginal is larger than pAgainst

				string[] aOriginal;
				string[] aAgainst;
				int i = 0;
				int result = 0;
				int l;
				int m;
				double dOriginal;
				double dAgainst;
				int iOriginalMax;
				int iAgainstMax;

				// Direct match
				if ((pOriginal == pAgainst))
				{
					return 0;
				}

				// Explicit numbers
				if ((double.TryParse(pOriginal, out dOriginal) & (double.TryParse(pAgainst, out dAgainst))))
				{
					return dOriginal.CompareTo(dAgainst);
				}

				// make everything lowercase (simple sorter)
				pOriginal = pOriginal.ToLower();
				pAgainst = pAgainst.ToLower();

				// For example "a10" becomes "aX10", which splits into "a" and "10".
				pOriginal = AddTokenToString(pOriginal);
				pAgainst = AddTokenToString(pAgainst);

				// sort each by the appropriate regions
				aOriginal = pOriginal.Split('X');
				aAgainst = pAgainst.Split('X');

				iOriginalMax = aOriginal.Length - 1;
				iAgainstMax = aAgainst.Length - 1;
				// Split always yields at least one segment, so the first pass of this loop can
				// index both arrays.
				do
				{
					l = GetStringSegmentType(aOriginal[i]);
					m = GetStringSegmentType(aAgainst[i]);

					if (l == 0 & m == 0) // We cannot match strings
					{
						result = CompareStrings(aOriginal[i], aAgainst[i]);
					}
					else
					{
						// we can't match strings
						if (l == 1 & m == 1) // digits so we can compare numbers
						{
							result = CompareNumbers(aOriginal[i], aAgainst[i]);
						}
						else
						{
							// we can't compare numbers
							if (l == 2 & m == 2)
							{
								result = CompareStrings(aOriginal[i], aAgainst[i]);
							}
							else
							{
								if (l == 0 & m == 1) // a string "never" beats a number (numbers come before letters)
								{
									result = -1;
								}
								else
								{
									if (l == 0 & m == 2)
									{
										result = -1;
									}
									else
									{
										if (l == 1 & m == 0) // a string "never" beats a number (numbers come before letters)
										{
											result = 1;
										}
										else
										{
											if (l == 1 & m == 2)
											{
												result = -1;
											}
											else
											{
												if (l == 2 & m == 0)
												{
													result = 1;
												}
												else
												{
													if (l == 2 & m == 1)
													{
														result = 1;
													}
												}
											}
										}
									}
								}
							}
						}
					}
					// All the "returns" are embedded in this sequence, because when we have to bail there's no recovery point
					if ((result != 0))
					{
						// The first unequal segment decides the order.
						return result;
					}
					else
					{
						i += 1;
						if ((i > iOriginalMax))
						{
							// the original is exhausted first, so it is the smaller one, unless both end together
							return i > iAgainstMax ? 0 : -1;
						}
					}
				} while (i <= iAgainstMax);

			// the compared string is exhausted first, so the original is the larger one
			return 1;

		}

		/// <summary>
		/// Segments reaching here are all digits, so Val reads the whole segment; "007" and "7"
		/// compare equal and the comparison moves on to the next segment.
		/// </summary>
		private static int CompareNumbers(string pOriginal, string pAgainst)
		{
			//convert to integer
			double ival = Microsoft.VisualBasic.Conversion.Val(pOriginal);
			double jval = Microsoft.VisualBasic.Conversion.Val(pAgainst);

			if ((ival > jval))
			{
				return 1;
			}
			if ((jval > ival))
			{
				return -1;
			}
			return 0;
		}

		/// <summary>
		/// StrComp in Text mode compares case-insensitively and returns -1, 0 or 1.
		/// </summary>
		private static int CompareStrings(string pOriginal, string pAgainst)
		{
			// alphabetical sort
			return Microsoft.VisualBasic.Strings.StrComp(pOriginal, pAgainst, Microsoft.VisualBasic.CompareMethod.Text);
		}

		/// <summary>
		/// Inserts 'X' wherever the segment type changes, as worked from the first character's
		/// type. In "a10", 'a' is a letter and '1' a digit, so an 'X' goes before the '1'. The
		/// index is advanced past each inserted 'X', and the end is recomputed every pass because
		/// insertion lengthens the string.
		/// </summary>
		private static string AddTokenToString(string pString)
		{
			int i = 0;
			int end;
			int l;

			l = GetStringSegmentType(pString);

			while (true)
			{
				end = pString.Length - 1;
				int st;
				st = GetStringSegmentType(pString, i);
				//** Separate out a unique number from the string incrementally (strings with more than two segments)
				if ((l != st))
				{
					pString = pString.Insert(i, "X");
					i += 1;
					l = st;
				}
				if ((i >= end))
				{
					break;
				}

				i += 1;
			}
			return pString;

		}

		/// <summary>
		/// Take an arberitary string and return its segment type for manipulation into units to sort
		/// </summary>
		/// <param name="pString">String to measure</param>
		/// <param name="index">index to the string</param>
		/// <returns>Code for  pString[index] representing a block</returns>
		/// <remarks></remarks>
		private static int GetStringSegmentType(string pString, int index = 0)
		{
			// An index past the end, as in an empty name, counts as "other characters".
			if (index >= pString.Length) return 0;
			// Letters are tested first and return 2, digits return 1, and everything else returns
			// 0.
			if (char.IsLetter(pString, index)) return 2;
			if (char.IsDigit(pString, index)) return 1;
			return 0;
		}

		#endregion
	}
	}

	/// <summary>
	/// Both constructors share the APE/LEEP error context; the second also passes an edit button to
	/// the base.
	/// </summary>
	public abstract class ComboBoxLEEP_Or_APE : ComboBox<EvaluationLEEP_APE_ControllerBase, Form>
	{
		public ComboBoxLEEP_Or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.ComboBox ctl, string ToolTipText, BindingBase Parent)
			:base(Controller, ctl, ToolTipText, "APE /LEEP Eval Form", Parent)
		{
		}

		public ComboBoxLEEP_Or_APE(EvaluationLEEP_APE_ControllerBase Controller, System.Windows.Forms.ComboBox ctl, string ToolTipText, BindingBase Parent, Button edit)
			: base(Controller, ctl, ToolTipText, "APE /LEEP Eval Form", Parent, null, edit)
		{
		}
	}
	/// <summary>
	/// A double text box passing the fixed values 0.0 and 100.0 to the base.
	/// </summary>
	public abstract class zeroTo100: TextBoxDouble<EvaluationLEEP_APE_ControllerBase, Form>
	{
		public zeroTo100(EvaluationLEEP_APE_ControllerBase Controller, TextBox ctl, string TooltipText, BindingBase BindingSource) :
			base(Controller, ctl, TooltipText, "APE/LEEP Eval Form", true, BindingSource, 0.0,100.0) { }
	}
	/// <summary>
	/// Opens the comments dialog for the controller's current comments.
	/// </summary>
	public class CommentsCMD : Button<EvaluationLEEP_APE_ControllerBase, Form>
	{

		public CommentsCMD(EvaluationLEEP_APE_ControllerBase Controller, Button cmdComments, BindingBase Parent) :
			base(Controller, cmdComments, "review and/or revise comments for this layer set model", "LEEP / APE eval", true, Parent) { }

		protected override async Task OnClickAsync(object sender, EventArgs e)
		{
			await Task.CompletedTask;
			Comments fin = new Comments();
			string Data = controller.Comments;
			fin.text(Data);

			// When changes are not allowed the dialog opens read-only, and its result is never
			// written back.
			if (!controller.AllowChanges) fin.SetReadonly();

			fin.StartPosition = FormStartPosition.CenterParent;
			fin.ShowDialog();

			// Comments are saved only on OK and only while changes are allowed.
			if (fin.DialogResult == DialogResult.OK && controller.AllowChanges)
			{
				controller.Comments = fin.returnValue;
			}
		}

		/// <summary>
		/// After the base check, the button's enabled state is set from AllowChanges alone.
		/// </summary>
		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();

			ctl.Enabled = controller.AllowChanges;
		}
	}

}
