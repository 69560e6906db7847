/*
 * Runs the traffic-pattern dialog for one project. It holds one selected pattern, shows that
 * pattern's fields to the form through a TrafficFormHelper binding, and creates, copies, imports,
 * deletes and recalculates patterns. The operating mode fixed at construction decides two things:
 * whether traffic area, subgrade and surface come from the pattern or from layer-set values passed
 * in, and which controlling-traffic calculation runs. ShowTrafficDialog resets change tracking and
 * shows the modal form. When the form closes, it raises list-changed and details-changed events
 * from the flags that the editing methods set during the session. Edits reach storage through
 * SavePendingChanges, which SelectTrafficPattern calls before it switches the selection.
 */
namespace obvoVan
{
   using  pc07;
   using  pc07.UI;
   using  pc07.UI.Common;
   using  pcToolsCore;
   using  nif = pcToolsCore.StaticLibraryTypes;
   using  SMS04.ApplicationAddIns;
   using SMS04AddIn.ORMapping; 
   using System;
   using System.Collections.Generic;
   using System.Linq;
   using System.Data;
   using TrafficForm = pc07.UI.Common.Forms.Traffic_Form;

   /// <summary>
   /// Controller over an IDataContext. The vehicle lists come from the base class through
   /// GetAllVehicles, GetAirVehicles and GetGroundVehicles, and Project is assigned on the base in
   /// the main constructor.
   /// </summary>
   public class TrafficController : pcFormControllerBase<IDataContext>
   {
      /// <summary>
      /// Design_LayerSet_Data and Evaluation_ViewCalculatedResult make the area, subgrade and
      /// surface getters return constructor values and block traffic edits. LayerSet_WhatIf
      /// calculates against the design layer set with the pattern's own area and subgrade, and it
      /// adds and deletes traffic items with useForCalculations false.
      /// </summary>
      public enum Operating_Modes
      {
         Design_Edit = 0,
         Design_LayerSet_Data = 1,
         LayerSet_WhatIf = 2,
         Evaluation_Edit = 3,
         Evaluation_ViewCalculatedResult = 4,
         FreshLook = 5,
         Evaluation_CalculationInProgress = 6
      }

      /// <summary>
      /// ForceIndividual and ForceMixed override the pattern's stored type in UID_TPPatternType.
      /// UseTrafficPatternValue and SinglePatternValue both fall back to the stored value there.
      /// PatternTypeIsMixed returns false for SinglePatternValue, because that mode reaches its
      /// default branch.
      /// </summary>
      public enum PatternTypeModes
      {
         ForceMixed = 0,
         ForceIndividual = 1,
         UseTrafficPatternValue = 2,
         SinglePatternValue = 3
      }

      /// <summary>
      /// Set once by the constructor chain; almost every getter below branches on it.
      /// </summary>
      internal Operating_Modes operating_Mode;

      /// <summary>
      /// Result handed in by the evaluation constructor. CalculateControllingTraffic copies it into
      /// mResult only in Evaluation_ViewCalculatedResult mode.
      /// </summary>
      private OnTheFlyTrafficPatternResults _controllingVehicleFromEvaluation;

      /// <summary>
      /// The mode, project and pattern-type mode are assigned before the pattern is selected,
      /// because the selectedTrafficPatternUID setter searches this.Project's pattern collection.
      /// The force flags are readonly and only take part in the surface-category getter, so they
      /// can be set last.
      /// </summary>
      public TrafficController(Operating_Modes operatingMode, string selectedPatternUID, IAmDaldaraProject project, PatternTypeModes patternTypeMode = PatternTypeModes.UseTrafficPatternValue, bool forceRigid=false, bool forceFlexible=false, bool forceMat=false)
      {
         // Starts true. The SelectedTrafficPattern setter overwrites it, but if a non-empty UID
         // matches no pattern the setter assigns nothing and the value stays true.
         _AllowHeaderChanges = true;
         _ImportPatternData = new Dictionary<string, DataSet>();

         operating_Mode = operatingMode;
         base.Project = project;
         _patternTypeMode = patternTypeMode;
         // A UID of "" or the literal "PatternID" counts as no choice. In that case the first
         // pattern in NamesPartNumberOrder is selected, or none when the project has no patterns.
         if (selectedPatternUID != "" && selectedPatternUID != "PatternID")
         {
            this.selectedTrafficPatternUID = selectedPatternUID;
         }
         else if (this.TrafficPatternNames.Count() > 0)
         {
            this.selectedTrafficPatternUID = this.TrafficPatternNames.FirstOrDefault().UniqueID;
         }
         else
            this.selectedTrafficPatternUID = "";

         _forceRigid = forceRigid;
         _forceFlexible = forceFlexible;
         _forceMat = forceMat;
      }

      /// <summary>
      /// Adds the traffic area and subgrade category UIDs that the layer-model modes return instead
      /// of the pattern's values. The `as` cast gives a null project when the IHaveDesigns object
      /// is not an IAmDaldaraProject. Unlike the public constructor, the force flags come before
      /// patternTypeMode here.
      /// </summary>
      private TrafficController(Operating_Modes operatingMode, string selectedPatternUID, IHaveDesigns project, string trafficAreaUID, string subgradeCategoryUID, bool forceRigid, bool forceFlexible, bool forceMat, PatternTypeModes patternTypeMode = PatternTypeModes.UseTrafficPatternValue)
         : this(operatingMode, selectedPatternUID, project as IAmDaldaraProject, patternTypeMode, forceRigid, forceFlexible, forceMat)
      {
         _uidTrafficArea = trafficAreaUID;
         _uidSubgradeCategory = subgradeCategoryUID;
      }

      /// <summary>
      /// Design layer-set editing. It keeps the design and design layer set, which
      /// CalculateControllingTraffic passes to the pattern and from which PavementUseIsRoadway
      /// reads the traffic area.
      /// </summary>
      public TrafficController(string SelectedPattern, IAmDaldaraProject project, IDesign design, IDesignLayerset designLayerset, string UID_TrafficArea, string UID_SubgradeCategory, bool forceRigid, bool forceFlexible, bool forceMat, PatternTypeModes patternTypeMode = PatternTypeModes.UseTrafficPatternValue) 
         :this(Operating_Modes.Design_LayerSet_Data, SelectedPattern, project, patternTypeMode ,forceRigid, forceFlexible,  forceMat)        
      {
         _design = design;
         _designLayerModel = designLayerset;
         _uidTrafficArea = UID_TrafficArea;
         _uidSubgradeCategory  = UID_SubgradeCategory;
      }

