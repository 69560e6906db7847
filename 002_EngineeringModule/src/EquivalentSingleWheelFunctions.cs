/*
 * Computes a multi-tire gear's factor relative to one tire by summing tabulated deflection factors
 * over all its tires. DeflectionFactor interpolates the shared defl_factor table at a normalized
 * radius and depth. ESWLFactor calls it at every point of a grid laid over the gear and at every
 * tire centre, keeps the largest sum, and scales that sum by one tire's peak and by the tire
 * count. Before building the grid, ESWLFactor calls CheckForGearSymmetry, which uses
 * FindGearCenterMass to find the gear centre and shifts the caller's coordinates in place so that
 * centre becomes the origin. Each routine has an array overload taking an explicit tire count and
 * a List overload that uses x.Count.
 */
using System;
using EngineeringModule.LayerModels;
using EngineeringModule.Traffic;
using System.Collections.Generic;

namespace EngineeringModule
{
	public static class EquivalentSingleWheelFunctions
	{
		/// <summary>
		/// Interpolates in two steps. Each table row between the indices TableReturnRange gives for
		/// r is interpolated along z_radii at depth z, giving one value per bracketing radius.
		/// Those points are then sorted by radius and interpolated at r. The result is clamped to 0
		/// through 1.5, so callers always get a non-negative factor.
		/// </summary>
		public static double DeflectionFactor(double r, double z)
		{
			// Documented in gBaseRoutine and bInter4Box

			double[] bxjl = new double[SharedDataValues.r_radii.Length];
			double[] x = new double[3];
			double[] y = new double[3];

			int ksnow = 0;
			int know = 1;

			Utilities.TableReturnRange(SharedDataValues.r_radii.Length, SharedDataValues.r_radii, r, ref ksnow, ref know);

			int k = 0;
			int j;
			// Rows ksnow through know are read, but only the first two collected points enter the
			// final interpolation.
			for (j = ksnow; j <= know; j++)
			{
				int jj;
				for (jj = 0; jj < SharedDataValues.r_radii.Length; jj++)
					bxjl[jj] = (double)SharedDataValues.defl_factor[j, jj];

				y[k] = Utilities.InterpolateTable(SharedDataValues.r_radii.Length, SharedDataValues.z_radii, bxjl, z);
				x[k] = (double)SharedDataValues.r_radii[j];
				k += 1;
			}

			Utilities.Sort2(2, x, y);
			double result = Utilities.InterpolateTable(2, x, y, r);

			if (result < 0.0)
				result = 0.0;

			if (result > 1.5)
				result = 1.5;

			return result;
		}

		/// <summary>
		/// For each tire i, the neighbours within cutoff are averaged by offset, including i itself
		/// at distance 0. Because a[i] cancels between numerator and denominator, xm, ym becomes
		/// the plain centroid of that neighbourhood. The tire with the largest a[i] times neighbour
		/// count wins. Example: tires at (0,0) and (10,0) with cutoff 1.0E+30 give xm = 0 + 10a/2a
		/// = 5. idx is then the tire nearest that centre. If no asum exceeds zero, xm and ym keep
		/// the values passed in.
		/// </summary>
		internal static void FindGearCenterMass(int ntires, double[] x, double[] y, double[] a, double cutoff, ref double xm, ref double ym, ref int idx)
		{
			// Documentated in J2_Tires

			double aSum = 0.0;
			for (int i = 0; i < ntires; i++)
			{
				double asum = 0.0;
				double axsum = 0.0;
				double aysum = 0.0;
				for (int j = 0; j < ntires; j++)
				{
					double xd = x[j] - x[i];
					double yd = y[j] - y[i];
					double distance = Math.Sqrt(xd * xd + yd * yd);
					if (distance <= cutoff)
					{
						asum += a[i];
						axsum += a[i] * xd;
						aysum += a[i] * yd;
					}
				}
				// The strict comparison keeps the first tire when two tie.
				if (asum > aSum)
				{
					aSum = asum;
					xm = x[i] + axsum / asum;
					ym = y[i] + aysum / asum;
				}
			}
			idx = 0;
			double min_dist = 1.0E+30;
			for (int i = 0; i < ntires; i++)
			{
				double xd = x[i] - xm;
				double yd = y[i] - ym;
				double distance = Math.Sqrt(xd * xd + yd * yd);
				if (distance < min_dist)
				{
					idx = i;
					min_dist = distance;
				}
			}
		}

