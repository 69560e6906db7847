using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using SMS04AddIn.ORMapping;
using SMS04.DW.User;
using SMS04.ApplicationAddIns;
using SMS04AddIn.UI;
using pc07.UI.Common;
using pc07.DS;

using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;


using SpreadsheetLight;


#pragma warning disable 162
#pragma warning disable 219
#pragma warning disable 108
#pragma warning disable 114

namespace peldeNia
{
    public class EvaluationPreferenceIDs
    {
        public const string LastDesktopProjectSelection = "LastDesktopProj";
        public const string LastDesktopSectionSelection = "LastDesktopSection";
        public const string LastAPEProjectSelection = "LastAPEProj";
        public const string LastAPESectionSelection = "LastAPESection";
        public const string LastLEEPProjectSelection = "LastLEEPProj";
        public const string LastLEEPSectionSelection = "LastLEEPSection";
        public const string LastDCPProjectSelection = "LastDCPProj";
        public const string LastDCPSectionSelection = "LastDCPSection";
        public const string LastNDTProjectSelection = "LastNDTProj";
        public const string LastNDTSectionSelection = "LastNDTSection";
        public const string LastReportProjectSelection = "LastRepProj";
    } // end class EvaluationPreferenceIDs 

    public abstract class Evaluation_ControllerBase : pcFormControllerBase<IDataContext>
    {

        public enum SelectionModes {DesktopSelection, InternalSelection};

        #region Derived class requirements 
        protected abstract bool AllowEmptySectionSelection { get; }
        protected abstract pc07.Evaluation_Test_Types testType { get; }
 
        protected pc07.IAmDaldaraProject PCProj
        {
            get
            {
                // Non-short-circuit "|" evaluates both operands, which is harmless here because
                // the comparisons have no side effects.
                if (ProjectUID == "" | DataContext == null) { return null; }
                return DataContext.Projects[ProjectUID];
            }
        }

        #endregion 
        #region Project number and section selection

        protected virtual string PreferenceIDForIndependentModeSelectedProject { get { return null; } }
        protected virtual string PreferenceIDForIndependentModeSelectedSection { get { return null; } }
        bool SupportsSavingLastSelectedProjectAndSectionInIndependentMode
        {
            get { return (PreferenceIDForIndependentModeSelectedProject != null && PreferenceIDForIndependentModeSelectedSection != null); }
        }

        /// <summary>
        /// The check reads the selectionMode argument,
        /// so InternalSelection throws NotSupportedException only when a derived class leaves
        /// either independent-mode preference ID null.
        /// </summary>
        void CheckSavingLastSelectedProjectAndSectionIsSupported(SelectionModes selectionMode)
        {
            if (selectionMode == SelectionModes.InternalSelection && !SupportsSavingLastSelectedProjectAndSectionInIndependentMode)
            {
                throw new NotSupportedException();
            }
        }

        SectionSelection
        ConstructSelection(string projectUID, string sectionUID)
        {
            // A missing project always yields null; a missing section yields null only when the
            // derived class disallows empty section selections.
            if ((projectUID == null || projectUID == "") ||
                (!AllowEmptySectionSelection && (sectionUID == null || sectionUID == "")))   // allowing the section no to be empty - may want to conditionally ignore this check.
            {
                return null;
            }
            return new SectionSelection(projectUID, sectionUID);
        }

        /// <summary>
        /// Updates the database for a particular test type - determining if the selection mode is independent mode ot not
        /// </summary>
        protected void SetSelectedProjectAndSectionHelper(
                                                string projectUID, 
                                                IFeatureDataRecord FDR, 
                                                SelectionModes selectionMode, 
                                                string projectPreferenceID, 
                                                string sectionPreferenceID)
        {
            CheckSavingLastSelectedProjectAndSectionIsSupported(selectionMode);
            // Save project number and section into database
            if (projectUID != null && projectUID != "" && 
                FDR != null && 
                FDR.UID_LocationUniqueID != null && FDR.UID_LocationUniqueID != "")  // allowing the section UID to be empty - may need to conditionally do this.
            {
                DataContext.SMS[projectPreferenceID] = projectUID;
                DataContext.SMS[sectionPreferenceID] = FDR.UID_LocationUniqueID;
            }
            else
            {
                DataContext.SMS[projectPreferenceID] = "";
                DataContext.SMS[sectionPreferenceID] = "";
            }

        }

