/*
 * Computes a flexible-pavement rating for a vehicle at gross weight gw on a subgrade given by cbr.
 * It loads the vehicle's flagged tires into parallel arrays and shifts them so the smallest x and
 * y are zero. It then refines a thickness estimate esa1, stopping when two passes differ by at
 * most 1% or after 51 passes. The result is derived from that estimate and the subgrade value.
 */
using System;
using System.Collections.Generic;
using EngineeringModule.Traffic;
using EngineeringModule.LayerModels;

namespace EngineeringModule
{
	public class FlexibleACN
    {
        public static double CalculateFlexibleACN(IAmAnEMVehicle myVehicle, double gw, double cbr)
        {
            //index, log10 years
            List<double> logYearTable = new List<double>
            {
                1.0,
                2.0,
                4.0,
                6.0,
                8.0,
                12.0,
                18.0,
                24.0
            };

            //index, sigmacdf
            List<double> sigmacdfTable = new List<double>
            {
                0.995,
                0.900,
                0.800,
                0.720,
                0.690,
                0.660,
                0.640,
                0.630
            };

            double subgradeValue = SubgradeCategory.GetStandardSubgradeStrengthCategoryValue(PavementType.FLEXIBLE, cbr);

            // Pre-calc num of Tires
            int numTires = PassToCoverageRatioFunctions.GetNumberTiresFlagged(myVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS);
            // These parallel arrays are indexed by tire and are filled together by
            // GetFlaggedTires.
            double[] xx = new double[numTires];
            double[] yy = new double[numTires];
            double[] cx = new double[numTires];
            double[] cy = new double[numTires];
            double[] wx = new double[numTires];
            double[] wy = new double[numTires];
            int[] multPass = new int[numTires];

            //Fills all these arrays
            PassToCoverageRatioFunctions.GetFlaggedTires(myVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS, gw, numTires, xx, yy, cx, cy, wx, wy, multPass);

            //Find the minimum x and y tire coordinates
            int i1 = 0; // Note these are indices
            int i2 = 0;
            // i1 and i2 are found independently, so the minimum x and the minimum y may come from
            // different tires.
            for (int j = 0; j < numTires; j++)
            {
                if (xx[j] < xx[i1])
                {
                    i1 = j;
                }
                if (yy[j] < yy[i2])
                {
                    i2 = j;
                }
            }

            //Reference to 0,0
            double dxmin = xx[i1];
            double dymin = yy[i2];

            double total_wt = 0;
            double sumsa = 0;
            double sumsb = 0;

            for (int j = 0; j < numTires; j++)
            {
                // For example, xx values {30, 10, 50} become {20, 0, 40}.
                xx[j] -= dxmin;
                yy[j] -= dymin;

                // After dividing by numTires, sumsa is the mean of cx/cy and sumsb is the mean of
                // cy, while total_wt stays a plain sum of cx.
                sumsa += cx[j] / cy[j];

                sumsb += cy[j];
                total_wt += cx[j];
            }

            sumsa /= numTires;
            sumsb /= numTires;

            // This is the radius of a circle whose area is sumsa; for example, sumsa = 100 gives
            // about 5.64.
            double sumsa1 = Math.Sqrt(sumsa / Math.PI);

            //Convergence criteria
            double cc = .010;

            //The number of years to evaluate
            int years = numTires;
            // The tire count is clamped to 1 through 24 before the table lookup; four tires use
            // the 4.0 entry, which is paired with 0.800.
            if (years < 1)
            {
                years = 1;
            }

            if (years > 24)
            {
                years = 24;
            }

            double log10Years = Utilities.InterpolateTable(logYearTable, sigmacdfTable, years);

            // Other initial assumptions and sorts
            Utilities.Sort2(SharedDataValues.cbrpList, SharedDataValues.tsqraList);

            double esa1 = 10d;

            int n = 1;
            while (true)
            {
                //Adjust the equivalent single wheel as f(esa1)
                double seweight1 = EquivalentSingleWheelFunctions.ESWLFactor(esa1, numTires, xx, yy, sumsb, sumsa1) * total_wt / sumsa;

                // The ratio is clamped to 0.0005 through 1.33 before it is looked up.
                double es1 = subgradeValue / seweight1;

                if (es1 > 1.33)
                    es1 = 1.33;
                if (es1 < 0.0005)
                    es1 = 0.0005;

                double m = Utilities.InterpolateTable(SharedDataValues.cbrpList, SharedDataValues.tsqraList, es1);

                // Check convergence
                double esa2 = log10Years * m * Math.Sqrt(sumsa);

                // If esa1 = 10 and esa2 = 10.08, the relative change is 0.008, so the loop stops;
                // n > 50 caps the loop at 51 passes.
                if (System.Math.Abs((esa2 - esa1) / esa1) <= cc || n > 50)
                {
                    //Converged - average values and proceed
                    esa1 = (esa1 + esa2) / 2d;

                    break;
                }

                esa1 = esa2;
                n++;
            }

            if (esa1 < 0.0)
            {
                esa1 = 0.0;
            }

            // The estimate is scaled by 2.54 and squared, then divided by a term built from
            // subgradeValue.
            double ACN = (esa1 * 2.54) * (esa1 * 2.54) / 1000d / (0.878 / subgradeValue - 0.01249);
            return ACN;
        }
    }
}
