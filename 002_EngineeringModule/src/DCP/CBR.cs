/*
 * Turns Dynamic Cone Penetrometer penetration rates into CBR values, and derives modulus, bearing
 * capacity and K value from a CBR. Slice holds one depth interval with its CBR and computes the
 * derived values on demand by calling back into these static formulas. The layer methods pick one
 * value per slice through a selector delegate, then reduce the values by weighted average, simple
 * average, minimum or 85th percentile. UpdateStrengthCalculations passes a whole test to
 * Test.CalculateReadingStrengths for recomputation.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace EngineeringModule.DCP
{
    /// <summary>
    /// Contains all public calculations used for our Dynamic Cone Penetrometer model.
    /// </summary>
    public static class CBR
    {

        /// <summary>
        ///     Calculates the CBR based upon the hammer type and penetration rate from a file read by <see cref="EngineeringModule.IO.DCPxls"/>.
        /// </summary>
        /// <param name="HammerType">Hammer Type: 8lb or 10lb</param>
        /// <param name="SoilCorrelationType">Soil Correlation: All Soils, Heavy Clay, Lean Clay, or IXRIRIO</param>
        /// <param name="PenetrationRate">Inches penetrated per one blow</param>
        /// <returns>Calculated CBR Value</returns>
        /// <remarks>
        ///     Based upon the calculations from the NAVFAC handbook.
        /// 
        ///     For referencing values via the IXRIRIO:
        ///     
        ///     http://ixririo.af.mil/shared/media/document/AFD-080611-008.xls
        /// </remarks>
        public static Double CalculateReadingCBRFromDCPData(Hammer.Types HammerType, SoilCorrelation.Types SoilCorrelationType, Double PenetrationRate)
        {
            Double CBR;

            // Hammer calculation factors
            Double HammerFactor;


            // The Large hammer uses the rate as read. Every other hammer type doubles it, so a
            // reading of 2.5 in/blow becomes 5.
            if (HammerType == Hammer.Types.Large)
            {
                HammerFactor = 1.0;
            }
            else
            {
                HammerFactor = 2.0;
            }

            Double _newPenetrationRate = PenetrationRate * HammerFactor;

            // Zero or negative rates skip the power formula and give a CBR of 0. A zero rate would
            // otherwise make the divisor zero.
            if (_newPenetrationRate > 0)
            {
                // Soil corrolation calculations
                Double SoilCorrelationTypeOne;
                Double SoilCorrelationTypeTwo;


                // Each correlation supplies a coefficient and an exponent for CBR = coefficient /
                // rate^exponent.
                switch (SoilCorrelationType)
                {
                    case SoilCorrelation.Types.All_Soils:
                        SoilCorrelationTypeOne = 292.0;
                        SoilCorrelationTypeTwo = 1.12;
                        break;

                    case SoilCorrelation.Types.Heavy_Clay:
                        SoilCorrelationTypeOne = 348;
                        SoilCorrelationTypeTwo = 1.0;
                        break;

                    case SoilCorrelation.Types.Lean_Clay:
                        SoilCorrelationTypeOne = 3452.0;
                        SoilCorrelationTypeTwo = 2.0;
                        break;

                    case SoilCorrelation.Types.IXRIRIO_DCP:
                        // The IXRIRIO correlation discards the hammer factor and uses the raw
                        // penetration rate for both hammer types.
                        _newPenetrationRate = PenetrationRate;
                        SoilCorrelationTypeOne = 118.35;
                        SoilCorrelationTypeTwo = 1.065;
                        break;

                    // Any correlation type not listed above falls back to the All Soils pair.
                    default:
                        SoilCorrelationTypeOne = 292.0;
                        SoilCorrelationTypeTwo = 1.12;
                        break;
                }

                // For example, All Soils with a rate of 5 gives 5^1.12 ≈ 6.06, and 292 / 6.06 ≈
                // 48.2.
                CBR = SoilCorrelationTypeOne / Math.Pow(_newPenetrationRate, SoilCorrelationTypeTwo);
            }
            else
            {
                CBR = 0.0;
            }

            // The result is clamped to 0..100. A rate of 2 in/blow under All Soils gives about
            // 134, which is cut to 100.
            if (CBR > 100)
            {
                CBR = 100.0;
            }

            if (CBR < 0)
            {
                CBR = 0.0;
            }

            return CBR;

        }

        /// <summary>
        /// Calculates the E Value using the Indiana eDCP Formulas
        /// </summary>
        /// <param name="CBR">Input CBR value</param>
        /// <returns>English E Value</returns>
        /// <remarks>
        /// http://www.in.gov/indot/files/EDCP_Series1.pdf
        /// </remarks>
        public static Double CalculateModulusFromDCPCBR(Double CBR)
        {
            // The modulus is linear in CBR, so a CBR of 10 gives 15000.
            return 1500 * CBR;
        }

        /// <summary>
        /// Calculates the Bearing Capacity using the Indiana eDCP Formulas
        /// </summary>
        /// <param name="CBR">Input CBR value</param>
        /// <returns>English Bearing Capacity Value</returns>
        /// <remarks>
        /// http://www.in.gov/indot/files/EDCP_Series1.pdf
        /// </remarks>
        public static Double CalculateBearingCapacityFromDCPCBR(Double CBR)
        {
            // The bearing capacity is a power law in CBR. A CBR of 10 gives 3.794 × 10^0.664 ≈
            // 3.794 × 4.61 ≈ 17.5.
            return 3.794 * Math.Pow(CBR, 0.664);
        }

        /// <summary>
        /// Calculates the K Value using the Indiana eDCP Formulas
        /// </summary>
        /// <param name="CBR">Input CBR Value</param>
        /// <returns>English K Value</returns>
        /// <remarks>
        /// http://www.in.gov/indot/files/EDCP_Series1.pdf
        /// </remarks>
        public static Double CalculateKValueFromDCPCBR(Double CBR)
        {
            // The bounds of the calcs.
            Double kReturn;

            // A non-positive CBR returns 0 straight away, which also keeps Math.Sqrt away from
            // negative input.
            if (CBR <= 0)
            {
                kReturn = 0;
            }
            else
            {
                Double _origMin, _origMax;

                // Both branches use a + b·CBR + c·√CBR, with one coefficient set for CBR 20 and
                // above and another below 20. For CBR 10 the lower set gives −11.25 + 21.85 +
                // 60.23 × 3.162 ≈ 201.1.
                if (CBR >= 20)
                {
                    _origMin = -242.93236;
                    _origMax = -5.493064;
                    Double _origMid = 129.58076;
                    kReturn = _origMin + (_origMax * CBR) + (_origMid * Math.Sqrt(CBR));

                }
                else
                {
                    _origMin = -11.245482;
                    _origMax = 2.1854046;
                    Double _origMid = 60.2282;
                    kReturn = _origMin + (_origMax * CBR) + (_origMid * Math.Sqrt(CBR));
                }

                // Results are capped at 500. For example, CBR 100 gives −242.93 − 549.31 + 1295.81
                // ≈ 503.6, which becomes 500.
                if (kReturn > 500)
                {
                    kReturn = 500;
                }
            }

            // This lower clamp catches curve values that dip below zero. CBR 0.01 gives about
            // −5.2, which becomes 0.
            if (kReturn < 0)
            {
                kReturn = 0;
            }

            return kReturn;

        }

        #region Recalculations

        /// <summary>
        /// A null test is ignored. Otherwise the recalculation of reading strengths is delegated to
        /// Test.
        /// </summary>
        internal static void UpdateStrengthCalculations(IAmADCPTest Test)
        {
            if (Test != null)
            {
                EngineeringModule.DCP.Test.CalculateReadingStrengths(Test);
            }
        }

        #endregion Recalculations

        #region Calculate Layer CBRs

        /// <summary>
        /// These four wrappers differ only in which Slice value the selector reads before the
        /// shared reduction.
        /// </summary>
        internal static Double CalculateLayerCBRs(IEnumerable<Slice> Strengths, CBRLayerCalculationOptions CBROption)
        {
            return CalculateLayerStrengths(Strengths, s => s.myCBR, CBROption);
        }

        internal static Double CalculateLayerEngKValues(IEnumerable<Slice> Strengths, CBRLayerCalculationOptions CBROption)
        {
            return CalculateLayerStrengths(Strengths, s => s.EngKValue, CBROption);
        }

        internal static Double CalculateLayerEngModuli(IEnumerable<Slice> Strengths, CBRLayerCalculationOptions CBROption)
        {
            return CalculateLayerStrengths(Strengths, s => s.EngModulus, CBROption);
        }

        internal static Double CalculateLayerBearingCapacities(IEnumerable<Slice> Strengths, CBRLayerCalculationOptions CBROption)
        {
            return CalculateLayerStrengths(Strengths, s => s.EngBearingCapacity, CBROption);
        }

        /// <summary>
        /// Any option not matched here falls back to the simple average.
        /// </summary>
        internal static Double CalculateLayerStrengths(IEnumerable<Slice> Strengths, Func<Slice, Double> GetStrengthFunc, CBRLayerCalculationOptions CBROption)
        {
            switch (CBROption)
            {
                case CBRLayerCalculationOptions.WeighedAverage:
                    return CalcWeightedAverageStrength(Strengths, GetStrengthFunc);
                case CBRLayerCalculationOptions.SimpleAverage:
                    return CalcAverageStrength(Strengths, GetStrengthFunc);
                case CBRLayerCalculationOptions.Minimum:
                    return CalcMinimumStrength(Strengths, GetStrengthFunc);
                case CBRLayerCalculationOptions.EightyFifthPercentile:
                    return CalcEightyFifthPercentile(Strengths, GetStrengthFunc);
                default:
                    return CalcAverageStrength(Strengths, GetStrengthFunc);
            }
        }

        /// <summary>
        /// Each value is weighted by its slice thickness and the sum is divided by the total
        /// thickness, rounded to one decimal. For example, thickness 2 at CBR 10 and thickness 6 at
        /// CBR 30 give (20 + 180) / 8 = 25.0.
        /// </summary>
        private static Double CalcWeightedAverageStrength(IEnumerable<Slice> Strengths, Func<Slice, Double> GetStrengthFunc)
        {
            Slice[] _Strengths = Strengths.ToArray();

            Double StrengthAsIndividual = 0, StrengthAsAverage, Count = 0;
            int num = _Strengths.Length;

            for (int _sto = 0; _sto < num; _sto++)
            {
                StrengthAsIndividual += GetStrengthFunc(_Strengths[_sto]) * _Strengths[_sto].Thickness;
                Count += _Strengths[_sto].Thickness;
            }

            StrengthAsAverage = StrengthAsIndividual / Count;

            return Math.Round(StrengthAsAverage, 1);
        }

        /// <summary>
        /// This is an unweighted mean rounded to one decimal. An empty set returns −1 instead of
        /// dividing by zero.
        /// </summary>
        private static Double CalcAverageStrength(IEnumerable<Slice> Strengths, Func<Slice, Double> GetStrengthFunc)
        {
            Slice[] _Strengths = Strengths.ToArray();

            Double StrengthAsIndividual = 0, StrengthAsAverage;
            int num = _Strengths.Length;

            if (num == 0)
            {
                return -1;
            }

            for (int _sto = 0; _sto < num; _sto++)
            {
                StrengthAsIndividual += GetStrengthFunc(_Strengths[_sto]);
            }

            StrengthAsAverage = StrengthAsIndividual / num;

            return Math.Round(StrengthAsAverage, 1);
        }

        private static Double CalcMinimumStrength(IEnumerable<Slice> Strengths, Func<Slice, Double> GetStrengthFunc)
        {
            Slice[] _Strengths = Strengths.ToArray();

            // The scan starts from this large value, so with no slices it comes back unchanged.
            // The minimum is not rounded.
            Double Strength = 9999999999;
            int num = _Strengths.Length;

            for (int _sto = 0; _sto < num; _sto++)
            {
                Double val = GetStrengthFunc(_Strengths[_sto]);

                if (val < Strength)
                {
                    Strength = val;
                }
            }

            return Strength;
        }

        private static Double CalcEightyFifthPercentile(IEnumerable<Slice> Strengths, Func<Slice, Double> GetStrengthFunc)
        {
            // Values are sorted ascending and the element at floor(count × 0.85) is taken,
            // unrounded. Ten readings give index 8, the ninth smallest. With no slices the index
            // is 0 and ElementAtOrDefault yields 0.
            IEnumerable<Double> readingsInOrder = Strengths.Select(s => GetStrengthFunc(s)).OrderBy(d => d);

            int _index = (int)Math.Floor(readingsInOrder.Count() * .85F);

            Double? retVal = readingsInOrder.ElementAtOrDefault(_index);
            if (retVal != null)
            {
                return (Double)retVal;
            }

            return 0;
        }

        #endregion Calculate Layer CBRs

        #region Helper Classes

        /// <summary>
        /// Holds one depth interval, StartY to EndY, with a CBR fixed at construction. Thickness
        /// and the engineering values are recomputed from the current fields on every read, so
        /// changing StartY or EndY changes Thickness and therefore the weighted averages.
        /// </summary>
        public class Slice
        {
            public Slice(Double startY, Double EndY, Double CBR)
            {
                StartY = startY;
                this.EndY = EndY;
                myCBR = CBR;
            }

            public Double StartY { get; set; }
            public Double EndY { get; set; }
            public Double myCBR { get; }
            public Double Thickness
            {
                get { return EndY - StartY; }
            }
            public Double EngKValue
            {
                get { return CBR.CalculateKValueFromDCPCBR(myCBR); }
            }
            public Double EngModulus
            {
                get { return CBR.CalculateModulusFromDCPCBR(myCBR); }
            }
            public Double EngBearingCapacity
            {
                get { return CBR.CalculateBearingCapacityFromDCPCBR(myCBR); }
            }

        }

        #endregion Helper Classes
    }
}
