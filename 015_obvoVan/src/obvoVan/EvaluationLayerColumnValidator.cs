/*
 * Validates cells of a layer grid: each validator says whether it applies to a cell and returns an
 * error message, or "" when the value passes. The base class skips read-only cells unless told
 * otherwise and matches the column by name, ignoring case. The double validator parses the cell,
 * optionally rounds it, and checks range limits given in English units. It checks them either
 * directly or through a units helper, which converts the user's value and formats the limits in
 * the selected units. Subclasses narrow where they apply by material, layer type or
 * back-calculation mode, and add rules such as skipping negative "not applicable" values, keeping
 * the seed modulus between the limits and PCC minimum thickness.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using pcToolsCore;
using IValidateAnEvaluationLayerColumn = pc07.UI.Common.IValidateGridColumn<pcToolsCore.ILayer, pcToolsCore.ILayerSet>;

namespace obvoVan
{
	/// <summary>
	/// Adapts the grid-column validation interface to protected virtual hooks, so subclasses
	/// override OnAppliesTo and OnValidationError instead of the explicit interface members.
	/// </summary>
	public abstract class EvaluationLayerColumnValidatorBase : IValidateAnEvaluationLayerColumn
	{
		protected readonly string _columnName;
        /// <summary>
        /// When false, read-only cells are never validated, whatever OnAppliesTo would say.
        /// </summary>
        protected readonly bool AppliesToReadOnlyCells;
		protected readonly string ColumnNameForUserErrorMessage;
        protected EvaluationLayerColumnValidatorBase(string columnName, string columnNameForUserErrorMessage, bool appliesToReadOnlyCells = false)
		{
			_columnName = columnName;
            AppliesToReadOnlyCells = appliesToReadOnlyCells;
            ColumnNameForUserErrorMessage = columnNameForUserErrorMessage;
        }

		string IValidateAnEvaluationLayerColumn.ColumnName
		{
			get { return _columnName; }
		}

		bool IValidateAnEvaluationLayerColumn.AppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			// This check comes before OnAppliesTo, so no subclass override is consulted for a
			// read-only cell unless the validator opted in.
			if (whichCell.ReadOnly && !AppliesToReadOnlyCells) return false;
			return OnAppliesTo(whichCell, whichLayerModel, whichLayer);
		}

		protected virtual bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			// The comparison ignores case, so a column named "mod" matches a validator for "Mod".
			return whichCell.OwningColumn.Name.ToUpper() == _columnName.ToUpper();
		}

		string IValidateAnEvaluationLayerColumn.ValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return OnValidationError(whichCell, whichLayerModel, whichLayer);
		}

		protected abstract string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer);
	}


	/// <summary>
	/// Checks a numeric cell against a range whose limits are always given in English units.
	/// </summary>
	public class EvaluationLayerDoubleColumnValidator : EvaluationLayerColumnValidatorBase
	{

		private readonly double _engMinimumValue;
		private readonly double _engMaximumValue;
		/// <summary>
		/// A negative value, the default -1, turns off rounding before the range check.
		/// </summary>
		private readonly int _roundingDigitsForComparison;
        private readonly IColumnValidatorUnitsHelper _unitsHelper;

		public EvaluationLayerDoubleColumnValidator(string columnName, string columnNameForUserErrorMessages, double engMinimumValue, double engMaximumValue, int roundingDigitsForComparison = -1, IColumnValidatorUnitsHelper unitsHelper = null, bool appliesToReadOnlyCells = false):
            base(columnName, columnNameForUserErrorMessages, appliesToReadOnlyCells)
		{
			_engMinimumValue = engMinimumValue;
			_engMaximumValue = engMaximumValue;
			_roundingDigitsForComparison = roundingDigitsForComparison;
		    _unitsHelper = unitsHelper;
		}

        protected IColumnValidatorUnitsHelper UnitsHelper
        {
            get { return _unitsHelper; }
        }

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			// Geo, bedrock and mat layers are excluded for every validator derived from this
			// class.
			return base.OnAppliesTo(whichCell, whichLayerModel, whichLayer) && !StaticLibraryTypes.LayerTypes.IsGeoOrBedrockOrMat(whichLayer.LayerTypeID);
		}

		protected override string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			var v = 0.0;
			string rVal;
			if (Double.TryParse(whichCell.Value.ToString(), out v))
			{
                // The NaN symbol can parse successfully, so it is rejected here as not a number.
                if(Double.IsNaN(v)) return ColumnNameForUserErrorMessage + " must be a number";
				// Example: with 2 digits, 3.14159 is compared as 3.14.
				if (_roundingDigitsForComparison >= 0) v = Math.Round(v, _roundingDigitsForComparison);
                if (_unitsHelper != null)
                {
                    // With a helper, the user's value is converted to English units before the
                    // comparison, and the limits are shown in the selected units.
                    rVal = _unitsHelper.ValueIsInEnglishRange(v, _engMinimumValue, _engMaximumValue) ? "" : ColumnNameForUserErrorMessage + " must be between " + _unitsHelper.uValueStringForErrorMessage(_engMinimumValue) + " and " + _unitsHelper.uValueStringForErrorMessage(_engMaximumValue) + " " + _unitsHelper.uValueUnitForMessage;
                }
                else
                {
					// Without a helper, the value is compared with the English limits as entered,
					// with no unit conversion; only this path has the CBR exemption for asphalt.
					if( v < _engMinimumValue || v > _engMaximumValue)
					{
						if(_columnName == "CBR" && whichLayer.IsAsphalt)
						{
							rVal = "";  // do not check this value for asphalt layers
						}
						else
						{
							rVal = string.Format("{0} must be between {1} and {2}", ColumnNameForUserErrorMessage, _engMinimumValue, _engMaximumValue);
						}
					}
					else
					{
						rVal = "";
					}
                }
			}
			else
			{
				rVal = ColumnNameForUserErrorMessage + " must be a number";
			}
			return rVal;
		}
	}

	/// <summary>
	/// Applies only to PCC material, with limits of 100 to 1200 psi checked through the pressure
	/// helper after rounding to 2 digits.
	/// </summary>
	public class FlexuralStrengthColumnValidator : EvaluationLayerDoubleColumnValidator
	{
		public FlexuralStrengthColumnValidator(pc07.DS.IAmDaldaraDataContext dataContext) : base("Flex", "PCC Flexural Strength", 100, 1200, 2, new PressureUnitsHelper(dataContext)) { }

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return base.OnAppliesTo(whichCell, whichLayerModel, whichLayer) && whichLayer.MaterialTypeID == StaticLibraryTypes.MaterialTypes.TypeIDs.PCC;
		}
	}

	/// <summary>
	/// Shared applicability and negative-value handling for the modulus columns.
	/// </summary>
	public class ModulusColumnValidatorBase : EvaluationLayerDoubleColumnValidator
	{
		public ModulusColumnValidatorBase(string columnName, string messageString, double engMin, double engMax, int rounding = -1, IColumnValidatorUnitsHelper unitsHelper = null) : 
			base(columnName, messageString, engMin, engMax, rounding, unitsHelper) {}

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			if (base.OnAppliesTo(whichCell, whichLayerModel, whichLayer))
			{
				// For LEEP layers, the back-calculation mode decides which modulus columns are
				// active. SeedMod is active under BackCalc or Manual, MinMod and MaxMod under
				// BackCalc or Flex, and any other matched column only when AnalysisMode is Manual.
				var leepLayer = whichLayer as IAmALEEP_Layer;
				if (leepLayer != null)
				{
					if (whichCell.OwningColumn.Name == "SeedMod")
					{
						return whichLayer.BackCalcMode == "BackCalc" || whichLayer.BackCalcMode == "Manual";
					}
				    else if (whichCell.OwningColumn.Name == "MinMod" || whichCell.OwningColumn.Name == "MaxMod")
				    {
						return whichLayer.BackCalcMode == "BackCalc" || whichLayer.BackCalcMode == "Flex";
				    }
				    return whichLayer.AnalysisMode == "Manual";
				}
                // Layers of any other kind are always validated once the column and layer type
                // match.
                return true;
			}
			return false;
		}

		protected override string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			var v = 0.0;
			string rVal;
			if (Double.TryParse(whichCell.Value.ToString(), out v))
			{
				// The -1, or non-applicable infinite modulus value is currently entered as -1
				rVal = v < 0 ? "" : base.OnValidationError(whichCell, whichLayerModel, whichLayer);
			}
			else
			{
				// An unparseable value still goes to the base class, which returns its "must be a
				// number" message.
				rVal = base.OnValidationError(whichCell, whichLayerModel, whichLayer);
			}
			return rVal;
		}
	}

	public class SeedModulusColumnValidator : ModulusColumnValidatorBase
	{
		public SeedModulusColumnValidator(pc07.DS.IAmDaldaraDataContext dataContext) : base("SeedMod", "Seed Modulus", 500, 2.9E7, 2, new PressureUnitsHelper(dataContext)) { }

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return base.OnAppliesTo(whichCell, whichLayerModel, whichLayer);
		}

		protected override string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			// The range check on the cell comes first, and the ordering checks run only when it
			// passes.
			string msg = base.OnValidationError(whichCell, whichLayerModel, whichLayer);

			if (msg == "")
			{
				// These checks read the layer's stored moduli rather than the cell text, rounded
				// to whole numbers, e.g. seed 30000.4 against max 30000.2 compares 30000 with
				// 30000 and passes.
				if (Math.Round(whichLayer.engSeedModulus,0) > Math.Round(whichLayer.engMaxModulus,0)) return "Seed Modulus cannot be greater than the Maximum Modulus";
				if (Math.Round(whichLayer.engSeedModulus,0) < Math.Round(whichLayer.engMinModulus,0)) return "Seed Modulus cannot be less than the Minimum Modulus";
				return "";
			}
			return msg;
		}
	}

	/// <summary>
	/// Same rules as the base, with 500 to 2.9E7 psi limits, for whichever column name the caller
	/// passes.
	/// </summary>
	public class MinMaxModulusColumnValidator : ModulusColumnValidatorBase
	{
		public MinMaxModulusColumnValidator(pc07.DS.IAmDaldaraDataContext dataContext, string columnName, string columnString): base(columnName, columnString, 500, 2.9E7, 2, new PressureUnitsHelper(dataContext)) { }

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return base.OnAppliesTo(whichCell, whichLayerModel, whichLayer);
		}

		protected override string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return base.OnValidationError(whichCell, whichLayerModel, whichLayer);
		}
	}


	public class ModulusColumnValidator : ModulusColumnValidatorBase
	{
		/// <summary>
		/// Uses a narrower 1000 to 2.0E7 psi range than the seed and min/max columns.
		/// </summary>
		public ModulusColumnValidator(pc07.DS.IAmDaldaraDataContext dataContext) : base("Mod", "Modulus", 1000, 2.0E7, 2, new PressureUnitsHelper(dataContext)) { }

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return base.OnAppliesTo(whichCell, whichLayerModel, whichLayer);
		}

		protected override string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			return base.OnValidationError(whichCell, whichLayerModel, whichLayer);
		}
	}

	/// <summary>
	/// Default range 1 to 120 in English thickness units, rounded to 2 digits, with layer-specific
	/// rules in the overrides below.
	/// </summary>
	public class ThicknessColumnValidator : EvaluationLayerDoubleColumnValidator
	{
		public ThicknessColumnValidator(pc07.DS.IAmDaldaraDataContext dataContext) : base("Thickness", "Thickness", 1, 120, 2, new ThicknessUnitsHelper(dataContext))
		{ }

		protected override bool OnAppliesTo(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
		    if (base.OnAppliesTo(whichCell, whichLayerModel, whichLayer))
		    {
				// A LEEP layer set only changes the rule for subgrade layers; for an APE subgrade
				// layer outside a LEEP set the thickness is never validated.
				var LEmodel = whichLayerModel as IAmALEEP_LayerSet;
				if(LEmodel != null)
				{
					// Every non-subgrade layer in a LEEP set falls through to return true below.
					if(whichLayer.LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.SUBG)
					{
						if(LEmodel.UID_LECalculationOption == StaticLibraryTypes.EMLECalculationOptions.UniqueIDs.BELBEVIO5Method)
						{
							return true;
						}
						// For LEEP layer sets a subgrade thickness is checked only under the BELBEVIO5
						// option, or when the bottom layer is bedrock.
						if(whichLayerModel.OrderedLayers.Last().LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.BEDROCK)
						{
							return true;
						}
						return false;
					}
				}
				else if (whichLayer is IAmAnAPE_Layer && whichLayer.LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.SUBG)
			   {
					return false;
			   }
				return true;
			}

			return false;
		}

		protected override string OnValidationError(DataGridViewCell whichCell, ILayerSet whichLayerModel, ILayer whichLayer)
		{
			var v = 0.0;
			if (Double.TryParse(whichCell.Value.ToString(), out v))
			{
				// Negative thicknesses bypass every rule below, the same way as negative moduli.
				if (v < 0) return ""; // See note on ModulusColumnValidatorBase.OnValidationError

				if (whichLayer.MaterialTypeID == StaticLibraryTypes.MaterialTypes.TypeIDs.PCC)
				{
					// The general 1 to 120 check runs first, so the 3.5 minimum is applied only to
					// values that already passed it.
					var rVal = base.OnValidationError(whichCell, whichLayerModel, whichLayer);
					if (rVal == "")
					{
						// NOTE: Fully bonded structures - Thickess validation applies to the SUM of the layers

						var minPCC_inches = 3.5;

						// Since the base check has passed, failing this check means the value is
						// below 3.5.
						if (!UnitsHelper.ValueIsInEnglishRange(v, minPCC_inches, 120))
						{
							// Item1 says whether the layer belongs to a fully bonded PCC
							// structure, and Item2 is the total compared with 3.5 as it is.
							// Example: a 2 layer whose bonded total is 5 passes, while a total of
							// 3 fails.
							var bondedMatchU = whichLayerModel.LayerIsPartOfFullyBondedPCCStructure(whichLayer);
							if (bondedMatchU.Item1)
							{
								if (bondedMatchU.Item2 < minPCC_inches)
								{
									rVal = "The total thickness of the fully bonded overlay and the underlying PCC layer must be at least " + UnitsHelper.uValueStringForErrorMessage(minPCC_inches) + " " + UnitsHelper.uValueUnitForMessage; 
								}
							}
							else
							{
								rVal = "PCC layers must be at least " + UnitsHelper.uValueStringForErrorMessage(minPCC_inches) + " " + UnitsHelper.uValueUnitForMessage; 
							}
						}
					}
					return rVal;
				}

				if (whichLayerModel is IAmALEEP_LayerSet)
				{
					if (whichLayer.LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.SUBG)
					{
						// In a LEEP set a subgrade may be up to 240, twice the general limit.
						if (!UnitsHelper.ValueIsInEnglishRange(v, 1, 240)) return "Subgrade thickness must be between " + UnitsHelper.uValueStringForErrorMessage(1) + " and " + UnitsHelper.uValueStringForErrorMessage(240) + " " + UnitsHelper.uValueUnitForMessage;
						return "";
					}
					if(whichLayer.LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.CSUBG || whichLayer.LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.MSUBG)
					{
						var subg = whichLayerModel.OrderedLayers.Where(l => l.LayerTypeID == StaticLibraryTypes.LayerTypes.TypeIDs.SUBG).FirstOrDefault();
						// A compacted or modified subgrade layer in a set with no subgrade gets the wider
						// 1–240 limit, with a message that still calls it subgrade.
						if(subg == null)
						{
							if (!UnitsHelper.ValueIsInEnglishRange(v, 1, 240)) return "Subgrade thickness must be between " + UnitsHelper.uValueStringForErrorMessage(1) + " and " + UnitsHelper.uValueStringForErrorMessage(240) + " " + UnitsHelper.uValueUnitForMessage;
							return "";
						}
						else
						{
							return base.OnValidationError(whichCell, whichLayerModel, whichLayer);
						}
					}
					return base.OnValidationError(whichCell, whichLayerModel, whichLayer);
				}
				return base.OnValidationError(whichCell, whichLayerModel, whichLayer);
			}
			return base.OnValidationError(whichCell, whichLayerModel, whichLayer);
		}

	}

	/// <summary>
	/// Simple type to help validator manage units conversion stuff.
	/// </summary>
	public abstract class ColumnValidatorUnitsHelperBase : IColumnValidatorUnitsHelper
	{
		/// <summary>
		/// Read on every call, so messages and conversions follow the current unit selection
		/// without rebuilding the helper.
		/// </summary>
		protected readonly pc07.DS.IAmDaldaraDataContext DataContext;

		protected ColumnValidatorUnitsHelperBase(pc07.DS.IAmDaldaraDataContext dataContext)
		{
			DataContext = dataContext;
		}

		protected abstract string EnglishUnitsName { get; }
		protected abstract string MetricUnitsName { get; }

		string IColumnValidatorUnitsHelper.uValueUnitForMessage
		{
			get { return !DataContext.EnglishUnitsSelected ? MetricUnitsName : EnglishUnitsName; }
		}

		string IColumnValidatorUnitsHelper.uValueStringForErrorMessage(double englishValue)
		{
			return OnValueStringForErrorMessage(englishValue);
		}

		protected abstract string OnValueStringForErrorMessage(double englishValue);


		bool IColumnValidatorUnitsHelper.ValueIsInEnglishRange(double uValue, double engMinimumValue, double engMaximumValue)
		{
			return OnValueIsInEnglishRange(uValue, engMinimumValue, engMaximumValue);
		}

		protected abstract bool OnValueIsInEnglishRange(double uValue, double engMinimumValue, double engMaximumValue);

	}


	public class PressureUnitsHelper : ColumnValidatorUnitsHelperBase
	{
		public PressureUnitsHelper(pc07.DS.IAmDaldaraDataContext dataContext)
			: base(dataContext)
		{ }

		/// <summary>
		/// Unit names appended to range messages, picked by the current unit selection.
		/// </summary>
		protected override string EnglishUnitsName { get { return "psi"; } }
		protected override string MetricUnitsName { get { return "MPa"; } }

		protected override string OnValueStringForErrorMessage(double englishValue)
		{
			// English limits are shown with no decimals, e.g. 1200 as "1,200" under a culture that
			// groups thousands; metric limits are converted to MPa and shown with 2 decimals.
			return DataContext.EnglishUnitsSelected ? englishValue.ToString("N0") : SMS04.Main.Measurements().Pressure.Convert(SMS04.pcPressureUnits.PoundForcePerSquareInch, SMS04.pcPressureUnits.MegaPascal, englishValue).ToString("N2");
		}

		protected override bool OnValueIsInEnglishRange(double uValue, double engMinimumValue, double engMaximumValue)
		{
			//Must calculate using 2 decimal points of precision
			var englishValue = DataContext.EnglishUnitsSelected ? uValue : SMS04.Main.Measurements().Pressure.Convert(SMS04.pcPressureUnits.MegaPascal,SMS04.pcPressureUnits.PoundForcePerSquareInch, uValue);
			// Rounding after conversion keeps a metric entry from failing on a tiny conversion
			// residue at a limit.
			englishValue = Math.Round(englishValue, 2);
			return englishValue >= engMinimumValue && englishValue <= engMaximumValue;

		}	
	}
}