      /// <summary>
      /// Reads from L the pattern UID, the traffic area through FDR, the subgrade category for the
      /// form, and the rigid, flexible and mat flags. All of these are passed on to the private
      /// constructor in Design_LayerSet_Data mode.
      /// </summary>
      public TrafficController(IAmDaldaraProject project, ILayerSet L, PatternTypeModes patternTypeMode = PatternTypeModes.UseTrafficPatternValue)
         : this(Operating_Modes.Design_LayerSet_Data, L.UID_TrafficPattern, project, L.FDR.UID_TrafficArea, L.UID_SubgradeCategoryForTrafficForm, L.IsRigid, L.IsFlexible, L.LayersetIsMat, patternTypeMode)
      {
      }


      /// <summary>
      /// Evaluation view: uses the default pattern-type mode and keeps the already calculated
      /// controlling result for CalculateControllingTraffic to pick up.
      /// </summary>
      public TrafficController(IAmDaldaraProject project, ILayerSet L, OnTheFlyTrafficPatternResults EvaluationCalculatedControllingResults)
       : this(Operating_Modes.Evaluation_ViewCalculatedResult, L.UID_TrafficPattern, project, L.FDR.UID_TrafficArea, L.UID_SubgradeCategoryForTrafficForm, L.IsRigid, L.IsFlexible, L.LayersetIsMat)
      {
         _controllingVehicleFromEvaluation = EvaluationCalculatedControllingResults;
      }

      /// <summary>
      /// _changedPatterns is created only here. SelectedTrafficPatternChanged, and the setters and
      /// methods that call it, therefore need this method to have run first.
      /// </summary>
      public void ShowTrafficDialog()
      {
         TrafficForm _trafficGUI = new TrafficForm(this);

         this.AddBinding<TrafficFormHelper>(new TrafficFormHelper(this, _trafficGUI));
         _patternListChanged = false;
         _changedPatterns = new HashSet<string>();
         // ShowDialog blocks until the form closes, so the checks below cover every change made
         // during the whole session.
         _trafficGUI.ShowDialog();
         if (_patternListChanged || _changedPatterns.Count > 0)
         {
            // At most two events are raised: one when patterns were added or deleted, and one
            // carrying the set of pattern UIDs whose details changed.
            IDataContext dc = this.GetAddInController() as IDataContext;
            if (_patternListChanged)
            {
               dc.RaiseEventTrafficPatternsListChanged(this.Project.UniqueID);
            }
            if (_changedPatterns.Count > 0)
            {
               dc.RaiseEventTrafficPatternDetailsChanged(this.Project.UniqueID, _changedPatterns);
            }
         }
      }

      private bool _patternListChanged;
      private HashSet<string> _changedPatterns;
      /// <summary>
      /// When true, SavePendingChanges refreshes the project's traffic patterns instead of writing
      /// anything.
      /// </summary>
      public bool PreventDatabaseChanges = false;
      /// <summary>
      /// Marks the pattern list as changed so ShowTrafficDialog raises the list-changed event after
      /// the dialog closes.
      /// </summary>
      private void trafficPatternAddedOrDeleted()
      {
         _patternListChanged = true;
      }

      /// <summary>
      /// Records the current pattern UID for the details-changed event. An empty UID is ignored,
      /// and a UID is kept only once however many edits it receives.
      /// </summary>
      internal void SelectedTrafficPatternChanged()
      {
         if (this.selectedTrafficPatternUID != "")
         {
            if (!_changedPatterns.Contains(this.selectedTrafficPatternUID))
            {
               _changedPatterns.Add(this.selectedTrafficPatternUID);
            }
         }
      }

      #region Notifications and Events
      public delegate void NotifyTrafficPatternChange(string uid);
      /// <summary>
      /// Raised by DeleteTrafficPattern with the UID selected after the delete, or "" when no
      /// pattern remains.
      /// </summary>
      public event NotifyTrafficPatternChange NotifyTrafficPatternChangeEvent;

      public delegate void NotifyHandler();
      /// <summary>
      /// Raised from OnUnitSystemChange so the form can redisplay values in the new unit system.
      /// </summary>
      public event NotifyHandler unitChanged;


      internal PatternTypeModes PatternTypeMode
      {
         get { return _patternTypeMode; }
      }
      /// <summary>
      /// Traffic edits need an editable project, a selected pattern that allows changes, and an
      /// operating mode other than the two layer-model modes. SavePendingChanges saves when this or
      /// SYS_AllowHeaderChanges is true.
      /// </summary>
      public bool AllowTrafficChanges
      {
         get
         {
            return this.AllowProjectChanges &&
                  this.SelectedTrafficPattern != null &&
                  this.SelectedTrafficPattern.SYS_AllowChanges &&
                  this.operating_Mode != Operating_Modes.Evaluation_ViewCalculatedResult &&
                  this.operating_Mode != Operating_Modes.Design_LayerSet_Data;
         }
      }
      /// <summary>
      /// Computed live from the project and pattern. AllowHeaderChanges below instead returns the
      /// flag cached by the SelectedTrafficPattern setter, which does not check the project.
      /// </summary>
      public bool SYS_AllowHeaderChanges
      {
         get
         {
            return this.AllowProjectChanges &&
                  this.SelectedTrafficPattern != null &&
                  this.SelectedTrafficPattern.SYS_AllowHeaderChanges;
         }
      }

      public bool AllowProjectChanges
      {
         get
         {
            return (this.Project != null) && (!this.Project.PreventChanges);
         }
      }

      /// <summary>
      /// True in the same two modes in which the area, subgrade and surface getters return the
      /// constructor's values instead of the pattern's.
      /// </summary>
      public bool PropertiesSetByLayerModel
      {
         get
         {
            switch (this.operating_Mode)
            {
               case Operating_Modes.Design_LayerSet_Data:
               case Operating_Modes.Evaluation_ViewCalculatedResult:
                  return true;
            }
            return false;
         }
      }

      /// <summary>
      /// The IsEnglish argument is not passed on; listeners only learn that the unit system
      /// changed.
      /// </summary>
      protected override void OnUnitSystemChange(bool IsEnglish)
      {
         if (this.unitChanged != null)
         {
            this.unitChanged();
         }
      }
      #endregion

      #region Projects


      public List<IAmDaldaraProject> Projects
      {
         get
         {
            // Builds a new list on every read, so callers get a snapshot.
            return this.DataContext.Projects.ProjectsForDesignAndEvaluation.ToList();
         }
      }
      #endregion

      #region Layer Properties
      private readonly IDesign _design;
      private readonly IDesignLayerset _designLayerModel;
      private readonly string _uidTrafficArea;
      private readonly string _uidSubgradeCategory;
      private readonly bool _forceFlexible;
      private readonly bool _forceRigid;
      private readonly bool _forceMat;
      private readonly PatternTypeModes _patternTypeMode;

