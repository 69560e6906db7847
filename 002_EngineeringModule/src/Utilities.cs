/*
 * Provides numeric helpers for lookup tables, a linear regression for pavement temperature, and a
 * set of static lookup arrays. For each helper there is an array form that takes an explicit count
 * n and a List form that takes the count from the list. TableReturnRange and the InterpolateTable
 * family require the u values to be sorted ascending. They use bisection to find the bracketing
 * pair u[i] <= x < u[j]. InterpolateTable returns the end values when x lies outside the table,
 * while Interpolate1 extends the end segments linearly. Sort2 puts an unsorted u/v pair into the
 * ascending order these lookups expect. SimpsonsRule integrates any Func<double, double>, such as
 * Sine.
 */
using System;
using System.Collections.Generic;
using System.Linq;


namespace EngineeringModule
{
    /// <summary>
    /// A collection of static utilities and conversions for linear interpolation, etc
    /// </summary>
    public static class Utilities
    {
        /// <summary>
        /// Returns in i and j the indices of two neighbouring entries that bracket x. u must be
        /// ascending with at least two entries. Outside the table it returns the first or the last
        /// pair. For example, with u = {0, 10, 20, 30} and x = 15, the search goes from [0, 3] to i
        /// = 1 (15 &gt;= 10) and then to j = 2 (15 &lt; 20), giving the pair (1, 2).
        /// </summary>
        internal static void TableReturnRange(int n, double[] u, double x, ref int i, ref int j)
        {
            // Both end checks return early, so x equal to u[0] gives (0, 1) and x equal to u[n-1]
            // gives (n-2, n-1).
            if (x <= u[0])
            {
                i = 0;
                j = 1;
                return;
            }
            if (x >= u[n - 1])
            {
                i = n - 2;
                j = n - 1;
                return;
            }
            // Bisection keeps u[i] <= x < u[j] and halves the gap until i and j are adjacent. For
            // n = 2, one pass leaves i = 0 and j = 1.
            i = 0;
            j = n - 1;
            do
            {
                int temp2542 = ((i + j) / 2);
                if (x < u[temp2542])
                {
                    j = temp2542;
                }
                else
                {
                    i = temp2542;
                }
            } while (i + 1 < j);
        }

        /// <summary>
        /// Does the same bracket search as the array form, with n taken from u.Count.
        /// </summary>
        internal static void TableReturnRange(List<double> u, double x, ref int i, ref int j)
        {
            int n = u.Count;
            if (x <= u[0])
            {
                i = 0;
                j = 1;
                return;
            }
            if (x >= u[n - 1])
            {
                i = n - 2;
                j = n - 1;
                return;
            }
            i = 0;
            j = n - 1;
            do
            {
                int temp = ((i + j) / 2);
                if (x < u[temp])
                {
                    j = temp;
                }
                else
                {
                    i = temp;
                }
            } while (i + 1 < j);
        }