        public void SetIndependentModeSelectedProjectAndSection(string projectUID, IFeatureDataRecord FDR)
        {
            SetSelectedProjectAndSectionHelper(projectUID,
                                               FDR,
                                               SelectionModes.InternalSelection,
                                               PreferenceIDForIndependentModeSelectedProject,
                                               PreferenceIDForIndependentModeSelectedSection);
        }

        /// <summary>
        /// Sets the project and section to be stored in the database in the case where the tools are being run as
        /// selector mode tools. selector mode tools are the ones that start automatically when you click a test on the main 
        /// map but can be run directly were they not open in this case employee selections will be ignored.
        /// </summary>
        /// <param name="projectUID"></param>
        /// <param name="FDR"></param>
        public void SetSelectorModeSelectedProjectAndSection(string projectUID, IFeatureDataRecord FDR)
        {
            SetSelectedProjectAndSectionHelper(projectUID, 
                                               FDR, 
                                               SelectionModes.DesktopSelection, 
                                               EvaluationPreferenceIDs.LastDesktopProjectSelection, 
                                               EvaluationPreferenceIDs.LastDesktopSectionSelection);
        }

        public void SaveSelectorModePreferences(IFeatureDataRecord FDR)
        {
            SetSelectorModeSelectedProjectAndSection(this.Project?.UniqueID,FDR);
        }

        SectionSelection
        GetSelectedProjectAndSectionHelper(SelectionModes selectionMode, string projectPreferenceID, string sectionPreferenceID)
        {
            CheckSavingLastSelectedProjectAndSectionIsSupported(selectionMode);
            string projectUID = DataContext.SMS[projectPreferenceID];
            string sectionNo = DataContext.SMS[sectionPreferenceID];

            return ConstructSelection(projectUID, sectionNo);
        }

        public SectionSelection IndependentModeSelectedProjectAndSection
        {
            get
            {
                return GetSelectedProjectAndSectionHelper(SelectionModes.InternalSelection, 
                                                          PreferenceIDForIndependentModeSelectedProject, 
                                                          PreferenceIDForIndependentModeSelectedSection);
            }
        }

        string SharedProjectUniqueID
        {
            get
            {
                return DataContext.Projects.SharedEvaluationProject?.UniqueID;
            }
        }

        public void SetSelectedSection(IFeatureDataRecord FDR)
        {
            // Shared project is being adjusted 25-sept-2018
            // there are 2 features in many of the IO tools (ape , leep, ndt) a FDR is a section for the intersection of a project and section.
            // trying to stop changing the section to a FDR that has not been part of the project for all tools,
            // the shared project is being tried at this point not all tool use the base class so may need same code in some places.

            // If database needs to be updated for the section...
            if (!FDR.AdHoc &&
                !FDR.IsUnassigned &&
                this.DataContext.SelectedSectionUID != FDR.UID_LocationUniqueID)
            {
                // Update section in database using the generic section UID - used for efficiency
                this.DataContext.SelectedSectionUID = FDR.UID_LocationUniqueID;
            }

            // Update new section selection in ORM
            base.DataContext.SelectedFDRUID = FDR.UniqueID;

        }

        // [CV-81979] Added a getter for the the SelectionMode == Evaluation_ControllerBase.SelectionModes.DesktopSelection
        public string GetSelectedSection()
        {
            // A selection was made
            if (!string.IsNullOrWhiteSpace(base.DataContext.SelectedFDRUID))
            {
                if (base.DataContext.Projects.SharedEvaluationProject == null)
                {
                    return "";
                }
                else
                {
                    // Look up the selected FDR
                    IFeatureDataRecord FDR =
                        base.DataContext.Projects.SharedEvaluationProject
                                .FeatureDataRecords[base.DataContext.SelectedFDRUID];

                    if (FDR != null)
                    {
                        return FDR.UID_LocationUniqueID;
                    }
                    else
                    {
                        return "";
                    }


                }
            }
            else
            {
                return DataContext.SelectedSectionUID;
            }
        }

        public IFeatureDataRecord SetSelectedSectionAfterBroadcast(string classUID, string itemUID)
        {
            Func<IFeatureDataRecord, bool> lambda = null;
            // Only the "Section" and "FeatureDataRecord" class UIDs are recognised; any other
            // broadcast returns null without touching the selection.
            if (classUID == "Section")
            {
                lambda = f => f.UID_LocationUniqueID == itemUID;
            }
            else if (classUID == "FeatureDataRecord")
            {
                lambda = f => f.UniqueID == itemUID;
            }

            if (lambda != null)
            {
                // The search is limited to the current Project's FDRs, so a broadcast item outside
                // that project returns null and leaves the selection unchanged.
                IFeatureDataRecord FDR = this.Project.FDRs.Where(lambda).FirstOrDefault();
                if (FDR != null)
                {
                    string oldLocationUniqueID = GetSelectedSection();
                    string newLocationUniqueID = FDR.UID_LocationUniqueID;

                    // Comparing location UIDs avoids rewriting the selection when a different FDR
                    // for the same section is broadcast.
                    if (oldLocationUniqueID != newLocationUniqueID)
                    {
                        SetSelectedSection(FDR);
                    }
                }

                return FDR;
            }

            return null;
        }

