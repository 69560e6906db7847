/*
 * Computes a CBR-based factor as 2 times (cbr/6) raised to a power, with a larger exponent for the
 * unsurfaced case; a cbr of 6 gives 2 in both.
 */
using System;
using EngineeringModule.Traffic;

namespace EngineeringModule
{
	public static class FlexibleSupportFunctions
	{
		internal static Double func_nfactor(Double cbr)
		{
            return 2 * Math.Pow((cbr / 6), 0.1912);
        }

        internal static Double func_nfactor_unsurfaced(Double cbr)
        {
            return 2 * Math.Pow((cbr / 6), 0.337);
        }



        internal static Double EquivalentSingleWheelLoadFactor(Double thickness, Int32 ntires, Double[] x, Double[] y, Double press, Double radius)
        {
            return 0;
        }
	}
}