        /// <summary>
        /// Gives the same result as InterpolateTable, but finds the bracket by hunting outward from
        /// the middle of the array before bisecting. Values outside the range return v[0] or
        /// v[n-1]. For example, with u = {0, 1, ..., 7} and x = 5.5, the search starts at i = 4 and
        /// steps up by 1 (to i = 5), then by 2. u[7] = 7 exceeds x, so the bracket [5, 7] is
        /// bisected to (5, 6) and the result is v[5] + 0.5 * (v[6] - v[5]).
        /// </summary>
        public static double InterpolateTable2(int n, double[] u, double[] v, double x)
        {
            double qq;
            int m, j;
            m = n - 1;
            int iters = 0;
            bool ixr;
            int indx = -1;
            int i = indx;

            if (x <= u[0])
            {
                qq = v[0];
                return qq;
            }
            else if (x >= u[n - 1])
            {
                qq = v[n - 1];
                return qq;
            }

            // indx is always -1 here, so the start point is u.Length / 2, taken from the array
            // length rather than from n. If that start falls outside 0..n-2, the hunt is skipped
            // and bisection covers the whole table.
            if (indx < 0)
            {
                i = (u.Length / 2);
            }

            if ((i >= 0) && (i < (n - 1)))
            {
                // ixr records whether the table rises from the first entry to the last. The hunt
                // conditions use it to decide which side of u[i] holds x.
                if (u[n - 1] > u[0])
                {
                    ixr = true;   //table ascending
                }
                else
                {
                    ixr = false;
                }
                int L = 1;
                // Steps up with the stride L doubling after each step (1, 2, 4, ...). i moves to
                // each point that is still on the low side of x. Running past the end sets m = n,
                // which the bisection below still handles, because its midpoint stays below n.
                if (((x >= u[i]) && (ixr)) || ((!(x >= u[i])) && (!ixr)))
                {
                    do
                    {
                        m = i + L;
                        if (m > (n - 1))
                        {
                            m = n;
                            break;
                        }
                        if (((x >= u[m]) && ixr) || ((!(x >= u[m])) && (!ixr)))
                        {
                            L = L + L;
                            iters++;

                            i = m;
                            continue;
                        }
                        break;
                    } while (true);
                }
                else //(x < u[i])
                {
                    // This is the mirror of the upward hunt: m keeps the last point above x, while
                    // i steps down with a doubling stride and is clamped at 0.
                    m = i;

                    do
                    {
                        i = m - L;
                        if (i < 0)
                        {
                            i = 0;
                            break;
                        }
                        if (((x < u[i]) && ixr) || ((!(x < u[i])) && (!ixr)))
                        {
                            L = L + L;
                            iters++;

                            m = i;
                            continue;
                        }
                        break;
                    } while (true);
                }
            }
            else
            {
                i = 0;
                m = n - 1;
            }

            // The hunt leaves x between u[i] and u[m], so bisection only has to search that
            // narrower span.
            j = m;

            do
            {
                int temp = ((i + j) / 2);
                if (x < u[temp])
                {
                    j = temp;
                }
                else
                {
                    i = temp;
                }
                if ((i + 1) >= j) break;
                iters++;
            } while (true);

            // The slope is set to 0 when two neighbouring u values are equal, which avoids a
            // division by zero. In that case the result is v[i].
            double dvdu = v[j] - v[i];
            double dudu = u[j] - u[i];
            double dvddx;
            if (dudu != 0)
            {
                dvddx = dvdu / dudu;
            }
            else
            {
                dvddx = 0;
            }
            qq = v[i] + (x - u[i]) * dvddx;
            return qq;
        }

        /// <summary>
        /// Clamps x to the table ends and otherwise interpolates linearly between the bracketing
        /// pair found by bisection. For example, with u = {0, 10, 20}, v = {0, 100, 400} and x =
        /// 15, the bracket is (1, 2). The slope is 300 / 10 = 30, so the result is 100 + 5 * 30 =
        /// 250.
        /// </summary>
        internal static double InterpolateTable(int n, double[] u, double[] v, double x)
        {
            double qq;
            int m, j;

            if (x <= u[0])
            {
                qq = v[0];
                return qq;
            }
            else if (x >= u[n - 1])
            {
                qq = v[n - 1];
                return qq;
            }

            m = n - 1;
            j = m;
            int i = 0;

            do
            {
                int temp = ((i + j) / 2);
                if (x < u[temp])
                {
                    j = temp;
                }
                else
                {
                    i = temp;
                }
            } while ((i + 1) < j);

            // Equal neighbouring u values give a slope of 0, so the result is v[i] rather than a
            // division by zero.
            double dvdu = v[j] - v[i];
            double dudu = u[j] - u[i];
            double dvddx;
            if (dudu != 0)
            {
                dvddx = dvdu / dudu;
            }
            else
            {
                dvddx = 0;
            }
            qq = v[i] + (x - u[i]) * dvddx;
            return qq;
        }