        void InitializeSelectedProjectAndSectionForSelectorMode(SectionSelection savedPreferences)
        {
            // Sets the shared project to null when the saved project UID no longer exists, which
            // makes the early return below fire.
            base.DataContext.Projects
                        .SharedEvaluationProject = DataContext.Projects
                        .Where(project => project.UniqueID == savedPreferences.SelectedProjectUID)
                        .FirstOrDefault();

            if (SharedProjectUniqueID == null)
            {
                return;
            }

            // Get the FDR
            IFeatureDataRecord fdr =
                DataContext.Projects
                    .SharedEvaluationProject.FeatureDataRecords.Where(
                        fdr1 => fdr1?.UID_LocationUniqueID == savedPreferences.SelectedSectionUID).FirstOrDefault();

            if (fdr != null)
            {
                SetSelectedSection(fdr);
            }
         
        }

        internal void InitializeSelectedProjectAndSectionForSelectorModeIfNeeded()
        {
            SectionSelection savedPreferences = GetSelectedProjectAndSectionHelper(SelectionModes.DesktopSelection, 
                                                                                   EvaluationPreferenceIDs.LastDesktopProjectSelection, 
                                                                                   EvaluationPreferenceIDs.LastDesktopSectionSelection);
            if (savedPreferences != null )
            {
                string igSelectedProject = SharedProjectUniqueID;
                string igSelectedSection = GetSelectedSection();

                // Saved desktop preferences are applied only while nothing is selected yet, so a
                // live map selection is never overwritten by the stored one.
                if (igSelectedProject == null || igSelectedSection == "")
                {
                     InitializeSelectedProjectAndSectionForSelectorMode(savedPreferences);
                }
            }
        }



        /// <summary>
        /// Get the last selected section that is stored int he database so that we can start with 
        /// that selected if the tool is run more than once
        /// </summary>
        public SectionSelection SelectorModeSelectedProjectAndSection
        {
            get
            {
                string projectUID = "";
                string sectionNo = "";
                // Saved preferences are read only when no shared project exists; otherwise the
                // live shared selection wins.
                if (string.IsNullOrEmpty(SharedProjectUniqueID))
                {
                    SectionSelection savedPreferences = GetSelectedProjectAndSectionHelper(SelectionModes.DesktopSelection, 
                                                                                           EvaluationPreferenceIDs.LastDesktopProjectSelection, 
                                                                                           EvaluationPreferenceIDs.LastDesktopSectionSelection);
                    if (savedPreferences != null)
                    {
                        projectUID = savedPreferences.SelectedProjectUID;
                        sectionNo = savedPreferences.SelectedSectionUID;
                    }
                }
                else
                {
                    projectUID = SharedProjectUniqueID;
                    sectionNo = GetSelectedSection();
                }
                // If preference does not exist in registry

                if (string.IsNullOrEmpty(projectUID))
                {
                    // Grab the newest project and return it
                    projectUID = base.DataContext.Projects.ProjectsForEvaluation
                                    .OrderByDescending(p => p.DefaultDate)
                                    .FirstOrDefault()?.UniqueID ?? "";
                }
                return ConstructSelection(projectUID, sectionNo);
            }
        }

        /// <summary>
        /// not obvious but this doesnt (can't) look at the sectionNubmer being set in base.DataContext.Projects.SharedEvaluationProject
        /// it may as well be called get SelectedProjectAndSectionBasedOn ObjectIdentity which is the FDR
        /// SelectedFDRUID.
        /// </summary>
        public SectionSelection SelectedProjectAndSection
        {
            get
            {
                if (SelectionMode == SelectionModes.InternalSelection)
                {
                    return IndependentModeSelectedProjectAndSection;
                }

                return SelectorModeSelectedProjectAndSection;
            }
        }
        #endregion
        #region Projects