      /// <summary>
      /// Members below that read SelectedTrafficPattern without a null test need a pattern
      /// selected; PatternExists reports whether one is. The setter keeps _AllowHeaderChanges in
      /// step with the pattern.
      /// </summary>
      internal ITrafficPattern SelectedTrafficPattern
      {
         get { return _selectedTrafficPattern; }
         set
         {
            _selectedTrafficPattern = value;
            if (value == null)
            {
               _AllowHeaderChanges = false;
            }
            else
            {
               _AllowHeaderChanges = value.SYS_AllowHeaderChanges;
            }
         }
      }
      /// <summary>
      /// Goes through the property setter, so the cached header flag also drops to false.
      /// </summary>
      internal void ClearSelectedPattern()
      {
         this.SelectedTrafficPattern = null;
      }
      internal string UID_TPPavementUseCategory
      {
         get { return SelectedTrafficPattern.UID_TPPavementUseCategory; }
         set
         {
            SelectedTrafficPattern.UID_TPPavementUseCategory = value;
         }
      }
      /// <summary>
      /// The getter depends on the mode, but the setter always writes the pattern. In the
      /// layer-model modes a value that was set is not read back.
      /// </summary>
      internal string UID_TPTrafficArea
      {
         get
         {
            switch (operating_Mode)
            {
               case Operating_Modes.Design_LayerSet_Data:
               case Operating_Modes.Evaluation_ViewCalculatedResult:
                  return _uidTrafficArea;
            }
            return SelectedTrafficPattern.UID_TPTrafficArea;
         }
         set
         {
            SelectedTrafficPattern.UID_TPTrafficArea = value;
         }
      }

      /// <summary>
      /// In the layer-model modes the flags are tested in the order flexible, rigid, mat. For
      /// example, a layer set flagged both rigid and flexible yields "Flexible", and one with no
      /// flag yields "Unsurfaced".
      /// </summary>
      internal string UID_TPPavementSurfaceCategory
      {
         get
         {
            switch (operating_Mode)
            {
               case Operating_Modes.Design_LayerSet_Data:
               case Operating_Modes.Evaluation_ViewCalculatedResult:
                  if (this._forceFlexible)
                  {
                     return "Flexible";
                  }
                  if (this._forceRigid)
                  {
                     return "Rigid";
                  }
                  if (this._forceMat)
                  {
                     return "Mat";
                  }
                  return "Unsurfaced";
            }
            return SelectedTrafficPattern.UID_TPPavementSurfaceCategory;
         }
         set
         {
            SelectedTrafficPattern.UID_TPPavementSurfaceCategory = value;
         }
      }

      /// <summary>
      /// When a calculated result exists, the item is looked up by the result's controlling UID
      /// rather than by the one stored on the pattern.
      /// </summary>
      internal ITrafficItem ControllingTraffic
      {
         get
         {
            if (mResult != null)
            {
               return SelectedTrafficPattern.TrafficCollection[mResult.UID_TPControllingTraffic];
            }
            return SelectedTrafficPattern.ControllingTraffic;
         }
      }
      internal string uLoadText
      {
         get
         {
            return SelectedTrafficPattern.uLoadText;
         }
      }

      /// <summary>
      /// The getter prefers mResult, but the setter writes the pattern. While a result is held, a
      /// newly set value is not returned by the getter.
      /// </summary>
      internal string UID_TPControllingTraffic
      {
         get
         {
            if (mResult != null)
            {
               return mResult.UID_TPControllingTraffic;
            }
            return SelectedTrafficPattern.UID_TPControllingTraffic;
         }
         set
         {
            SelectedTrafficPattern.UID_TPControllingTraffic = value;
         }
      }
      /// <summary>
      /// When a result is held, this getter writes the result's equivalent passes into every
      /// matching traffic item before returning them. Items missing from the result's dictionary
      /// keep their current value.
      /// </summary>
      internal IEnumerable<ITrafficItem> Traffic
      {
         get
         {
            if (mResult != null)
            {
               foreach (ITrafficItem ti in SelectedTrafficPattern.TrafficCollection.Members)
               {
                  if (mResult.EquivalentPassesByTrafficUID.ContainsKey(ti.UniqueID))
                  {
                     ti.EquivalentPasses = mResult.EquivalentPassesByTrafficUID[ti.UniqueID];
                  }
               }
            }
            return SelectedTrafficPattern.TrafficCollection.Members;
         }
      }
      /// <summary>
      /// Returns 0 rather than throwing when no pattern is selected.
      /// </summary>
      internal int TrafficCount
      {
         get
         {
            if(SelectedTrafficPattern != null)
            {
               return SelectedTrafficPattern.TrafficCollection.Members.Count();
            }
            return 0;
         }
      }

      internal bool HasTraffic
      {
         get 
         {
            if(SelectedTrafficPattern != null && SelectedTrafficPattern.TrafficCollection.Members.Count() > 0)
            {
               return true;
            }
            return false;
         }
      }
      /// <summary>
      /// The pattern's stored total. getControllingTraffic replaces it with mResult's total when a
      /// result exists.
      /// </summary>
      internal double EquivalentPasses
      {
         get { return SelectedTrafficPattern.EquivalentPasses; }
      }

      /// <summary>
      /// Same mode rule as UID_TPTrafficArea: the layer-model modes return the constructor's
      /// subgrade category.
      /// </summary>
      internal string UID_TPSubgradeCategory
      {
         get
         {
            switch (operating_Mode)
            {
               case Operating_Modes.Design_LayerSet_Data:
               case Operating_Modes.Evaluation_ViewCalculatedResult:
                  return _uidSubgradeCategory;
            }
            return SelectedTrafficPattern.UID_TPSubgradeCategory;
         }
         set
         {
            SelectedTrafficPattern.UID_TPSubgradeCategory = value;
         }
      }

      internal string PatternName
      {
         get { return SelectedTrafficPattern.PatternName; }
         set { SelectedTrafficPattern.PatternName = value; }
      }
      internal bool PatternExists
      {
         get
         {
            return (SelectedTrafficPattern != null);
         }
      }

      /// <summary>
      /// The getter reports the forced type in the ForceIndividual and ForceMixed modes. The setter
      /// always writes the pattern and compares against the stored value. Example: in ForceMixed
      /// with "0 - individual" stored, setting "1 - mixed" changes the stored value and records the
      /// pattern as changed, while the getter keeps returning "1 - mixed".
      /// </summary>
      internal string UID_TPPatternType
      {
         get
         {
            switch (PatternTypeMode)
            {
               case PatternTypeModes.ForceIndividual:
                  return "0 - individual";
               case PatternTypeModes.ForceMixed:
                  return "1 - mixed";
               case PatternTypeModes.UseTrafficPatternValue:
                  return SelectedTrafficPattern.UID_TPPatternType;
            }
            return SelectedTrafficPattern.UID_TPPatternType;
         }
         set
         {
            string current = SelectedTrafficPattern.UID_TPPatternType;
            SelectedTrafficPattern.UID_TPPatternType = value;
            if (value != current)
            {
               SelectedTrafficPatternChanged();
            }
         }
      }