        /// <summary>
        /// Does the same as the array overload, with n taken from u.Count. v must have at least as
        /// many entries as u.
        /// </summary>
        internal static double InterpolateTable(List<double> u, List<double> v, double x)
        {
            double qq;
            int m, j;
            int n = u.Count;

            if (x <= u[0])
            {
                qq = v[0];
                return qq;
            }
            else if (x >= u[n - 1])
            {
                qq = v[n - 1];
                return qq;
            }

            m = n - 1;
            j = m;
            int i = 0;

            do
            {
                int temp = ((i + j) / 2);
                if (x < u[temp])
                {
                    j = temp;
                }
                else
                {
                    i = temp;
                }
            } while ((i + 1) < j);

            double dvdu = v[j] - v[i];
            double dudu = u[j] - u[i];
            double dvddx;
            if (dudu != 0)
            {
                dvddx = dvdu / dudu;
            }
            else
            {
                dvddx = 0;
            }
            qq = v[i] + (x - u[i]) * dvddx;
            return qq;
        }
        
        /// <summary>
        /// Interpolates linearly inside the table and extrapolates linearly outside it, extending
        /// the first or last segment. For example, with u = {0, 10}, v = {0, 100}, x = -5 gives 0 -
        /// 10 * 5 = -50, and x = 12 gives 100 + 10 * 2 = 120. Here n is the index of the last
        /// entry, not the count.
        /// </summary>
        [Obsolete("Sizes are obsolete and result from FORTRAN style arrays. please use Lists instead because they have a builtin size.")]
        internal static double Interpolate1(int nsize, double[] u, double[] v, double x)
        {
            double dudx, dvdx, j;
            int i;

            int n = nsize - 1;
            // Below or at u[0], the line through the first two points is extended. A flat segment
            // (equal u values) gives v[0].
            if (x <= u[0])
            {
                dudx = u[1] - u[0];
                dvdx = v[1] - v[0];
                if (dudx != 0)
                {
                    j = dvdx / dudx;
                }
                else
                {
                    j = 0;
                }
                return v[0] - j * (u[0] - x);
            } 
            else if (x >= u[n]) 
            {  
                dudx = u[n] - u[n-1];
                dvdx = v[n] - v[n-1];
                if (dudx != 0)
                {
                    j = dvdx / dudx;
                }
                else
                {
                    j = 0;
                }
                return v[n] + j * (x - u[n]);
            }
  
            // A linear scan finds the first u[i] above x. Since u[0] < x < u[n] here, i ends
            // between 1 and n, so u[i-1] is a valid index.
            i = 0;
            for ( ; i <= n; i++ ){
                if (u[i] > x) {
                    break;
                }
            }

            // This interpolates between entries i-1 and i. With repeated u values the slope is 0,
            // and the result is v[i-1].
            dudx = u[i] - u[i-1];
            dvdx = v[i] - v[i-1];
            if (dudx != 0)
            {
                j = dvdx / dudx;
            }
            else
            {
                j = 0;
            }

            return j * (x - u[i - 1]) + v[i - 1];
        }

        /// <summary>
        /// Does the same as the array form, with the last index taken as u.Count - 1. u needs at
        /// least two entries, because both extrapolation branches read u[1] or u[n-1].
        /// </summary>
        internal static double Interpolate1(List<double> u, List<double> v, double x)
        {
            double dudx, dvdx, j;
            int i;

            int n = u.Count - 1;
            if (x <= u[0])
            {
                dudx = u[1] - u[0];
                dvdx = v[1] - v[0];
                if (dudx != 0)
                {
                    j = dvdx / dudx;
                }
                else
                {
                    j = 0;
                }
                return v[0] - j * (u[0] - x);
            }
            else if (x >= u[n])
            {
                dudx = u[n] - u[n - 1];
                dvdx = v[n] - v[n - 1];
                if (dudx != 0)
                {
                    j = dvdx / dudx;
                }
                else
                {
                    j = 0;
                }
                return v[n] + j * (x - u[n]);
            }

            i = 0;
            for (; i <= n; i++)
            {
                if (u[i] > x)
                {
                    break;
                }
            }

            dudx = u[i] - u[i - 1];
            dvdx = v[i] - v[i - 1];
            if (dudx != 0)
            {
                j = dvdx / dudx;
            }
            else
            {
                j = 0;
            }

            return j * (x - u[i - 1]) + v[i - 1];
        }

