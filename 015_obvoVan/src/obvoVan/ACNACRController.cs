/*
 * Computes ACN and ACR values for the selected vehicle across its load range and exposes them to a
 * form as flexible and rigid DataViews, plus one value per subgrade category at a chosen load. A
 * vehicle chosen through SetSelectedVehicle is converted into an engineering-module Vehicle, which
 * returns four category values (A to D) for each load; those results are cached by vehicle,
 * surface and load. ComputeACNs and ComputeACRs fill both tables either from a ten-step curve plus
 * the maximum load, or, in line mode, from straight lines fitted through the minimum and maximum
 * loads. Setting LoadToPlot recomputes the four values for the current mode and surface, so a
 * vehicle must be selected first. Standalone mode replaces the data context with a supplied
 * vehicle manager and unit flag.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using WelleRia;
using EngineeringModule.Traffic;
using pc07.UI.Common;
using SMS04.ApplicationAddIns;
using SMS04.DW.User;
using SMS04AddIn.ORMapping;
using SMS04AddIn.UI;
using Vehicle = EngineeringModule.Traffic.Vehicle;
using Fortran = WelleRia.Fortran;

namespace obvoVan
{
	public class ACNACRController : pcFormControllerBase<IDataContext>, IOpenExcelReportData
	{
		/// <summary>
		/// Factor applied to the vehicle's maximum load to get the top of the plotted range; with a
		/// 200 kip maximum the curve and line tables run up to 300 kips.
		/// </summary>
		internal const double MaxLoadMultiplier = 1.5;
		internal const string ResultViewLoadColName = "LoadVal";
		internal const string ResultViewCategoryAValueColName = "CategoryAValue";
		internal const string ResultViewCategoryBValueColName = "CategoryBValue";
		internal const string ResultViewCategoryCValueColName = "CategoryCValue";
		internal const string ResultViewCategoryDValueColName = "CategoryDValue";
		internal const string ResultViewIsMaxLoadColName = "SYS_IsMaxLoad";

		/// <summary>
		/// Chooses the source of vehicles and units: the supplied manager and flag when true, the
		/// DataContext and base class otherwise.
		/// </summary>
		private readonly bool _isStandaloneMode;
		private readonly IManageVehicles _vehicleManager;
		private Mass _loadToPlot;
		private DataView _flexibleResultView;
		private DataView _rigidResultView;
		private IVehicle _selectedVehicle;
		/// <summary>
		/// Engine vehicle built for SelectedVehicle; reused only while both its UniqueID and
		/// _engVehicleCacheIsFlexible still match the request.
		/// </summary>
		private Vehicle _engVehicleCache;
		private bool _engVehicleCacheIsFlexible;
		private bool _surfaceTypeIsFlexible;
		private bool _acnMode;
		private bool _lineMode;
		private readonly bool _englishUnits = true;
		/// <summary>
		/// Engine results keyed by vehicle ID, surface flag and load in kips rounded to one
		/// decimal, so loads that round alike share one entry.
		/// </summary>
		private readonly Dictionary<string, double[]> ACNCache = new Dictionary<string, double[]>();
		private readonly Dictionary<string, double[]> ACRCache = new Dictionary<string, double[]>();

		/// <summary>
		/// Slope and intercept pairs in English units (per kip) for each category, kept for the
		/// vehicle named in _acrSlopeInterceptCacheVehicleUID and converted to display units on
		/// each read.
		/// </summary>
		private Tuple<double, double>[] _acrFlexSlopeInterceptCache;
		private Tuple<double, double>[] _acrRigidSlopeInterceptCache;
		private string _acrSlopeInterceptCacheVehicleUID = "";

		/// <summary>
		/// Category code A to D mapped to the value at LoadToPlot; rebuilt whole by
		/// resetCurrentLoadACNOrACR.
		/// </summary>
		private Dictionary<string, double> _currentLoadACNOrACR;

		/// <summary>
		/// Non-standalone: vehicles and units come from the DataContext and the base controller.
		/// </summary>
		public ACNACRController()
		{
			_isStandaloneMode = false;
		}

		public ACNACRController(IManageVehicles vehicleManager, bool englishUnits)
			: base(string.Empty)
		{
			_isStandaloneMode = true;
			_vehicleManager = vehicleManager;
			_englishUnits = englishUnits;
		}
		
		public override bool EnglishUnitsSelected
		{
			get
			{
				if (!_isStandaloneMode)
				{
					return base.EnglishUnitsSelected;
				}
				return _englishUnits;
			}
		}

		internal bool IsStandaloneMode
		{
			get { return _isStandaloneMode; }
		}

		internal IManageVehicles VehicleManager
		{
			get
			{
				if (!_isStandaloneMode)
				{
					return DataContext.Vehicles;
				}
				return _vehicleManager;
			}
		}

		internal Mass LoadToPlot
		{
			get { return _loadToPlot; }
			set
			{
				// Every assignment recomputes the per-category values, which dereferences
				// SelectedVehicle, so a vehicle must be selected before this is set.
				_loadToPlot = value;
				recalculateACNsOrACRsForCurrentLoad();
			}
		}

		internal DataView FlexibleResultView
		{
			get { return _flexibleResultView; }
		}

		internal DataView RigidResultView
		{
			get { return _rigidResultView; }
		}

		/// <summary>
		/// Picks the view matching SurfaceTypeIsFlexible; both views stay null until ComputeACNs or
		/// ComputeACRs has run.
		/// </summary>
		internal DataView ResultView
		{
			get
			{
				if (SurfaceTypeIsFlexible)
				{
					return FlexibleResultView;
				}
				return RigidResultView;
			}
		}

		internal IVehicle SelectedVehicle
		{
			get { return _selectedVehicle; }
		}

		/// <summary>
		/// A null or empty UID clears the selection. Caches are left alone because every cache
		/// lookup compares the vehicle ID.
		/// </summary>
		internal void SetSelectedVehicle(string vehicleUID)
		{
			if (string.IsNullOrEmpty(vehicleUID))
			{
				_selectedVehicle = null;
				return;
			}
			_selectedVehicle = _isStandaloneMode
				? _vehicleManager.Item(vehicleUID)
				: DataContext.Vehicles.Item(vehicleUID);
		}

		internal Mass MaximumDisplayableLoad
		{
			get
			{
				// With no vehicle, the maximum and minimum are built from the extreme doubles in
				// swapped order.
				if (_selectedVehicle == null)
				{
					return new Mass(double.MinValue, false);
				}
				return _selectedVehicle.MaximumLoadValue*MaxLoadMultiplier;
			}
		}

		internal Mass MinimumDisplayableLoad
		{
			get
			{
				if (_selectedVehicle == null)
				{
					return new Mass(double.MaxValue, false);
				}
				return _selectedVehicle.MinimumLoadValue;
			}
		}

		/// <summary>
		/// Returns the cached engine vehicle when the UniqueID and the IsFlexible flag both match.
		/// Otherwise a new vehicle is built for the requested surface.
		/// </summary>
		internal Vehicle SelectedVehicleAsEngModType(bool IsFlexible)
		{
			// The flexible flag is part of the match because each tire's UsePCC is set from it
			// below.
			if(_engVehicleCache != null && SelectedVehicle != null && _engVehicleCache.UniqueID == SelectedVehicle.UniqueID && _engVehicleCacheIsFlexible == IsFlexible)
			{
				return _engVehicleCache;
			}

			// Checked after the cache test; that test already fails when no vehicle is selected.
			if(SelectedVehicle == null)
			{
				return null;
			}

			// Loads are handed to the engine in pounds, whatever units are selected.
			var toReturn = new Vehicle
			{
				MaxLoad = SelectedVehicle.MaximumLoadValue.PoundsAvoirdupois,
				MinLoad = SelectedVehicle.MinimumLoadValue.PoundsAvoirdupois,
				StdLoad = SelectedVehicle.StandardLoadValue.PoundsAvoirdupois,
				UniqueID = SelectedVehicle.UniqueID,
				ID = SelectedVehicle.UniqueID,
				Name = SelectedVehicle.Name
			};

			int tempBaseNum;
			// Base and surface thickness numbers arrive as strings; a value that does not parse as
			// an int aborts the conversion with an exception before anything is cached.
			if(int.TryParse(SelectedVehicle.BaseThicknessNumber, out tempBaseNum))
			{
				toReturn.BaseNum = tempBaseNum;
			}
			else
			{
				throw new Exception("Invalid base number");
			}

			int tempSurfNum;
			if(int.TryParse(SelectedVehicle.SurfaceThicknessNumber, out tempSurfNum))
			{
				toReturn.SurfNum = tempSurfNum;
			}
			else
			{
				throw new Exception("Invalid surface number");
			}

			toReturn.VehicleType = VehicleType.Air;

			foreach(IGearTire gtComponent in SelectedVehicle.GearTireList)
			{
				// The shape is a direct numeric cast, so the two shape enumerations must keep
				// matching values; a fix type other than exactly "Pressure" becomes ContactArea.
				var convShapeType = (Shape)gtComponent.ShapeType;
				var convFixType = gtComponent.FixType == "Pressure" ? FixPressureOrContactArea.Pressure : FixPressureOrContactArea.ContactArea;

				toReturn.Tires.Add(new Tire
				{
					x = gtComponent.X.EnglishValue,
					y = gtComponent.Y.EnglishValue,
					Pressure = gtComponent.PressureForTire.PSI,
					ContactArea = gtComponent.ContactAreaForTire.EnglishValue,
					PctGW = gtComponent.PercentLoad,
					ShapeRatio = gtComponent.ShapeRatioForTire,
					Shape = convShapeType,
					UsePCC = !IsFlexible,
					UseESWL = gtComponent.UseInEswl,
					UseACN = gtComponent.UseInAcn,
					UsePCR = gtComponent.UseInPcr,
					UseLED = gtComponent.UseInLed,
					UseBETA = gtComponent.UseInBeta,
					FixTire = convFixType,
					ID = gtComponent.UniqueID
				});
			}

			foreach(SMS04AddIn.ORMapping.IAmAnEvaluationPoint evalComponent in SelectedVehicle.EvaluationPointList)
			{
				toReturn.EvaluationPoints.Add(new EngineeringModule.Traffic.EvaluationPoint
				{
					x = evalComponent.X.EnglishValue,
					y = evalComponent.Y.EnglishValue
				});
			}

			// Stored only after a complete build, so a parse failure above leaves the previous
			// cache in place.
			_engVehicleCache = toReturn;
			_engVehicleCacheIsFlexible = IsFlexible;

			return toReturn;
		}

		internal bool SurfaceTypeIsFlexible
		{
			get { return _surfaceTypeIsFlexible; }
			set { _surfaceTypeIsFlexible = value; }
		}

		internal bool ACNMode
		{
			get { return _acnMode; }
			set { _acnMode = value; }
		}

		internal bool LineMode
		{
			get { return _lineMode; }
			set { _lineMode = value; }
		}

		#region IOpenExcelReportData

		string IOpenExcelReportData.ThicknessText
		{
			get
			{
				// In standalone mode this reads the constructor flag directly; otherwise it uses
				// EnglishUnitsSelected.
				if (!(_isStandaloneMode ? _englishUnits : EnglishUnitsSelected))
				{
					return "mm";
				}
				return "in.";
			}
		}
		#endregion

		/// <summary>
		/// Writes one row for a load already in display units. Each category is slope × load +
		/// intercept, formatted with one decimal; slope 0.3, intercept −10 and load 150 give
		/// "35.0". The array must hold four pairs, in category order A to D.
		/// </summary>
		private void addResultRow(DataTable resultTable, Tuple<double, double>[] slopeAndIntercept, double load)
		{
			var resultRow = resultTable.NewRow();
			resultRow[ResultViewLoadColName] = load;
			resultRow[ResultViewCategoryAValueColName] = calculatePointFromSlopeAndIntercept(slopeAndIntercept[0].Item1, slopeAndIntercept[0].Item2, load).ToString("F1");
			resultRow[ResultViewCategoryBValueColName] = calculatePointFromSlopeAndIntercept(slopeAndIntercept[1].Item1, slopeAndIntercept[1].Item2, load).ToString("F1");
			resultRow[ResultViewCategoryCValueColName] = calculatePointFromSlopeAndIntercept(slopeAndIntercept[2].Item1, slopeAndIntercept[2].Item2, load).ToString("F1");
			resultRow[ResultViewCategoryDValueColName] = calculatePointFromSlopeAndIntercept(slopeAndIntercept[3].Item1, slopeAndIntercept[3].Item2, load).ToString("F1");
			resultTable.Rows.Add(resultRow);
		}
		/// <summary>
		/// 1.) Clear result views.
		/// 2.) If NOT Trace Curve, then Generate our tests in Dataviews for each desired field results.
		/// 3.) If Trace Curve, then do, using our Slope and Intercept like below, 
		/// Category A = mA ×W + bA
		/// Category B = mB ×W + bB
		/// Category C = mC ×W + bC
		/// Category D = mD ×W + bD
		/// 4.) Set the data to all our output things, so it's more controlled data-flow, and we have W min & max on our end.
		/// </summary>
		internal async Task<bool> ComputeACNs()
		{
			// Both tables are built locally, and the public views are swapped in only after both
			// are complete.
			var flexTable = getEmptyResultTable();
			var rigidTable = getEmptyResultTable();

			// Line mode makes no engine calls beyond the two end points per surface. Its rows are
			// at the minimum, the maximum and the maximum times MaxLoadMultiplier, in kips or
			// tonnes to match the converted slopes.
			if(LineMode)
			{
				double minDisplayable = EnglishUnitsSelected
					? SelectedVehicle.MinimumLoadValue.Kips
					: SelectedVehicle.MinimumLoadValue.Tonnes;
				double maxDisplayable = (EnglishUnitsSelected ? SelectedVehicle.MaximumLoadValue.Kips : SelectedVehicle.MaximumLoadValue.Tonnes);
				double maxDisplayablePlusTenPercent = maxDisplayable * MaxLoadMultiplier;

				var acnFlexSlopeAndIntercept = getACNSlopesAndIntercepts(true);
				var acnRigidSlopesAndIntercept = getACNSlopesAndIntercepts(false);

				//Add 3 rows.
				addResultRow(flexTable, acnFlexSlopeAndIntercept, minDisplayable);
				addResultRow(flexTable, acnFlexSlopeAndIntercept, maxDisplayable);
				addResultRow(flexTable, acnFlexSlopeAndIntercept, maxDisplayablePlusTenPercent);
				addResultRow(rigidTable, acnRigidSlopesAndIntercept, minDisplayable);
				addResultRow(rigidTable, acnRigidSlopesAndIntercept, maxDisplayable);
				addResultRow(rigidTable, acnRigidSlopesAndIntercept, maxDisplayablePlusTenPercent);
			}
			else
			{
				// Flexible and rigid run one after the other on the thread pool, each with its own
				// progress window tied to the bound form; the second starts only after the first
				// finishes.
				using(var progress = new ProgressForAsync(GetBinding<ACNACRFormHelper>().TheForm, false))
				{
					await Task.Run(() => acnCurveCalculationLoop(progress, "flexible", flexTable, true));
				}

				using(var progress = new ProgressForAsync(GetBinding<ACNACRFormHelper>().TheForm, false))
				{
					await Task.Run(() => acnCurveCalculationLoop(progress, "rigid", rigidTable, false));
				}
			}

			//Set Dataviews on this controller object.
			_rigidResultView = rigidTable.DefaultView;
			// Sorting on the numeric load column puts an extra maximum-load row, appended last by
			// the curve loop, into its place among the others.
			_rigidResultView.Sort = ResultViewLoadColName;

			_flexibleResultView = flexTable.DefaultView;
			_flexibleResultView.Sort = ResultViewLoadColName;

			return true;
		}

		/// <summary>
		/// Runs synchronously without progress reporting, with unrounded loads in pounds in the
		/// load column.
		/// </summary>
		internal void calculateACNsForDebug(out DataTable flexible, out DataTable rigid)
		{
			flexible = getEmptyResultTable();
			rigid = getEmptyResultTable();
			acnCurveCalculationLoop(null, "flexible", flexible, true, false);
			acnCurveCalculationLoop(null, "rigid", rigid, false, false);
		}

		private void addACNRowForWeight(DataTable table, bool calculateAsFlexible, Mass curveLoadValue, bool roundWeight)
		{
			var newRow = table.NewRow();
			var curveData = calculateACNsForALoad(calculateAsFlexible, curveLoadValue);
			// With rounding, the load is stored in kips or tonnes to two decimals; without it, in
			// raw pounds. Category values are text with one decimal.
			newRow[ResultViewLoadColName] = roundWeight ? Math.Round(EnglishUnitsSelected ? curveLoadValue.Kips : curveLoadValue.Tonnes, 2) : curveLoadValue.PoundsAvoirdupois;
			newRow[ResultViewCategoryAValueColName] = curveData[0].ToString("F1");
			newRow[ResultViewCategoryBValueColName] = curveData[1].ToString("F1");
			newRow[ResultViewCategoryCValueColName] = curveData[2].ToString("F1");
			newRow[ResultViewCategoryDValueColName] = curveData[3].ToString("F1");
			table.Rows.Add(newRow);
		}

		/// <summary>
		/// Produces ten evenly spaced loads from the minimum to the maximum times
		/// MaxLoadMultiplier, plus the vehicle maximum when no step lands on it exactly. For a 100
		/// to 200 kip vehicle the step is (300 − 100) / 9 ≈ 22.2 kips. The loads are 100, 122.2 and
		/// so on up to 300, which misses 200, so an eleventh row at 200 is added.
		/// </summary>
		private void acnCurveCalculationLoop(ProgressForAsync progress, string caption, DataTable table, bool calculateAsFlexible, bool roundWeight = true)
		{
			var weightMin = SelectedVehicle.MinimumLoadValue;
			var weightStep = ((SelectedVehicle.MaximumLoadValue * MaxLoadMultiplier) - weightMin) / 9d;
			var weightMax = SelectedVehicle.MaximumLoadValue;

			bool hasAddedMaxLoadRow = false;
			const int NUMBER_OF_LOOPS = 10;
			const int WEIGHTS_TO_DO = 10;
			int progressVal = 0;
			for (int count = 0; count < NUMBER_OF_LOOPS; count++)
			{
				// Progress goes 0, 10 and so on up to 90 over the ten steps; progress may be null
				// here, as the debug path passes.
				progress?.Report(new Tuple<string, int>($"Calculating {caption} ({count + 1}/{NUMBER_OF_LOOPS})", progressVal));
				progressVal += WEIGHTS_TO_DO;
				var curveLoadValue = weightMin + (weightStep * count);
				// Exact Mass equality; a step that only comes near the maximum does not count, and
				// the extra row is added.
				if (curveLoadValue == weightMax)
				{
					hasAddedMaxLoadRow = true;
				}
				addACNRowForWeight(table, calculateAsFlexible, curveLoadValue, roundWeight);
			}

			//Add weight max if we haven't added it already
			if (!hasAddedMaxLoadRow)
			{
				addACNRowForWeight(table, calculateAsFlexible, weightMax, roundWeight);
			}
		}

		/// <summary>
		/// Builds the column name for a category code in any case; "b" gives "CategoryBValue",
		/// matching the constants above.
		/// </summary>
		internal string ResultViewValueColNameByCategory(string categoryCode)
		{
			return "Category" + categoryCode.ToUpper() + "Value";
		}

		/// <summary>
		/// Only the load column is typed as double, so sorting is numeric; the four category
		/// columns use the default string type and hold the formatted text.
		/// </summary>
		private DataTable getEmptyResultTable()
		{
			var result = new DataTable
			{
				Columns =
				{
					{ResultViewLoadColName, typeof(double)},
					ResultViewCategoryAValueColName,
					ResultViewCategoryBValueColName,
					ResultViewCategoryCValueColName,
					ResultViewCategoryDValueColName
				}
			};
			return result;
		}

		/// <summary>
		/// 1.) Clear result views.
		/// 2.) If NOT Trace Curve, then Generate our tests in Dataviews for each desired field results.
		/// 3.) If Trace Curve, then do, using our Slope and Intercept like below, 
		/// Category A = mA ×W + bA (Use Feedback Doc for other categories.)
		/// 4.) Set the data to all our output things, so it's more controlled data-flow, and we have W min & max on our end.
		/// </summary>
		internal async Task<bool> ComputeACRs()
		{
			var flexTable = getEmptyResultTable();
			var rigidTable = getEmptyResultTable();

			// Same as the ACN line branch, except that the pairs come from
			// getACRSlopesAndIntercepts, which also caches them per vehicle.
			if(LineMode)
			{
				double minDisplayable = EnglishUnitsSelected
					? SelectedVehicle.MinimumLoadValue.Kips
					: SelectedVehicle.MinimumLoadValue.Tonnes;
				double maxDisplayable = (EnglishUnitsSelected ? SelectedVehicle.MaximumLoadValue.Kips : SelectedVehicle.MaximumLoadValue.Tonnes);
				double maxDisplayablePlusTenPercent = maxDisplayable * MaxLoadMultiplier;

				var acrFlexSlopeAndIntercept = getACRSlopesAndIntercepts(true);
				var acrRigidSlopesAndIntercept = getACRSlopesAndIntercepts(false);

				//Add 3 rows.
				addResultRow(flexTable, acrFlexSlopeAndIntercept, minDisplayable);
				addResultRow(flexTable, acrFlexSlopeAndIntercept, maxDisplayable);
				addResultRow(flexTable, acrFlexSlopeAndIntercept, maxDisplayablePlusTenPercent);
				addResultRow(rigidTable, acrRigidSlopesAndIntercept, minDisplayable);
				addResultRow(rigidTable, acrRigidSlopesAndIntercept, maxDisplayable);
				addResultRow(rigidTable, acrRigidSlopesAndIntercept, maxDisplayablePlusTenPercent);
			}
			else
			{
				using(var progress = new ProgressForAsync(GetBinding<ACNACRFormHelper>().TheForm, false))
				{
					await Task.Run(() => acrCurveCalculationLoop(progress, "flexible", flexTable, true));
				}

				using(var progress = new ProgressForAsync(GetBinding<ACNACRFormHelper>().TheForm, false))
				{
					await Task.Run(() => acrCurveCalculationLoop(progress, "rigid", rigidTable, false));
				}
			}

			//Set Dataviews on this controller object.
			_rigidResultView = rigidTable.DefaultView;
			_rigidResultView.Sort = ResultViewLoadColName;

			_flexibleResultView = flexTable.DefaultView;
			_flexibleResultView.Sort = ResultViewLoadColName;

			return true;
		}

		private void addACRRowForWeight(DataTable table, Mass curveLoadValue, bool calculateAsFlexible)
		{
			var newRow = table.NewRow();
			// The load is stored unrounded in kips or tonnes, unlike the ACN rows.
			newRow[ResultViewLoadColName] = EnglishUnitsSelected ? curveLoadValue.Kips : curveLoadValue.Tonnes;

			var valueByCategories = calculateACRsForALoad(calculateAsFlexible, curveLoadValue);

			//Fill in columns & add row.
			newRow[ResultViewCategoryAValueColName] = valueByCategories[0].ToString("F1");
			newRow[ResultViewCategoryBValueColName] = valueByCategories[1].ToString("F1");
			newRow[ResultViewCategoryCValueColName] = valueByCategories[2].ToString("F1");
			newRow[ResultViewCategoryDValueColName] = valueByCategories[3].ToString("F1");
			table.Rows.Add(newRow);
		}

		/// <summary>
		/// Same load spacing and extra maximum row as the ACN loop; progress must not be null here
		/// because it is called without a null check.
		/// </summary>
		private void acrCurveCalculationLoop(ProgressForAsync progress, string caption, DataTable table, bool calculateAsFlexible)
		{
			var weightMin = SelectedVehicle.MinimumLoadValue;
			var weightMax = SelectedVehicle.MaximumLoadValue * MaxLoadMultiplier;

			//Increasing number_of_loops and weights_to_do improves clarity of curve at expense of time.  Increasing PB in proportion may prevent UI from locking up.
			int NUMBER_OF_LOOPS = 10;
			int WEIGHTS_TO_DO = 10;

			//For 10 iterations (our loops)
			bool hasAddedMaxLoadRow = false;
			var maxVehicleLoad = SelectedVehicle.MaximumLoadValue;

			// Integer division is avoided because Mass arithmetic carries the result; with ten
			// loops the divisor is 9.
			var weightStep = (weightMax - weightMin) / (NUMBER_OF_LOOPS - 1);
			int progressVal = 0;
			for(int i = 0; i < NUMBER_OF_LOOPS; i++)
			{
				progress.Report(new Tuple<string, int>($"Calculating {caption} ({i + 1}/{NUMBER_OF_LOOPS})", progressVal));
				progressVal += WEIGHTS_TO_DO;

				var curveLoadValue = weightMin + weightStep * i;
				if(curveLoadValue == maxVehicleLoad)
				{
					hasAddedMaxLoadRow = true;
				}

				//Add row with current value.
				addACRRowForWeight(table, curveLoadValue, calculateAsFlexible);
			}

			//Add weight max if we haven't added it already
			if(!hasAddedMaxLoadRow)
			{
				addACRRowForWeight(table, maxVehicleLoad, calculateAsFlexible);
			}
		}

		/// <summary>
		/// Straight-line value for one category; the load must be in the units that the slope was
		/// converted to.
		/// </summary>
		private double calculatePointFromSlopeAndIntercept(double slope, double intercept, double load)
		{
			return (slope * load) + intercept;
		}

		private double[] calculateACNsForALoad(bool IsFlexible, Mass load)
		{
			var engMod = SelectedVehicleAsEngModType(IsFlexible);
			// The key joins the vehicle ID, the flag text and the rounded kips, so 123.44 and
			// 123.36 kips both use "…True123.4" and the second call returns the first result.
			string key = engMod.UniqueID + IsFlexible + Math.Round(load.Kips, 1);

			if(!ACNCache.ContainsKey(key))
			{
				double[] curveData;
				if(IsFlexible)
				{
					// The engine is given pounds; the array it returns is read by index 0 to 3 as
					// categories A to D.
					curveData = engMod.CalculateFlexibleACN(load.PoundsAvoirdupois);
				}
				else
				{
					curveData = engMod.CalculateRigidACN(load.PoundsAvoirdupois);
				}

				ACNCache[key] = curveData;
			}

			return ACNCache[key];
		}

		private double[] calculateACRsForALoad(bool IsFlexible, Mass load)
		{
			var engMod = SelectedVehicleAsEngModType(IsFlexible);
			string key = engMod.UniqueID + IsFlexible + Math.Round(load.Kips, 1);

			if(!ACRCache.ContainsKey(key))
			{
				double[] curveData;
				if(IsFlexible)
				{
					curveData = engMod.CalculateFlexibleACR(load.PoundsAvoirdupois);
				}
				else
				{
					curveData = engMod.CalculateRigidACR(load.PoundsAvoirdupois);
				}

				ACRCache[key] = curveData;
			}

			return ACRCache[key];
		}

		/// <summary>
		/// Fits a line per category through the results at the minimum and maximum loads in kips.
		/// Example: 20 at 100 kips and 50 at 200 kips give slope 0.3 and intercept 50 − 0.3 × 200 =
		/// −10. Equal minimum and maximum make the double division give an infinite or NaN slope.
		/// </summary>
		private Tuple<double, /*mA*/ double /*bA*/>[] getACNSlopesAndIntercepts(bool flexible)
		{
			Mass minWeight = SelectedVehicle.MinimumLoadValue;
			Mass maxWeight = SelectedVehicle.MaximumLoadValue;

			//Get data at these two points
			var dataAtMin = calculateACNsForALoad(flexible, minWeight);
			var dataAtMax = calculateACNsForALoad(flexible, maxWeight);

			var toReturn = new Tuple<double, double>[4];

			double xDifference = maxWeight.Kips - minWeight.Kips;

			for(int i = 0; i < 4; i++)
			{
				double yDifference = dataAtMax[i] - dataAtMin[i];
				double slope = yDifference / xDifference;
				double intercept = dataAtMax[i] - (slope * maxWeight.Kips);
				toReturn[i] = new Tuple<double, double>(slope, intercept);
			}

			// Fitted in kips and then converted, so callers must pass loads in the currently
			// selected units.
			toReturn = convertSlopeInterceptToCurrentUnits(toReturn);

			return toReturn;
		}

		/// <summary>
		/// Only the slope changes, because the intercept is the value at zero load in either unit.
		/// A slope per kip becomes a slope per tonne when multiplied by about 2.2046, so 0.3 per
		/// kip becomes about 0.661 per tonne.
		/// </summary>
		private Tuple<double, double>[] convertSlopeInterceptToCurrentUnits(Tuple<double, double>[] englishTuples)
		{
			if (EnglishUnitsSelected)
			{
				return englishTuples;
			}

			//Get the Ratio of Conversion between Units for Metric Conversion
			double klbToMetricTonRatio = 0.45359237;
			double metricTonToKlbRatio = 1 / klbToMetricTonRatio; //This is equal to Metric Tons to Pounds (1000.0 / 453.59237)

			//Multiple the slope by PoundsperKlb / the size metric unit.
			Tuple<double, double>[] toReturn = new Tuple<double, double>[4];
			for(int i = 0; i < 4; i++)
			{
				toReturn[i] = new Tuple<double, double>((englishTuples[i].Item1 * metricTonToKlbRatio), englishTuples[i].Item2);
			}

			return toReturn;
		}

		private Tuple<double, /*mA*/ double /*bA*/>[] getACRSlopesAndIntercepts(bool isFlexible)
		{
			//Clear these actual caches iff vehicle changed.  Don't clear the results, this is using actual calculations.
			if (SelectedVehicle.UniqueID != _acrSlopeInterceptCacheVehicleUID)
			{
				_acrFlexSlopeInterceptCache = null;
				_acrRigidSlopeInterceptCache = null;
			}

			// Only the flexible pairs are read back from the cache; a rigid request always refits,
			// though the two ACR lookups behind it hit ACRCache.
			if (isFlexible)
			{
				//If same vehicle, use existing cache
				if (SelectedVehicle.UniqueID == _acrSlopeInterceptCacheVehicleUID && _acrFlexSlopeInterceptCache != null)
				{
					return convertSlopeInterceptToCurrentUnits(_acrFlexSlopeInterceptCache);
				}
			}

			//Call getDataForAPoint at Weight1
			var dataAtMinWeight = calculateACRsForALoad(isFlexible, SelectedVehicle.MinimumLoadValue);
			//Call getDataForAPoint at Weight2 = WeightMaxOfVehicle
			var dataAtMaxWeight = calculateACRsForALoad(isFlexible, SelectedVehicle.MaximumLoadValue);

			double[] slopes = new double[4], interceptCalculations = new double[4];

			for(int i = 0; i < 4; i++)
			{
				//calc slopeAtCategory = Yvalue2 - Yvalue1, WeightMaxOfVehicle - Weight1
				slopes[i] = (dataAtMaxWeight[i] - dataAtMinWeight[i]) / (SelectedVehicle.MaximumLoadValue.Kips - SelectedVehicle.MinimumLoadValue.Kips);

				//calc remaining intercept of YValue = Yvalue2 - slopeOfCategory * WeightMaxOfVehicle
				interceptCalculations[i] = dataAtMaxWeight[i] - (slopes[i] * SelectedVehicle.MaximumLoadValue.Kips);
			}

			//For the return we need to map it back to Tuple. 0 = slope, 1 = intercept
			var toReturn = new Tuple<double, double>[4];

			for(int i = 0; i < 4; i++)
			{
				toReturn[i] = new Tuple<double, double>(slopes[i], interceptCalculations[i]);
			}

			//Cache answer & Account for Unit Selection
			_acrSlopeInterceptCacheVehicleUID = SelectedVehicle.UniqueID;
			if (isFlexible)
				_acrFlexSlopeInterceptCache = toReturn;
			else
				_acrRigidSlopeInterceptCache = toReturn;
			return convertSlopeInterceptToCurrentUnits(toReturn);
		}

		/// <summary>
		/// Before any load has been plotted, each category reads 0. Codes other than uppercase "A"
		/// to "D" throw KeyNotFoundException from the dictionary.
		/// </summary>
		internal double CurrentLoadACNOrACR(string subgradeCategoryCode)
		{
			if(_currentLoadACNOrACR == null)
			{
				//Defaults
				_currentLoadACNOrACR = new Dictionary<string, double>();

				_currentLoadACNOrACR.Add("A", 0);
				_currentLoadACNOrACR.Add("B", 0);
				_currentLoadACNOrACR.Add("C", 0);
				_currentLoadACNOrACR.Add("D", 0);
			}
			return _currentLoadACNOrACR[subgradeCategoryCode];
		}

		/// <summary>
		/// A new dictionary replaces the old one, so readers never see a mix of old and new
		/// categories.
		/// </summary>
		private void resetCurrentLoadACNOrACR(double aValue, double bValue, double cValue, double dValue)
		{
			_currentLoadACNOrACR = new Dictionary<string, double>();

			_currentLoadACNOrACR.Add("A", aValue);
			_currentLoadACNOrACR.Add("B", bValue);
			_currentLoadACNOrACR.Add("C", cValue);
			_currentLoadACNOrACR.Add("D", dValue);
		}

		/// <summary>
		/// Converts LoadToPlot to display units and calls Clamp with the minimum and the multiplied
		/// maximum as bounds. Only the line branches use that result; the curve branches compute at
		/// actualLoad itself, through the per-load caches.
		/// </summary>
		private void recalculateACNsOrACRsForCurrentLoad()
		{
			double minDisplayableLoad = EnglishUnitsSelected
					? SelectedVehicle.MinimumLoadValue.Kips
					: SelectedVehicle.MinimumLoadValue.Tonnes;
			double maxDisplayableLoad = (EnglishUnitsSelected ? SelectedVehicle.MaximumLoadValue.Kips : SelectedVehicle.MaximumLoadValue.Tonnes);
			double maxDisplayableLoadPlusTenPercent = maxDisplayableLoad*MaxLoadMultiplier;
			var actualLoad = LoadToPlot;
			double loadToCalculateWith = (EnglishUnitsSelected ? actualLoad.Kips : actualLoad.Tonnes);
			loadToCalculateWith = loadToCalculateWith.Clamp(minDisplayableLoad, maxDisplayableLoadPlusTenPercent);

			//Now calculate at load
			if(ACNMode)
			{
				//Get continual line from m and b, OR interpolate from actual data.  Depends.  Each category.
				if(LineMode)
				{
					// The surface comes from SurfaceTypeIsFlexible, so this serves both flexible
					// and rigid despite the variable name.
					var flexSlopesAndIntercepts = getACNSlopesAndIntercepts(SurfaceTypeIsFlexible);
					double newValueA = calculatePointFromSlopeAndIntercept(flexSlopesAndIntercepts[0].Item1, flexSlopesAndIntercepts[0].Item2, loadToCalculateWith);
					double newValueB = calculatePointFromSlopeAndIntercept(flexSlopesAndIntercepts[1].Item1, flexSlopesAndIntercepts[1].Item2, loadToCalculateWith);
					double newValueC = calculatePointFromSlopeAndIntercept(flexSlopesAndIntercepts[2].Item1, flexSlopesAndIntercepts[2].Item2, loadToCalculateWith);
					double newValueD = calculatePointFromSlopeAndIntercept(flexSlopesAndIntercepts[3].Item1, flexSlopesAndIntercepts[3].Item2, loadToCalculateWith);
					resetCurrentLoadACNOrACR(newValueA, newValueB, newValueC, newValueD);
				}
				else
				{
					//Get data at actual point
					var currentDataAtPoint = calculateACNsForALoad(SurfaceTypeIsFlexible, actualLoad);
					resetCurrentLoadACNOrACR(currentDataAtPoint[0], currentDataAtPoint[1], currentDataAtPoint[2], currentDataAtPoint[3]);
				}
			}
			else //ACR Mode.
			{
				if(LineMode)
				{
					var slopesAndIntercepts = getACRSlopesAndIntercepts(SurfaceTypeIsFlexible);
					double newValueA = calculatePointFromSlopeAndIntercept(slopesAndIntercepts[0].Item1, slopesAndIntercepts[0].Item2, loadToCalculateWith);
					double newValueB = calculatePointFromSlopeAndIntercept(slopesAndIntercepts[1].Item1, slopesAndIntercepts[1].Item2, loadToCalculateWith);
					double newValueC = calculatePointFromSlopeAndIntercept(slopesAndIntercepts[2].Item1, slopesAndIntercepts[2].Item2, loadToCalculateWith);
					double newValueD = calculatePointFromSlopeAndIntercept(slopesAndIntercepts[3].Item1, slopesAndIntercepts[3].Item2, loadToCalculateWith);
					resetCurrentLoadACNOrACR(newValueA, newValueB, newValueC, newValueD);
				}
				else
				{
					//Get data at actual point
					var currentDataAtPoint = calculateACRsForALoad(SurfaceTypeIsFlexible, actualLoad);
					resetCurrentLoadACNOrACR(currentDataAtPoint[0], currentDataAtPoint[1], currentDataAtPoint[2], currentDataAtPoint[3]);
				}
			}
		}
		
		/// <summary>
		/// After the base handles the unit change, the vehicle selector binding, if one is
		/// registered, is rebound.
		/// </summary>
		protected override void OnUnitSystemChange(bool NewSystemIsEnglish)
		{
			base.OnUnitSystemChange(NewSystemIsEnglish);
			var vehicleSelectorBinding = GetBinding<VehicleSelectorHelper>();
			if(vehicleSelectorBinding != null)
			{
				vehicleSelectorBinding.Rebind();
			}
		}

		DataSet IOpenExcelReportData.OpenDataset(string SQL)
		{
			// Standalone mode has no data context, so report queries return null.
			return IsStandaloneMode ? null : DataContext.OpenDataset(SQL);
		}

		internal void GenerateACNComparisonReport()
		{
			// The report needs the DataContext, which standalone mode does not have.
			if(IsStandaloneMode)
			{
				return; //Do nothing.
			}

			//Only generate if we're NOT on standalone mode (Which is what this switch is for.  Developer Machines.
			ACNDebugReport report = new ACNDebugReport(this, DataContext);
			report.GenerateReport();
		}

		/// <summary>
		/// Runs the external rigid routine once per category with the constants labelled A to D,
		/// with vehicle data from Common.GetVehicleStructure and zero overrides. All arguments are
		/// passed by ref, so any change the routine makes to weight or overrides carries into the
		/// next category's call.
		/// </summary>
		internal void ComputeRigidACNFortran(IVehicle vehicle, double engGrossWeight, out double catAResult, out double catBResult, out double catCResult, out double catDResult)
		{
			var strVehicleData = Common.GetVehicleStructure(vehicle, false);
			double rigidACNOverride = 0, rigidLbrOverride = 0;

			double kvalue = 552.58; //A
			catAResult = Fortran.Rigid.GetRigidACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref rigidACNOverride, ref rigidLbrOverride);
			kvalue = 294.72; //B
			catBResult = Fortran.Rigid.GetRigidACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref rigidACNOverride, ref rigidLbrOverride);
			kvalue = 147.36; //C
			catCResult = Fortran.Rigid.GetRigidACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref rigidACNOverride, ref rigidLbrOverride);
			kvalue = 73.679; //D
			catDResult = Fortran.Rigid.GetRigidACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref rigidACNOverride, ref rigidLbrOverride);
		}

		/// <summary>
		/// Flexible counterpart of ComputeRigidACNFortran: the same four-call pattern, with the
		/// constants labelled A to D passed to the flexible routine.
		/// </summary>
		internal void ComputeFlexACNFortran(IVehicle vehicle, double engGrossWeight, out double catAResult, out double catBResult, out double catCResult, out double catDResult)
		{
			var strVehicleData = Common.GetVehicleStructure(vehicle, false);
			double flexACNOverride = 0, flexLbrOverride = 0;

			double kvalue = 15; //A
			catAResult = Fortran.Flexible.GetFlexibleACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref flexACNOverride, ref flexLbrOverride);
			kvalue = 10; //B
			catBResult = Fortran.Flexible.GetFlexibleACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref flexACNOverride, ref flexLbrOverride);
			kvalue = 6; //C
			catCResult = Fortran.Flexible.GetFlexibleACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref flexACNOverride, ref flexLbrOverride);
			kvalue = 3; //D
			catDResult = Fortran.Flexible.GetFlexibleACN(ref strVehicleData, ref engGrossWeight, ref kvalue, ref flexACNOverride, ref flexLbrOverride);
		}
	}
}
