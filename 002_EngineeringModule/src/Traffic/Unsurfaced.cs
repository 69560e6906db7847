using System;
using System.Linq;

namespace EngineeringModule.Traffic
{
    /// <summary>
    /// Unsurfaced pavements by the CBR equation in its table form, thickness over the root of the
    /// contact area against CBR over the ESWL pressure, with the load repetition factor of
    /// unsurfaced criteria, alpha = 0.176 log10(coverages) + 0.12. Passes are coverages times the
    /// pass-to-coverage ratio. The subgrade lies under Thickness of cover, the surface under none,
    /// so the surface holds without limit only where its CBR alone carries the tire pressure.
    /// </summary>
    public static class Unsurfaced
    {
        public static double GetAllowablePasses(IAmAnEMVehicle Vehicle, double GrossWeight, int FacilityType, int PavementType, double WanderWidth, double Thickness, double SubgradeCBR, double SurfaceCBR, ref double AllowPassesSurface, ref double AllowPassesSubgrade)
        {
            AllowPassesSurface = AllowablePasses(Vehicle, GrossWeight, FacilityType, PavementType, WanderWidth, 0, SurfaceCBR);
            AllowPassesSubgrade = AllowablePasses(Vehicle, GrossWeight, FacilityType, PavementType, WanderWidth, Thickness, SubgradeCBR);
            return Math.Min(AllowPassesSurface, AllowPassesSubgrade);
        }

        public static double GetAllowableGrossLoad(IAmAnEMVehicle Vehicle, double Passes, int FacilityType, int PavementType, double WanderWidth, double Thickness, double SubgradeCBR, double SurfaceCBR, ref double AGLSurf, ref double AGLSubg)
        {
            AGLSurf = AllowableGrossLoad(Vehicle, Passes, FacilityType, PavementType, WanderWidth, 0, SurfaceCBR);
            AGLSubg = AllowableGrossLoad(Vehicle, Passes, FacilityType, PavementType, WanderWidth, Thickness, SubgradeCBR);
            return Math.Min(AGLSurf, AGLSubg);
        }

        /// <summary>
        /// Allowable passes fall as the load rises, so the load is bracketed by doubling from the
        /// vehicle's maximum load and then halved in on.
        /// </summary>
        private static double AllowableGrossLoad(IAmAnEMVehicle Vehicle, double Passes, int FacilityType, int PavementType, double WanderWidth, double Thickness, double CBR)
        {
            double low = 0, high = Math.Max(Vehicle.MaxLoad, 1.0);
            for (int i = 0; i < 40 && AllowablePasses(Vehicle, high, FacilityType, PavementType, WanderWidth, Thickness, CBR) >= Passes; i++)
                high *= 2;
            for (int i = 0; i < 50; i++)
            {
                double load = (low + high) / 2;
                if (AllowablePasses(Vehicle, load, FacilityType, PavementType, WanderWidth, Thickness, CBR) >= Passes)
                    low = load;
                else
                    high = load;
            }
            return low;
        }

        private static double AllowablePasses(IAmAnEMVehicle Vehicle, double GrossWeight, int FacilityType, int PavementType, double WanderWidth, double Thickness, double CBR)
        {
            int n = PassToCoverageRatioFunctions.GetNumberTiresFlagged(Vehicle, TireUseFlag.USE_TIRE_FOR_ESWL_CALCULATIONS);
            double[] x = new double[n], y = new double[n], load = new double[n], pressure = new double[n];
            PassToCoverageRatioFunctions.GetFlaggedTires(Vehicle, TireUseFlag.USE_TIRE_FOR_ESWL_CALCULATIONS, GrossWeight, n, x, y, load, pressure, new double[n], new double[n], new int[n]);

            double area = Enumerable.Range(0, n).Average(i => load[i] / pressure[i]);
            double eswl = EquivalentSingleWheelFunctions.ESWLFactor(Thickness, n, x, y, pressure.Average(), Math.Sqrt(area / Math.PI)) * load.Sum();

            // Held within the table, as FlexibleACN does; at its top no cover is needed at all.
            double ratio = Math.Max(0.0005, Math.Min(1.33, CBR / (eswl / area)));
            Utilities.Sort2(SharedDataValues.cbrpList, SharedDataValues.tsqraList);
            double thicknessFactor = Utilities.InterpolateTable(SharedDataValues.cbrpList, SharedDataValues.tsqraList, ratio);
            if (thicknessFactor <= 0)
                return Double.MaxValue;

            double alpha = Thickness / (thicknessFactor * Math.Sqrt(area));
            double coverages = Math.Pow(10, (alpha - 0.12) / 0.176);
            double passToCoverage = PassToCoverageRatioFunctions.PassCoverageRatio(Vehicle, GrossWeight, FacilityType, PavementType, Functions.TrafficSigma(WanderWidth), Thickness, new double[201]);
            return coverages * passToCoverage;
        }
    }
}