      internal bool SYS_AllowChanges
      {
         get { return SelectedTrafficPattern.SYS_AllowChanges; }
         set { SelectedTrafficPattern.SYS_AllowChanges = value; }
      }

      /// <summary>
      /// The pattern object itself, for the form's data binding.
      /// </summary>
      internal object ObjectBeingBound
      {
         get { return SelectedTrafficPattern; }
      }

      public bool AllowHeaderChanges
      {
         get
         {
            return _AllowHeaderChanges;
         }
      }
      #endregion

      #region Traffic
      private ITrafficPattern _selectedTrafficPattern;
      /// <summary>
      /// Last controlling-traffic result. Only CalculateControllingTraffic assigns it, and it stays
      /// as it was when that method finds no pattern or no traffic.
      /// </summary>
      private OnTheFlyTrafficPatternResults mResult;
      /// <summary>
      /// The setter clears the selection on "". Otherwise it scans the project's patterns for a
      /// matching UniqueID and selects that entry. A UID with no match leaves the previous
      /// selection in place.
      /// </summary>
      public string selectedTrafficPatternUID
      {
         get
         {
            if (this.SelectedTrafficPattern == null)
            {
               return "";
            }
            return this.SelectedTrafficPattern.UniqueID;
         }
         set
         {
            if (value == "")
            {
               this.SelectedTrafficPattern = null;
               return;
            }
            try
            {
               foreach (ITrafficPattern p in this.Project.Traffic.PatternsCollection)
               {
                  if (p.UniqueID == value)
                  {
                     SelectedTrafficPattern = this.Project.Traffic.PatternsCollection[value];
                     break;
                  }
               }
            }
            catch (Exception ex)
            {
            }
         }
      }

      /// <summary>
      /// Built fresh on each read, ordered by NamesPartNumberOrder; it is empty when there is no
      /// project.
      /// </summary>
      public List<ListItem> TrafficPatternNames
      {
         get
         {
            if (this.Project == null)
            {
               return new List<ListItem>();
            }
            return this.Project.Traffic.PatternsCollection.NamesPartNumberOrder.ToList();
         }
      }

      /// <summary>
      /// Combines the names of the project's own patterns and the standard patterns, upper-cased.
      /// Callers must upper-case a candidate before testing it: "Main Apron" is stored as "MAIN
      /// APRON".
      /// </summary>
      internal HashSet<string> PatternNamesInUse
      {
         get
         {
            HashSet<String> answer = new HashSet<string>();
            answer.UnionWith(this.Project.Traffic.PatternsCollection.Select(p => p.PatternName.ToUpper()));
            answer.UnionWith(this.StandardTrafficPatterns().Select(li => li.Name.ToUpper()));
            return answer;
         }
      }

      /// <summary>
      /// Cache of pattern datasets keyed by database UID, filled by GetDS and kept for the
      /// controller's lifetime. The key "Current" stands for the project's own database.
      /// </summary>
      private Dictionary<string, DataSet> _ImportPatternData;
      public List<ListItem> PatternTypes
      {
         get
         {
            return nif.pcStaticLibrary.Types.TrafficPatternTypes.Names;
         }
      }


      public List<ListItem> SubgradeCategory
      {
         get
         {
            return nif.pcStaticLibrary.Types.SubgradeCategoryTypes.Names;
         }
      }

      public List<ListItem> TrafficAreaAirfield
      {
         get
         {
            // Converts each airfield traffic area type into a ListItem of its UniqueID and Name
            // for the form's lists.
            return nif.pcStaticLibrary.Types.TrafficAreaTypes.AirfieldTrafficAreaTypes.Select(f =>
            {
               return new ListItem(f.UniqueID, f.Name);
            }).ToList();
         }
      }

      public List<ListItem> TrafficAreaRoad
      {
         get
         {
            return nif.pcStaticLibrary.Types.TrafficAreaTypes.RoadAreaTypes.Select(f =>
                 {
                    return new ListItem(f.UniqueID, f.Name);
                 }).ToList();
         }
      }


      public List<ListItem> TrafficSurfaceCategories
      {
         get
         {
            return nif.pcStaticLibrary.Types.TrafficSurfaceCategories;
         }
      }

      public List<ListItem> PavementUses
      {
         get
         {
            return nif.pcStaticLibrary.Types.PavementUseCategories.Names;
         }
      }

      /// <summary>
      /// Cached header-change flag, maintained by the SelectedTrafficPattern setter and read
      /// through AllowHeaderChanges.
      /// </summary>
      bool _AllowHeaderChanges;

      public ListItemMembers VehicleBoth
      {
         get
         {
            return base.GetAllVehicles();
         }
      }
      public ListItemMembers VehicleAir
      {
         get
         {
            return base.GetAirVehicles();
         }
      }
      public ListItemMembers VehicleGround
      {
         get
         {
            return base.GetGroundVehicles();
         }
      }
      /// <summary>
      /// Looks up the static-library pavement use category whose UniqueID equals the pattern's. It
      /// returns "" when no pattern is selected or no category matches.
      /// </summary>
      public string PavementUseCategoryName
      {
         get
         {
            if (this.selectedTrafficPatternUID != "")
            {
               nif.IPavementUseCategory pu = nif.pcStaticLibrary.Types.PavementUseCategories
                                                        .Where(f => f.UniqueID == this.SelectedTrafficPattern.UID_TPPavementUseCategory)
                                                        .FirstOrDefault();
               if (pu != null)
               {
                  return pu.Name;
               }
               return "";
            }
            return "";
         }
      }
      /// <summary>
      /// With a design layer set, only that layer set's traffic area decides the result. Otherwise
      /// the pattern's pavement use must be exactly "Roadway/Parking".
      /// </summary>
      public bool PavementUseIsRoadway
      {
         get
         {
            if (this._designLayerModel != null)
            {
               return this._designLayerModel.UID_TrafficArea == "1 - area parking" ||
                     this._designLayerModel.UID_TrafficArea == "0 - area roads";
            }
            if (this.SelectedTrafficPattern != null && this.SelectedTrafficPattern.UID_TPPavementUseCategory == "Roadway/Parking")
            {
               return true;
            }
            return false;
         }
      }
      public bool HasPatterns
      {
         get
         {
            return this.TrafficPatternNames.Count() != 0;
         }
      }
      public bool PatternTypeIsMixed
      {
         get
         {
            switch (this.PatternTypeMode)
            {
               case PatternTypeModes.UseTrafficPatternValue:
                  if (this.SelectedTrafficPattern == null)
                  {
                     return false;
                  }
                  return (this.UID_TPPatternType == "1 - mixed");
               case PatternTypeModes.ForceMixed:
                  return true;
               default:
                  return false;
            }
         }
      }
      /// <summary>
      /// These surface tests are case-sensitive substring matches on the stored category, and each
      /// returns false when no pattern is selected.
      /// </summary>
      public bool flexiblePavementSurfaceCategory
      {
         get
         {
            if (this.SelectedTrafficPattern != null)
            {
               return this.SelectedTrafficPattern.UID_TPPavementSurfaceCategory.Contains("Flexible");
            }
            return false;
         }
      }	
      public bool rigidPavementSurfaceCategory
      {
         get
         {
            if (this.SelectedTrafficPattern != null)
            {
               return this.SelectedTrafficPattern.UID_TPPavementSurfaceCategory.Contains("Rigid");
            }
            return false;
         }
      }
      public bool unsurfacedPavementSurfaceCategory
      {
         get
         {
            if (this.SelectedTrafficPattern != null)
            {
               return this.SelectedTrafficPattern.UID_TPPavementSurfaceCategory.Contains("Unsurfaced");
            }
            return false;
         }
      }
      public bool matPavementSurfaceCategory
      {
         get
         {
            if (this.SelectedTrafficPattern != null)
            {
               return this.SelectedTrafficPattern.UID_TPPavementSurfaceCategory.Contains("Mat");
            }
            return false;
         }
      }
      /// <summary>
      /// Maps the four subgrade category codes to letters. Any other code, and the case of no
      /// selection, yields "A".
      /// </summary>
      public string subgradeType
      {
         get
         {
            if (this.SelectedTrafficPattern != null)
            {
               switch(this.SelectedTrafficPattern.UID_TPSubgradeCategory)
               {
                  case "0 - category a":
                     return "A";
                  case "1 - category b":
                     return "B";
                  case "2 - category c":
                     return "C";
                  case "3 - category d":
                     return "D";
               }
            }
            return "A";
         }
      }