		/// <summary>
		/// Same algorithm as the array overload, with ntires taken from x.Count; y and a must be at
		/// least that long.
		/// </summary>
		internal static void FindGearCenterMass(List<double> x, List<double> y, List<double> a, double cutoff, ref double xm, ref double ym, ref int idx)
		{
			// Documentated in J2_Tires

			int ntires = x.Count;
			double aSum = 0.0;
			for (int i = 0; i < ntires; i++)
			{
				double asum = 0.0;
				double axsum = 0.0;
				double aysum = 0.0;
				for (int j = 0; j < ntires; j++)
				{
					double xd = x[j] - x[i];
					double yd = y[j] - y[i];
					double distance = Math.Sqrt(xd * xd + yd * yd);
					if (distance <= cutoff)
					{
						asum += a[i];
						axsum += a[i] * xd;
						aysum += a[i] * yd;
					}
				}
				if (asum > aSum)
				{
					aSum = asum;
					xm = x[i] + axsum / asum;
					ym = y[i] + aysum / asum;
				}
			}
			idx = 0;
			double min_dist = 1.0E+30;
			for (int i = 0; i < ntires; i++)
			{
				double xd = x[i] - xm;
				double yd = y[i] - ym;
				double distance = Math.Sqrt(xd * xd + yd * yd);
				if (distance < min_dist)
				{
					idx = i;
					min_dist = distance;
				}
			}
		}

