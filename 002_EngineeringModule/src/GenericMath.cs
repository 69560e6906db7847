/*
 * Holds small in-place numeric helpers: bubble sorts and a piecewise-linear table lookup whose x
 * table u must be ascending.
 */
using System;
namespace EngineeringModule
{
	public static class GenericMath
	{
		internal static void Sort1(int array_size, Double[] a)
		{
			for (int j = 0; j < array_size - 1; j++)
			{
				for (int i = 0; i < array_size - 1 - j; i++)
				{
					if (a[i] > a[i + 1])
					{
						Double dd = a[i + 1];
						a[i + 1] = a[i];
						a[i] = dd;

					}
				}
			}
		}
		/// <summary>
		/// Bubble-sorts the first array_size entries of a ascending and applies the same swaps to
		/// b, keeping each (a, b) pair together; equal keys are never swapped.
		/// </summary>
		internal static void Sort2(int array_size, Double[] a, Double[] b)
		{
			for (int j = 0; j < array_size - 1; j++)
			{
				for (int i = 0; i < array_size - 1 - j; i++)
				{
					if (a[i] > a[i + 1])
					{
						Double dd = a[i + 1];
						a[i + 1] = a[i];
						a[i] = dd;
						dd = b[i + 1];
						b[i + 1] = b[i];
						b[i] = dd;
					}
				}
			}
		}
		/// <summary>
		/// Outside [u[0], u[nsize-1]] the result is clamped to the end value, or, when extrapolate
		/// is set, continued along the end segment's slope; extrapolating needs nsize of at least
		/// 2.
		/// </summary>
		internal static Double Interpolate1(int nsize, Double[] u, Double[] v, Double x, Boolean extrapolate)
		{
			Double xmin, xmax;
			Double slope;
			Double yvalue;
			Double deltax, deltay;
			int i;

			xmin = u[0];
			xmax = u[nsize - 1];

			if (x <= xmin)
			{
				if (extrapolate)
				{
					deltax = u[1] - u[0];
					deltay = v[1] - v[0];
					if (deltax != 0)
					{
						slope = deltay / deltax;
					}
					else
					{
						slope = 0;
					}
					yvalue = v[0] - slope * (xmin - x);
				}
				else
				{
					yvalue = v[0];
				}
			}
			else if (x >= xmax)
			{
				if (extrapolate)
				{
					deltax = u[nsize - 1] - u[nsize - 2];
					deltay = v[nsize - 1] - v[nsize - 2];
					if (deltax != 0)
					{
						slope = deltay / deltax;
					}
					else
					{
						slope = 0;
					}
					yvalue = v[nsize - 1] + slope * (x - xmax);
				}
				else
				{
					yvalue = v[nsize - 1];
				}
			}
			else
			{
				i = 1;
				// The scan stops at the first u[i] greater than x, capped at nsize-1. For example,
				// u={0,10,20}, v={0,5,15}, x=12 gives i=2, slope 1 and result 7. A zero-width
				// segment gives slope 0 and returns v[i-1].
				for (; i < nsize - 1; i++)
				{
					if (u[i] > x) break;
				}
				//	interpolate between point i-1 and i
				deltax = u[i] - u[i - 1];
				deltay = v[i] - v[i - 1];
				if (deltax != 0)
				{
					slope = deltay / deltax;
				}
				else
				{
					slope = 0;
				}
				yvalue = slope * (x - u[i - 1]) + v[i - 1];
			}
			return yvalue;
		}
	}
}