      /// <summary>
      /// Pending edits are saved first because SavePendingChanges acts on the current
      /// SelectedTrafficPattern. Switching first would save the newly selected pattern instead and
      /// leave the old one's edits unwritten.
      /// </summary>
      public void SelectTrafficPattern(string uid)
      {
         SavePendingChanges();
         this.selectedTrafficPatternUID = uid;
      }

      /// <summary>
      /// The table is copied so that sorting its default view does not disturb the project's
      /// standard-pattern dataset. It returns UID and name pairs in ascending name order.
      /// </summary>
      public ListItemMembers StandardTrafficPatterns()
      {
         DataTable patterns = this.Project.Traffic.StandardPatterns.Tables["TrafficPatterns"].Copy();
         ListItemMembers answer = new ListItemMembers();
         DataView sorted = patterns.DefaultView;
         sorted.Sort = "PatternName asc";
         foreach (DataRowView dr in sorted)
         {
            answer.Add(dr["UID_PTRNUniqueID"].ToString(), dr["PatternName"].ToString());
         }
         return answer;
      }

      public ListItemMembers DatabasesAvailable
      {
         get
         {
            ListItemMembers list = new ListItemMembers();
            list = this.DataContext.AvailableDatasetsWithoutCurrentDatabase;
            // The entry keyed "Current" is the key that GetDS maps to the project's own pattern
            // dataset rather than a remote one.
            list.Add("Current", this.DataContext.DatabaseName);
            return list;
         }
      }

      public ListItemMembers ImportTrafficPatternProjects(string remoteDatabaseUID)
      {
         return new ListItemMembers();
      }
      /// <summary>
      /// Returns null for an empty database UID. Otherwise it lists the PCProjects rows of the
      /// cached dataset as project UID and name pairs.
      /// </summary>
      public ListItemMembers GetProjectsForTrafficPatternImport(string remoteOrLocalDatabaseUID)
      {
         if (remoteOrLocalDatabaseUID == "")
         {
            return null;
         }
         return this.GetList(this.GetDS(remoteOrLocalDatabaseUID).Tables["PCProjects"],
                             "PCProjects", "UID_ProjectUniqueID", "ProjectName");
      }
      /// <summary>
      /// Builds UID and name pairs from the two named columns of every row of TBL, passing each
      /// cell through AllowNull.StringValue.
      /// </summary>
      private ListItemMembers GetList(DataTable TBL, string TableName, string UIDFieldName, string NameFieldname)
      {
         ListItemMembers list = new ListItemMembers();
         foreach (DataRow r in TBL.Rows)
         {
            list.Add(AllowNull.StringValue(r[UIDFieldName]), AllowNull.StringValue(r[NameFieldname]));
         }
         return list;
      }
      /// <summary>
      /// The first call for a UID loads the dataset and caches it; later calls return that same
      /// DataSet. "Current" reads the project's own patterns, and any other UID reads from that
      /// remote database.
      /// </summary>
      private DataSet GetDS(string remoteOrLocalDatabaseUID)
      {
         if (!this._ImportPatternData.ContainsKey(remoteOrLocalDatabaseUID))
         {
            DataSet ds;
            if (remoteOrLocalDatabaseUID == "Current")
            {
               ds = this.Project.Traffic.PatternsDataset();
            }
            else
            {
               ds = this.Project.Traffic.PatternsFromRemoteDatabase(remoteOrLocalDatabaseUID);
            }
            this._ImportPatternData[remoteOrLocalDatabaseUID] = ds;
         }
         return this._ImportPatternData[remoteOrLocalDatabaseUID];
      }
      /// <summary>
      /// Returns null for an empty database UID, like GetProjectsForTrafficPatternImport.
      /// </summary>
      public ListItemMembers GetImportTrafficPatterns(string remoteOrLocalDatabaseUID, string ProjectUID)
      {
         if (remoteOrLocalDatabaseUID == "")
         {
            return null;
         }

         // Single quotes in the project UID are doubled so the RowFilter literal stays intact, so
         // "a'b" becomes 'a''b'. A null ProjectUID filters on the empty string.
         DataView DV = new DataView(GetDS(remoteOrLocalDatabaseUID).Tables["TrafficPatterns"],
                                   "UID_PTRNProjectUniqueID = '" + (ProjectUID ?? "").Replace("'", "''") + "'", "", DataViewRowState.CurrentRows);
         return this.GetList(DV.ToTable(), "TrafficPatterns", "UID_PTRNUniqueID", "PatternName");
      }

