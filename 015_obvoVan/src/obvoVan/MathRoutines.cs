using System;
using System.Linq;

namespace obvoVan
{
    /// <summary>
    /// Contains a few quick math functions for DRP.
    /// </summary>
    public class MathRoutines
    {
        /// <summary>
        /// Calculates total number of permutations of n items taken r at a time, that is nPr.
        /// </summary>
        /// <param name="n">The total number of items</param>
        /// <param name="r">The number of items to take at a time</param>
        /// <param name="threshold">A calculation will halt once it exceeds this value.</param>
        /// <exception cref="ThresholdOverflowException">Permute will stop computing as soon as its running value exceeds the threshold.
        /// Check to see if you need to do something (like estimate a return value) when you get this Exception.</exception>
        public static ulong Permute(uint n, uint r, ulong threshold = ulong.MaxValue)
        {
            // Multiplies n-r+1 through n, e.g. Permute(5, 2) = 4 * 5 = 20; with r = 0 the loop is
            // skipped and 1 is returned.
            if (r > n) throw new ArgumentOutOfRangeException("r");
            ulong nPr = 1;
            for (uint i = n - r + 1; i <= n; i++)
            {
                // checked throws OverflowException past ulong.MaxValue; the threshold test below
                // throws ThresholdOverflowException for smaller limits.
                nPr = checked(nPr * i);
                if(nPr > threshold)
                {
                    throw new ThresholdOverflowException();
                }
            }
            return nPr;
        }

        public class ThresholdOverflowException : Exception
        {
            public ThresholdOverflowException()
            { }
        }

        /// <summary>
        /// Memo of computed nCr values keyed by n then r; it is static, so entries persist for the
        /// whole process.
        /// </summary>
        private static Matrix<uint, ulong> pascalsTriangle;
        private static Matrix<uint, ulong> PascalsTriangle
        {
            get
            {
                if ( pascalsTriangle == null )
                {
                    pascalsTriangle = new Matrix<uint, ulong>(ulong.MaxValue, ulong.MinValue);
                }
                return pascalsTriangle;
            }
        }

        public static ulong AddWithOverflowCheck(ulong left, ulong right, ulong threshold = ulong.MaxValue)
        {
            ulong answer = checked(left + right);
            if(answer > threshold)
            {
                throw new ThresholdOverflowException();
            }
            return answer;
        }

        public static ulong MultWithOverflowCheck(ulong left, ulong right, ulong threshold = ulong.MaxValue)
        {
            ulong answer = checked(left * right);
            if (answer > threshold)
            {
                throw new ThresholdOverflowException();
            }
            return answer;
        }

        /// <summary>
        /// Calculates total number of combinations of n items taken r at a time, that is nCr.
        /// </summary>
        /// <param name="n">The total number of items</param>
        /// <param name="r">The number of items to take at a time</param>
        public static ulong Comb(uint n, uint r, ulong threshold = ulong.MaxValue)
        {
            if (r > n) throw new ArgumentOutOfRangeException("r");
            // Uses the symmetry nCr = nC(n-r) so only r <= n/2 is stored, e.g. Comb(10, 8) is
            // looked up as Comb(10, 2).
            if (r > n / 2) r = n - r;
            if (!PascalsTriangle[n].Keys.Contains(r))
            {
                // Base cases nC0 = 1 and 0C0 = 1 end the recursion.
                if (n == 0 || r == 0)
                {
                    PascalsTriangle[n][r] = 1;
                }
                else
                {
                    // Pascal's rule nCr = (n-1)C(r-1) + (n-1)Cr; the recursive calls use no
                    // threshold, so only the final sum is held to it.
                    PascalsTriangle[n][r] = AddWithOverflowCheck(Comb(n - 1, r - 1, ulong.MaxValue), Comb(n - 1, r, ulong.MaxValue), threshold);
                }
            }
            return PascalsTriangle[n][r];
        }
    }
}