        /// <summary>
        /// this property is not related to the selected projectUID on the pcFormBaseController class
        /// it is related the the dataContext.projects selector  which will eventually also be used to 
        /// drive the pvform controller pass project uid and it is used to put a copy of the project 
        /// selected into the database for re-launching ?
        /// </summary>
        public pc07.IAmDaldaraProject SharedProject
        {
            get
            {
                return DataContext?.Projects?.SharedEvaluationProject;
            }
            set
            {
                if (DataContext?.Projects != null)
                {
                    // Restoring saved preferences runs before the new value is assigned, so it
                    // sees the shared project as it was before this set.
                    InitializeSelectedProjectAndSectionForSelectorModeIfNeeded();

                    if (this.DataContext.Projects.SharedEvaluationProject != value)
                    {
                        DataContext.Projects.SharedEvaluationProject = value;
                    }
                }
            } 
        }

        #endregion
        #region Evaluation_Checklist_ControllerBase features
        bool _allowAddNewEvaluationDate;

        public virtual SelectionModes SelectionMode { get; set; }

        /// <summary>
        /// Independent mode always reports "" so forms do not follow the desktop section.
        /// </summary>
        public string SelectionModeLocationUID
        {
            get
            {
                // CV-69356 dataContext may not be set at this point
                if (DataContext == null) { return ""; }
                if (this.SelectionMode == SelectionModes.InternalSelection)
                {
                    return "";
                }
                else
                {
                    return GetSelectedSection();
                }
            }
        }

        public bool AllowProjectChanges =>
            Project != null && !Project.PreventChanges;

        public RespondToSelectionsPreferenceTypes RespondToDesktopSelectionsPreferenceForForm
        {
            get => this[testType];
            set => this[testType] = value;
        }

        public bool RespondToDesktopSelectionsAllowed => DataContext.RespondToDesktopSelectionsAllowed;

        public void formLoadComplete()
        {
            ((IAmAnAddInController)DataContext).StartListeningToSelections();
        }

        public void OpenProjectSelector()
        {
            if (DataContext.UserProfile.ShowEvaluationManagerByDefault)
            {
                DataContext.LaunchProjectsSelector();
            }
        }

        protected string toolName
        {
            get
            {
                switch (testType)
                {
                    case pc07.Evaluation_Test_Types.APE:
                        return "APE";
                    case pc07.Evaluation_Test_Types.Design:
                        return "Design";
                    case pc07.Evaluation_Test_Types.LEEP:
                        return "LEEP";
                    case pc07.Evaluation_Test_Types.CoreLog:
                        return "Core Log";
                    case pc07.Evaluation_Test_Types.DCPTest:
                    case pc07.Evaluation_Test_Types.DCPLayerSet:
                        return "DCP";
                    case pc07.Evaluation_Test_Types.NDTFWDFile:
                    case pc07.Evaluation_Test_Types.NDTFWDTest:
                        return "NDT FWD";
                    case pc07.Evaluation_Test_Types.PPD:
                        return "PPD";
                    default:
                        return "";
                }
            }
        }
        #endregion

        #region IAmProjectSelector Members

        #region IAmProjectSelector Members

        /// <summary>
        /// Any project change revokes permission to add an evaluation date until it is granted
        /// again.
        /// </summary>
        protected override void OnProjectUIDChanged()
        {
            _allowAddNewEvaluationDate = false;
        }

        public bool allowAddNewEvaluationDate
        {
            // Requires a selected section as well as the flag; the flag is cleared on every
            // project UID change.
            get { return (_allowAddNewEvaluationDate && GetSelectedSection() != ""); }
        }

        public bool AllowAddEval
        {
            get { return true; }
        }

        #endregion

        #endregion

        #region IAmProjectSelector Members

        public override bool AllowChanges
        {
            get
            {
                return base.AllowChanges;
            }
        }

        #endregion


        #region "Material type classes..."
        public List<IMaterialType> MaterialTypes(LayerTypes.TypeIDs layerType)
        {
            System.Collections.Generic.List<string> temp = LayerTypes.GetLayerMaterials(layerType, false, false);
            return pcStaticLibrary.Types.MaterialTypes.Where(f => temp.Contains(f.UniqueID)).ToList();
        }

        #endregion

        #region abstract

        public virtual void Save()
        {
            // Nothings happens in abstract base class
        }

        #endregion

        protected override void OnProjectChanged()
        {
            base.OnProjectChanged();
            // Only desktop-mode controllers broadcast the project change to the host, so internal
            // selections stay local.
            if(SelectionMode == SelectionModes.DesktopSelection && this.Project != null)
            {
                RaiseEventOnUserFocusChange("EvaluationProject", this.ProjectUID, Project.ProjectName);
            }
        }
    }
}
