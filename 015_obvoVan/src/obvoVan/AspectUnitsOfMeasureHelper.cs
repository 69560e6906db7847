/*
 * Unit helpers for column validation: one for thickness (inches or millimetres) and one for dry
 * unit weight (pounds per cubic foot or kilograms per cubic metre). Each overrides hooks of
 * ColumnValidatorUnitsHelperBase. One hook formats an English-unit limit for error messages in
 * whichever unit system the data context has selected. The other converts an entered value to
 * English units and rounds it before testing it against English-unit minimum and maximum limits.
 */
using DW = SMS04.DW;
using pc07;
using pc07.DS;
using SMS04;
using SMS04AddIn.ORMapping;
using SMS04AddIn;

namespace obvoVan
{
    public class ThicknessUnitsHelper : ColumnValidatorUnitsHelperBase
    {
        public ThicknessUnitsHelper(IAmDaldaraDataContext dataContext) : base(dataContext) { }

        protected override string EnglishUnitsName { get { return "in."; } }
        protected override string MetricUnitsName { get { return "mm"; } }

        /// <summary>
        /// English units give one decimal place; metric values are converted to millimetres and
        /// shown with none.
        /// </summary>
        protected override string OnValueStringForErrorMessage(double englishValue)
        {
            if (DataContext.EnglishUnitsSelected)
                return englishValue.ToString("F1");

            return Main.Measurements()
                .Length.Convert(pcLengthUnits.Inch, pcLengthUnits.Millimeter, englishValue).ToString("F0");
        }

        /// <summary>
        /// Limits are inclusive and compared after rounding to one decimal (Math.Round's default
        /// midpoint-to-even), so 25 mm becomes 0.984 in, rounds to 1.0 and passes a 1.0 minimum.
        /// </summary>
        protected override bool OnValueIsInEnglishRange(double uValue, double engMinimumValue, double engMaximumValue)
        {
            double converted = DataContext.EnglishUnitsSelected ?
                uValue : Main.Measurements().Length.Convert(pcLengthUnits.Millimeter, pcLengthUnits.Inch, uValue);
            converted = System.Math.Round(converted, 1);
            return converted >= engMinimumValue && converted <= engMaximumValue;
        }
    }
    public class DryUnitWeightUnitsHelper : ColumnValidatorUnitsHelperBase
    {
        public DryUnitWeightUnitsHelper(IAmDaldaraDataContext dataContext) : base(dataContext) { }

        protected override string EnglishUnitsName { get { return "lb/ft^3"; } }
        protected override string MetricUnitsName { get { return "kg/m^3"; } }

        /// <summary>
        /// Whole pounds per cubic foot in English units; in metric, the value is converted and
        /// shown to one decimal.
        /// </summary>
        protected override string OnValueStringForErrorMessage(double englishValue)
        {
            if (DataContext.EnglishUnitsSelected)
                return englishValue.ToString("F0");

            return Main.Measurements().DryWeight
                .Convert(pcDryWeightUnits.PoundsPerCubicFoot, pcDryWeightUnits.KilogramsPerCubicMeter, englishValue).ToString("F1");
        }

        /// <summary>
        /// Rounding here is to whole pounds per cubic foot, so 1600 kg/m^3 becomes about 99.9
        /// lb/ft^3, rounds to 100 and passes a 100 limit.
        /// </summary>
        protected override bool OnValueIsInEnglishRange(double uValue, double engMinimumValue, double engMaximumValue)
        {
            double converted = DataContext.EnglishUnitsSelected ?
                uValue : Main.Measurements().DryWeight.Convert(pcDryWeightUnits.KilogramsPerCubicMeter, pcDryWeightUnits.PoundsPerCubicFoot, uValue);
            converted = System.Math.Round(converted, 0);
            return converted >= engMinimumValue && converted <= engMaximumValue;
        }
    }
}