      /// <summary>
      /// Same defaults as NewTrafficPattern but with an individual pattern type. It does not mark
      /// the pattern list as changed, and it returns the UID read back through the selection.
      /// </summary>
      public string xNewTrafficPattern(string PatternName, string UID_PavementUse)
      {
         ITrafficPattern p = this.Project.Traffic.newTrafficPattern(PatternName, UID_PavementUse);

         p.UID_TPPavementSurfaceCategory = "Flexible";
         p.UID_TPPatternType = "0 - individual";
         p.UID_TPDesignPeriodType = "SinglePeriod";
         p.SYS_UseInDesign = true;
         p.SYS_UseInEvaluation = true;
         p.UID_TPSubgradeCategory = "0 - category a";

         // The check is case-sensitive against "Roadway", as stored in "Roadway/Parking", while
         // NewTrafficPattern tests for "Airfield".
         if (p.UID_TPPavementUseCategory.Contains("Roadway"))
         {
            p.UID_TPTrafficArea = "1 - area parking";
         }
         else
         {
            p.UID_TPTrafficArea = "0-A-RunwayEndsPrimaryTaxiways";
         }

         p.EquivalentPasses = 0;
         p.Load = 0;
         p.UID_VehicleId = "";
         p.VehicleName = "";
         p.AutoDetect = true;
         p.UID_TPControllingTraffic = "";
         p.Passes = 0;
         p.DesignPeriods = 1;
         p.LoadTransfer = 0;

         p.SaveChanges();
         this.SelectTrafficPattern(p.UniqueID);
         return selectedTrafficPatternUID;
      }
      
      /// <summary>
      /// Creates a mixed, single-period, flexible pattern on category A subgrade with zeroed passes
      /// and load. It saves the pattern, selects it, marks the list changed and returns its UID.
      /// </summary>
      public string NewTrafficPattern(string PatternName, string UID_PavementUse)
      {
         ITrafficPattern p = this.Project.Traffic.newTrafficPattern(PatternName, UID_PavementUse);

         p.UID_TPPavementSurfaceCategory = "Flexible";
         p.UID_TPPatternType = "1 - mixed";
         p.UID_TPDesignPeriodType = "SinglePeriod";
         p.SYS_UseInDesign = true;
         p.SYS_UseInEvaluation = true;
         p.UID_TPSubgradeCategory = "0 - category a";

         // Only an exact "Airfield" pavement use gets the runway traffic area; every other value
         // gets parking.
         if (p.UID_TPPavementUseCategory == "Airfield")
         {
            p.UID_TPTrafficArea = "0-A-RunwayEndsPrimaryTaxiways";
         }
         else
         {
            p.UID_TPTrafficArea = "1 - area parking";
         }
         
         p.EquivalentPasses = 0;
         p.Load = 0;
         p.UID_VehicleId = "";
         p.VehicleName = "";
         p.AutoDetect = true;
         p.UID_TPControllingTraffic = "";
         p.Passes = 0;
         p.DesignPeriods = 1;
         p.LoadTransfer = 0;

         // SaveChanges runs before SelectTrafficPattern, which saves the previously selected
         // pattern and then selects this one by UID.
         p.SaveChanges();
         this.SelectTrafficPattern(p.UniqueID);
         trafficPatternAddedOrDeleted();

         return p.UniqueID;
      }
      /// <summary>
      /// An empty UID list returns an empty list and marks nothing. A non-empty list marks the
      /// pattern list as changed before the standard patterns are added.
      /// </summary>
      public List<string> NewTrafficPatternStandard(ITrafficPattern.StandardCopyModes CopyMode, IList<string> uids)
      {
         if (uids.Count > 0)
         {
            trafficPatternAddedOrDeleted();
            return this.Project.Traffic.AddStandardTraffic(CopyMode, uids, this.ErrorLoggingKey);
         }
         return new List<string>();
      }

      /// <summary>
      /// The list is marked as changed only when the import returns at least one UID. The import's
      /// own return value, which may be null, is passed back.
      /// </summary>
      public List<string> NewTrafficPatternImport(IList<string> uids, string dataSetUID)
      {
         if (uids.Count > 0)
         {
            List<string> xx = this.Project.Traffic.ImportDataFromAnotherDatabase(uids, dataSetUID, this.ErrorLoggingKey);
            if (xx != null && xx.Count > 0)
            {
               trafficPatternAddedOrDeleted();

            }
            return xx;
         }
         return new List<string>();
      }

      /// <summary>
      /// The getter returns true when no pattern is selected, but the setter needs one. A change is
      /// recorded only when the value actually differs.
      /// </summary>
      internal bool AutoDetectControlling
      {
         get
         {
            if(_selectedTrafficPattern == null)
            {
               return true;
            }
            return this._selectedTrafficPattern.AutoDetect;
         }
         set
         {
            if (value != this._selectedTrafficPattern.AutoDetect)
            {
               _selectedTrafficPattern.AutoDetect = value;
               this.SelectedTrafficPatternChanged();
            }
         }
      }
      /// <summary>
      /// Returns 0 when there is no pattern or it has no traffic. The layer-set and what-if modes
      /// with a project take the result's equivalent passes. Evaluation view only adopts the stored
      /// result and also returns 0. Every other case clears mResult and uses the pattern's own
      /// calculation.
      /// </summary>
      public double CalculateControllingTraffic()
      {
         double answer = 0;
         if (SelectedTrafficPattern != null)
         {
            if (SelectedTrafficPattern.TrafficCollection.Members.Count() > 0)
            {
               if((operating_Mode == Operating_Modes.Design_LayerSet_Data 
                  || operating_Mode == Operating_Modes.LayerSet_WhatIf) && this.Project != null)
               {
                  if (this.operating_Mode == Operating_Modes.LayerSet_WhatIf)
                  {
                     // In LayerSet_WhatIf these getters are not overridden, so they pass the
                     // pattern's own subgrade category and traffic area.
                     mResult = SelectedTrafficPattern.CalculateControllingTrafficForDesignLayerSet(_design, this._designLayerModel, this.UID_TPSubgradeCategory, this.UID_TPTrafficArea);
                     answer = mResult.EquivalentPasses;
                  }
                  else
                  {
                     // Design_LayerSet_Data passes empty subgrade and area UIDs to the pattern
                     // calculation.
                     mResult = SelectedTrafficPattern.CalculateControllingTrafficForDesignLayerSet(_design, this._designLayerModel, "", "");
                     answer = mResult.EquivalentPasses;
                  }
               }
               else if (this.operating_Mode == Operating_Modes.Evaluation_ViewCalculatedResult)
               {
                  mResult = this._controllingVehicleFromEvaluation;
               }
               else
               {
                  mResult = null;
                  answer = SelectedTrafficPattern.CalculateControllingTraffic();
               }
            }
         }
         return answer;
      }

