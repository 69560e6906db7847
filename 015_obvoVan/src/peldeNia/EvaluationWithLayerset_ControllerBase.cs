/*
 * Abstract controller for evaluation screens that work on one selected layer set. It builds new
 * layer sets from a feature data record plus project defaults, feeds combo boxes and tooltips with
 * frost, drainage, traffic-area and material lists, and exposes header strings taken from the
 * selected set's record. Save, FormClose, StartLoadLayerModel and StopLoadLayerModel share the
 * LoadLayerModelInProgress and ChangesExist flags, so loading must be wrapped by the Start and
 * Stop calls. The selection is cleared when the project changes or its record is deleted, and
 * every assignment runs the OnAfterSelectedLayersetChanged hook.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using C1.Win.C1FlexGrid;
using pcToolsCore;
using pcToolsCore.StaticLibraryTypes;
using obvoVan;
using SMS04;
using SMS04.ApplicationAddIns;
using SMS04AddIn.ORMapping;
using SMS04AddIn.ORMapping.StaticDrainageData;
using SMS04AddIn.ORMapping.StaticWeatherData;
using SMS04AddIn.UI;
using ORMappingLight = pc07.ORMappingLight.FeatureDataRecordAttributes;

namespace peldeNia
{
	public abstract partial class EvaluationWithLayerset_ControllerBase : Evaluation_ControllerBase
	{
		/// <summary>
		/// While true, Save skips writing the layer set. StartLoadLayerModel sets it and
		/// StopLoadLayerModel clears it.
		/// </summary>
		protected bool LoadLayerModelInProgress;
		/// <summary>
		/// Set by InitializeEvaluation_Layerset and cleared by Save, FormClose and
		/// StopLoadLayerModel. It is public, so outside code can also set it to force a save on
		/// close.
		/// </summary>
		public bool ChangesExist;
		public EvalDefaultIDs defaultIDs;

		protected EvaluationWithLayerset_ControllerBase()
			: base()
		{
			// Its PCCFlexStrength value is the default passed to setNewLayers when layers are
			// created.
			defaultIDs = new EvalDefaultIDs(DataContext);
			ChangesExist = false;
		}

		/// <summary>
		/// The base returns null, so callers get null unless a derived controller overrides this.
		/// </summary>
		public virtual IEnumerable<LayerType> GetLayerTypes(ILayer seletedLayer = null, bool isAdd = true)
		{
			return null;
		}

		/// <summary>
		/// Holds at most one item, the frost type whose UniqueID is "0-NFS", and is empty if the
		/// library has no such type. A new list is built on every get.
		/// </summary>
		public IList<ListItem> NotLastLayerFrostCodes
		{
			get
			{
				List<ListItem> frosts = new List<ListItem>();
				foreach (IFrostType type in pcStaticLibrary.Types.FrostTypes)
				{
					if (type.UniqueID == "0-NFS")
					{
						frosts.Add(new ListItem(type.UniqueID, type.Name, ""));
						break;
					}
				}
				return frosts;
			}
		}

		public void MoveLayerDown(ILayer currentLayer)
		{
			SelectedLayerset.MoveLayerDown(currentLayer);
			// Saved immediately, so the new order is kept even while LoadLayerModelInProgress
			// would block Save.
			SelectedLayerset.SaveChanges();
		}

		public void MoveLayerUp(ILayer currentLayer)
		{
			SelectedLayerset.MoveLayerUp(currentLayer);
			SelectedLayerset.SaveChanges();
		}

		public abstract void OverlayCalcRigidPavementInformation();

		public abstract void KValueInformation();

		public void LoadFrostCodesForLayer(DataGridViewComboBoxCell FrostCodeCell, ILayer layer)
		{
			// A layer with no type yet gets the single-item list.
			if (layer.LayerType == null)
			{
				LoadFrostCode(FrostCodeCell, NotLastLayerFrostCodes);
				return;
			}
			// The full frost list is offered only when the type's category has a frost code and
			// the type is unbound. Every other layer gets only the "0-NFS" entry.
			LoadFrostCode(FrostCodeCell, layer.LayerType.Category.HasFrostCode && layer.LayerType.IsUnboundLayerType ? FrostCodes : NotLastLayerFrostCodes);
		}

		public void LoadFrostCode(DataGridViewComboBoxCell FrostCodeCell, IList<ListItem> DataSource)
		{
			// Name is shown in the cell and UniqueID is stored as its value.
			BindingBase.LoadDataGridViewComboBoxCell("Name", "UniqueID", FrostCodeCell, DataSource);
		}

		public List<ListItem> FrostCodes
		{
			get
			{
				List<ListItem> frosts = new List<ListItem>();
				foreach (IFrostType type in pcStaticLibrary.Types.FrostTypes)
				{
					frosts.Add(new ListItem(type.UniqueID, type.Name, ""));
				}
				return frosts;
			}
		}

		public List<ListItem> DrainageStateOrCountry
		{
			get
			{
				return DataContext.Climate.Drainage.LocationValues();
			}
		}

		public List<ListItem> getDrainageStation(string key)
		{
			// A state or country with no stations gives an empty list rather than a missing-key
			// exception.
			IDictionary<string, ListItemMembers> dict = DataContext.Climate.Drainage.StationValues();

			if (dict.ContainsKey(key))
				return dict[key];
			else
				return new List<ListItem>();
		}

		public List<ListItem> FrostStatesOrCountries
		{
			get
			{
				return DataContext.Climate.Frost.LocationValues();
			}
		}

		public virtual List<ListItem> getFrostWeatherStations(string key)
		{
			// Virtual, so a derived controller may filter or replace the station list.
			return DataContext.Climate.Frost.StationNames(key);
		}

		/// <summary>
		/// ACOverlayOverPCC counts as rigid here even though it carries an asphalt overlay.
		/// </summary>
		public bool isRigidSurface(PavementStructureType.IDs ID)
		{
			switch (ID)
			{
				case PavementStructureType.IDs.Rigid:
				case PavementStructureType.IDs.ACOverlayOverPCC:
				case PavementStructureType.IDs.PCCOverlayOverPCC:
				case PavementStructureType.IDs.PCCOverlayOverAC:
				case PavementStructureType.IDs.ShouldersRigid:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// IDs in neither this list nor isRigidSurface's, such as Mat and Unsurfaced, are neither
		/// rigid nor flexible. isMatorUnsurfacedLayerModel tests those two.
		/// </summary>
		public bool isFlexSurface(PavementStructureType.IDs ID)
		{
			switch (ID)
			{
				case PavementStructureType.IDs.Flexible:
				case PavementStructureType.IDs.ACOverlayOverAC:
				case PavementStructureType.IDs.ShouldersFlexible:
					return true;
				default:
					return false;
			}
		}

		public bool isMatorUnsurfacedLayerModel(PavementStructureType.IDs ID)
		{
			return ID == PavementStructureType.IDs.Mat || ID == PavementStructureType.IDs.Unsurfaced;
		}

		public abstract void RigidCriteriaInformation();

		public List<ListItem> FrostCodesFromDesign
		{
			get
			{
				return EMFrostTypes.ListItems();
			}
		}

		public override void Save()
		{
			// Writes only when no layer model is loading, changes are allowed and a set is
			// selected. ChangesExist is cleared even when the write is skipped.
			if (!LoadLayerModelInProgress && AllowChanges && SelectedLayerset != null)
				SelectedLayerset.SaveChanges();

			ChangesExist = false;
		}

		public void FormClose()
		{
			// Save runs only if changes were flagged, but SavePendingChanges always runs
			// afterwards.
			if (ChangesExist)
			{
				this.Save();
				ChangesExist = false;
			}

			this.SavePendingChanges();
		}

		protected virtual void OnAfterSelectedLayersetChanged()
		{
		}

		/// <summary>
		/// Copies the record's surface type and the project's defaults into the scenario, flags
		/// ChangesExist, marks the scenario dirty and saves it. The Evaluation record itself is
		/// saved by the caller.
		/// </summary>
		protected void InitializeEvaluation_Layerset(IHaveFDR Evaluation, ILayerSet scenario)
		{
			IHaveProjectProperties p = Evaluation.ProjectProperties;
			ChangesExist = true;
			ORMappingLight.UseCategory2UseCategoryUID(Evaluation.FDR.SYS_FDRUseCategory);
			// Setup Surface Type
			scenario.UID_SurfaceType = Evaluation.FDR.SYS_FDRSurfaceTypeUID;
			// "DALDARA" is forced into the rigid category whatever surface category the record
			// reports.
			if (Evaluation.FDR.SYS_FDRSurfaceTypeUID == "DALDARA")
				scenario.UID_SurfaceTypeCategory = SurfaceCategoryUIDs.RigidSurfaceCategory;
			else
				scenario.UID_SurfaceTypeCategory = ORMappingLight.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(Evaluation.FDR.SYS_FDRSurfaceCategory);

			scenario.UID_RigidCriteria = PCProj.UID_DefaultRigidCriteria;

			// Setup Advanced Parameters
			Evaluation.FDR.EvidenceOfFrostDamage = PCProj.EvidenceOfFrost;
			scenario.RMSEDeflectionBasin = PCProj.RMSEBasinPercent;
			scenario.RMSEModulusValues = PCProj.RMSEModulusValuesPercent;
			// The project stores the backcalculation limits as a string that is parsed here.
			scenario.BackCalcCurrentLimits = BackcalculationParameters.StringToLimits(PCProj.SYS_RMSELimits);
			scenario.MaxIterationsIn = PCProj.MaxIterations;
			scenario.BackCalcCurrentUseRMSE = PCProj.SYS_UseRMSE;
			scenario.CalculateOverlays = PCProj.DefaultCalculateOverlays;
			// The AC modulus is set from the design air temperature only for a flexible category
			// with an analysis frost station chosen.
			if (scenario.UID_SurfaceTypeCategory == SurfaceCategoryUIDs.FlexSurfaceCategory && !string.IsNullOrEmpty(p.UID_AnalysisFrostStationUniqueID))
			{
				pc07.IHaveAPE_LEEPEngineering.EngineeringModule.Rtns.GetACModulusFromTemperature(scenario, p.engDesignAirTemp);
			}

			scenario.UseMissionAircraft = PCProj.UseMissionAircraft;
			scenario.UID_MissionVehicle = PCProj.UID_MissionVehicle;
			scenario.MissionLoad = PCProj.MissionLoad;
			// DefaultUseAlpha true picks AlphaCriteria and false picks HybridCriteria.
			scenario.UID_CBRCalculationOption = (PCProj.DefaultUseAlpha ? EMCBRCalculationOptions.UniqueIDs.AlphaCriteria : EMCBRCalculationOptions.UniqueIDs.HybridCriteria);
			scenario.UseNDT = true;
			scenario.SYS_Dirty = true;
			// Only the "RUNWAY" use gets the runway frequency. Every other value, including null,
			// gets the overruns, taxi and aprons frequency.
			if (Evaluation.FDR.SYS_FDRUseUID == "RUNWAY")
				Evaluation.FDR.AnalysisLoadFrequency = "10 - Runways";
			else
				Evaluation.FDR.AnalysisLoadFrequency = "2 - Overruns, Taxi, and Aprons";
			scenario.SaveChanges();
		}

		/// <summary>
		/// Order matters: the scenario is created, initialized and saved before its layers are
		/// filled. Then the Evaluation is saved last so the new set and tool flag are stored
		/// together.
		/// </summary>
		public ILayerSet CreateNewLayerSet(IHaveFDR Evaluation, string Name = "", ILayerSet importSource = null)
		{
			var newScenario = Evaluation.NewLayerset(Name);

			InitializeEvaluation_Layerset(Evaluation, newScenario);
			if (importSource == null)
			{
				// The record's surface type UID is what setNewLayers receives to build the default
				// layers.
				setNewLayers(Evaluation.FDR.SYS_FDRSurfaceTypeUID, newScenario);
			}
			else
			{
				newScenario.ImportLayers(importSource);

				// On import the category is recomputed straight from the record, so the "DALDARA"
				// rigid override applied during initialization does not carry over to imported
				// sets.
				newScenario.UID_SurfaceTypeCategory = ORMappingLight.SurfaceOrStructureCategory2SurfaceOrStructurecategoryUID(Evaluation.FDR.SYS_FDRSurfaceCategory);
			}

			Evaluation.VerifyToolSpecificBooleanIsSet();

			Evaluation.SaveChanges();
			return newScenario;
		}

		public virtual void setNewLayers(string SurfaceCategoryUID, ILayerSet scenario)
		{
			// Existing layers are cleared first, so calling this again replaces the layers instead
			// of adding to them.
			scenario.Layers_Clear();
			scenario.CreateNewEvaluationLayers(SurfaceCategoryUID, AllowUnsurfaced, defaultIDs.PCCFlexStrength, scenario.BasicStructureType);
		}

		public IHaveAPE_Leep APE_Leep_Project { get { return PCProj; } }

		public List<ListItem> GetPavementUses()
		{
			return pcStaticLibrary.Types.PavementUseCategoryNames;
		}

		public List<ListItem> GetMaterialTypes(LayerTypes.TypeIDs layerType)
		{
			// The material list depends on the layer type, on whether unsurfaced layers are
			// allowed and on design mode.
			return pcStaticLibrary.Types.MaterialTypeNames(LayerTypes.GetLayerMaterials(layerType, this.AllowUnsurfaced, this.IsDesign));
		}

		protected abstract bool AllowUnsurfaced { get; }

		public virtual bool IsDesign
		{
			get { return false; }
		}
		public ILayerSet SelectedLayerset
		{
			get { return _selectedLayerset; }
			set
			{
				// The hook runs on every assignment, including null and the same set again.
				_selectedLayerset = value;
				OnAfterSelectedLayersetChanged();
			}
		}
		private ILayerSet _selectedLayerset;

		protected override void OnProjectChanged()
		{
			// The selection is dropped before the base class handles the project change.
			SelectedLayerset = null;
			base.OnProjectChanged();
		}

		public delegate void BeforeFDRDeletedEventHandler(string deletedFDRUID);
		public event BeforeFDRDeletedEventHandler BeforeFDRDeleted;
		protected override void OnBeforeFeatureDataRecordDeleted(string deletedFDRUID)
		{
			base.OnBeforeFeatureDataRecordDeleted(deletedFDRUID);
			// Only a deletion of the selected set's own record clears the selection, and the
			// bindings are rebound so the screen drops its data. BeforeFDRDeleted is raised for
			// every deletion.
			if (SelectedLayerset != null && SelectedLayerset.FDR.UniqueID == deletedFDRUID)
			{
				SelectedLayerset = null;
				foreach (BindingBase binding in Bindings)
					binding.Rebind();
			}
			if (BeforeFDRDeleted != null)
			{
				BeforeFDRDeleted(deletedFDRUID);
			}
		}

		public List<ListItem> TrafficAreaNames
		{
			get
			{
				// No selection, rigid surfaces and unknown use all give an empty list
				// instead of a guess.
				if (SelectedLayerset == null || SelectedLayerset.FDR.SYS_FDRSurfaceCategory == IFeatureDataRecord.SurfaceOrStructureTypeCategories.Rigid || SelectedLayerset.FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.UNKNOWN)
					return new List<ListItem>();
				// A selected airfield that is unsurfaced gets unsurfaced areas, and any other
				// airfield gets airfield areas. Every other known, non-rigid use falls through to
				// road areas; for example, a flexible road gets RoadAreaTypes.
				if (SelectedLayerset.FDR.SYS_FDRUseCategory == IFeatureDataRecord.PavementUseCategories.Airfield)
				{
					if (SelectedLayerset.FDR.SYS_FDRSurfaceCategory == IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced)
					{
						return pcStaticLibrary.Types.TrafficAreaTypes.UnsurfacedTrafficAreaTypes.Select(a => new ListItem(a.UniqueID, a.Name, "")).ToList();
					}
					return pcStaticLibrary.Types.TrafficAreaTypes.AirfieldTrafficAreaTypes.Select(a => new ListItem(a.UniqueID, a.Name, "")).ToList();
				}
				return pcStaticLibrary.Types.TrafficAreaTypes.RoadAreaTypes.Select(a => new ListItem(a.UniqueID, a.Name, "")).ToList();
			}
		}

		public void StartLoadLayerModel()
		{
			// The current set is saved first, because Save writes nothing once the flag is on.
			if (SelectedLayerset != null)
				Save();

			LoadLayerModelInProgress = true;
		}

		public void StopLoadLayerModel()
		{
			// Any ChangesExist raised while the model was loading is discarded here.
			LoadLayerModelInProgress = false;
			ChangesExist = false;
		}

		public abstract void ReloadLayers();

		public void Delete()
		{
			// Needs a selected layer set; with none, the member access throws
			// NullReferenceException.
			SelectedLayerset.Delete();
		}

		public ILayerSet Copy()
		{
			// Needs a selected layer set, as Delete does.
			return SelectedLayerset.Copy();
		}

		public string Title
		{
			get
			{
				if (SelectedLayerset ==  null)
				{
					// In desktop selection mode the title names the selected section's PID even
					// though no data exists for it.
					if (SelectionMode == SelectionModes.DesktopSelection)
						return String.Format("{0} Evaluation - No data for {1}", toolName, DataContext.SelectedSectionPID);
					else 
						return String.Format("{0} Evaluation - No data selected", toolName);

				}
				return String.Format("{0} Evaluation - Location {1}", toolName, SelectedLayerset.FDR.LocationName);
			}
		}

		public static void FrostStationInfo(SMS04AddIn.ORMapping.StaticWeatherData.FrostStationInformation StationInfo, ToolTip FrostToolTip, bool AllowChanges, PictureBox frostInfoPictureBox)
		{
			string ttMsg;
			// With no station, the tooltip asks for a selection when edits are allowed and
			// otherwise reports no historical data.
			if (StationInfo == null)
			{
				if (AllowChanges)
				{
					ttMsg = "Please select a frost weather station location.";
				}
				else
				{
					ttMsg = "No information for historical data.";
				}
			}
			else
			{
				string myUnitsTemperature = StationInfo.UnitsTemperature;
				System.Text.StringBuilder sb = new System.Text.StringBuilder();
				// Each statistic goes on its own line. Only the mean annual temperature gets the
				// station's temperature units, and the season length is in days.
				sb.AppendLine("Station: " + StationInfo.Station);
				sb.AppendLine("State/Country: " + StationInfo.Country);
                sb.AppendLine("Lat/Long Coordinates: (" + StationInfo.Latitude.ToString() + "," + StationInfo.Longitude.ToString() + ")");
                sb.AppendLine("Mean Annual Temperature: " + StationInfo.uMeanAnnualTemperature.ToString() + " " + myUnitsTemperature);
				sb.AppendLine("Mean Annual Freezing Degree Days: " + StationInfo.uMeanAnnualFreezingDegreeDays.ToString());
				sb.AppendLine("Mean Length Of Freezing Season: " + StationInfo.MeanLengthOfFreezingSeason.ToString() + " days");
				sb.AppendLine("Standard Deviation Of Length Of Freezing Season: " + StationInfo.SDOfLengthOfFreezingSeason.ToString());
				sb.AppendLine("Standard Deviation Of Mean Annual Freezing Degree Days: " + StationInfo.uSDOfMeanAnnualFreezingDegreeDays.ToString());
				sb.AppendLine("Mean Heating Degree Days Per Year:" + StationInfo.uMeanHeatingDegreeDaysPerYear.ToString());
				sb.AppendLine("Standard Deviation Of Mean Heating Degree Days Per Year: " + StationInfo.uSDOfMeanHeatingDegreeDaysPerYear.ToString());

				ttMsg = sb.ToString();
			}
			FrostToolTip.SetToolTip(frostInfoPictureBox, ttMsg);
		}

		internal static void DrainageStationInfo(DrainageStationInformation StationInfo, ToolTip Tooltip, bool AllowChanges, PictureBox drainageInfoPictureBox)
		{
			string ttMsg;
			if (StationInfo == null)
			{
				if (AllowChanges)
				{
					ttMsg = "Please select a drainage weather station location.";
				}
				else
				{
					ttMsg = "No information for historical data.";
				}
			}
			else
			{
				string myUnitsLengthPerTime = StationInfo.UnitsLengthPerTime;
				// Lines are joined with "\n", and each return-period rainfall value is followed by
				// the station's length-per-time units.
				ttMsg = "Station: " + StationInfo.Station + "\nState/Country: " + StationInfo.Region + "\nLat/Long Coordinates: (" + StationInfo.Latitude.ToString() + "," + StationInfo.Longitude.ToString() + ")\n";
				ttMsg += "Elevation: " + StationInfo.uElevation.ToString() + "\n";
				ttMsg += "1-Year: " + StationInfo.uDaily1Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "2-Year: " + StationInfo.uDaily2Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "5-Year: " + StationInfo.uDaily5Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "10-Year: " + StationInfo.uDaily10Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "25-Year: " + StationInfo.uDaily25Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "50-Year: " + StationInfo.uDaily50Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "100-Year: " + StationInfo.uDaily100Year.ToString() + "  " + myUnitsLengthPerTime + "\n";
				ttMsg += "Years in Record: " + StationInfo.NumberOfYearsRecorded.ToString() + "\n";
			}
			Tooltip.SetToolTip(drainageInfoPictureBox, ttMsg);
		}

		public IFeatureDataRecord.SurfaceOrStructureTypeCategories SurfaceCategory
		{
			get
			{
				// With nothing selected, the category defaults to Unsurfaced, while SurfaceTypeID
				// below returns null.
				return SelectedLayerset?.FDR.SYS_FDRSurfaceCategory ?? IFeatureDataRecord.SurfaceOrStructureTypeCategories.Unsurfaced;
			}
		}

		public string SurfaceTypeID
		{
			get
			{
				return SelectedLayerset?.FDR.SYS_FDRSurfaceTypeUID;
			}
		}

		public string PID
		{
			get
			{
				// Returns an empty string rather than null when nothing is selected, as PCI and
				// PCICategory also do.
				if (SelectedLayerset == null)
					return "";
				return SelectedLayerset.FDR.LocationName;
			}
		}

		public string PCI
		{
			get
			{
				if (SelectedLayerset == null)
					return "";
				return SelectedLayerset.FDR.PCI.ToString();
			}
		}

		public string PCICategory
		{
			get
			{
				if (SelectedLayerset == null)
					return "";
				return SelectedLayerset.FDR.PCICategory;
			}
		}

		protected override void OnTrafficPatternDetailsChanged(string projectUniqueID, HashSet<string> changedTrafficPatternUIDs)
		{
			base.OnTrafficPatternDetailsChanged(projectUniqueID, changedTrafficPatternUIDs);
			bool somethingChanged = false;
			// Only the project with the matching UID that is not locked against changes is
			// updated. The |= keeps a true result so ValidateAll runs once after the loop.
			foreach (var p in DataContext.Projects)
			{
				if (p.UniqueID == projectUniqueID && !p.PreventChanges)
				{
					somethingChanged |= p.TrafficPatternDetailsChanged(changedTrafficPatternUIDs);
				}
			}

			if (somethingChanged)
				ValidateAll();

			// Bindings are re-enabled only when the selected set has unsaved, dirty data.
			if (SelectedLayerset != null && SelectedLayerset.SYS_Dirty)
			{
				foreach (BindingBase binding in Bindings)
					binding.EnableAfterNotification();
			}
		}
	}
}