        /// <summary>
        /// Bubble-sorts the first n entries of a ascending, in place. Only a strictly greater
        /// neighbour is swapped, so equal values keep their order.
        /// </summary>
        [Obsolete("Sizes are obsolete and result from FORTRAN style arrays. please use Lists instead because they have a builtin size.")]
        internal static void Sort1(int n, double[] a)
        {
            /* Local variables */
            double temp;

            // After pass i, the largest i+1 values are in their final places at the end, so each
            // inner pass stops one entry sooner.
            for (int i = 0; i < (n - 1); ++i)
            {
                for (int k = 0; k < (n - 1 - i);++k )
                {
                    if (a[k] > a[k + 1])
                    {
                        temp = a[k + 1];
                        a[k + 1] = a[k];
                        a[k] = temp;
                    }
                }
            }


            return;
        } /* sort1_ */

        /// <summary>
        /// Does the same in-place ascending bubble sort as the array form, over the whole list.
        /// </summary>
        internal static void Sort1(List<double> a)
        {
            /* Local variables */
            double temp;
            int n = a.Count;

            for (int i = 0; i < (n - 1); ++i)
            {
                for (int k = 0; k < (n - 1 - i); ++k)
                {
                    if (a[k] > a[k + 1])
                    {
                        temp = a[k + 1];
                        a[k + 1] = a[k];
                        a[k] = temp;
                    }
                }
            }


            return;
        } /* sort1_ */

        /// <summary>
        /// Sorts a ascending and makes the same swap in b each time. This keeps each (a[k], b[k])
        /// pair together, as the interpolation routines need for their u and v tables.
        /// </summary>
        internal static void Sort2(int n, double[] a, double[] b)
        {
            /* Local variables */
            double temp;


            for (int i = 0; i < (n - 1); ++i)
            {
                for (int k = 0; k < (n - 1 - i); k++)
                {
                    if (a[k] > a[k + 1])
                    {
                        temp = a[k + 1];
                        a[k + 1] = a[k];
                        a[k] = temp;
                        temp = b[k + 1];
                        b[k + 1] = b[k];
                        b[k] = temp;
                    }
                }
            }

            return;
        } /* sort2_ */

        /// <summary>
        /// Does the same paired sort as the array form over whole lists. b must be at least as long
        /// as a.
        /// </summary>
        internal static void Sort2(List<double> a, List<double> b)
        {
            /* Local variables */
            double temp;
            int n = a.Count;


            for (int i = 0; i < (n - 1); ++i)
            {
                for (int k = 0; k < (n - 1 - i); k++)
                {
                    if (a[k] > a[k + 1])
                    {
                        temp = a[k + 1];
                        a[k + 1] = a[k];
                        a[k] = temp;
                        temp = b[k + 1];
                        b[k + 1] = b[k];
                        b[k] = temp;
                    }
                }
            }

            return;
        }