      public void DeleteTrafficPattern()
      {
         if (this.SelectedTrafficPattern != null)
         {
            this.Project.Traffic.PatternsCollection.Delete(this.SelectedTrafficPattern, true);
            // Clearing the selection before SelectTrafficPattern keeps the SavePendingChanges
            // inside it from calling SaveChanges on the deleted pattern.
            this.SelectedTrafficPattern = null;
            // After a delete, the first remaining pattern in part-number name order is selected,
            // or none.
            if (this.TrafficPatternNames.Count() > 0)
            {
               this.SelectTrafficPattern(this.TrafficPatternNames.FirstOrDefault().UniqueID);
            }
            else
            {
               this.SelectTrafficPattern("");
            }
            if (this.NotifyTrafficPatternChangeEvent != null)
            {
               this.NotifyTrafficPatternChangeEvent(this.selectedTrafficPatternUID);
            }
            this.trafficPatternAddedOrDeleted();
         }
      }

      /// <summary>
      /// Creates a pattern in this project from the selected one, copying its header fields and
      /// recording the source in UID_SRCpattern. The vehicle and controlling-traffic UIDs are left
      /// empty. Each traffic item is then recreated for the same vehicle with its values. It
      /// returns the new UID, or null when nothing is selected.
      /// </summary>
      public string CopyTrafficPattern(string patternName, string UID_Project)
      {
         string answer = null;
         if (this.selectedTrafficPatternUID != "")
         {
            ITrafficPattern newPattern = this.Project.Traffic.newTrafficPattern(patternName, 
                                                                                     this.SelectedTrafficPattern.UID_TPPavementUseCategory);

            newPattern.UID_SRCpattern = this.SelectedTrafficPattern.UniqueID;
            newPattern.UID_TPPavementSurfaceCategory = this.SelectedTrafficPattern.UID_TPPavementSurfaceCategory;
            newPattern.UID_TPPatternType = this.SelectedTrafficPattern.UID_TPPatternType;
            newPattern.UID_TPDesignPeriodType = this.SelectedTrafficPattern.UID_TPDesignPeriodType;
            newPattern.SYS_UseInDesign = true;
            newPattern.SYS_UseInEvaluation = true;
            newPattern.UID_TPSubgradeCategory = this.SelectedTrafficPattern.UID_TPSubgradeCategory;
            newPattern.UID_TPTrafficArea = this.SelectedTrafficPattern.UID_TPTrafficArea;
            newPattern.EquivalentPasses = this.SelectedTrafficPattern.EquivalentPasses;
            newPattern.Load = this.SelectedTrafficPattern.Load;
            newPattern.UID_VehicleId = "";
            newPattern.VehicleName = this.SelectedTrafficPattern.VehicleName;
            newPattern.AutoDetect = this.SelectedTrafficPattern.AutoDetect;
            newPattern.UID_TPControllingTraffic = "";
            newPattern.Passes = this.SelectedTrafficPattern.Passes;
            newPattern.DesignPeriods = this.SelectedTrafficPattern.DesignPeriods;
            newPattern.LoadTransfer = this.SelectedTrafficPattern.LoadTransfer;
            newPattern.WanderWidth = this.SelectedTrafficPattern.WanderWidth;

            List<ITrafficItem> outList = new List<ITrafficItem>();
            // The members are materialised with ToList before the loop builds items on another
            // pattern.
            foreach (ITrafficItem item in this.SelectedTrafficPattern.TrafficCollection.Members.ToList())
            {
               ITrafficItem newitem = newPattern.newTrafficItem(item.UID_Vehicle, true, this.ErrorLoggingKey);
               newitem.ApplyInPeriod = item.ApplyInPeriod;
               newitem.EquivalentPasses = item.EquivalentPasses;
               newitem.GrowthRate = item.GrowthRate;
               newitem.Load = item.Load;
               newitem.Passes = item.Passes;
               newitem.StartInPeriod = item.StartInPeriod;
               newitem.StopInPeriod = item.StopInPeriod;
               newitem.TotalPasses = item.TotalPasses;
               outList.Add(newitem);
            }
            // Selecting the copy first saves pending edits on the source. The controlling traffic
            // is then calculated for the copy, whose controlling UID was left empty.
            this.SelectTrafficPattern(newPattern.UniqueID);
            this.CalculateControllingTraffic();
            answer = newPattern.UniqueID;
            trafficPatternAddedOrDeleted();
         }
         return answer;
      }
      /// <summary>
      /// Comparison ignores case through ToLower. When renaming, the current pattern's own name is
      /// excluded, so renaming "Apron" to "APRON" is not reported as a clash.
      /// </summary>
      public bool NotUniqueName(string proposedName, bool renamingCurrentPattern)
      {
         bool answer = false;
         if(renamingCurrentPattern)
         {
            answer = this.TrafficPatternNames.Where(f => f.Name.ToLower() == proposedName.ToLower() && f.UniqueID != this.selectedTrafficPatternUID).Count() > 0;
         }
         else
         {
            answer = this.TrafficPatternNames.Where(f => f.Name.ToLower() == proposedName.ToLower()).Count() > 0;
         }
         return answer;
      }

      /// <summary>
      /// Loops until no project pattern has the name. Example: with "Apron" and "Apron Copy" taken,
      /// "Apron" becomes "Apron Copy", then "Apron Copy 2". If that is taken too, the trailing
      /// number is parsed and raised to give "Apron Copy 3".
      /// </summary>
      public string CopyName(string name)
      {
         while (this.TrafficPatternNames.Where(f => f.Name.ToLower() == name.ToLower()).Count() > 0)
         {
            if (name.ToLower().EndsWith("copy"))
            {
               name += " 2";
            }
            else if (name.ToLower().Contains("copy"))
            {
               int n = -1;
               if (int.TryParse(name.Split(' ').Last(), out n))
               {
                  n++;
                  name = name.Substring(0, name.LastIndexOf(" ")) + " " + n.ToString();
               }
               else
               {
                  name += " Copy";
               }
            }
            else
            {
               name += " Copy";
            }
         }
         return name;
      }

      /// <summary>
      /// Renames the pattern. When the pavement use changes, the traffic area is reset to the
      /// default for the new use before the use is stored: parking when the new use contains
      /// "Roadway", the runway area otherwise.
      /// </summary>
      public void UpdateCurrentTrafficPattern(string tName, string dType)
      {
         this.SelectedTrafficPattern.PatternName = tName;
         if (SelectedTrafficPattern.UID_TPPavementUseCategory != dType)
         {
            if (dType.Contains("Roadway"))
            {
               SelectedTrafficPattern.UID_TPTrafficArea = "1 - area parking";
            }
            else
            {
               SelectedTrafficPattern.UID_TPTrafficArea = "0-A-RunwayEndsPrimaryTaxiways";
            }
            this.SelectedTrafficPattern.UID_TPPavementUseCategory = dType;
         }
      }

      public IVehicle getVehicle(string vehicleUID)
      {
         return this.DataContext.Vehicles.Item(vehicleUID);
      }