		/// <summary>
		/// Flags mirror symmetry of the gear about its centre. iysym is set when some tire at or
		/// left of centre has a partner at or right of centre whose x mirrors it within 0.1; ixsym
		/// is set the same way for y. One such pair is enough, and a tire exactly on the centre
		/// line pairs with itself. A single tire counts as symmetric both ways and returns before
		/// any shift.
		/// </summary>
		internal static void CheckForGearSymmetry(int ntires, double[] x, double[] y, double[] tl, ref int ixsym, ref int iysym)
		{
			// Documentated in J2_Tires

			double dX = x[0];
			double dY = y[0];
			double dBigNubmer = 1.0E+30;
			ixsym = 0;
			iysym = 0;
			int idx = 0;
			if (ntires == 1)
			{
				ixsym = 1;
				iysym = 1;
				return;
			}
			// The huge cutoff makes every tire a neighbour of every other, so dX, dY becomes the
			// unweighted centroid of all tires.
			FindGearCenterMass(ntires, x, y, tl, dBigNubmer, ref dX, ref dY, ref idx);
			// The caller's arrays are shifted in place. ESWLFactor relies on this and moves its
			// grid origin by the change in x[0] and y[0].
			for (int i = 0; i < ntires; i++)
			{
				x[i] -= dX;
				y[i] -= dY;
			}

			for (int n = 0; n < ntires; n++)
			{
				if (x[n] <= 0.0)
				{
					for (int i = 0; i < ntires; i++)
					{
						if (x[i] >= 0.0 && Math.Abs(x[n] + x[i]) < 0.1)
						{
							iysym = 1;
							break;
						}
					}
				}
				if (y[n] <= 0.0)
				{
					for (int j = 0; j < ntires; j++)
					{
						if (y[j] >= 0.0 && Math.Abs(y[n] + y[j]) < 0.1)
						{
							ixsym = 1;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// List version of the check. It shifts the list elements in place the same way, and an
		/// empty list throws at x[0].
		/// </summary>
		internal static void CheckForGearSymmetry(List<double> x, List<double> y, List<double> tl, ref int ixsym, ref int iysym)
		{
			// Documentated in J2_Tires

			int ntires = x.Count;
			double dX = x[0];
			double dY = y[0];
			double dBigNubmer = 1.0E+30;
			ixsym = 0;
			iysym = 0;
			int idx = 0;
			if (ntires == 1)
			{
				ixsym = 1;
				iysym = 1;
				return;
			}
			FindGearCenterMass(x, y, tl, dBigNubmer, ref dX, ref dY, ref idx);
			for (int i = 0; i < ntires; i++)
			{
				x[i] -= dX;
				y[i] -= dY;
			}

			for (int n = 0; n < ntires; n++)
			{
				if (x[n] <= 0.0)
				{
					for (int i = 0; i < ntires; i++)
					{
						if (x[i] >= 0.0 && Math.Abs(x[n] + x[i]) < 0.1)
						{
							iysym = 1;
							break;
						}
					}
				}
				if (y[n] <= 0.0)
				{
					for (int j = 0; j < ntires; j++)
					{
						if (y[j] >= 0.0 && Math.Abs(y[n] + y[j]) < 0.1)
						{
							ixsym = 1;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// In effect returns dfmax / wo / ntires. Every tire carries the same load press·π·radius²,
		/// so eload·press/wo2 reduces to 1/ntires. Here dfmax is the largest summed deflection
		/// factor found over the grid and the tire centres, and wo is one tire's peak. Example: 2
		/// tires with dfmax/wo = 1.2 give 0.6. A single tire returns 1.0 at once. Otherwise the
		/// result is clamped to 1.0E-20 through 1, and x and y are left shifted to the gear centre.
		/// </summary>
		internal static double ESWLFactor(double thickness, int ntires, double[] x, double[] y, double press, double radius)
		{
			// Return value goes here names have been changed to avoid ByRef parameters and prevent miscompilation that someday may include this code.
			// Documentated in ettH_Fatique

			double working_esfl;

			// double precision required
			double pai = 3.141592653589793;
			if (ntires == 1)
			{
				working_esfl = 1.0;
				return working_esfl; // Project_FindESWLFactor
			}

			double ext_thick = thickness;
			// A zero or negative thickness is replaced by a tiny depth so the normalized depth
			// stays positive.
			if (ext_thick <= 0.0)
				ext_thick = 0.000001;

			// The grid step is a quarter of the tire radius in both directions.
			double dx = radius / 4.0;
			double dy = radius / 4.0;
			double east = ext_thick;

			double amin = 1.0E+30;
			double ymin = 1.0E+30;
			double xmax = double.MinValue;
			double ymax = double.MinValue;
			double[] load = new double[ntires];
			double eload = pai * radius * radius;

			for (int i = 0; i < ntires; i++)
			{
				load[i] = press * eload;
				if (x[i] < amin)
					amin = x[i];
				if (y[i] < ymin)
					ymin = y[i];
				if (x[i] > xmax)
					xmax = x[i];
				if (y[i] > ymax)
					ymax = y[i];
			}
			double xx = amin;
			double yy = ymin;

			int ixsym = 0;
			int iysym = 0;
			// x[0] and y[0] are recorded before CheckForGearSymmetry shifts the coordinates, so
			// their change moves the grid's start corner by the same amount.
			double x0 = x[0];
			double y0 = y[0];
			CheckForGearSymmetry(ntires, x, y, load, ref ixsym, ref iysym);
			xx += x[0] - x0;
			yy += y[0] - y0;

			double nx;
			// With mirror symmetry only half the span is scanned, from the low edge to the centre.
			if (iysym == 1)
				nx = (xmax - amin) / 2.0 / dx;
			else
				nx = (xmax - amin) / dx;

			double ny;
			if (ixsym == 1)
				ny = (ymax - ymin) / 2.0 / dy;
			else
				ny = (ymax - ymin) / dy;
			int jx;
			// jx counts grid points: nx+1 when the span is an exact multiple of dx, otherwise
			// floor(nx)+2 so the last point passes the far edge. Example: span 10 with radius 8
			// gives dx 2, nx 5 and six points 0 to 10; span 11 gives nx 5.5 and seven points up to
			// 12.
			if (nx == (int)nx)
				jx = (int)(nx + 1.0);
			else
				jx = (int)(nx + 2.0);

			int jy;
			if (ny == (int)ny)
				jy = (int)(ny + 1.0);
			else
				jy = (int)(ny + 2.0);

			// Depth is divided by radius, matching the radius-normalized distance passed to
			// DeflectionFactor.
			east = east / radius;
			double dfmax = -1.0E+30;
			double y_local = yy;
			for (int J = 0; J < jy; J++)
			{
				double x_local = xx;
				for (int k = 0; k < jx; k++)
				{
					double sum = 0.0;
					for (int i = 0; i < ntires; i++)
					{
						double xr = x[i] - x_local;
						double yr = y[i] - y_local;
						// A zero offset is nudged to 0.001, so a grid point on a tire centre still
						// gives a non-zero distance.
						if (xr == 0.0)
							xr = 0.001;
						if (yr == 0.0)
							yr = 0.001;

						double fact = DeflectionFactor(Math.Sqrt(xr * xr + yr * yr) / radius, east);
						sum += fact;
					}
					if (sum > dfmax)
						dfmax = sum;
					x_local += dx;
				}
				y_local += dy;
			}

			// Tire centres are tested too, since the grid may not pass exactly through them. Here
			// dfmax is updated on partial sums; because each factor is clamped to at least zero, a
			// partial sum never exceeds the full one.
			for (int jt = 0; jt < ntires; jt++)
			{
				double X = x[jt];
				double Y = y[jt];
				double sum = 0.0;
				for (int i = 0; i < ntires; i++)
				{
					double xr = x[i] - X;
					double yr = y[i] - Y;
					if (xr == 0.0)
						xr = 0.001;
					if (yr == 0.0)
						yr = 0.001;

					double fact = DeflectionFactor(Math.Sqrt(xr * xr + yr * yr) / radius, east);
					sum += fact;
					if (sum > dfmax)
						dfmax = sum;
				}
			}

			// wo is 1.5 divided by sqrt(1 + depth²), the single-tire peak used to scale dfmax.
			double wo = 1.5 / Math.Sqrt(1.0 + east * east);
			double wo2 = 0.0;
			for (int I = 0; I < ntires; I++)
				wo2 += press * pai * (radius * radius);
			double tempfactor = eload * press * (dfmax / wo) / wo2;
			working_esfl = tempfactor;
			if (working_esfl <= 0.0)
				working_esfl = 1.0E-20;
			if (working_esfl > 1.0)
				working_esfl = 1.0;

			return working_esfl; // Project_FindESWLFactor
		}

		/// <summary>
		/// List overload with the same algorithm and result. ntires comes from x.Count, and the
		/// lists are shifted in place through CheckForGearSymmetry.
		/// </summary>
		internal static double ESWLFactor(double thickness, List<double> x, List<double> y, double press, double radius)
		{
			var ntires = x.Count;

			// Return value goes here names have been changed to avoid ByRef parameters and prevent miscompilation that someday may include this code.
			// Documentated in ettH_Fatique
			double working_esfl;
			// double precision required
			double pai = 3.141592653589793;
			if (ntires == 1)
			{
				working_esfl = 1.0;
				return working_esfl; // Project_FindESWLFactor
			}

			double ext_thick = thickness;
			if (ext_thick <= 0.0)
				ext_thick = 0.000001;

			double dx = radius / 4.0;
			double dy = radius / 4.0;
			double east = ext_thick;

			double amin = 1.0E+30;
			double ymin = 1.0E+30;
			double xmax = -1.0E+30;
			double ymax = -1.0E+30;
			var load = new List<double>(ntires);
			double eload = pai * radius * radius;

			for (int i = 0; i < ntires; i++)
			{
				load.Add(press * eload);
				if (x[i] < amin)
					amin = x[i];
				if (y[i] < ymin)
					ymin = y[i];
				if (x[i] > xmax)
					xmax = x[i];
				if (y[i] > ymax)
					ymax = y[i];
			}
			double xx = amin;
			double yy = ymin;

			int ixsym = 0;
			int iysym = 0;
			double x0 = x[0];
			double y0 = y[0];
			CheckForGearSymmetry(x, y, load, ref ixsym, ref iysym);
			xx += x[0] - x0;
			yy += y[0] - y0;

			double nx;
			if (iysym == 1)
				nx = (xmax - amin) / 2.0 / dx;
			else
				nx = (xmax - amin) / dx;

			double ny;
			if (ixsym == 1)
				ny = (ymax - ymin) / 2.0 / dy;
			else
				ny = (ymax - ymin) / dy;
			int jx;
			if (nx == (int)nx)
				jx = (int)(nx + 1.0);
			else
				jx = (int)(nx + 2.0);

			int jy;
			if (ny == (int)ny)
				jy = (int)(ny + 1.0);
			else
				jy = (int)(ny + 2.0);

			east = east / radius;
			double dfmax = -1.0E+30;
			double y_local = yy;
			for (int J = 0; J < jy; J++)
			{
				double x_local = xx;
				for (int k = 0; k < jx; k++)
				{
					double sum = 0.0;
					for (int i = 0; i < ntires; i++)
					{
						double xr = x[i] - x_local;
						double yr = y[i] - y_local;
						if (xr == 0.0)
							xr = 0.001;
						if (yr == 0.0)
							yr = 0.001;

						double fact = DeflectionFactor(Math.Sqrt(xr * xr + yr * yr) / radius, east);
						sum += fact;
					}
					if (sum > dfmax)
						dfmax = sum;
					x_local += dx;
				}
				y_local += dy;
			}

			for (int jt = 0; jt < ntires; jt++)
			{
				double X = x[jt];
				double Y = y[jt];
				double sum = 0.0;
				for (int i = 0; i < ntires; i++)
				{
					double xr = x[i] - X;
					double yr = y[i] - Y;
					if (xr == 0.0)
						xr = 0.001;
					if (yr == 0.0)
						yr = 0.001;

					double fact = DeflectionFactor(Math.Sqrt(xr * xr + yr * yr) / radius, east);
					sum += fact;
					if (sum > dfmax)
						dfmax = sum;
				}
			}

			double wo = 1.5 / Math.Sqrt(1.0 + east * east);
			double wo2 = 0.0;
			for (int I = 0; I < ntires; I++)
				wo2 += press * pai * (radius * radius);
			double tempfactor = eload * press * (dfmax / wo) / wo2;
			working_esfl = tempfactor;
			if (working_esfl <= 0.0)
				working_esfl = 1.0E-20;
			if (working_esfl > 1.0)
				working_esfl = 1.0;

			return working_esfl; // Project_FindESWLFactor
		}
	}
}