        /// <summary>
        /// Applies the composite Simpson rule with n strips over [a, b]. The 1-4-2-...-4-1 weights
        /// are gathered as f(a) + 4f(a+h) + f(b) plus 2f(x) + 4f(x+h) for each even interior x.
        /// </summary>
        internal static double SimpsonsRule(Func<double, double> f, double a, double b, int n)
        {
            double rec_n = n;

            double s = 0;
            // Simpson's rule needs an even number of strips, so an odd n such as 5 is raised to 6
            // before the strip width is computed.
            if ((n / 2) * 2 != n)
            {
                n++;
                rec_n = n;
            }

            double x;
            // h is the strip width. For example, with a = 0, b = 1 and n = 4, h = 0.25, and the
            // loop runs once with x = 0.5.
            double h = (b - a) / rec_n;
            for (int i = 2; i <= (n - 2); i += 2)
            {
                x = a + i * h;
                s += 2 * f(x) + 4 * f(x + h);
            }

            // For n = 2 the loop body never runs, and this reduces to the single-panel rule (f(a)
            // + 4f(a+h) + f(b)) * h / 3.
            return ((s + f(a) + f(b) + 4 * f(a + h)) * h / 3.0);

        }

        /// <summary>
        /// Takes x in radians, as Math.Sin does. Its signature lets it be passed to SimpsonsRule as
        /// the integrand.
        /// </summary>
        internal static double Sine(double x)
        {
            return Math.Sin(x);
        }
        /// <summary>
        /// Estimates the 20 year average pavement temperature from the design air temperature.
        /// </summary>
        /// <param name="engDesignAirTemperature"></param>
        /// <returns></returns>
        public static double engDesignPavementTemperatureFromDesignAirTemperature(double engDesignAirTemperature)
        {
            // From regression on data:
            // Air_Pave_AC_Surface_Coldest.csv, Mean 20 yrs (20 rows)
            // Date:10-3-2007
            return 1.119140 * engDesignAirTemperature + 2.920540;
        }
    } //class Utilities