      /// <summary>
      /// Adds a traffic item whose load is the vehicle's standard load in English units. In what-if
      /// mode the item is not used for calculations. Controlling traffic is then recalculated.
      /// </summary>
      public void AddVehicleData(string vehicleUID)
      {
         bool useForCalculations = true;
         if (this.operating_Mode == Operating_Modes.LayerSet_WhatIf)
         {
            useForCalculations = false;
         }
         SelectedTrafficPattern.newTrafficItem(vehicleUID, useForCalculations, this.ErrorLoggingKey).engLoad = this.DataContext.Vehicles.Item(vehicleUID).StandardLoadValue.EnglishValue;
         this.CalculateControllingTraffic();
      }

      /// <summary>
      /// Clears the pattern's controlling traffic and vehicle before deleting the item whose
      /// UID_TRFCUniqueID equals the argument, then recalculates. In what-if mode false is passed
      /// to the delete.
      /// </summary>
      public void DeleteVehicleData(string vehicleUID)
      {
         bool useForCalculations = true;
         if (this.operating_Mode == Operating_Modes.LayerSet_WhatIf)
         {
            useForCalculations = false;
         }
         SelectedTrafficPattern.UID_TPControllingTraffic = "";
         SelectedTrafficPattern.UID_VehicleId = "";
         this.SelectedTrafficPattern.TrafficCollection.Delete(this.SelectedTrafficPattern.TrafficCollection.Members.Where(f => f.UID_TRFCUniqueID == vehicleUID).FirstOrDefault(), useForCalculations);
         this.CalculateControllingTraffic();
      }

      /// <summary>
      /// Sets the item at oldUID to the standard load of the vehicle newUID, in English units, then
      /// recalculates controlling traffic.
      /// </summary>
      public void ModifyVehicleData(string oldUID, string newUID)
      {
         SelectedTrafficPattern.TrafficCollection[oldUID].engLoad = this.DataContext.Vehicles.Item(newUID).StandardLoadValue.EnglishValue;
         string lName = this.DataContext.Vehicles.Item(newUID).Name;
         this.CalculateControllingTraffic();
      }

      /// <summary>
      /// Both UIDs pass through AllowNull.StringValue before storage, and the pattern is recorded
      /// as changed.
      /// </summary>
      public void changeControllingVehicle(string uid, string vehicleUID)
      {
         SelectedTrafficPattern.UID_TPControllingTraffic = AllowNull.StringValue(uid);
         SelectedTrafficPattern.UID_VehicleId = AllowNull.StringValue(vehicleUID);
         this.SelectedTrafficPatternChanged();
      }

      /// <summary>
      /// Only for a pattern stored as mixed, or in ForceMixed mode, this returns a one-element list
      /// holding an unbound clone of the controlling item. It returns null when nothing is
      /// selected, there is no controlling UID, or the pattern is not mixed. A held result's
      /// controlling UID takes precedence over the stored one.
      /// </summary>
      public List<ITrafficItem> getControllingTraffic()
      {
         if (this.selectedTrafficPatternUID != "")
         {
            string controllingTrafficID = SelectedTrafficPattern.UID_TPControllingTraffic;

            if (mResult != null)
            {
               controllingTrafficID = mResult.UID_TPControllingTraffic;
            }
            if (controllingTrafficID != "")
            {
               if (SelectedTrafficPattern.UID_TPPatternType == "1 - mixed" ||
                     this.PatternTypeMode == PatternTypeModes.ForceMixed)
               {
                  List<ITrafficItem> newHolder = new List<ITrafficItem>();

                  ITrafficItem crazyLoop = SelectedTrafficPattern.TrafficCollection.Members.Where(f => f.UID_TRFCUniqueID == controllingTrafficID).FirstOrDefault();
                  ITrafficItem clone = SelectedTrafficPattern.UnboundClone(crazyLoop);
                  // The clone carries the pattern's total equivalent passes, or the result's total
                  // when one is held.
                  clone.EquivalentPasses = SelectedTrafficPattern.EquivalentPasses;
                  if (mResult != null)
                  {
                     clone.EquivalentPasses = mResult.EquivalentPasses;
                  }
                  newHolder.Add(clone);
                  return newHolder;
               }
            }
            return null;

         }
         return null;
      }
      #region New Opening Window Functions

      /// <summary>
      /// For a mixed pattern, this looks up the controlling item by the pattern's stored
      /// controlling UID, not by mResult, and returns the name of its vehicle from the full vehicle
      /// list.
      /// </summary>
      public string getControllingTrafficName()
      {
         if (this.SelectedTrafficPattern != null)
         {
            if (this.PatternTypeIsMixed)
            {
               return this.VehicleBoth.Where(f => f.UniqueID == this.SelectedTrafficPattern.TrafficCollection[this.SelectedTrafficPattern.UID_TPControllingTraffic].UID_Vehicle).FirstOrDefault().Name;
            }
            return "";
         }
         return "";
      }
      /// <summary>
      /// Passes of the stored controlling item as text. It returns "" when no pattern is selected
      /// or the pattern is not treated as mixed.
      /// </summary>
      public string GetControllingTrafficPasses()
      {
         if (this.SelectedTrafficPattern != null)
         {
            if (this.PatternTypeIsMixed)
            {
               return this.SelectedTrafficPattern.TrafficCollection[this.SelectedTrafficPattern.UID_TPControllingTraffic].Passes.ToString();
            }
            return "";
         }
         return "";
      }

      /// <summary>
      /// Passes of the item with the given traffic UID as text, under the same mixed-only rule as
      /// GetControllingTrafficPasses.
      /// </summary>
      public string GetSelectedTrafficPasses(string trafficID)
      {
         if (this.SelectedTrafficPattern != null)
         {
            if (this.PatternTypeIsMixed)
            {
               return this.SelectedTrafficPattern.TrafficCollection[trafficID].Passes.ToString();
            }
            return "";
         }
         return "";
      }
      #endregion
            
      #endregion
      #region Shutdown/Store Functions
      public override void shutdown()
      {
         // The base shutdown runs before the pending pattern edits are saved.
         base.shutdown();
         this.SavePendingChanges();

      }
      public override void SavePendingChanges()
      {
         // With database changes prevented, nothing is written and the project's traffic patterns
         // are refreshed instead.
         if (this.PreventDatabaseChanges)
         {
            this.Project.TrafficPatternsRefresh();
         }
         else if (AllowTrafficChanges | SYS_AllowHeaderChanges)
         {
            // The base save runs first. The selected pattern is saved only when a data context and
            // a pattern are both present.
            base.SavePendingChanges();
            if (this.DataContext != null)
            {
               if (this.SelectedTrafficPattern != null)
               {
                  SelectedTrafficPattern.SaveChanges();
               }
            }

         }
      }

      #endregion
   }
}
