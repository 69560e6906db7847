/*
 * Controls the relocation window. At construction it loads branch uses, builds the network, branch
 * and section hierarchy into DataRoot, and prepares list items for networks, branches and
 * evaluation projects. The form's helpers register as bindings and are fetched by type. Each
 * selection change runs SelectionsAreMeaningful, which enables or disables the move button and
 * shows a message. A move from one section to one section happens directly; any other allowed
 * selection opens the matching dialog, whose apply step reassigns each matched section's feature
 * data record and then rebuilds both trees.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using pc07;
using pc07.ORMappingLight;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;

namespace obvoVan
{
    internal class RelocatePCDataController : RelocateBaseController
    {
        #region Constructor
        /// <summary>
        /// Construction runs one dataset query per network and per branch, plus a Surface Type
        /// query per section, so its cost grows with the size of the inventory.
        /// </summary>
        internal RelocatePCDataController(Form form, Button moveButton, Button applyButton) : base(form)
        {
            move = moveButton;
            _networks = new List<ListItem>();
            _branches = new List<ListItem>();

            //Read in all branch Uses.
            BranchUses = new Dictionary<string, string>();
            // This table maps each branch-use UID to its name, and branch rows read their use name
            // from it below.
            var sql = "SELECT * FROM [Branch Use];";
            foreach (System.Data.DataRow row in DataContext.OpenPAVERDataset(sql).Tables[0].Rows)
            {
                var uid = row["UID_USEUniqueID"].ToString();
                var name = AllowNull.StringValue(row["Use"]);
                BranchUses[uid] = name;
            }

            DataRoot = new Root
            {
                UID = null
            };

            foreach (System.Data.DataRow nrow in DataContext.Inventory.Networks.Data().Tables[0].Rows)
            {
                var network = new Network
                {
                    UID = nrow["UID_NUniqueID"].ToString(),
                    Name = nrow["NetworkID"].ToString()
                };
                var nItem = new ListItem(network.UID, network.Name, "");
                _networks.Add(nItem);

                foreach (System.Data.DataRow brow in DataContext.Inventory.Branches.Data(network.UID).Tables[0].Rows)
                {
                    var branch = new Branch
                    {
                        Name = brow["BranchID"].ToString(),
                        UID = brow["UID_BUniqueID"].ToString(),
                        BranchUseUID = brow["UID_BUse"].ToString()
                    };

                    try
                    {
                        // A branch whose use UID is missing from BranchUses gets an empty use name
                        // instead of failing the whole load.
                        branch.BranchUseName = BranchUses[branch.BranchUseUID];
                    }
                    catch (Exception)
                    {
                        branch.BranchUseName = "";
                    }

                    // Branch list items are labelled network::branch, for example N1::B2, so
                    // branches with the same ID in different networks stay distinct.
                    var name = network.Name + "::" + branch.Name;
                    var bItem = new ListItem(branch.UID, name, "");
                    _branches.Add(bItem);

                    foreach (System.Data.DataRow srow in DataContext.Inventory.Sections.Data(branch.UID).Tables[0].Rows)
                    {
                        var section = new Section
                        {
                            UID = srow["UID_SUniqueID"].ToString(),
                            Name = srow["SectionID"].ToString()
                        };
                        var surfaceTypeUID = srow["UID_SSurface"].ToString();
                        // Single quotes in the UID are doubled so that the value stays inside the
                        // SQL string literal.
                        var surfaceSQL = "SELECT [Surface Category], [Surface] FROM [Surface Type] WHERE UID_SurfaceUniqueID = '" + surfaceTypeUID.Replace("'", "''") + "';";
                        var surfaceData = DataContext.OpenPAVERDataset(surfaceSQL);
                        section.SurfaceTypeUID = surfaceTypeUID;
                        // Only the first matching row is read. If no Surface Type row matches,
                        // Rows[0] throws and construction fails.
                        section.SurfaceTypeName = surfaceData.Tables[0].Rows[0]["Surface"].ToString();
                        section.SurfaceCategory = FeatureDataRecordAttributes.SurfaceOrStructureCategoryUID2SurfaceOrStructureCategory(surfaceData.Tables[0].Rows[0]["Surface Category"].ToString());

                        branch.Sections.Add(section);
                    }
                    network.Branches.Add(branch);
                }
                DataRoot.Networks.Add(network);
            }


            _evaluations = new List<ListItem>();
            //Read in all evaluation projects.
            foreach (var project in DataContext.Projects.ProjectsForEvaluation.ToList())
            {
                _evaluations.Add(new ListItem(project.UniqueID, project.ProjectName + " (" + project.DefaultDate.ToShortDateString() + ")", ""));
            }

            // The handler is detached again in shutdown.
            move.Click += OnMoveButtonPressed;
        }
        #endregion

        #region Properties

        private Button move;

        List<ListItem> _networks;
        internal List<ListItem> NetworkList { get { return _networks; } }

        List<ListItem> _branches;
        internal List<ListItem> BranchList { get { return _branches; } }

        List<ListItem> _evaluations;
        internal List<ListItem> EvaluationsList { get { return _evaluations; } }

        internal Root DataRoot
        {
            get;
        }

        internal Dictionary<string, string> BranchUses
        {
            get;
        }

        private InventorySourceTreeHelper SourceTree 
        {
            get { return GetBinding<InventorySourceTreeHelper>(); }
        }

        private InventoryDestinationTreeHelper DestinationTree
        {
            get { return GetBinding<InventoryDestinationTreeHelper>(); }
        }

        private EvaluationComboBoxHelper ProjectDropDown
        {
            get { return GetBinding<EvaluationComboBoxHelper>(); }
        }

        private ErrorMessageHelper ErrorMsg
        {
            get { return GetBinding<ErrorMessageHelper>(); }
        }
        #endregion

        #region Handlers
        public override void shutdown()
        {
            move.Click -= OnMoveButtonPressed;
            base.shutdown();
        }

        internal void generateAdHocNodes(IAmDaldaraProject project)
        {
            // Ad hoc nodes for the new project are placed on DataRoot before the trees are
            // rebuilt, so the filters see them.
            DataRoot.populateAdHocs(project, BranchUses);
            UpdateTrees();
        }

        /// <summary>
        /// The trees' current selections are used only for the confirmation text. For example, 3
        /// matches give "3 sections" and 1 match gives "1 section", and a blank source name drops
        /// the "from" part.
        /// </summary>
        public void OnApplyButtonPressed(MatchingGridHelper MatchingGrid)
        {
            var matches = MatchingGrid.Matches.ToArray();

            var sourceName = SourceTree.SelectedNode.FullName;
            var destinationName = DestinationTree.SelectedNode.FullName;

            //Confirm the user's choice.
            var question = "This will move the evaluation data for " + matches.Length + " section" 
                + (matches.Length != 1 ? "s" : "");
            if (!string.IsNullOrWhiteSpace(sourceName))
            {
                question += " from " + sourceName;
            }
            question += " to " + destinationName + ". You will not be able to undo this operation except by re-locating in the other direction. Proceed?";

            var result = MessageBox.Show(question, "Apply Changes", MessageBoxButtons.YesNo);

            if (result == DialogResult.Yes)
            {
                foreach(var match in matches)
                {
                    // A false result from MoveSection, meaning the destination already has data,
                    // is not reported here. That match is simply left unmoved.
                    MoveSection(match.Item1, match.Item2);
                }
                UpdateTrees();
            }
        }

        private void OnMoveButtonPressed(object sender, EventArgs e)
        {
            // A section-to-section move skips the matching dialog. Every other selection that
            // reaches this point opens the dialog modally.
            if(SourceTree.OneSectionSelected && DestinationTree.OneSectionSelected)
            {
                MoveSelectedSection();
                return;
            }

            var form = new RelocateMatchingForm(this, SourceTree.SelectedNode, DestinationTree.SelectedNode);
            form.ShowDialog();
        }

        private void MoveSelectedSection()
        {
            // With no project selected, there is no data to move.
            if (ProjectDropDown.SelectedProject == null)
                return;

            var target = GetSelectionForMove(DestinationTree);
            var source = GetSelectionForMove(SourceTree);

            var success = MoveSection(source, target);
            if (!success)
            {
                UpdateErrorMessage("Error: the destination already has data.", true);
                return;
            }

            UpdateTrees();
        }

        private bool MoveSection(SectionNode sourceSection, SectionNode destSection)
        {
            var project = ProjectDropDown.SelectedProject;
            // An empty record UID means the destination section has no data in this project. Any
            // other value refuses the move.
            var destFDRUID = project.FeatureDataRecordUIDfromSectionUID(destSection.UID, false);
            //Check for existing data
            if (destFDRUID != "")
            {
                return false;
            }

            // The source section's record is reassigned to the destination section's UID and full
            // name, then saved.
            var sourceFDRUID = project.FeatureDataRecordUIDfromSectionUID(sourceSection.UID, false);
            var fdr = project.FeatureDataRecords[sourceFDRUID];
            fdr.AssignThisFDRToASection(destSection.UID, destSection.FullName, false);
            fdr.SaveChanges();

            return true;
        }

        private void UpdateTrees()
        {
            // The null checks let this run during setup, when the combo box loads its list before
            // the tree bindings are added.
            if (SourceTree != null && DestinationTree != null)
            {
                SourceTree.GenerateNodes();
                DestinationTree.GenerateNodes();
                OnNodeSelected();
            }
        }

        /// <summary>
        /// The cast assumes that a single section is selected, which the OneSectionSelected check
        /// before MoveSelectedSection ensures.
        /// </summary>
        private SectionNode GetSelectionForMove(InventoryTreeHelper inventoryTree)
        {
            var node = inventoryTree.SelectedNode;
            var section = node;
            return (SectionNode)section;
        }

        public void OnNodeSelected()
        {
            var result = SelectionsAreMeaningful();
            var enableMove = result.SelectionsAreMeaningful;

            move.Enabled = enableMove;
             
            // The message counts as an error only when the move is disabled. An allowed selection
            // still shows the branch use and surface category check's message.
            UpdateErrorMessage(result.Information, !enableMove);
        }

        public void TryMove()
        {
            // The checks run again first because a drop sets the destination selection in code,
            // and that does not raise the user-selection path.
            OnNodeSelected();
            if(move.Enabled)
            {
                OnMoveButtonPressed(this, new EventArgs());
            }
        }

        private bool NonRootNodeIsSelected(InventoryTreeHelper helper)
        {
            // Nodes at level 0 don't count, so a selection that holds only the root counts as no
            // selection.
            var selectedNodes = helper.SelectedNodes.Where(node => node.Level != 0);
            return selectedNodes.Any();
        }

        private SelectionComparisonResult SelectionsAreMeaningful()
        {
            // The checks run in order, and the first one that fails supplies the message.
            if (DestinationTree.MultipleNodesAreSelected)
            {
                return new SelectionComparisonResult { SelectionsAreMeaningful = false, Information = "You cannot select multiple destinations." };
            }
            if (!NonRootNodeIsSelected(SourceTree) || !NonRootNodeIsSelected(DestinationTree))
            {
                return new SelectionComparisonResult { SelectionsAreMeaningful = false, Information = "Please select both a source and a destination." };
            }

            var sNBSData = SourceTree.SelectedNode;
            var dNBSData = DestinationTree.SelectedNode;

            if (SourceTree.MultipleNodesAreSelected)
            {
                // areValid is true when any selected source is not a section, and in that case the
                // selection is rejected.
                var areValid = SourceTree.SelectedNodes.Where(node => node.Level != LocationType.Section).Any();
                var destinationIsValid = dNBSData.Level == LocationType.Branch;
                if(areValid || !destinationIsValid)
                {
                    return new SelectionComparisonResult { SelectionsAreMeaningful = false, Information = "You can only select multiple sources if every source you select is a section and the destination is a branch." };
                }
            }
            else
            {
                // The level difference picks the case. At 1, the selection is rejected only when
                // the destination is the source's parent; at 0, it is rejected when both are the
                // same location; any other difference is rejected and the message names both
                // levels.
                var levelCheck = sNBSData.Level - dNBSData.Level;
                if (levelCheck == 1)
                {
                    if (sNBSData.Parent.FullName == dNBSData.FullName)
                    {
                        return new SelectionComparisonResult { SelectionsAreMeaningful = false, Information = "You cannot move data to a location where it already exists." };
                    }
                }
                else if (levelCheck == 0)
                {
                    if (sNBSData.FullName == dNBSData.FullName)
                    {
                        return new SelectionComparisonResult { SelectionsAreMeaningful = false, Information = "You cannot move data to a location where it already exists." };
                    }
                }
                else
                {
                    return new SelectionComparisonResult { SelectionsAreMeaningful = false, Information = "Moving data from " + PrependArticle(sNBSData.Level.ToString())
                                                            + " to " + PrependArticle(dNBSData.Level.ToString()) + " is invalid." };
                }
            }
            

            //check branch use or surface category check.
            var message = CheckBranchUseAndSurfaceCategory(sNBSData, dNBSData);

            return new SelectionComparisonResult { SelectionsAreMeaningful = true, Information = message };
        }

        private void UpdateErrorMessage(string message, bool isError)
        {
            ErrorMsg.UpdateErrorMessage(message, isError);
        }
        #endregion
    }
}