    /// <summary>
    /// Contructs a set of static structures from which compaction costs are looked up.
    /// </summary>
    class CompactionTables
    {
        /// <summary>
        /// Every table is static and set by its field initializer, so an instance adds nothing. The
        /// constructor does no work.
        /// </summary>
        public CompactionTables()
        {
        }
        #region tables
        /// <summary>
        /// Has shape [2, 6, 4, 4]: two outer blocks, each with six rows of four groups holding four
        /// values.
        /// </summary>
        public static double[, , ,] AirForce = {{
			{{34, 32, 28, 16}	, {27, 25, 22, 12.5d}	, {20, 19, 16, 9.5d}	, {13, 12, 10, 4 }},
			{{62, 60, 50, 33}	, {46, 45, 36, 24 }		, {31, 30, 24, 16 }		, {17, 16, 13, 9 }},
			{{69, 68, 57, 36}	, {53, 52, 41, 27 }		, {34, 34, 28, 19 }		, {21, 20, 17, 11 }},
			{{68, 66, 55, 35}	, {51, 49, 40, 26 }		, {35, 33, 26, 17 }		, {21, 19, 15, 10 }},
			{{42, 42, 42, 21}	, {31, 31, 31, 16 }		, {22, 22, 22, 12 }		, {12, 12, 12, 6 }},
			{{14, 13, 11, 8}	, {11, 10, 9, 6 }		, {8, 7, 6, 4 }			, {4, 4, 3, 3 }}},

			{{{64d, 60d, 52d, 27d}	, {50d, 44d, 37d, 21d}	, {33d, 31d, 26d, 15d}	, {20d, 19d, 16d, 10d}},
			{{109d, 106d, 91d, 65d}	, {85d, 82d, 70d, 48d}	, {58d, 56d, 47d, 31d}	, {31d, 30d, 24d, 16d}},
			{{149d, 145d, 105d, 73d}, {95d, 94d, 79d, 55d}	, {65d, 64d, 55d, 34d}	, {35d, 34d, 28d, 19d}},
			{{123d, 119d, 102d, 70d}, {96d, 93d, 78d, 52d}	, {65d, 62d, 51d, 33d}	, {35d, 33d, 26d, 17d}},
			{{79d, 79d, 79d, 39d}	, {59d, 59d, 59d, 29d}	, {39d, 39d, 39d, 39d}	, {22d, 22d, 22d, 11d}},
			{{24d, 23d, 20d, 11d}	, {19d, 18d, 15d, 9d}	, {14d, 13d, 11d, 6d}	, {8d, 7d, 6d, 3d}}}};
		/// <summary>
		/// Has shape [2, 11, 4, 3]: two outer blocks, each with eleven rows of four groups holding
		/// three values.
		/// </summary>
		public static double[,,,] Army = {{
              {{14, 14, 14}		, {11, 11, 11}			, {8, 8, 8}				, {5, 5, 5}},
              {{13, 13, 13}		, {10, 10, 10}			, {7d, 7d, 7d}			, {5, 5, 5}},
              {{24, 24, 24}		, {19, 19, 19}			, {13, 13, 13}			, {7d, 7d, 7d}},
              {{22, 22, 22}		, {17, 17, 17}			, {12, 12, 12}			, {7d, 7d, 7d}},
              {{25, 25, 25}		, {20, 20, 20}			, {14, 14, 14}			, {8, 8, 8}},
              {{23, 23, 23}		, {18, 18, 18}			, {12, 12, 12}			, {7d, 7d, 7d}},
              {{17, 16, 13}		, {13, 12, 10}			, {10, 9, 7d}			, {6d, 5, 4}},
              {{40, 38, 32}		, {30, 28, 24}			, {21, 20, 16}			, {11, 11, 8}},
              {{57, 55, 46}		, {43, 41, 33}			, {29, 27, 22}			, {16, 16, 12}},
              {{59, 57, 47}		, {44, 42, 34}			, {29, 28, 23}			, {17, 16, 13}},
              {{20, 20, 20}		, {16, 16, 16}			, {11, 11, 11}			, {6d, 6d, 6d}}},    
    
			{{{25d, 25d, 25d}	, {19d, 19d, 19d}		, {14d, 14d, 14d}		, {9d, 9d, 9d}},
			{{22d, 22d, 22d}	, {17d, 17d, 17d}		, {13d, 13d, 13d}		, {8d, 8d, 8d}},
			{{41d, 41d, 41d}	, {32d, 32d, 32d}		, {23d, 23d, 23d}		, {13d, 13d, 13d}},
			{{38d, 38d, 38d}	, {29d, 29d, 29d}		, {21d, 21d, 21d}		, {12d, 12d, 12d}},
			{{44d, 44d, 44d}	, {35d, 35d, 35d}		, {25d, 25d, 25d}		, {14d, 14d, 14d}},
			{{40d, 40d, 40d}	, {31d, 31d, 31d}		, {22d, 22d, 22d}		, {12d, 12d, 12d}},
			{{27d, 26d, 23d}	, {21d, 20d, 18d}		, {15d, 15d, 13d}		, {9d, 9d, 7d}},
			{{76d, 72d, 61d}	, {57d, 54d, 45d}		, {38d, 36d, 30d}		, {21d, 20d, 16d}},
			{{104d, 100d, 85d}	, {79d, 77d, 65d}		, {54d, 52d, 43d}		, {29d, 28d, 22d}},
			{{106d, 103d, 87d}	, {81d, 79d, 66d}		, {56d, 54d, 44d}		, {30d, 28d, 23d}},
			{{30d, 30d, 30d}	, {27d, 27d, 27d}		, {19d, 19d, 19d}		, {11d, 11d, 11d}}}
		};
		/// <summary>
		/// Has shape [2, 5, 4, 3]: two outer blocks, each with five rows of four groups holding
		/// three values.
		/// </summary>
		public static double[,,,] Navy = {{
              {{39, 37, 14}		, {31, 29, 11}			, {23, 22, 8}			, {15, 14, 5}},
              {{45, 43, 18}		, {35, 34, 14}			, {25, 24, 10}			, {15, 14, 6}},
              {{41, 39, 18}		, {35, 34, 14}			, {25, 24, 10}			, {12, 11, 5}},
              {{57, 54, 26}		, {42, 40, 19}			, {28, 27, 13}			, {16, 15, 10}},
              {{57, 56, 32}		, {39, 38, 23}			, {25, 24, 15}			, {14, 13, 9}}},    
    
			{{{65, 62, 23}		, {51, 49, 18}			, {37, 35, 13}			, {23, 22, 8}},
			{{78, 75, 34}		, {61, 58, 25}			, {43, 41, 17}			, {25, 24, 10}},
			{{79, 75, 34}		, {59, 56, 26}			, {39, 37, 18}			, {22, 21, 10}},
			{{102, 98, 69}		, {79, 76, 38}			, {54, 52, 24}			, {28, 27, 17}},
			{{125, 124, 74}		, {88, 87, 51}			, {53, 52, 30}			, {25, 24, 15}}}
		};
		/// <summary>
		/// Each of these two-dimensional tables has two rows. Shoulders has four columns, and the
		/// helipad tables have five each.
		/// </summary>
		public static double[,] Shoulders = {{17d, 14d, 10, 6d}
													  , {29d, 23d, 16d, 10d}};
		public static double[,] AggregateSurfaceHelipads = {{4d, 6d, 8d, 10d, 12d}
															, {6d, 10d, 13d, 16d, 19d}};
		public static double[,] Helipads = {{12, 10, 8, 6, 4}
											, {16d, 16d, 13, 10, 6}};
		/// <summary>
		/// Has shape [2, 10, 5]: two blocks, each with ten rows of five values. Within each row,
		/// the values rise from left to right.
		/// </summary>
		public static double[,,] Roads = {{{3d, 7d, 10, 14d, 17d}
												   , {4d, 8d, 12, 16d, 20d}
												   , {4d, 9d, 14d, 18d, 23d}
												   , {5d, 11d, 16d, 21d, 26d}
												   , {6d, 12d, 18d, 23d, 28d}
												   , {7d, 14d, 19d, 25d, 31d}
												   , {7d, 15d, 21d, 28d, 34d}
												   , {8d, 16d, 23d, 30d, 37d}
												   , {9d, 18d, 25d, 32d, 40d}
												   , {10d, 20d, 28d, 35d, 43d}}
										, {{7d, 13d, 19d, 25d, 33d}
									      , {8d, 15d, 22d, 29d, 38d}
										  , {9d, 17d, 25d, 33d, 43d}
										  , {11d, 20d, 28d, 37d, 48d}
										  , {12d, 22d, 31d, 40d, 53d}
										  , {14d, 24d, 35d, 44d, 58d}
										  , {15d, 26d, 38d, 48d, 63d}
										  , {16d, 29d, 41d, 52d, 68d}
										  , {18d, 31d, 44d, 56d, 74d}
										  , {20d, 34d, 47d, 59d, 77d}}};
		/// <summary>
		/// Ten ascending limits, matching the ten rows in each block of Roads. The last entry is
		/// double.MaxValue, so a scan for the first limit at or above any finite value ends inside
		/// the array.
		/// </summary>
		public static double[] RoadsFlexESALMaximum = { 15500d
                                                , 67500d
                                                , 295e3
                                                , 1.3e6
                                                , 5.7e6
                                                , 25e6
                                                , 112e6
                                                , 500e6
                                                , 2.2e9
                                                , double.MaxValue};
		/// <summary>
		/// Ten ascending limits for the second road series, also ending in double.MaxValue, so
		/// every finite value falls at or below some entry.
		/// </summary>
		public static double[] RoadsRigidESALMaximum = { 1300  
                                                , 1500d
                                                , 34e3d
                                                , 343e3d
                                                , 2.1e6d
                                                , 9.2e6d
                                                , 37e6d
                                                , 105e6d
                                                , 290e6d
                                                , double.MaxValue};
        #endregion
    }    
}    
