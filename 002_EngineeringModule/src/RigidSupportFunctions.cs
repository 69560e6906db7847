/*
 * Converts between a joint deflection ratio, a stress-transfer factor from 0.75 to 1, and a
 * percent load transfer from 0 to 25.
 */
using System;

namespace EngineeringModule
{
    public static class RigidSupportFunctions
    {
        /// <summary>
        /// Between the clamps a quadratic is used; it gives about 0.756 just above 0 and about
        /// 0.999 at 0.76, so the curve steps slightly at both ends.
        /// </summary>
        internal static Double JointStressTransferFactor(Double JointDeflectionRatio)
        {
            if (JointDeflectionRatio >= 0.76)
            {
                return 1;
            }
            else if (JointDeflectionRatio <= 0)
            {
                return 0.75;
            }
            else
            {
                return 0.7557131 + 0.2057911 * JointDeflectionRatio + 0.1505254 * (JointDeflectionRatio * JointDeflectionRatio);
            }
        }

        internal static Double PercentLoadTransferFromDeflectionRatio(Double dr)
        {
            return 100 * (JointStressTransferFactor(dr) - .75);
        }

        /// <summary>
        /// Inverts the curve numerically. The percent is clamped to 0..25 and turned into a factor,
        /// the factor curve is tabulated at nine ratios, and the ratio is interpolated from that
        /// table with ratios and factors swapped.
        /// </summary>
        [Obsolete]
        internal static Double DeflectionRatioFromPercentLoadTransfer(Double percentloadtransfer)
        {
            Double factor;
            Double ptr;
            Double[] q = new[] {0.0, 0.1, 0.2, 0.3, 0.4, 0.5, 0.6, 0.7, 0.76};
            Double[] r = new Double[q.Length];
            ptr = percentloadtransfer;
            if (ptr > 25) ptr = 25;
            if (ptr < 0) ptr = 0;
            factor = ptr / 100 + 0.75;
            for (int j = 0; j < q.Length; j++)
            {
                r[j] = JointStressTransferFactor(q[j]);
            }
            return Utilities.Interpolate1(q.Length, r, q, factor);
        }
    }
}
