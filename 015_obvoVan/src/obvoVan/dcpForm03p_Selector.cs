/*
 * Runs a checklist selector form made of a list of evaluation projects and a grid of the sections
 * in the chosen project. The form helper builds the evaluations helper first, because the sections
 * grid helper takes it as its parent, and then hands each focus-change broadcast to one of the two
 * by its class ID. Choosing an evaluation broadcasts "EvaluationProject". A grid selection stores
 * the section in the controller, and change notifications reload the grid. Export and import call
 * the project's XML file methods on a background task behind a progress form. A refresh button
 * copies the differences the user picks from the inventory into the sections.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using Microsoft.VisualBasic;
using SMS04.ApplicationAddIns;
using SMS04AddIn;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using pc07;
using pc07.UI.Common;
using pcToolsCore;

namespace obvoVan
{
	/// <summary>
	/// Helper for ProjectTreeSelectorForm
	/// </summary>
	internal class ProjectTreeSelectorFormHelper : BindingHelperForm<ProjectTreeSelectorController, ProjectTreeSelector>
	{
		private readonly EvaluationsHelper _evaluationsHelper;
		private readonly FDRListHelper _FDRListHelper;
		public ProjectTreeSelectorFormHelper(ProjectTreeSelectorController Controller, ProjectTreeSelector Form)
			: base(Controller, Form, "Checklist selector", "Checklist selector",  Form.cmdClose)
		{
			// The evaluations helper must exist before the sections helper, which receives it as
			// its parent binding.
			_evaluationsHelper = controller.AddBinding(new EvaluationsHelper(controller, Form));
			_FDRListHelper = controller.AddBinding(new FDRListHelper(controller, Form, _evaluationsHelper));
			// Called only after both child helpers are bound.
			NotifyInterestedParties();
		}


		public override void OnUserFocusChanged(string classUniqueID, string itemUniqueID, string itemName)
		{
			base.OnUserFocusChanged(classUniqueID, itemUniqueID, itemName);
			// An "EvaluationProject" broadcast goes to the evaluations helper; every other class,
			// and that class too when the evaluations helper is null, goes to the sections grid
			// helper.
			if (classUniqueID == "EvaluationProject" && _evaluationsHelper != null)
			{
				_evaluationsHelper.OnUserFocusChanged(classUniqueID, itemUniqueID, itemName);
			}
			else if (_FDRListHelper != null)
			{
				_FDRListHelper.OnUserFocusChanged(classUniqueID, itemUniqueID, itemName);
			}
		}
	}


	internal class EvaluationsHelper : peldeNia.EvaluationDatesBase<ProjectTreeSelectorController, ProjectTreeSelector>
	{
		/// <summary>
		/// Registers the export and import buttons as child bindings of this list, so they are
		/// built together with it.
		/// </summary>
		public EvaluationsHelper(ProjectTreeSelectorController controller, ProjectTreeSelector form) : base(controller, form, null, "Evaluation Checklist", pc07.Evaluation_Test_Types.NONE)
		{
			controller.AddBinding(new ExportToXMLHelper(controller, form, this));
			controller.AddBinding(new ImportFromXMLHelper(controller, form, this));
		}


		/// <summary>
		/// Supplies null to the base class in place of a layer-set helper.
		/// </summary>
		protected override SMS04AddIn.UI.BindingBase CreateLayersetsHelper()
		{
			return null;
		}

		protected override void OnSelectedIndexChanged()
		{
			base.OnSelectedIndexChanged();
			// The form helper routes this broadcast back to this helper, while other listeners see
			// the newly chosen project.
			controller.RaiseEventOnUserFocusChange("EvaluationProject", SelectedListItemUniqueID, controller.Project.ProjectName);
		}

		protected override void OnBindingComplete(object sender, BindingCompleteEventArgs e)
		{
			base.OnBindingComplete(sender, e);
		}

		/// <summary>
		/// Picks the list index to select at startup. With items A, B, C and B's UID saved in
		/// preferences the result is 1; with an unknown or blank saved UID it is 0; with an empty
		/// list it is -1.
		/// </summary>
		protected override int OnInitialItemToSelect()
		{
			//If the pref. string is blank, just get the first one.
			string SavedSelectedProject = controller.ProjectUIDFromPreferences;
			int result = -1;
			if (!string.IsNullOrEmpty(SavedSelectedProject))
			{
				for (int i = 0; i < ctl.Items.Count; i++)
				{
					// Assumes every list item implements IAmDaldaraProject; any other item type
					// throws InvalidCastException here.
					if (((IAmDaldaraProject)ctl.Items[i]).UniqueID == SavedSelectedProject)
					{
						result = i;
						break;
					}
				}
			}


			if (result == -1)
				result = ctl.Items.Count > 0 ? 0 : -1;

			return result;
		}
	}


	internal class ExportToXMLHelper : Button<ProjectTreeSelectorController, ProjectTreeSelector>
	{
		internal ExportToXMLHelper(ProjectTreeSelectorController controller, ProjectTreeSelector form, EvaluationsHelper parent)
			: base(controller, form.cmdExport, "Export the evaluation data to a file", parent)
		{
		}

		/// <summary>
		/// An async void click handler: it shows a save dialog, then writes the project to the
		/// chosen file.
		/// </summary>
		protected override async void OnClick(object sender, EventArgs e)
		{
			SaveFileDialog fileDialog = new SaveFileDialog
			{
				InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments),
				Filter = "Evaluation Export File (*.pex)|*.pex|All Files (*.*)|*.*",
				FilterIndex = 1,
				FileName = (controller.Project.ProjectName + ".pex")
				,
				CheckFileExists = false,
				RestoreDirectory = true,
				Title = "Select File for Export"
			};

			if (fileDialog.ShowDialog() == DialogResult.OK)
			{
				// The result and the error text are filled in by the background export, the text
				// through its ref parameter.
				bool result = true;
				string failureErrorMessage="";
				// The progress form is disposed once the awaited export finishes, so it is closed
				// before the result message appears.
				using (ProgressForAsync progress = new ProgressForAsync(Form, false))
				{
					// The export runs on the thread pool; the await resumes on the UI thread, so
					// the message boxes below run there.
					await Task.Run(() =>
					{
						// Reports 5 percent at the start; later progress comes from the export
						// through the same progress object.
						progress?.Report(new Tuple<string, int>("Exporting Evaluation", 5));

						result = controller.Project.ExportToXMLFile(fileDialog.FileName, progress, ref failureErrorMessage);
						
					});
				}

				if (result)
				{
					MessageBox.Show("Export successful", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information);
				}
				else
				{
					MessageBox.Show("Export failed: " + failureErrorMessage, "Export Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
			
		}
	}

	internal class ImportFromXMLHelper : Button<ProjectTreeSelectorController, ProjectTreeSelector>
	{
		internal ImportFromXMLHelper(ProjectTreeSelectorController controller, ProjectTreeSelector form, BindingBase parent)
			: base(controller, form.cmdImport, "Import evaluation data from an export file", parent)
		{
		}

		/// <summary>
		/// Mirrors the export handler, except the import also fills a results table and the dialog
		/// requires the file to exist.
		/// </summary>
		protected override async void OnClick(object sender, EventArgs e)
		{
			OpenFileDialog fileDialog = new OpenFileDialog()
			{
				InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments),
				Filter = "Evaluation Export File (*.pex)|*.pex|All Files (*.*)|*.*",
				FilterIndex = 1,
				CheckFileExists = true,
				RestoreDirectory = true,
				Title = "Open File for Import"
			};

			if (fileDialog.ShowDialog() == DialogResult.OK)
			{
				bool result = true;
				string failureErrorMessage = "";
				// The import writes one row into this table for each result it reports, through
				// ICollectXMLReadResults.
				ImportResultTable resultTable = new ImportResultTable();

				using (ProgressForAsync progress = new ProgressForAsync(Form, false))
				{
					await Task.Run(() =>
					{
						progress?.Report(new Tuple<string, int>("Importing Evaluation", 5));
						result = controller.Project.ImportFromXMLFile(fileDialog.FileName, progress, resultTable, ref failureErrorMessage, true);
					});
				}
				// The results table is shown in both outcomes; only the failure case also shows
				// the error text.
				EvaluationImportResultsController resultController = new EvaluationImportResultsController();

				if (result)
				{
					resultController.Display("Import Successful", "", resultTable);
				}
				else
				{
					resultController.Display("Import Failure: Errors Encountered", failureErrorMessage, resultTable);
				}
			}
		}

		/// <summary>
		/// A three-column string table (type, location or description, result) that collects the
		/// import's read results.
		/// </summary>
		internal class ImportResultTable : System.Data.DataTable, ICollectXMLReadResults
		{
			private const string EntityNameColumnName = "Type";
			private const string LocationColumnName = "LocationOrDescription";
			private const string ResultColumnName = "Result";
			internal ImportResultTable()
			{
				Columns.Add(EntityNameColumnName, typeof(string));
				Columns.Add(LocationColumnName, typeof(string));
				Columns.Add(ResultColumnName, typeof(string));

			}
			/// <summary>
			/// Each call appends one row. AcceptChanges then sets the row's state to Unchanged, so
			/// it does not count as a pending change.
			/// </summary>
			void ICollectXMLReadResults.AddResult(string entityName, string locationDescription, string readResult)
			{
				var newRow = NewRow();
				newRow.BeginEdit();
				newRow[EntityNameColumnName] = entityName;
				newRow[LocationColumnName] = locationDescription;
				newRow[ResultColumnName] = readResult;
				Rows.Add(newRow);
				newRow.AcceptChanges();

			}
		}
	}




	/// <summary>
	/// Control helper for G2_FDR_List
	/// </summary>
	internal class FDRListHelper : C1FlexGridForListItems<ProjectTreeSelectorController, ProjectTreeSelector, IFeatureDataRecord>
	{
		//Set up the grid cell styles
		private CellStyle _style1;
		private CellStyle _style2;
		/// <summary>
		/// True while the selection is being set in code; OnSelectionChanged then skips writing the
		/// selection back to the controller.
		/// </summary>
		bool mUserFocusChanged ;
		private CellStyle _DisabledStyle;

		/// <summary>
		/// Passes the grid and the form's buttons to the base class as its create, edit, remove,
		/// two auxiliary and reports actions.
		/// </summary>
		internal FDRListHelper(ProjectTreeSelectorController controller, ProjectTreeSelector Form, BindingBase parent)
			: base(controller, Form.grdSections,
				"Manage / Review the Sections in this Base Evaluation", "Project Values", true, parent, Form.cmdAddUsingQueryTool, Form.cmdEditSection, null, Form.cmdRemove, Form.cmdAddAllSections, Form.cmdAdHoc, null, Form.cmdReports)
		{
			controller.AddBinding(new RefreshSectionPropertiesHelper(controller, Form.cmdRefreshSectionProperties, this));


			// Columns are not generated from the data source, and owner drawing lets
			// ctl_OwnerDrawCell restyle the status and count cells.
			ctl.AutoGenerateColumns = false;
			ctl.DrawMode = DrawModeEnum.OwnerDraw;

			//Populate the grid
			loadFDRs();
			//Run report button inabling and enabling:
			if (ctl.Rows.Count == 1)
			{
				// A row count of one means only the header row, so there is nothing to report on.
				Form.cmdReports.Enabled = false;
			}
			else
			{
				Form.cmdReports.Enabled = true;
			}


			ctl.OwnerDrawCell += ctl_OwnerDrawCell;
			//For gray values
			_DisabledStyle = ctl.Styles.Add("Disabled", ctl.Styles.Normal);
			_DisabledStyle.BackColor = System.Drawing.SystemColors.ControlLight;

			// Yellow style for pending statuses, and green for "has results", as used in
			// ctl_OwnerDrawCell.
			_style1 = ctl.Styles.Add("Style1", ctl.Styles.Normal);
			_style1.ForeColor = System.Drawing.Color.Black;
			_style1.BackColor = System.Drawing.Color.LightYellow;
			_style2 = ctl.Styles.Add("Style2", ctl.Styles.Normal);
			_style2.ForeColor = System.Drawing.Color.Black;
			_style2.BackColor = System.Drawing.Color.LightGreen;


			Form.cmdOpenInventory.Click += cmdOpenInventory;
			Form.toolTip1.SetToolTip(Form.cmdEditSection, "Edit the properties of the selected section used in PCASE");
			Form.toolTip1.SetToolTip(Form.cmdOpenInventory, "Open the PAVER inventory form for the selected section");
			Form.toolTip1.SetToolTip(Form.cmdReports, "Run evaluation reports");
			Form.toolTip1.SetToolTip(Form.cmdAddAllSections, "Add all the pavement sections in the inventory to this evaluation");
			Form.toolTip1.SetToolTip(Form.cmdAddUsingQueryTool, "Opens the query tool to select a subset of sections in the inventory to include in the evaluation");
			Form.toolTip1.SetToolTip(Form.cmdAdHoc, "Create an ad-hoc section (not in the inventory) for inclusion in this evaluation");
			Form.toolTip1.SetToolTip(Form.cmdRemove, "Remove the selected section from the evaluation");

		}

		/// <summary>
		/// Stores the current selection in the selector preferences before the base class shuts
		/// down.
		/// </summary>
		public override void OnShutDown()
		{
			controller.SaveSelectorModePreferences(SelectedItem);

			base.OnShutDown();
		}

		/// <summary>
		/// Searches the MDI parent's ToolStripPanels for a strip named "_pavement" with an item
		/// named "paverinventory", ignoring case. If that item is a split button, its default item
		/// is clicked. The handler does nothing if no MDI parent or no such item exists.
		/// </summary>
		private void cmdOpenInventory(object sender, EventArgs e)
		{
			if (Form.MdiParent != null)
			{
				foreach (object c in Form.MdiParent.Controls)
				{
					if (c is ToolStripPanel)
					{
						foreach (ToolStrip t in ((ToolStripPanel) c).Controls)
						{
							if (string.Equals(t.Name, "_pavement", StringComparison.OrdinalIgnoreCase))
							{
								foreach (ToolStripItem itm in t.Items)
								{
									if (string.Equals(itm.Name, "paverinventory", StringComparison.OrdinalIgnoreCase))
									{
										ToolStripSplitButton b = itm as ToolStripSplitButton;
										if (b != null)
										{
											b.DefaultItem.PerformClick();
											return;
										}
									}
								}
							}
						}
					}
				}
			}
		}

		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();
			// The reports button follows whether any sections exist; the refresh button follows
			// the controller's AllowChanges.
			Form.cmdReports.Enabled = ItemsExist();
			Form.cmdRefreshSectionProperties.Enabled = AllowChange();
		}

		protected override bool AllowDelete()
		{
			// Removing needs both permission to change and a selected section.
			return AllowChange() && SelectedItem != null;
		}

		private bool AllowChange()
		{
			return controller.AllowChanges;
		}

		protected override bool AllowCreate()
		{
			return AllowChange();
		}

		protected override async Task OnCreateClickAsync()
		{
                        // The override must be async, but the query tool below runs synchronously
                        // on the UI thread while the busy cursor shows.
                        await Task.CompletedTask; // satisfies async requirement in the override

			using (controller.BusyMouse(Form, false))
			{
				controller.AddSectionsUsingQueryTool(controller.Project, Form);
				// Revalidates so the "no sections" error on the form clears after sections are
				// added.
				controller.ValidateAll();
			}
		}

		/// <summary>
		/// Indices of the selected grid rows that hold data. A DataIndex of -1 marks the header,
		/// which is left out, and the HashSet drops duplicates.
		/// </summary>
		private IList<int> SelectedRowIndices
		{
			get
			{
				HashSet<int> selectedRowIndices = new HashSet<int>();
				foreach (Row row in ctl.Rows)
				{
					// only allow to edit actual sections, not the header
					if ((row.Selected) && (row.DataIndex != -1))
					{
						selectedRowIndices.Add(row.Index);
					}
				}
				return selectedRowIndices.ToList();
			}
		}
		/// <summary>
		/// Editing needs at least one selected data row, a valid cursor row and permission to
		/// change.
		/// </summary>
		protected override bool AllowEdit()
		{
			if (SelectedRowIndices.Count == 0) { return false; }
			if (ctl.Row < 0) { return false; }
			return AllowChange() && ctl.Rows[ctl.Row] != null;
		}

		protected override bool OnEditClick()
		{
			// Edits only the first selected row; the "as" cast passes null if that row's data
			// source is not a feature data record.
			return NewFDREditor.EditFDR(ctl.Rows.Selected[0].DataSource as IFeatureDataRecord, controller.Project, controller);
		}

				private void loadFDRs()
		{
			var c = controller.Project;

			// With no project loaded, the grid keeps whatever it showed before.
			if (c == null) { return; }

			controller.GetSelectedSection();
			
			try
			{

				// Keeps rebinding from echoing selection changes into the controller. The
				// OnUserFocusChanged("Section") call in the finally block sets the flag back to
				// false.
				mUserFocusChanged = true;
				// The invoke helper lets changes raised off the UI thread reach the grid through
				// Control.Invoke.
				ctl.DataSource = c.FeatureDataRecords.MembersForUIWitInvokeHelper(new BindingListInvokeHelper(ctl));
			}
			finally
			{
				//This is just to refresh other lists. 
				string SectionUID = controller.GetSelectedSection();
				// Finds the record whose location UID matches the section the controller holds as
				// selected.
				var sectionSelectedNow = c.FDRs.Where(f => f.UID_LocationUniqueID == SectionUID).FirstOrDefault();
				//If we couldn't find it, we need to save the Selected Section to the UI, but not the datasource
				if (sectionSelectedNow == null)
				{
					// If no record matches, the grid's current item, when there is one, becomes
					// the controller's selected section.
					if (SelectedItem != null)
					{
						sectionSelectedNow = SelectedItem;
						controller.SetSelectedSection(sectionSelectedNow);
						SectionUID = sectionSelectedNow.UID_LocationUniqueID;

					}

				}
				// Reselects the resolved section in the grid and clears the suppression flag.
				OnUserFocusChanged("Section", SectionUID, "");
				NotifyInterestedParties();

			}
		}
		

		protected override string OnValidating(object sender, CancelEventArgs e)
		{
			string result = base.OnValidating(sender, e);
			if (result == "")
			{
				// Check for selection validation
				if (ctl.Rows.Count <= 1)
				{
					// The error is set only when the base validation passed and the grid holds
					// just its header row.
					Form.errorProvider1.SetError(Form.grpInventory, "Click 'Add all sections', 'Add subset of sections', or 'Add ad-hoc section' to add sections to the evaluation");
				}
				else
				{
					Form.errorProvider1.Clear();
				}
			}
			return result;
		}

		/// <summary>
		/// Asks for confirmation, then removes every selected section through the controller.
		/// </summary>
		protected override void OnDeleteClick()
		{
			// prompt the user - need to make sure they really want to delete ad hoc sections
			var msgBoxResult = Interaction.MsgBox("Selected Ad hoc sections will be completely deleted.  Inventory sections will remain in the inventory, but all related data in this evaluation will be deleted.", MsgBoxStyle.OkCancel, "Confirm Remove Section(s) from Evaluation");
			if (msgBoxResult==MsgBoxResult.Ok)
			{
				//First, iterate over all selected rows!
				List<IFeatureDataRecord> fdrsToRemove = new List<IFeatureDataRecord>();
				// The records are gathered first, and removed only in the next loop, because each
				// removal changes the grid's bound rows.
				foreach (Row row in Form.grdSections.Rows.Selected)
				{
					IFeatureDataRecord fdr = (IFeatureDataRecord)row.DataSource;
					//First compile a list, since we're inside the base version of the return datasource
					fdrsToRemove.Add(fdr);
				}

				foreach (IFeatureDataRecord fdr in fdrsToRemove)
				{
					controller.RemoveSectionFromEvaluation(fdr);
				}
				//Select the first row.
				if (SelectedItem == null && Form.grdSections.Rows.Count > 1)
				{
					// Row 0 is the header, so row 1 is the first section; it is selected when the
					// removal left nothing selected.
					Form.grdSections.Select(1, 0);
				}
				else if (Form.grdSections.Rows.Count <= 1)
				{
					// Once the grid is empty, listeners are notified because no new selection will
					// trigger them.
					NotifyInterestedParties();

				}
				controller.ValidateAll();

			}
		}


		protected override bool AllowAux1()
		{
			return AllowChange();
		}

		protected override void OnAux1_Click()
		{
			// Adds every inventory section, then revalidates so the empty-grid error clears.
			controller.AddAllSections(Form);
			controller.ValidateAll();
		}


		protected override bool AllowAux2()
		{
			return AllowChange();
		}

		protected override void OnAux2_Click()
		{
			//Create a new AD-hoc project, and the evaluation data.
			List<IFeatureDataRecord> evalFDRs = AddEvaluationToProject.AddEvaluationForNewAdHocSection(controller.Project, controller.DataContext, pc07.Evaluation_Test_Types.NONE, true, true, true);
			// UIDs of the new records, used to find their rows in the grid.
			HashSet<string> evalFDRUIDs=new HashSet<string>();
			foreach (IFeatureDataRecord evalFDR in evalFDRs)
			{
				evalFDRUIDs.Add(evalFDR.UniqueID);

			}
			if (evalFDRs.Count > 0)
			{
				//And now highlight it.
				foreach (Row row in Form.grdSections.Rows)
				{
					IFeatureDataRecord fdr = (IFeatureDataRecord) row.DataSource;
					if (fdr != null && evalFDRUIDs.Contains(fdr.UniqueID))
					{
						// Selects the first grid row holding one of the new records, notifies
						// listeners once, and stops searching.
						Form.grdSections.Select(row.SafeIndex, 0);
						NotifyInterestedParties();
						break;
					}
				}
				//Fix up validation.
				controller.ValidateAll();
			}





		}


		protected override void OnReportsClick()
		{
			// Opens the reports dialog modally for the current project's UID.
			Reports reports=new obvoVan.Reports(controller.ProjectUID);
			reports.ShowDialog();
		}

		public override void OnUserFocusChanged(string ClassUniqueID, string ItemUniqueID, string UserText)
		{
			// only update the selected section if the event is a section
			IFeatureDataRecord currentSelected = controller.SetSelectedSectionAfterBroadcast(ClassUniqueID, ItemUniqueID);
			if (ClassUniqueID == "Section" || ClassUniqueID == "FeatureDataRecord")
			// The FeatureDataRecord case shouldn't actually apply now, but the VB.net equivalent had it. 
			{
				try
				{
					// Set during the assignment so the selection change this causes is not written
					// back to the controller.
					mUserFocusChanged = true;
					SelectedItem = currentSelected;
				}
				finally
				{
					mUserFocusChanged = false;
				}
			}
		}

		/// <summary>
		/// With no current record, only an empty UID matches. Otherwise the record's location UID
		/// must equal the argument: a record at "L7" matches "L7" but not "".
		/// </summary>
		public bool CurrentRowMatches(string SectionUID)
		{
			IFeatureDataRecord fdr=CurrentFDR;
			if (fdr == null)
			{
				return SectionUID == "";
			}
			return SectionUID == fdr.UID_LocationUniqueID;
		}
		public IFeatureDataRecord CurrentFDR
		{
			get
			{
				return SelectedItem;
			}

		}

		protected override void OnNotificationOfChange(BindingBase ItemChanged)
		{
			loadFDRs();
		}

		private void ctl_OwnerDrawCell(object sender, OwnerDrawCellEventArgs e)
		{

			// skip if this is the header row
			if (e.Row == 0) { return; }

			// Group heading rows keep their default drawing.
			if (ctl.Rows[e.Row].IsNode) { return; } //Skip group headings

			// Both status columns must exist under these names; otherwise the indexer returns null
			// and this line throws.
			if ((e.Col == ctl.Cols["APEStatus"].Index) | (e.Col == ctl.Cols["LEEPStatus"].Index))
			{
				string displayText = (string)ctl[e.Row, e.Col];
				switch (displayText)
				{
					// Inactive statuses are greyed ("not applicable" is shortened to "N/A"),
					// pending ones are yellow and "has results" is green. Any other text is drawn
					// unchanged in yellow.
					case "not applicable":
						e.Style = _DisabledStyle;
						e.Text = "N/A";
						break;
					case "no evaluation":
						e.Style = _DisabledStyle;
						e.Text = "no evaluation";
						break;
					case "no layer sets":
						e.Style = _DisabledStyle;
						e.Text = "no layer set";
						break;
					case "no representative":
						e.Style = _style1;
						e.Text = "no representative";
						break;
					case "no results":
						e.Style = _style1;
						e.Text = "no results";
						break;
					case "has results":
						e.Style = _style2;
						e.Text = "has results";
						break;
					default:
						e.Text = displayText;
						e.Style = _style1;
						break;

				}
			}
			else if ((e.Col == ctl.Cols["APECount"].Index) | (e.Col == ctl.Cols["LEEPCount"].Index))
			{

				// A null or zero count is drawn blank and greyed; other counts keep the grid's
				// default drawing. The cast assumes the cell holds a boxed int.
				object v = ctl[e.Row, e.Col];
				if (v == null)
				{
					e.Text = "";
					e.Style = _DisabledStyle;
					return;
				}
				if ((int)v == 0)
				{
					e.Text = "";
					e.Style = _DisabledStyle;
				}
			}


		}

		protected override void OnSelectionChanged(object sender, RangeEventArgs e)
		{
			// Only a selection made by the user updates the controller; selections set in code are
			// skipped by the flag.
			if (!mUserFocusChanged)
			{

				if (!CurrentRowMatches(controller.GetSelectedSection()))
				{
					IFeatureDataRecord fdr = CurrentFDR;
					if (fdr != null)
					{
						// Stores the new record only when it differs from the controller's
						// selection and is not null.
						controller.SetSelectedSection(fdr);

					}
				}
				OnEnableAndVisibleCheck();
			}

		}

		protected override bool AllowCopy()
		{
			return base.AllowCopy();
		}

	
		/// <summary>
		/// Moves bound-list updates onto the grid's thread through Control.Invoke.
		/// </summary>
		class BindingListInvokeHelper : IBindingListInvokeHelper
		{
			private readonly Control _ctl;
			internal BindingListInvokeHelper(Control ctl)
			{
				_ctl = ctl;
			}
			void IBindingListInvokeHelper.Invoke(Action a)
			{
				_ctl.Invoke(a);
			}
			bool IBindingListInvokeHelper.InvokeRequired()
			{
				return _ctl.InvokeRequired;
			}
		}


	}

	/// <summary>
	/// Helper to handle refreshing association with sections from the inventory
	/// </summary>
	internal class RefreshSectionPropertiesHelper : Button<ProjectTreeSelectorController, Form>
	{
		public RefreshSectionPropertiesHelper(ProjectTreeSelectorController controller, Button refreshButton, BindingBase parent)
			: base(controller, refreshButton, "Update the section properties from the pavement inventory", parent)
		{
			
		}

		

		protected override Task OnClickAsync(object sender, EventArgs e)
		{
			var lFDRs = controller.Project.FeatureDataRecords;
			// Compares each section with its inventory record; the first table holds one row per
			// difference found.
			System.Data.DataSet diffDataSet = lFDRs.DifferencesFromAssignedSections(null);

			if (diffDataSet.Tables[0].Rows.Count == 0)
			{
				MessageBox.Show("All sections are up to date.", "Refresh Section Properties", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
			else
			{
				// Lets the user choose which differences to apply. The dictionary of choices is
				// passed unchanged to SaveDifferencesToMembers.
				Dictionary<string, Dictionary<string, string>> choices = new pc07.UI.Common.RefreshSectionsController().ShowSectionRefresh(diffDataSet);
				//First Update all the project properties
				var changedFDRs = lFDRs.SaveDifferencesToMembers(choices);

				if (changedFDRs.Count > 0)
				{
					// Listeners are told only about the records that actually changed.
					controller.RaiseEventLocationDataChanged(changedFDRs);
				}

			}
			return base.OnClickAsync(sender, e);
		}

		protected override void OnEnableAndVisibleCheck()
		{
			base.OnEnableAndVisibleCheck();
			// The button is enabled only when the project holds sections taken from the inventory.
			ctl.Enabled = controller.ProjectHasInventoryFDRs;
		}
	}
}
