/*
 * Fills an evaluation project with sections and provides lookups over its sites and traffic
 * patterns. Reading SitesForEvaluationProjects runs the ProjectUID2AssetIdentity query, builds a
 * picklist with one item per asset UID, and fills _projectsByAssetUID as a side effect.
 * AddAllSections and AddSectionsUsingQueryTool gather section UIDs, either every section row or
 * the ones chosen through the host's SelectItems action. AddItems then creates a feature data
 * record for each UID not already in the project, saves them in one call and warns when none were
 * added. Traffic patterns are read per project UID through the interface indexer, and removal is
 * delegated to the current Project.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Linq;

using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using SMS04.DW.User;
using SMS04.ApplicationAddIns;

using pc07.DS;
using pc07.UI.Common;

#pragma warning disable 162
#pragma warning disable 219
#pragma warning disable 108
#pragma warning disable 114

namespace peldeNia
{
    /// <summary>
    /// Abstract base for checklist evaluation tools; it adds section management on top of
    /// Evaluation_ControllerBase and implements IManageFeatureDataRecordsInAnEvaluationProject.
    /// </summary>
    public abstract class Evaluation_Checklist_ControllerBase : Evaluation_ControllerBase, IManageFeatureDataRecordsInAnEvaluationProject
    {

        #region Project Number, Branch, and Section Selection


        /// <summary>
        /// Rebuilt only when SitesForEvaluationProjects is read, so read that property before using
        /// this map. Each key is an asset UID, or the empty string for rows with no matching site.
        /// </summary>
        internal Dictionary<string, List<pc07.IAmDaldaraProject>> _projectsByAssetUID;

        /// <summary>
        /// Each get reruns the query and rebuilds both the returned list and _projectsByAssetUID.
        /// </summary>
        internal ListItemMembers SitesForEvaluationProjects
        {
            get
            {

                // Replaced rather than cleared, so any earlier map held elsewhere keeps its old
                // contents.
                _projectsByAssetUID = new Dictionary<string, List<pc07.IAmDaldaraProject>>();

                ListItemMembers sitesForProject = new ListItemMembers();
                HashSet<string> assetUIDs = new HashSet<string>();

                // The leading blank item gives the picklist an empty choice ahead of the real
                // sites.
                sitesForProject.Add(new ListItem("", "", ""));

                foreach (DataRow row in ProjectUID2AssetIdentity().Tables[0].Rows)
                {
                    string assetUID = AllowNull.StringValue(row["RPSUID"]);
                    // Rows with an empty asset UID keep the label "Unassigned". Otherwise the
                    // label joins the UID and site name with three spaces, so UID "S1" and site
                    // "Main" give "S1   Main".
                    string sectionIdentity = "Unassigned";

                    if (assetUID != "")
                    {
                        sectionIdentity = AllowNull.StringValue(row["Site Name"]);
                        sectionIdentity = assetUID + "   " + sectionIdentity;
                    }

                    // This set mirrors the dictionary keys. The first row for an asset adds its
                    // list item and its empty project list; later rows for that asset only append
                    // their project.
                    if (!assetUIDs.Contains(assetUID))
                    {
                        assetUIDs.Add(assetUID);
                        sitesForProject.Add(assetUID, sectionIdentity);
                        _projectsByAssetUID.Add(assetUID, new List<pc07.IAmDaldaraProject>());
                    }

                    // A project whose records sit on several assets is added under each of those
                    // asset keys.
                    _projectsByAssetUID[assetUID].Add(DataContext.Projects[AllowNull.StringValue(row["UID_ProjectUniqueID"])]);


                }

                return sitesForProject;
            }
        }

        /// <summary>
        /// The inner join keeps only projects that have feature data records. The left join keeps
        /// records whose location has no Report_Sect_LinSeg row, which gives those rows a null
        /// RPSUID. Rows come newest DefaultDate first, so picklist items follow that order.
        /// </summary>
        internal DataSet ProjectUID2AssetIdentity()
        {
            string sSQL = "SELECT DISTINCT PCProjects.UID_ProjectUniqueID, PCProjects.ProjectName, PCProjects.DefaultDate, Report_Sect_LinSeg.RPSUID, Report_Sect_LinSeg.[Site Name] ";
            sSQL += " From   ((PCProjects INNER JOIN ";
            sSQL += " FeatureDataRecords On PCProjects.UID_ProjectUniqueID = FeatureDataRecords.UID_FDRProjectUniqueID) LEFT OUTER JOIN ";
            sSQL += " Report_Sect_LinSeg ON FeatureDataRecords.UID_LocationUniqueID = Report_Sect_LinSeg.UID_SectionUniqueID) ORDER BY PCProjects.DefaultDate DESC";
            return DataContext.OpenDataset(sSQL);
        }


        #endregion


        #region Add Sections

        public void AddAllSections(System.Windows.Forms.Form parentForm)
        {
            // Uses the controller's current Project as the target.
            this.AddAllSections(this.Project, parentForm);
        }

        public void AddAllSections(pc07.IAmDaldaraProject EvaluationProject, System.Windows.Forms.Form parentForm)
        {
            IList<string> L = new List<string>();

            // Takes every section row with no filter; AddItems later skips sections already in the
            // project.
            foreach (System.Data.DataRow row in this.DataContext.OpenPAVERDataset("select UID_SUniqueID from [section]").Tables[0].Rows)
            {
                L.Add(row["UID_SUniqueID"].ToString());
            }
            int numOfAdded = AddItems(EvaluationProject, L, parentForm);
            MessageBoxForAddedSections(numOfAdded);
        }


        /// <summary>
        /// L starts empty, so SelectItems sends the host an empty table and L ends up holding
        /// whatever the host returns.
        /// </summary>
        public void AddSectionsUsingQueryTool(pc07.IAmDaldaraProject EvaluationProject, System.Windows.Forms.Form parentForm)
        {
            IList<string> L = new List<string>();

            // Returns items that require selecting
            SelectItems(L, "Section", "UID_SUniqueID");

            int numOfAdded = this.AddItems(EvaluationProject, L, parentForm);
            MessageBoxForAddedSections(numOfAdded);
        }

        /// <summary>
        /// Checks the number of sections added and displays a messagebox to the user if no items have been added
        /// </summary>
        /// <param name="sectionsAdded">the number of sections in the evaluation</param>
        private void MessageBoxForAddedSections(int sectionsAdded)
        {
            // A zero count also covers an empty selection, not only sections that were already
            // present.
            if(sectionsAdded == 0)
            {
                System.Windows.Forms.MessageBox.Show("This is either because there are no inventory items to add or they are already in the evaluation.",
                    "No Sections Added", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
        }

        /// <summary>
        /// The list works as both input and output. Its UIDs go to the host as a one-column "UIDs"
        /// table, and the list is then cleared and refilled from that table's first column after
        /// PerformAction. DataContext must be a pcAddInBase for the host call to be reached.
        /// </summary>
        internal void
        SelectItems(IList<string> items, string SelectionLevel = "Section", string SelectionUID = "UID_SUniqueID")
        {
            IList<KeyValuePair<string, string>> myParams = new List<KeyValuePair<string, string>>();
            IList<KeyValuePair<string, string>> myOutParams = new List<KeyValuePair<string, string>>();
            DataSet myData = new DataSet();
            myData.Tables.Add("UIDs");
            DataTable t = myData.Tables[0];
            t.Columns.Add("UID");

            foreach (var s in items)
            {
                DataRow r = t.NewRow();
                r[0] = s;
                t.Rows.Add(r);
            }

            myParams.Add(new KeyValuePair<string, string>("ClassUniqueID", SelectionLevel));
            myParams.Add(new KeyValuePair<string, string>("ItemUniqueID", SelectionUID));

            pcAddInBase uie = (object)this.DataContext as pcAddInBase;
            uie.HostDesktop().PerformAction("SelectItems", myParams, ref myOutParams, myData);

            items.Clear();
            foreach (DataRow r in myData.Tables[0].Rows)
            {
                items.Add(AllowNull.StringValue(r[0]));
            }

        }

        /// <summary>
        /// An empty list returns 0 without opening the progress form or saving. Otherwise every new
        /// record is saved together after the loop, and the count of created records is returned.
        /// </summary>
        private int AddItems(pc07.IAmDaldaraProject CurrentEvaluationProject, IList<string> L, System.Windows.Forms.Form parentForm)
        {
            int addCount = 0;

            if (L.Count() > 0)
            {
                IDictionary<string, string> PIDlookup = ((object)this.DataContext as pcAddInBase).PIDlookup();

                System.Collections.Generic.HashSet<string> SectionsInEvaluation = SectionsInEvaluationHashSet(CurrentEvaluationProject);
                // "UNASSIGNED" entries do not count as an existing section when deciding whether a
                // context section already exists.
                System.Linq.IQueryable<string> SectionsInEvaluation_NotUnassigned = SectionsInEvaluation.Where(s => s != "UNASSIGNED").AsQueryable();
                bool gotContextSection = SectionsInEvaluation_NotUnassigned.Any();

                using (SMS04AddIn.UI.ProgressForAsync p = new SMS04AddIn.UI.ProgressForAsync(parentForm, false))
                {
                    int L_Count = L.Count;
                    int L_Index = 0;

                    foreach (string sectionUID in L)
                    {
                        // The index is read before it is incremented, so four items report 0, 25,
                        // 50 and 75; the loop never reports 100.
                        p.Report(new Tuple<string, int>(
                                                                            "Adding sections to the evaluation",
                                                                            (int)Math.Round((double)L_Index++ / L_Count * 100, 0)));

                        // The set is built once and not updated in the loop, so a UID that appears
                        // twice in L is added twice.
                        if (!SectionsInEvaluation.Contains(sectionUID))
                        {
                            // Single quotes in the UID are doubled before being placed inside the
                            // SQL literal.
                            string SQL =
                                "SELECT Network.NetworkID, Branch.BranchID, [Section].SectionID, [Section].UID_SSurface, [Surface Type].[Surface Category], [Surface Type].[Surface], [Section].SYS_Length, [Section].SYS_Width, [Section].[SYS_Area Adjustment], Branch.UID_BUse, [Branch Use].UID_UseUCUniqueID, [Branch Use].[Use] " +
                                "FROM Network INNER JOIN ((Branch INNER JOIN ([Section] LEFT JOIN [Surface Type] ON [Section].UID_SSurface = [Surface Type].UID_SurfaceUniqueID) ON Branch.UID_BUniqueID = [Section].UID_SBUniqueID) LEFT JOIN [Branch Use] ON Branch.UID_BUse = [Branch Use].UID_USEUniqueID) ON Network.UID_NUniqueID = Branch.UID_BNUniqueID " +
                                "WHERE UID_SUniqueID = '" + (sectionUID ?? "").Replace("'", "''") + "';";

                            DataSet d = this.DataContext.OpenPAVERDataset(SQL);

                            if (d.Tables[0].Rows.Count > 0)   // sql returned a section so get its data
                            {
                                DataRow r = d.Tables[0].Rows[0];

                                string surfaceCategory = AllowNull.StringValue(r["Surface Category"]);
                                string branchUseUID = AllowNull.StringValue(r["UID_UseUCUniqueID"]);
                                double sectionLength = AllowNull.DoubleValue(r["SYS_Length"]);
                                double sectionWidth = AllowNull.DoubleValue(r["SYS_Width"]);
                                double sectionAreaAdjustment = AllowNull.DoubleValue(r["SYS_Area Adjustment"]);
                                string surfaceTypeUID = AllowNull.StringValue(r["UID_SSurface"]);
                                string branchUseUID_forLookup = AllowNull.StringValue(r["UID_BUse"]);
                                string surfaceName = AllowNull.StringValue(r["Surface"]);
                                string useName = AllowNull.StringValue(r["Use"]);

                                
                            }

                            // The record is created whether or not the query above found a
                            // matching section row.
                            pcToolsCore.IFeatureDataRecord newFDR = CurrentEvaluationProject.FeatureDataRecords.AddNewFeatureDataRecord(sectionUID);

                            newFDR.SYS_FDRLEEPSelected = true;
                            newFDR.SYS_FDRAPESelected = true;
                            // Only the first section added to a project with no assigned sections
                            // becomes DataContext.SelectedSectionUID; the flag stops later ones
                            // from replacing it.
                            if (!gotContextSection)
                            {
                                this.DataContext.SelectedSectionUID = sectionUID;
                                gotContextSection = true;
                            }

                            addCount++;


                        }
                    }
                    ((ISaveChanges)CurrentEvaluationProject.FeatureDataRecords).SaveChanges();
                }
            }

            return addCount;
        }

        #endregion

        #region Collection of FDRs


        /// <summary>
        /// Returns one entry per distinct location UID among the project's feature data records.
        /// </summary>
        private HashSet<String>
        SectionsInEvaluationHashSet(pc07.IAmDaldaraProject Project)
        {
            HashSet<String> HashSet = new HashSet<String>();

            foreach (pcToolsCore.IFeatureDataRecord F in Project.FeatureDataRecords)
            {
                string uid = F.UID_LocationUniqueID;

                if (!HashSet.Contains(uid))
                {
                    HashSet.Add(uid);
                }
            }

            return HashSet;
        }

        #endregion


        #region Collection of TrafficPattern(s)

        // expose to IAmAnEvalForm
        pc07.DS.IAmDaldaraDataContext pc07.UI.Common.IManageFeatureDataRecordsInAnEvaluationProject.DC { get { return this.DataContext; } }
        /// <summary>
        /// The interface indexer is keyed by evaluation project UID and returns that project's
        /// traffic patterns.
        /// </summary>
        System.Data.DataSet pc07.UI.Common.IManageFeatureDataRecordsInAnEvaluationProject.this[string EvaluationProjectUID] { get { return get_TrafficPatternsInEvaluation(EvaluationProjectUID); } }

        /// <summary>
        /// A null UID becomes an empty literal, and quotes are doubled, so O'Hare becomes
        /// 'O''Hare'.
        /// </summary>
        public System.Data.DataSet get_TrafficPatternsInEvaluation(string EvaluationProjectUID)
        {
            string SQL = "SELECT UID_PTRNUniqueID, PatternName FROM  TrafficPatterns " +
                         "WHERE (UID_PTRNProjectUniqueID = '" + (EvaluationProjectUID ?? "").Replace("'", "''") + "')";

            return DataContext.OpenDataset(SQL);

        }


        #endregion
        #region Remove Sections


        /// <summary>
        /// Acts on the controller's current Project, which removes the record together with its
        /// associated evaluations.
        /// </summary>
        public void RemoveSectionFromEvaluation(pcToolsCore.IFeatureDataRecord fdr)
        {
            this.Project.DeleteFDRAndAssociatedEvaluations(fdr);
        }

        #endregion

    }
}
