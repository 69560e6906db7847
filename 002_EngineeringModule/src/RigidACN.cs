/*
 * Finds the rigid-pavement ACN of a vehicle. CalculateRigidACN searches for the slab thickness at
 * which the maximum interior flexural stress under the vehicle's flagged tires equals a fixed
 * limit, then converts that thickness and the subgrade category to an ACN. Each stress comes from
 * a gear routine that puts each tire in turn at the calculation point at the origin and, if
 * enabled, searches gear offsets around the critical tire. The gear routines split every tire
 * footprint into cells and sum point-load moments from Kelvin-function or interpolated
 * SharedDataValues tables. Static settings shared by every call choose the foundation model, the
 * footprint dimensions, the cutoff distance and whether offsets are searched.
 */
namespace EngineeringModule
{
	using System;
    using System.Resources;
	using EngineeringModule.Traffic;


	/// <summary>
	/// Every member is static, so a setting changed by one caller applies to all later calculations
	/// in the process.
	/// </summary>
	public class RigidACN
	{

		/// <summary>
		/// Default value 8.0.
		/// </summary>
		private static double _RRSCutoffDistance = 8.0;
		/// <summary>
		/// Cells farther from the calculation point than this many stiffness radii d are skipped by
		/// both tire routines; with 8.0 and d = 36 in, cells beyond 288 in add nothing.
		/// </summary>
		public static double RRSCutoffDistance
		{
			get { return _RRSCutoffDistance; }
			set { _RRSCutoffDistance = value; }
		}
		/// <summary>
		/// When true and more than one tire is flagged, the gear routines search gear offsets after
		/// the tire-by-tire pass.
		/// </summary>
		private static bool _optimizeXY = true;
		public static bool OptimizeXY
		{
			get { return _optimizeXY; }
			set { _optimizeXY = value; }
		}
		/// <summary>
		/// Selects the elastic-solid branch (its own stiffness radius, a near-point radius of 0.1·d
		/// and 1/(4π) moment scaling) instead of the dense-liquid branch in the stress routines.
		/// </summary>
		private static bool _elasticSolidFoundation = false;
		public static bool ElasticSolidFoundation
		{
			get { return _elasticSolidFoundation; }
			set { _elasticSolidFoundation = value; }
		}
		/// <summary>
		/// When true, the footprint dimensions from the vehicle are replaced by ones derived only
		/// from each tire's load divided by its pressure.
		/// </summary>
		private static bool _icaoACN = true;
		public static bool ICAOACN
		{
			get { return _icaoACN; }
			set { _icaoACN = value; }
		}
		private static bool _useNewMaximumInteriorStressGear = true;
		public static bool UseNewMaximumInteriorStressGear
		{
			get { return _useNewMaximumInteriorStressGear; }
			set { _useNewMaximumInteriorStressGear = value; }
		}

		#region Newer ACN routines


		/// <summary>
		/// Calculates the Rigid ACN
		/// </summary>
		public static double CalculateRigidACN(
			EngineeringModule.Traffic.IAmAnEMVehicle MyVehicle, 
			double gw, double sk)
		{
			// Target stress; the thickness search stops once a computed stress is within smin (0.5
			// psi) of it. E and mu are the slab modulus and Poisson's ratio passed to every stress
			// evaluation.
			double tlim = 398.85;			// psi
			double E = 4e06;				// psi
			double mu = 0.15;
			double[] StressM = new double[2];
			double[] DM = new double[2];
			double[] x1 = new double[2];
			double[] y1 = new double[2];
			double STRESS, D;
			// l counts outer stress evaluations and also serves as the failure flag checked at the
			// end; ip counts bisection steps; lmax caps both.
			int lmax = 100, l, ip;
			double smin = 0.5;

			// Standard value for category sk, passed as the foundation parameter to every stress
			// evaluation below.
			double esub1 =
				SubgradeCategory.GetStandardSubgradeStrengthCategoryValue(
					EngineeringModule.LayerModels.PavementType.RIGID, sk);

			l = 1;

			// Compute stress with assumed slab thickness
			DM[0] = 10.0;
			// DM[1] starts equal to the 10 in guess so that the first rescale below multiplies
			// that guess.
			DM[1] = DM[0];

			StressM[0] = PCCInteriorStress(MyVehicle, gw, DM[0],
				E, mu, esub1);

			// Check to see if computed stress is close to target.

			if (Math.Abs(StressM[0] - tlim) < smin)
			{

				D = DM[0];						// close to target - done 
			}
			else
			{
				// start interpolation routine
				l = l + 1;
				// The scaling assumes stress falls as the slab thickens: 500 psi at 10 in gives 10
				// × 500 / 398.85 ≈ 12.54 in, and an understressed slab is thinned the same way.
				DM[1] *= StressM[0] / tlim;		// adjust slab size 
				StressM[1] = PCCInteriorStress(MyVehicle, gw, DM[1],
					E, mu, esub1);

				double STRDIF = Math.Abs(StressM[1] - tlim);

				// Each pass either accepts DM[1], finds the target bracketed and bisects, or
				// rescales DM[1] again. Reaching l > lmax accepts the last thickness anyway, and
				// the sign flag after the loop marks that case.
				while (true)
				{

					// check if new stress is close to target
					if (STRDIF < smin || l > lmax)
					{
						// we did a good job
						D = DM[1];
						break;
					}

					// can we interpolate:
					if ((StressM[0] < tlim && StressM[1] > tlim) ||
					  (StressM[0] > tlim && StressM[1] < tlim))
					{

						// The bracket shrinks in copies, leaving DM and StressM alone. Sort2
						// receives both arrays so that stress/thickness pairs stay matched. The
						// updates below treat index 0 as the end whose stress is under tlim and
						// index 1 as the end above it.
						Array.Copy(StressM, x1, StressM.Length);
						Array.Copy(DM, y1, DM.Length);
						Utilities.Sort2(2, x1, y1);

						ip = 1;
						// Bisection also stops once the two bracket thicknesses are less than 0.25
						// in apart.
						double dmin = 0.25;

						// bisect the slab thickness until the stress is close to target
						while (true)
						{
							D = (y1[0] + y1[1]) / 2.0;
							STRESS = PCCInteriorStress(MyVehicle, gw, D,
								E, mu, esub1);
							STRDIF = STRESS - tlim;
							double DIF = y1[1] - y1[0];

							// On stopping, the last midpoint still replaces its matching bracket
							// end, so the closing interpolation uses the newest point.
							if (Math.Abs(STRDIF) < smin ||
								Math.Abs(DIF) < dmin || ip > lmax)
							{

								if (STRESS < tlim)
								{
									y1[0] = D;
									x1[0] = STRESS;

								}
								else
								{
									y1[1] = D;
									x1[1] = STRESS;
								}

								// The answer is the thickness read from the two-point table x1→y1
								// at stress tlim, not the last midpoint.
								D = Utilities.InterpolateTable(
									2, x1, y1, tlim);		// compute answer

								break;
							}

							ip++;

							// more interpolation
							if (STRESS < tlim)
							{
								y1[0] = D;
								x1[0] = STRESS;
							}
							else
							{
								y1[1] = D;
								x1[1] = STRESS;
							}
						}

						// Leaves the outer loop, because D was set by the interpolation.
						break;
					}

					// interpolation did not work
					DM[1] *= StressM[0] / tlim;
					l++;
					StressM[1] = PCCInteriorStress(MyVehicle, gw, DM[1], 
						E, mu, esub1);

					STRDIF = Math.Abs(StressM[1] - tlim);
				}
			}

			// The found thickness is converted by the second overload, with esub1 given as its sk
			// argument. l grows only in the rescaling path, so only exhausting those rescales
			// makes the ACN negative. A bisection that hits its own ip limit is not flagged.
			double ACN = CalculateRigidACN(esub1, D);
			// indicate there was a problem when calculating ACN
			if (l > 100)
				ACN = - ACN;

			return ACN;
		}


		/// <summary>
		/// CBR is the category's standard value divided by 3.7, R1 is D converted from inches to
		/// centimetres, and ACN = 0.0217·CBR^0.0647·R1^(2.055·CBR^0.0115). If the lookup gave 37,
		/// CBR = 10 and EAI ≈ 2.110, so D = 10 in (R1 = 25.4) gives ACN ≈ 23.2.
		/// </summary>
		public static double CalculateRigidACN(double sk, double D)
		{
			double CBR = SubgradeCategory.GetStandardSubgradeStrengthCategoryValue(
					EngineeringModule.LayerModels.PavementType.RIGID, sk) / 3.7;
			double EAI = 2.055 * Math.Pow(CBR, 0.0115);
			double R1 = 2.54 * D;
			return 0.0217 * Math.Pow(CBR, 0.0647) * Math.Pow(R1, EAI);
		}




		/// <summary>
		/// Fixes the foundation Poisson's ratio mus at 0.5 and returns only the stress from
		/// MaximumInteriorStressGear, dropping its offset, rotation and tire-index outputs.
		/// </summary>
		public static double PCCInteriorStress(
			EngineeringModule.Traffic.IAmAnEMVehicle MyVehicle, double gw, 
			double h, double E, double mu, double sk)
		{
			double StressMax = 0.0;
			double DXMax = 0.0, DYMax = 0.0, UanMax = 0.0;
			int IndexTireMaxStress = 0;
			double mus = 0.5;

			StressMax = MaximumInteriorStressGear(
				MyVehicle, gw, h, E, mu, sk, mus,
				ref StressMax, ref DXMax, ref DYMax, ref UanMax, ref IndexTireMaxStress);

			return StressMax;
		}




		/// <summary>
		/// calculates pavement response at given load locations
		/// </summary>
		public static double MaximumInteriorStressGear(
			EngineeringModule.Traffic.IAmAnEMVehicle MyVehicle, double gw,
			double h, double E, double mu, double sk, double mus,
			ref double StressMax, ref double DXMax,
			ref double DYMax, ref double RotationMax, ref int IndexTireMaxStress)
		{

			// Only tires flagged for ACN work take part, and every per-tire array is sized to that
			// count and filled in one call. The ref outputs receive the stress in psi, the
			// rotation in degrees, the x and y offsets from the search and the critical tire's
			// index.
			int nt = EngineeringModule.Traffic.PassToCoverageRatioFunctions.
				GetNumberTiresFlagged(MyVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS);

			double[] xt = new double[nt];
			double[] yt = new double[nt];
			double[] P = new double[nt];
			double[] contactPressures = new double[nt];
			double[] contactLengths = new double[nt];
			double[] contactWidths = new double[nt];
			int[] typeshape = new int[nt];

			EngineeringModule.Traffic.PassToCoverageRatioFunctions.GetFlaggedTires(
				MyVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS,
				gw, nt, xt, yt, P, contactPressures, contactLengths, contactWidths, typeshape);

			if (ICAOACN)
			{
				// ratio b/a must = .5227
				for (int i = 0; i < nt; i++)
				{
					// P/q is the contact area, and the half-dimensions follow from a fixed shape.
					// For example, 50,000 lb at 200 psi gives 250 in², a width of
					// 0.5·√(250/0.5227) ≈ 10.94 in and a length of 0.6655 × that ≈ 7.28 in.
					double ratio = P[i] / contactPressures[i];
					contactWidths[i] = 0.5 * Math.Sqrt(ratio / 0.5227);
					contactLengths[i] = 0.6655 * contactWidths[i];
				}
			}

			double[] xcgear = new double[nt];
			double[] ycgear = new double[nt];

			for (int i = 0; i < nt; i++)
			{
				xcgear[i] = xt[i];
				ycgear[i] = yt[i];

				//....rotation 90 clockwise ---------------------------
				double RotationAnglePavementDesign = -Math.PI / 2.0;
				xt[i] = xcgear[i] * Math.Cos(RotationAnglePavementDesign) -
					ycgear[i] * Math.Sin(RotationAnglePavementDesign);
				yt[i] = xcgear[i] * Math.Sin(RotationAnglePavementDesign) +
					ycgear[i] * Math.Cos(RotationAnglePavementDesign);
				xcgear[i] = xt[i];
				ycgear[i] = yt[i];

				double tempContactWidths = contactWidths[i];
				contactWidths[i] = contactLengths[i];
				contactLengths[i] = tempContactWidths;

			}

			int IndexXcWithMaxStress = 0;
			double ymax = 0.0, rotationAtMax = 0.0;
			double xshift = 0.0, yshift = 0.0;
			double xc = 0.0, yc = 0.0, rot = 0.0;
			double MaxStressLocalMaxima = 0.0, MaxAngle = 0.0;
			double SM1 = 0.0, SM2 = 0.0, SM3 = 0.0;

			// each tire takes turns being the origin of the gear
			for (int i = 0; i < nt; i++)
			{
				for (int j = 0; j < nt; j++)
				{
					// Coordinates relative to tire i put that tire's centre at the origin, where
					// the stress is evaluated; rot, xc and yc stay 0 throughout.
					xt[j] = xcgear[j] - xcgear[i];
					yt[j] = ycgear[j] - ycgear[i];
				}

				SlabInteriorStressGear(typeshape, rot, nt, xt, yt, P,
					contactPressures, contactLengths, contactWidths, xc, yc,
					h, E, mu, sk, mus, ref MaxStressLocalMaxima, ref MaxAngle,
					ref SM1, ref SM2, ref SM3);

				// Keeps the highest stress, its principal angle and the tire that produced it; on
				// a tie the earlier tire is kept.
				if (MaxStressLocalMaxima > ymax)
				{
					ymax = MaxStressLocalMaxima;
					rotationAtMax = MaxAngle;
					IndexXcWithMaxStress = i;
				}
			}

			// The search needs at least two tires; with a single tire the tire-centred result is
			// returned with zero offsets.
			if (nt > 1 && _optimizeXY)
			{
				double[] delt = new double[3];
				double[] eqs = new double[3];

				for (int i = 0; i < nt; i++)
				{
					// Re-centres on the critical tire and keeps these positions as the reference,
					// so that tire sits at 0 and offsets measured from it equal the gear shift.
					xt[i] = xcgear[i] - xcgear[IndexXcWithMaxStress];
					yt[i] = ycgear[i] - ycgear[IndexXcWithMaxStress];
				}
				// save old values
				for (int i = 0; i < nt; i++)
				{
					xcgear[i] = xt[i];
					ycgear[i] = yt[i];
				}

				//...... optimize -----------------------------------------------------

				// radius of relative stiffness
				double rrs = Math.Pow(E * (h * h * h) / (12.0 * (1.0 - mu * mu) * sk), 0.25);
				// Each search step is one twentieth of the stiffness radius, so rrs = 40 in gives
				// 2 in steps.
				double xstep = rrs / 20.0;
				double ystep = rrs / 20.0;

				// direction 0 searches along x, direction 1 along y
				for (int direction = 0; direction < 2; direction++)
				{
					// Sample 0 is the unshifted position, seeded with the running maximum ymax
					// rather than a fresh evaluation.
					delt[0] = 0.0;
					eqs[0] = ymax;

					double aa = 0.0;
					double bb = 0.0;
					double cc = 0.0;
					// The first move is one step in the negative direction; j is the next sample
					// slot, 1 or 2.
					double de = -1.0;
					int j = 1;
					int iter = 0;

					while (j < 3)
					{
						for (int i = 0; i < nt; i++)
						{
							if (direction == 0)
							{
								xt[i] += de * xstep;
							}
							else
							{
								yt[i] += de * ystep;
							}
						}

						if (direction == 0)
						{
							delt[j] = xt[IndexXcWithMaxStress] - xcgear[IndexXcWithMaxStress];
						}
						else
						{
							delt[j] = yt[IndexXcWithMaxStress] - ycgear[IndexXcWithMaxStress];
						}

						SlabInteriorStressGear(typeshape, rot, nt, xt, yt, P,
							contactPressures, contactLengths, contactWidths, xc, yc,
							h, E, mu, sk, mus, ref MaxStressLocalMaxima, ref MaxAngle,
							ref SM1, ref SM2, ref SM3);

						if (MaxStressLocalMaxima > ymax)
						{
							ymax = MaxStressLocalMaxima;
						}

						eqs[j] = MaxStressLocalMaxima;

						// If the stress did not rise, the gear jumps two steps the other way (from
						// −1 step to +1 step); if it rose, stepping continues in the negative
						// direction.
						if (eqs[j] <= eqs[j - 1])
						{
							de = 2.0;
						}
						else
						{
							de = -1.0;
						}
						j++;

						if (j > 2)
						{
							// With three samples, they are sorted by offset and fitted with a
							// parabola whose vertex −b/(2a) estimates the peak offset. A failed
							// fit sets this direction's shift to 0.
							Utilities.Sort2(3, delt, eqs);
							if (!QuadraticCoefficients(delt, eqs, ref aa, ref bb, ref cc))
							{
								if (direction == 0)
								{
									xshift = 0.0;
								}
								else
								{
									yshift = 0.0;
								}
								break;
							}

							// The reference tire sits at 0, so the shift stored below equals decx.
							double decx = -0.5 * bb / aa;
							if (direction == 0)
							{
								xshift = decx - xcgear[IndexXcWithMaxStress];
							}
							else
							{
								yshift = decx - ycgear[IndexXcWithMaxStress];
							}

							// A vertex outside the sampled span means the peak lies further out.
							// The first sorted sample is dropped, the gear moves one more step
							// from its current position, and the fit is repeated. A vertex inside
							// the span ends this direction.
							if (decx > delt[2])
							{
								delt[0] = delt[1];
								delt[1] = delt[2];
								eqs[0] = eqs[1];
								eqs[1] = eqs[2];
								de = 1.0;
							}
							else if (decx < delt[0])
							{
								delt[0] = delt[1];
								delt[1] = delt[2];
								eqs[0] = eqs[1];
								eqs[1] = eqs[2];
								de = -1.0;
							}
							else
							{
								break;
							}

							j--;
							iter++;
							// More than 20 refits abandon this direction and set its shift to 0.
							if (iter > 20)
							{
								if (direction == 0)
								{
									xshift = 0.0;
								}
								else
								{
									yshift = 0.0;
								}
								break;
							}
						}
					}

					// The y search starts from the gear already moved by the chosen x shift.
					if (direction == 0)
					{
						for (int i = 0; i < nt; i++)
						{
							xt[i] = xcgear[i] + xshift;
						}
					}
				}

				for (int i = 0; i < nt; i++)
				{
					xt[i] = xcgear[i] + xshift;
					yt[i] = ycgear[i] + yshift;
				}

				// The reported stress and angle come from this final evaluation at the fitted
				// offsets. They are not the largest sampled value, so the result can be below the
				// tire-centred maximum.
				SlabInteriorStressGear(typeshape, rot, nt, xt, yt, P,
					contactPressures, contactLengths, contactWidths, xc, yc,
					h, E, mu, sk, mus, ref MaxStressLocalMaxima, ref MaxAngle,
					ref SM1, ref SM2, ref SM3);

				ymax = MaxStressLocalMaxima;
				rotationAtMax = MaxAngle;
			}

			StressMax = ymax;
			// The rotation is converted to degrees; the offsets stay in the input length unit.
			RotationMax = rotationAtMax * 180.0 / Math.PI;
			DXMax = xshift;
			DYMax = yshift;
			IndexTireMaxStress = IndexXcWithMaxStress;

			return StressMax;
		}


		/// <summary>
		/// Calculates the maximum interior stress under the gear, searching a grid
		/// of gear positions around the critical tire.
		/// </summary>
		public static double NewMaximumInteriorStressGear(
			EngineeringModule.Traffic.IAmAnEMVehicle myVehicle, double gw,
			double h, double E, double mu, double sk)
		{
			// Returns only a stress. Tires are centred on the point from FindGearCenterMass, each
			// tire is tried at the origin, and then a grid of gear offsets spanning the critical
			// tire's footprint is scanned at that tire's principal angle.
			double maxAngle = 0.0;
			double mus = 0.5;


			//////////////////////////////////////////////////////////////////////////
			// declare variables of size = used tire count
			int numberTiresFlagged =
				EngineeringModule.Traffic.PassToCoverageRatioFunctions.
				GetNumberTiresFlagged(myVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS);

			// NOTE: the units for xt[], yt[] are in inches
			double[] xt = new double[numberTiresFlagged];
			double[] yt = new double[numberTiresFlagged];
			double[] contactPressures = new double[numberTiresFlagged];
			double[] contactLengths = new double[numberTiresFlagged];
			double[] contactWidths = new double[numberTiresFlagged];
			double[] P = new double[numberTiresFlagged];
			int[] typeshape = new int[numberTiresFlagged];


			EngineeringModule.Traffic.PassToCoverageRatioFunctions.GetFlaggedTires(
				myVehicle, TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS,
				gw, numberTiresFlagged, xt, yt, P, contactPressures, contactLengths, contactWidths, typeshape);


			//------ICAOACN-dimensions update  --------------------------
			if (_icaoACN)
			{
				// ratio b / a must = 0.5227
				for (int i = 0; i < numberTiresFlagged; i++)
				{
					double ratio = P[i] / contactPressures[i];
					// contactWidth and contactLength are in inches
					contactWidths[i] = 0.5 * Math.Sqrt(ratio / 0.5227);
					contactLengths[i] = 0.6655 * contactWidths[i];
				}
			}


			double xc = 0.0;
			double yc = 0.0;
			int ir = 0;
			double m = 1e30;

			// m is passed as 1e30; xc and yc receive the centre used below, and ir is not read
			// afterwards.
			EquivalentSingleWheelFunctions.FindGearCenterMass(
				numberTiresFlagged, xt, yt, P, m, ref xc, ref yc, ref ir);


			for (int i = 0; i < numberTiresFlagged; i++)
			{
				// translate the tire x&y to the gear center
				xt[i] = xt[i] - xc;
				yt[i] = yt[i] - yc;
			}


			// cache values for later use
			// Note that these are also in inches
			double[] xcgear = new double[numberTiresFlagged];
			double[] ycgear = new double[numberTiresFlagged];

			for (int i = 0; i < numberTiresFlagged; i++)
			{
				xcgear[i] = xt[i];
				ycgear[i] = yt[i];
			}


			double ymax = 0.0;
			double rotationMax = 0.0; // unit = degree
			int IndexXcWithMaxStress = 0;

			for (int i = 0; i < numberTiresFlagged; i++)
			{
				xt[i] = xcgear[i] - xcgear[0];
				yt[i] = ycgear[i] - ycgear[0];
			}


			//****** each tire takes turns being the origin of the gear ********
			for (int i = 0; i < numberTiresFlagged; i++)
			{
				for (int j = 0; j < numberTiresFlagged; j++)
				{
					xt[j] = xcgear[j] - xcgear[i];
					yt[j] = ycgear[j] - ycgear[i];
				}

				double rot = 0.0;
				double maxStressLocalMaxima = 0.0; // unit = psi

				// The shape code of tire i is applied to every tire in this evaluation.
				NewSlabInteriorStressGear(typeshape[i], rot, numberTiresFlagged, xt, yt,
				  P, contactPressures, contactLengths, contactWidths, h, E, mu, sk,
				  mus, ref maxStressLocalMaxima, ref maxAngle);

				// The angle is kept in degrees here and turned back into radians before the grid
				// scan.
				maxAngle = maxAngle * 180.0 / Math.PI;

				if (maxStressLocalMaxima > ymax)
				{
					ymax = maxStressLocalMaxima;
					rotationMax = maxAngle;
					IndexXcWithMaxStress = i;
				}
			}


			//Search X and Y for global maximum interior stress
			if (numberTiresFlagged > 1 && _optimizeXY)
			{
				int nx = 8;
				// ny follows the footprint aspect. With ICAO dimensions width/length = 1/0.6655,
				// so ny = (int)(8 × 1.503) = 12, giving a 9 × 13 grid of 117 evaluations.
				int ny = (int)(nx * (contactWidths[IndexXcWithMaxStress] / contactLengths[IndexXcWithMaxStress]));
				// The grid is allocated before ny is rounded up to even, and the +2 padding still
				// covers indexes 0..ny after rounding.
				double[,] stressGrid = new double[nx + 2, ny + 2];

				if (ny % 2 != 0 && ny > 0)
				{
					ny = ny + 1;
				}

				// ny is 0 when the width is under one eighth of the length, and the grid scan is
				// then skipped.
				if (nx > 0 && ny > 0)
				{
					for (int i = 0; i < numberTiresFlagged; i++)
					{
						xt[i] = xcgear[i] - xcgear[IndexXcWithMaxStress];
						yt[i] = ycgear[i] - ycgear[IndexXcWithMaxStress];
					}

					Array.Copy(xt, xcgear, numberTiresFlagged);
					Array.Copy(yt, ycgear, numberTiresFlagged);

					// start at the corner of the critical tire
					for (int i = 0; i < numberTiresFlagged; i++)
					{
						// Shifting every tire by (−length, −width) puts the origin at one corner
						// of the critical tire's bounding box; the steps then carry it to the
						// opposite corner.
						xt[i] = xt[i] - contactLengths[IndexXcWithMaxStress];
						yt[i] = yt[i] - contactWidths[IndexXcWithMaxStress];
					}

					// nx steps of 2·length/nx cover the full extent, and the nx + 1 samples per
					// row include both edges.
					double xstep = 2.0 * contactLengths[IndexXcWithMaxStress] / nx;
					double ystep = 2.0 * contactWidths[IndexXcWithMaxStress] / ny;
					double rot = rotationMax * Math.PI / 180.0;
					double stress = 0.0;

					for (int iy = 0; iy < ny + 1; iy++)
					{
						for (int ix = 0; ix < nx + 1; ix++)
						{
							NewSlabInteriorStressGear(typeshape[IndexXcWithMaxStress], rot,
								numberTiresFlagged, xt, yt, P, contactPressures,
								contactLengths, contactWidths, h, E, mu, sk,
								mus, ref stress, ref maxAngle);

							stressGrid[ix, iy] = stress;

							if (stress > ymax)
							{
								ymax = stress;
							}

							for (int k = 0; k < numberTiresFlagged; k++)
							{
								xt[k] = xt[k] + xstep;
							}
						}

						// At the end of a row, x returns to the starting column and y moves one
						// step on.
						for (int k = 0; k < numberTiresFlagged; k++)
						{
							xt[k] = xcgear[k] - contactLengths[IndexXcWithMaxStress];
							yt[k] = yt[k] + ystep;
						}
					}
				}
			}

			// The result is the largest of the tire-centred and grid stresses; no offset or angle
			// is reported.
			return ymax;
		}


		#endregion


		/// <summary>
		/// Sum of stresses from the load areas of all tires.
		/// </summary>
		/// <param name="rot">rotation in radians</param>
		/// <param name="xt">unit: inches</param>
		/// <param name="yt">unit: inches</param>
		/// <param name="a">unit: inches</param>
		/// <param name="b">unit: inches</param>
		/// <param name="q">unit: psi</param>
		private static void NewSlabInteriorStressGear(int ishape, double rot,
		  int nt, double[] xt, double[] yt, double[] P, double[] q, double[] a,
		  double[] b, double h, double E, double mu, double sk,
		  double mus, ref double MaxStress, ref double MaxAngle)
		{
			// d here is always the dense-liquid stiffness radius and is used only to choose each
			// tire's cell density.
			double d = Math.Pow(E * (h * h * h) / (12.0 * (1.0 - mu * mu) * sk), 0.25);

			double sm0 = 0.0;
			double sm1 = 0.0;
			double sm2 = 0.0;

			double sumdm0 = 0.0;
			double sumdm1 = 0.0;
			double sumdm2 = 0.0;
			double summnl = 0.0;

			for (int i = 0; i < nt; i++)
			{
				// xl is the distance of the tire centre from the calculation point at the origin.
				double xl = Math.Sqrt(xt[i] * xt[i] + yt[i] * yt[i]);
				double a1, b1;

				if (ishape == 0 || ishape == 1)
				{
					a1 = a[i];
					b1 = b[i];
				}
				else if (ishape == 2)
				{
					// Shape 2 derives its half-dimensions from area alone: sr = √(P/q/0.5227), a1
					// = 0.3·sr and b1 = 0.5·sr. For 250 in², sr ≈ 21.87, a1 ≈ 6.56 and b1 ≈ 10.94.
					double sr = Math.Sqrt(P[i] / q[i] / 0.5227);
					a1 = 0.6 * sr / 2.0;
					b1 = sr / 2.0;
				}
				else
				{
					a1 = a[i];
					b1 = b[i];
				}

				int lx, ly;
				// Nearer tires get finer grids: xl/d ≤ 1 gives 20 cells along a, ≤ 2 gives 16, ≤ 3
				// gives 12, and anything farther gives 8.
				if (xl / d <= 1.0)
				{
					lx = 20;
				}
				else if (xl / d > 1.0 && xl / d <= 2.0)
				{
					lx = 16;
				}
				else if (xl / d > 2.0 && xl / d <= 3.0)
				{
					lx = 12;
				}
				else
				{
					lx = 8;
				}

				// ly scales with b1/a1 and is rounded up to even. With b1/a1 = 1/0.6655 and lx =
				// 20, ly = (int)30.05 = 30.
				ly = (int)(lx * (b1 / a1));

				if (ly % 2 != 0 && ly > 0)
				{
					ly = ly + 1;
				}

				sumdm0 = 0.0;
				sumdm1 = 0.0;
				sumdm2 = 0.0;
				summnl = 0.0;

				// Only the three moment sums written by this call feed the gear totals, and they
				// are reset first for each tire.
				NewSlabInteriorStressTire(ishape, rot, xt[i], yt[i],
						a1, b1, lx, ly, q[i], h, E, mu, sk, mus,
						ref sumdm0, ref sumdm1, ref sumdm2, ref summnl);

				sm0 = sm0 + sumdm0;
				sm1 = sm1 + sumdm1;
				sm2 = sm2 + sumdm2;
			}


			// The principal direction is half the angle whose tangent is −sm1/sm2; a near-zero sm2
			// gives an angle of 0.
			if (Math.Abs(sm2) < 1e-10)
			{
				MaxAngle = 0.0;
			}
			else
			{
				double thetaMax = -sm1 / sm2;
				MaxAngle = 0.5 * Math.Atan(thetaMax);
			}


			double SM;
			double SSM;

			// sm0 + √(sm1² + sm2²) is the largest value over φ of sm0 + sm2·cos2φ + sm1·sin2φ, the
			// peak moment over all directions. It is divided by 8 for dense liquid or by 4π for
			// elastic solid, and 6M/h² turns it into stress in a unit-width section of depth h.
			if (_elasticSolidFoundation)
			{
				SM = 0.25 * (sm0 + Math.Sqrt(sm1 * sm1 + sm2 * sm2)) / Math.PI;
				SSM = 6.0 * SM / (h * h);
			}
			else
			{
				SM = (sm0 + Math.Sqrt(sm1 * sm1 + sm2 * sm2)) / 8.0;
				SSM = 6.0 * SM / (h * h);
			}

			MaxStress = SSM;
		}




		/// <summary>
		/// Stress from a single tire load area, divided into nx by ny unit cells,
		/// called from NewSlabInteriorStressGear()
		/// </summary>
		private static double NewSlabInteriorStressTire(int ishape, double rot,
			double xt, double yt, double a, double b, int nx, int ny,
			double q, double h, double E, double mu, double sk, double mus,
			ref double sumdm0, ref double sumdm1, ref double sumdm2, ref double summnl)
		{
			double d;
			double totalLoad = 0.0;
			double appliedLoad = 0.0;
			bool nearCalcPoint = false;
			// Cells closer than ERRsmall·d to the calculation point go to a near-point formula
			// instead; ERRsmall is 0.02 for dense liquid and 0.1 for elastic solid.
			double ERRsmall = 0.02;
			double yi = 0.0;

			if (_elasticSolidFoundation)
			{
				ERRsmall = 0.1;
				// Elastic-solid stiffness radius: with plate rigidity xbs and AN = sk/(2(1+mus))
				// (one third of sk when mus = 0.5), d = ((1−mus)·xbs/AN)^(1/3).
				double xbs = E * (h * h * h) / (12.0 * (1.0 - mu * mu));
				double elsmod = sk;
				double AN = 0.5 * elsmod / (1.0 + mus);
				d = Math.Pow((1.0 - mus) * xbs / AN, 0.33333333);
			}
			else
			{
				// Dense-liquid radius (E·h³/(12(1−μ²)·k))^¼: with h = 10 in, E = 4e6, μ = 0.15 and
				// k = 200 it is about 36.1 in.
				d = Math.Pow(E * (h * h * h) / (12.0 * (1.0 - mu * mu) * sk), 0.25);
			}

			// q is psi
			// a and b are in inches

			if (ishape == 0) totalLoad = q * Math.PI * a * b;
			if (ishape == 1) totalLoad = q * 4.0 * a * b;
			// The shape 2 load is a 2a-wide strip of length 2b − 2a plus a circle of diameter 2a.
			// Any shape code other than 0 to 2 leaves totalLoad at 0, so the closing rescale sets
			// yi to 0 whenever appliedLoad is positive.
			if (ishape == 2)
			{
				double a2 = 2.0 * a;
				double b2 = 2.0 * b;
				totalLoad = q * ((b2 - a2) * a2 + Math.PI * a2 * a2 / 4.0);
			}

			// The footprint's 2a × 2b bounding box is split into nx × ny cells, and each cell
			// carries q·p·r pounds at its centre.
			double p = 2.0 * a / nx;
			double r = 2.0 * b / ny;

			// psi (lbf/inch^2) * inches * inches = lbf
			double r2 = q * p * r;

			sumdm0 = 0.0;
			sumdm1 = 0.0;
			sumdm2 = 0.0;
			summnl = 0.0;

			//*** set up y loop
			double y1 = yt - b;
			for (int j = 0; j < ny; j++)
			{
				double y2 = y1 + r;
				double s = y1 + r / 2.0; //*** y coordinate of center of unit cell
				double x1 = xt - a; //*** set up x loop
				for (int i = 0; i < nx; i++)
				{
					double x2 = x1 + p;
					double s2 = x1 + p / 2.0;//*** x coordinate of center of unit cell
					// Cell centres are absolute coordinates tested against the footprint centred
					// at (xt, yt); the calculation point is the origin.
					if (PointLoadIsInsideContactArea(ishape, s2, s, xt, yt, a, b))
					{
						// Rotating the cell centre by rot evaluates the moment in the rotated
						// frame.
						double xPrime = s2 * Math.Cos(rot) - s * Math.Sin(rot);
						double yPrime = s2 * Math.Sin(rot) + s * Math.Cos(rot);
						double xmom = Math.Sqrt(xPrime * xPrime + yPrime * yPrime);
						if (xmom / d <= _RRSCutoffDistance)
						{
							double thetan;
							// thetan comes from atan, which spans only ±π/2. That is enough
							// because it enters only through sin and cos of 2·thetan, which repeat
							// every π. Cells on the y axis get ±π/2, and a cell at the origin gets
							// 0.
							if (xPrime == 0.0)
							{
								if (yPrime > 0.0)
								{ thetan = Math.PI / 2.0; }
								else if (yPrime < 0.0)
								{ thetan = -Math.PI / 2.0; }
								else thetan = 0.0;
							}
							else
							{ thetan = Math.Atan(yPrime / xPrime); }

							// Every elastic-solid cell within the cutoff takes this branch, so
							// nearCalcPoint stays false, appliedLoad stays 0 and yi is not
							// rescaled.
							if (_elasticSolidFoundation)
							{
								//*** Routine for Elastic Solid Foundation
								double sumdm0partial = 0.0;
								double sumdm1partial = 0.0;
								double sumdm2partial = 0.0;

								double st1 = NewPointLoadInteriorStressElasticSolid(
									r2, h, mu, thetan, xmom, d,
									ref sumdm0partial, ref sumdm1partial, ref sumdm2partial);

								sumdm0 = sumdm0 + sumdm0partial;
								sumdm1 = sumdm1 + sumdm1partial;
								sumdm2 = sumdm2 + sumdm2partial;

								yi = yi + st1;
							}
							else if (xmom / d >= ERRsmall)
							{
								//*** Routine for dense liquid foundation
								double sumdm0partial = 0.0;
								double sumdm1partial = 0.0;
								double sumdm2partial = 0.0;

								// Dense-liquid cells at least ERRsmall·d away are summed as point
								// loads, and their load counts toward the rescaling.
								double st1 = NewPointLoadInteriorStress(
									r2, h, mu, xmom, d, thetan,
									ref sumdm0partial, ref sumdm1partial, ref sumdm2partial);

								sumdm0 = sumdm0 + sumdm0partial;
								sumdm1 = sumdm1 + sumdm1partial;
								sumdm2 = sumdm2 + sumdm2partial;

								yi = yi + st1;
								appliedLoad = appliedLoad + r2;
							}
							else
							{
								// Cells inside the small circle are dropped here and replaced
								// once, after the loop, by a uniformly loaded circle of radius
								// ERRsmall·d.
								nearCalcPoint = true;
							}
						}
					}
					x1 = x2;
				}
				y1 = y2;
			}

			if (nearCalcPoint)
			{
				double yi1;
				double mnl = 0.0;
				if (_elasticSolidFoundation)
				{
					//***   Routine for elastic solid foundation
					yi1 = NewCircleInteriorStressElasticSolid(q, h, mu, d);
				}
				else
				{
					//***   Routine for liquid foundation
					yi1 = NewInteriorStressNearCalcPoint(q, h, mu, d, ref mnl);
				}

				summnl = summnl + mnl;
				yi = yi + yi1;

				// The circle's load is added so that appliedLoad covers everything yi represents.
				double rad2 = ERRsmall * d;
				double aver1 = Math.PI * rad2 * rad2;
				appliedLoad = appliedLoad + aver1 * q;
			}

			if (appliedLoad > 0.0)
			{
				// Scales the stress so that the represented load equals the true footprint load;
				// the moment sums are not scaled. A counted 5,000 lb against a true 5,200 lb
				// multiplies yi by 1.04.
				double reduce = totalLoad / appliedLoad;
				yi = yi * reduce;
			}

			return yi;
		}




		/// <summary>
		/// Stress from the load close to the calculation point.
		/// </summary>
		/// <param name="q">unit: psi</param>
		/// <param name="h">unit: inches - defines slab thickness</param>
		/// <param name="v">Poisson's ratio of concrete (aka mu)</param>
		/// <param name="xl">radius of relative stiffness</param>
		/// <param name="m">output moment</param>
		/// <returns>unit: psi</returns>
		private static double NewInteriorStressNearCalcPoint(double q, double h,
		  double v, double xl, ref double m)
		{
			// The near-point moment is q·xl²·(1+v)·2π·0.02·0.0288/8, stored in m and returned as
			// 6m/h². With q = 200, xl = 40, v = 0.15 and h = 10, m ≈ 166.5 and the stress is about
			// 9.99 psi.
			double er1 = 0.02; //*** er1 = .02 is default
			double er2 = 0.0288;

			double ans1;

			double ber0 = 2.0 * Math.PI - 0.0;
			double ber1 = (1.0 + v) * ber0 * er1 * er2;
			double ber2 = 0.0;
			double ber3 = 0.0;
			ans1 = q * xl * xl * (ber1 + ber2 * ber3) / 8.0;

			m = ans1;

			// output units: psi
			return 6.0 * ans1 / (h * h);
		}




		/// <summary>
		/// Stress from a circular load on an elastic solid foundation.
		/// </summary>
		private static double NewCircleInteriorStressElasticSolid(double q,
		  double h, double v, double rrs)
		{
			// The elastic-solid near-point circle has radius 0.1·rrs, matching its ERRsmall.
			double r = 0.1 * rrs;
			double ans = NewFMomCircleElasticSolid(q, v, rrs, r);

			//output units: pounds per square inch (psi)
			return 6.0 * ans / (h * h);
		}


		/// <summary>
		/// Because 0.5/π × 2π = 1, the result equals q·l²·(1+v)·(r/(2l))·i6, with i6 interpolated
		/// at r/l. At r = 0.1·l that is 0.05·q·l²·(1+v)·i6.
		/// </summary>
		private static double NewFMomCircleElasticSolid(double q, double v, double l, double r)
		{
			int count = SharedDataValues.BesselIx.Length;
			double ratio = r / l;
			double i6 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI6, ratio);
			double factor = (1.0 + v) * (2.0 * Math.PI - 0.0) * (0.5 * ratio) * i6;
			return 0.5 * q * l * l / Math.PI * factor;
		}


		/// <summary>
		/// Dense-liquid point-load moment: radial (1+v)·hei plus tangential (1−v)·(hei −
		/// 2·her1/ratio)·cos2θ, all over 8. dm0 returns the direction-free part, dm1 the sin2θ part
		/// and dm2 the cos2θ part. Loads beyond 10 stiffness radii give zero stress and leave dm0
		/// to dm2 unchanged.
		/// </summary>
		private static double NewPointLoadInteriorStress(double pn, double h, double v,
			double rn, double xl, double thetan, ref double dm0, ref double dm1, ref double dm2)
		{
			double ratio = rn / xl;
			double stress;

			if (ratio <= 10.0)
			{
				double hei;
				// Below a ratio of 0.02 the Hei series is used instead of the table.
				if (ratio < 0.02)
				{
					hei = Hei(ratio);
				}
				else
				{
					hei = TableHei(ratio);
				}

				double her1 = TableHer1(ratio);
				double term = hei - 2.0 / ratio * her1;
				double radial = (1.0 + v) * hei;
				double tangential = (1.0 - v) * term * Math.Cos(2.0 * thetan);
				double moment = pn * (radial + tangential) / 8.0;

				dm0 = pn * (1.0 + v) * hei;
				dm1 = pn * (1.0 - v) * term * Math.Sin(2.0 * thetan);
				dm2 = pn * (1.0 - v) * term * Math.Cos(2.0 * thetan);

				stress = 6.0 * moment / (h * h);
			}
			else
			{
				stress = 0.0;
			}

			return stress;
		}


		private static double NewPointLoadInteriorStressElasticSolid(double p, double h, double v,
			double theta, double r, double rrs, ref double s1, ref double s2, ref double s3)
		{
			NewSumMomentsPointLoadElasticSolid(p, v, rrs, r, theta, ref s1, ref s2, ref s3);
			// 0.07957747154594767 is 1/(4π). s2 and s3 already include cos2θ and sin2θ.
			double moment = 0.07957747154594767 * (s1 + s2 * Math.Cos(2.0 * theta) - s3 * Math.Sin(2.0 * theta));
			return 6.0 * moment / (h * h);
		}


		/// <summary>
		/// Below a ratio of 0.1, i3 is a log fit and i6 a sixth-degree polynomial, with the ratio
		/// floored at 1e-6 so the log stays finite; from 0.1 up both are interpolated. At a ratio
		/// of 0.05, i3 ≈ 3.115 and i6 ≈ 0.0904. s1 is the direction-free part, s2 the cos2θ part
		/// and s3 the sin2θ part.
		/// </summary>
		private static void NewSumMomentsPointLoadElasticSolid(double p, double v, double l,
			double r, double theta, ref double s1, ref double s2, ref double s3)
		{
			int count = SharedDataValues.BesselIx.Length;
			double ratio = r / l;
			double i3, i6;
			double[] coefficients = new double[] { 0.0018, 2.6461, -29.161, 326.87, -2243.2, 8023.4, -11484.0 };

			if (ratio < 0.1)
			{
				if (ratio < 1e-06)
				{
					ratio = 1e-06;
				}

				i3 = -0.992 * Math.Log(ratio) + 0.1432;
				i6 = 0.0;
				for (int i = 0; i < coefficients.Length; i++)
				{
					i6 += coefficients[i] * Math.Pow(ratio, (double)i);
				}
			}
			else
			{
				i3 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI3, ratio);
				i6 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI6, ratio);
			}

			s1 = p * (1.0 + v) * i3;
			double term = (1.0 - v) * i3 - 2.0 / ratio * i6;
			s2 = p * term * Math.Cos(2.0 * theta);
			s3 = p * term * Math.Sin(2.0 * theta);
		}


		/// <summary>
		/// Sum of stresses from the load areas of all tires, each tire load area
		/// divided into unit cells.
		/// </summary>
		private static void SlabInteriorStressGear(int[] ishape, double rot, int nt,
			double[] xt, double[] yt, double[] P, double[] q, double[] a, double[] b,
			double xc, double yc, double h, double E, double mu, double sk, double mus,
			ref double MaxStress, ref double MaxAngle, ref double SM1, ref double SM2, ref double SM3)
		{
			// Each tire uses its own shape code from the array, and the three moment sums are
			// returned in SM1 to SM3 with the peak stress and angle.
			double sumStress = 0.0;
			double sum1 = 0.0;
			double sum2 = 0.0;
			double sum3 = 0.0;
			double sumdm1 = 0.0;
			double sumdm2 = 0.0;
			double sumdm3 = 0.0;

			for (int i = 0; i < nt; i++)
			{
				double a1, b1;
				int nx, ny;

				if (ishape[i] == 0 || ishape[i] == 1)
				{
					a1 = a[i];
					b1 = b[i];
				}
				else if (ishape[i] == 2)
				{
					double sr = Math.Sqrt(P[i] / q[i] / 0.5227);
					a1 = 0.6 * sr / 2.0;
					b1 = sr / 2.0;
				}
				else
				{
					a1 = a[i];
					b1 = b[i];
				}

				// 40 cells go on the longer half-dimension, with a proportional even count on the
				// other. Shape 2 has a1/b1 = 0.6, so ny = 40 and nx = 24.
				if (a1 > b1)
				{
					nx = 40;
					ny = (int)(nx * (b1 / a1));
					if (ny % 2 != 0 && ny > 0)
					{
						ny++;
					}
				}
				else
				{
					ny = 40;
					nx = (int)(ny * (a1 / b1));
					if (nx % 2 != 0 && nx > 0)
					{
						nx++;
					}
				}

				double stress = SlabInteriorStressTire(ishape[i], rot, xt[i], yt[i], xc, yc,
					a1, b1, nx, ny, q[i], h, E, mu, sk, mus, ref sumdm1, ref sumdm2, ref sumdm3);

				sumStress += stress;
				sum1 += sumdm1;
				sum2 += sumdm2;
				sum3 += sumdm3;
			}

			// Sums under 1e-5 are treated as zero so that the fixed-angle cases below apply.
			if (Math.Abs(sum3) < 1e-05)
			{
				sum3 = 0.0;
			}
			if (Math.Abs(sum2) < 1e-05)
			{
				sum2 = 0.0;
			}

			// Fixed angles when a component is zero avoid dividing by a zero sum2 in the
			// arctangent.
			if (sum3 == 0.0)
			{
				if (sum2 < 0.0)
				{
					MaxAngle = Math.PI / 2.0;
				}
				else
				{
					MaxAngle = 0.0;
				}
			}
			else if (sum2 == 0.0)
			{
				if (sum3 < 0.0)
				{
					MaxAngle = Math.PI / 2.0;
				}
				else
				{
					MaxAngle = 3.0 * Math.PI / 4.0;
				}
			}
			else
			{
				MaxAngle = 0.5 * Math.Atan(-sum3 / sum2);
			}

			double SM;
			double SSM;

			if (_elasticSolidFoundation)
			{
				SM = 0.25 * (sum1 + Math.Sqrt(sum2 * sum2 + sum3 * sum3)) / Math.PI;
				SSM = 6.0 * SM / (h * h);
			}
			else
			{
				SM = (sum1 + Math.Sqrt(sum2 * sum2 + sum3 * sum3)) / 8.0;
				SSM = 6.0 * SM / (h * h);
			}

			MaxStress = SSM;
			SM1 = sum1;
			SM2 = sum2;
			SM3 = sum3;
		}


		/// <summary>
		/// Stress from a single tire load area, called from SlabInteriorStressGear()
		/// </summary>
		private static double SlabInteriorStressTire(int ishape, double rot,
			double xt, double yt, double xc, double yc, double a, double b, int nx, int ny,
			double q, double h, double E, double mu, double sk, double mus,
			ref double sumdm1, ref double sumdm2, ref double sumdm3)
		{
			double d;
			double totalLoad = 0.0;
			double appliedLoad = 0.0;
			bool nearCalcPoint = false;
			// ERRsmall is 0 for dense liquid, so xmom/d ≥ ERRsmall holds for every cell and all
			// dense-liquid cells go to PointLoadInteriorStress; for elastic solid it is 0.1.
			double ERRsmall = 0.0;
			double yi = 0.0;

			if (_elasticSolidFoundation)
			{
				ERRsmall = 0.1;
				double xbs = E * (h * h * h) / (12.0 * (1.0 - mu * mu));
				double elsmod = sk;
				double AN = 0.5 * elsmod / (1.0 + mus);
				d = Math.Pow((1.0 - mus) * xbs / AN, 0.33333333);
			}
			else
			{
				d = Math.Pow(E * (h * h * h) / (12.0 * (1.0 - mu * mu) * sk), 0.25);
			}

			if (ishape == 0)
			{
				totalLoad = q * Math.PI * a * b;
			}
			else if (ishape == 1)
			{
				totalLoad = q * 4.0 * a * b;
			}
			else if (ishape == 2)
			{
				double a2 = 2.0 * a;
				double b2 = 2.0 * b;
				totalLoad = q * ((b2 - a2) * a2 + Math.PI * a2 * a2 / 4.0);
			}
			else
			{
				// Unknown shape codes are treated as ellipses here, matching the default case of
				// PointLoadIsInsideContactArea.
				totalLoad = q * Math.PI * a * b;
			}

			double p = 2.0 * a / nx;
			double r = 2.0 * b / ny;
			double r2 = q * p * r;

			sumdm1 = 0.0;
			sumdm2 = 0.0;
			sumdm3 = 0.0;

			double y1 = yt - b;
			for (int j = 0; j < ny; j++)
			{
				double y2 = y1 + r;
				double s = y1 + r / 2.0;
				double x1 = xt - a;
				for (int i = 0; i < nx; i++)
				{
					double x2 = x1 + p;
					double s2 = x1 + p / 2.0;
					if (PointLoadIsInsideContactArea(ishape, s2, s, xt, yt, a, b))
					{
						double xPrime = s2 * Math.Cos(rot) - s * Math.Sin(rot);
						double yPrime = s2 * Math.Sin(rot) + s * Math.Cos(rot);
						double xmom = Math.Sqrt(xPrime * xPrime + yPrime * yPrime);
						if (xmom / d <= _RRSCutoffDistance)
						{
							double thetan;
							if (xPrime == 0.0)
							{
								if (yPrime > 0.0)
								{ thetan = Math.PI / 2.0; }
								else if (yPrime < 0.0)
								{ thetan = -Math.PI / 2.0; }
								else thetan = 0.0;
							}
							else
							{ thetan = Math.Atan(yPrime / xPrime); }

							if (_elasticSolidFoundation)
							{
								double partial1 = 0.0;
								double partial2 = 0.0;
								double partial3 = 0.0;

								double st1 = PointLoadInteriorStressElasticSolid(
									r2, h, mu, thetan, xmom, d,
									ref partial1, ref partial2, ref partial3);

								sumdm1 = sumdm1 + partial1;
								sumdm2 = sumdm2 + partial2;
								sumdm3 = sumdm3 + partial3;

								yi = yi + st1;
							}
							else if (xmom / d >= ERRsmall)
							{
								double partial1 = 0.0;
								double partial2 = 0.0;
								double partial3 = 0.0;

								double st1 = PointLoadInteriorStress(
									r2, h, mu, xmom, d, thetan,
									ref partial1, ref partial2, ref partial3);

								sumdm1 = sumdm1 + partial1;
								sumdm2 = sumdm2 + partial2;
								sumdm3 = sumdm3 + partial3;

								yi = yi + st1;
								appliedLoad = appliedLoad + r2;
							}
							else
							{
								nearCalcPoint = true;
							}
						}
					}
					x1 = x2;
				}
				y1 = y2;
			}

			if (nearCalcPoint)
			{
				double yi1;
				double mnl = 0.0;
				if (_elasticSolidFoundation)
				{
					yi1 = CircleInteriorStressElasticSolid(q, h, mu, d);
				}
				else
				{
					yi1 = InteriorStressNearCalcPoint(q, h, mu, d, ref mnl);
				}

				yi = yi + yi1;

				double rad2 = ERRsmall * d;
				double aver1 = Math.PI * rad2 * rad2;
				appliedLoad = appliedLoad + aver1 * q;
			}

			if (appliedLoad > 0.0)
			{
				double reduce = totalLoad / appliedLoad;
				yi = yi * reduce;
			}

			return yi;
		}


		/// <summary>
		/// Checks whether the point (x, y) lies inside the contact area of the tire
		/// centered at (xt, yt).
		/// </summary>
		private static bool PointLoadIsInsideContactArea(int ishape, double x, double y,
			double xt, double yt, double a, double b)
		{
			// Boundary points count as inside; a is the half-extent along x and b along y.
			bool inside = true;
			double dx = x - xt;
			double dy = y - yt;

			switch (ishape)
			{
				case 1:
					// rectangle
					if (Math.Abs(dy) > b || Math.Abs(dx) > a)
					{
						inside = false;
					}
					break;
				// Shape 2 has a straight section of half-length b − a with semicircles of radius a
				// at its ends. A point past the straight part is measured from the nearer end
				// centre: a = 3, b = 5, dx = 1, dy = 4 gives √(1 + 4) ≈ 2.24 ≤ 3, so the point is
				// inside.
				case 2:
					// rectangle with semicircular ends
					double width = 2.0 * a;
					double length = 2.0 * b;
					double halfStraight = (length - width) / 2.0;
					if (!(Math.Abs(dy) <= halfStraight) || !(Math.Abs(dx) <= width / 2.0))
					{
						if (Math.Abs(dy) > halfStraight)
						{
							double radius = width / 2.0;
							if (y >= yt)
							{
								dy = y - (yt + halfStraight);
							}
							else
							{
								dy = yt - halfStraight - y;
							}

							if (Math.Sqrt(dx * dx + dy * dy) > radius)
							{
								inside = false;
							}
						}
					}
					break;
				case 0:
				default:
					// ellipse
					double distance = Math.Sqrt(dx * dx + dy * dy);
					// dy is raised to 1e-6 when tiny so that dx/dy cannot divide by zero; distance
					// already uses the true dy.
					if (Math.Abs(dy) < 1e-06)
					{
						dy = 1e-06;
					}
					// The angle is measured from the y axis, so the boundary radius 1/√(sin²/a² +
					// cos²/b²) is a along x and b along y. For a = 4 and b = 6, the point (4, 0)
					// lies on the boundary and counts as inside.
					double angle = Math.Atan(dx / dy);
					double sinTerm = Math.Sin(angle) / a;
					double cosTerm = Math.Cos(angle) / b;
					double boundary = Math.Sqrt(1.0 / (sinTerm * sinTerm + cosTerm * cosTerm));
					if (distance > boundary)
					{
						inside = false;
					}
					break;
			}

			return inside;
		}


		/// <summary>
		/// Same moment as NewPointLoadInteriorStress, but s2 returns the cos2θ part and s3 the
		/// sin2θ part, the order SlabInteriorStressGear combines.
		/// </summary>
		private static double PointLoadInteriorStress(double pn, double h, double v,
			double rn, double xl, double thetan, ref double s1, ref double s2, ref double s3)
		{
			double ratio = rn / xl;
			double stress;

			if (ratio <= 10.0)
			{
				double hei;
				if (ratio < 0.02)
				{
					hei = Hei(ratio);
				}
				else
				{
					hei = TableHei(ratio);
				}

				double her1 = TableHer1(ratio);
				double term = hei - 2.0 / ratio * her1;
				double radial = (1.0 + v) * hei;
				double tangential = (1.0 - v) * term * Math.Cos(2.0 * thetan);
				double moment = pn * (radial + tangential) / 8.0;

				s1 = pn * (1.0 + v) * hei;
				double sin2 = Math.Sin(2.0 * thetan);
				double cos2 = Math.Cos(2.0 * thetan);
				s2 = pn * (1.0 - v) * term * cos2;
				s3 = pn * (1.0 - v) * term * sin2;

				stress = 6.0 * moment / (h * h);
			}
			else
			{
				stress = 0.0;
			}

			return stress;
		}


		/// <summary>
		/// Same near-point circle formula and numbers as NewInteriorStressNearCalcPoint.
		/// </summary>
		private static double InteriorStressNearCalcPoint(double q, double h,
			double v, double xl, ref double m)
		{
			double er1 = 0.02;
			double er2 = 0.0288;

			double ber0 = 2.0 * Math.PI - 0.0;
			double ber1 = (1.0 + v) * ber0 * er1 * er2;
			double ber2 = 0.0;
			double ber3 = 0.0;
			double ans1 = q * xl * xl * (ber1 + ber2 * ber3) / 8.0;

			m = ans1;

			return 6.0 * ans1 / (h * h);
		}


		/// <summary>
		/// Same combination as NewPointLoadInteriorStressElasticSolid, built on
		/// SumMomentsPointLoadElasticSolid.
		/// </summary>
		private static double PointLoadInteriorStressElasticSolid(double p, double h, double v,
			double theta, double r, double rrs, ref double s1, ref double s2, ref double s3)
		{
			SumMomentsPointLoadElasticSolid(p, v, rrs, r, theta, ref s1, ref s2, ref s3);
			double moment = 0.07957747154594767 * (s1 + s2 * Math.Cos(2.0 * theta) - s3 * Math.Sin(2.0 * theta));
			return 6.0 * moment / (h * h);
		}


		/// <summary>
		/// Single-moment elastic-solid variant without separate directional sums.
		/// </summary>
		private static double PointLoadInteriorStressElasticSolid1(double p, double h, double v,
			double theta, double r, double rrs)
		{
			return 6.0 * FMomPointLoadElasticSolid(p, v, rrs, r, theta) / (h * h);
		}


		private static double CircleInteriorStressElasticSolid(double q,
		  double h, double v, double rrs)
		{
			double r = 0.1 * rrs;
			return 6.0 * FMomCircleElasticSolid(q, v, rrs, r) / (h * h);
		}


		/// <summary>
		/// Beyond a ratio of 10, i3 = −1/ratio³ and i6 = 1/ratio². Below 0.1, i3 follows a power
		/// law while i6 still comes from the table; in between both are interpolated. The moment is
		/// p/(4π)·((1+v)·i3 + (1−v)·(i3 − 2·i6/ratio)·cos2θ).
		/// </summary>
		private static double FMomPointLoadElasticSolid(double p, double v, double l,
			double r, double theta)
		{
			int count = SharedDataValues.BesselIx.Length;
			double ratio = r / l;
			double i3, i6;

			if (ratio > 10.0)
			{
				i3 = -1.0 / (ratio * ratio * ratio);
				i6 = 1.0 / (ratio * ratio);
			}
			else
			{
				if (ratio < 0.1)
				{
					i3 = 0.618146 * Math.Pow(ratio, -0.604517);
				}
				else
				{
					i3 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI3, ratio);
				}
				i6 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI6, ratio);
			}

			double radial = (1.0 + v) * i3;
			double tangential = (1.0 - v) * (i3 - 2.0 / ratio * i6) * Math.Cos(2.0 * theta);
			return 0.25 * p / Math.PI * (radial + tangential);
		}


		/// <summary>
		/// Same fits, tables and outputs as NewSumMomentsPointLoadElasticSolid.
		/// </summary>
		private static void SumMomentsPointLoadElasticSolid(double p, double v, double l,
			double r, double theta, ref double s1, ref double s2, ref double s3)
		{
			int count = SharedDataValues.BesselIx.Length;
			double ratio = r / l;
			double i3, i6;
			double[] coefficients = new double[] { 0.0018, 2.6461, -29.161, 326.87, -2243.2, 8023.4, -11484.0 };

			if (ratio < 0.1)
			{
				if (ratio < 1e-06)
				{
					ratio = 1e-06;
				}

				i3 = -0.992 * Math.Log(ratio) + 0.1432;
				i6 = 0.0;
				for (int i = 0; i < coefficients.Length; i++)
				{
					i6 += coefficients[i] * Math.Pow(ratio, (double)i);
				}
			}
			else
			{
				i3 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI3, ratio);
				i6 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI6, ratio);
			}

			s1 = p * (1.0 + v) * i3;
			double term = (1.0 - v) * i3 - 2.0 / ratio * i6;
			s2 = p * term * Math.Cos(2.0 * theta);
			s3 = p * term * Math.Sin(2.0 * theta);
		}


		/// <summary>
		/// Same result as NewFMomCircleElasticSolid: q·l²·(1+v)·(r/(2l))·i6.
		/// </summary>
		private static double FMomCircleElasticSolid(double q, double v, double l, double r)
		{
			int count = SharedDataValues.BesselIx.Length;
			double ratio = r / l;
			double i6 = Utilities.InterpolateTable2(count, SharedDataValues.BesselIx, SharedDataValues.BesselI6, ratio);
			double factor = (1.0 + v) * (2.0 * Math.PI - 0.0) * (0.5 * ratio) * i6;
			return 0.5 * q * l * l / Math.PI * factor;
		}


		/// <summary>
		/// Reads her1 at x from the shared Hx/Her1x tables, as TableHei does from Hx/Heix.
		/// </summary>
		private static double TableHer1(double x)
		{
			return Utilities.InterpolateTable2(SharedDataValues.Hx.Length, SharedDataValues.Hx, SharedDataValues.Her1x, x);
		}


		private static double TableHei(double x)
		{
			return Utilities.InterpolateTable2(SharedDataValues.Hx.Length, SharedDataValues.Hx, SharedDataValues.Heix, x);
		}


		/// <summary>
		/// Her, Hei and Herp are 2/π times Kei, Ker and Keip.
		/// </summary>
		private static double Her(double x)
		{
			return 2.0 * Kei(x) / Math.PI;
		}


		private static double Hei(double x)
		{
			return 2.0 * Ker(x) / Math.PI;
		}


		private static double Herp(double x)
		{
			return 2.0 * Keip(x) / Math.PI;
		}


		/// <summary>
		/// Sums coefficient·t^k with t = x/8 and k = 0, 4, 8, … 28, so Ber(0) = 1.
		/// </summary>
		private static double Ber(double x)
		{
			double[] coefficients = new double[] { 1.0, -64.0, 113.77777774, -32.36345652, 2.64191397, -0.08349609, 0.00122552, -9.01e-06 };
			double t = x / 8.0;
			double power = 0.0;
			double sum = 0.0;
			for (int i = 0; i < coefficients.Length; i++)
			{
				sum += coefficients[i] * Math.Pow(t, power);
				power += 4.0;
			}
			return sum;
		}


		/// <summary>
		/// x times a series in t², t⁶, … with t = x/8, so Berp(0) = 0.
		/// </summary>
		private static double Berp(double x)
		{
			double[] coefficients = new double[] { -4.0, 14.2222222, -6.0681481, 0.66047849, -0.02609253, 0.00045957, -3.94e-06 };
			double t = x / 8.0;
			double power = 2.0;
			double sum = 0.0;
			for (int i = 0; i < coefficients.Length; i++)
			{
				sum += coefficients[i] * Math.Pow(t, power);
				power += 4.0;
			}
			return x * sum;
		}


		/// <summary>
		/// Series in t², t⁶, … with t = x/8, so Bei(0) = 0.
		/// </summary>
		private static double Bei(double x)
		{
			double[] coefficients = new double[] { 16.0, -113.77777774, 72.81777742, -10.56765779, 0.52185615, -0.01103667, 0.00011346 };
			double t = x / 8.0;
			double power = 2.0;
			double sum = 0.0;
			for (int i = 0; i < coefficients.Length; i++)
			{
				sum += coefficients[i] * Math.Pow(t, power);
				power += 4.0;
			}
			return sum;
		}


		/// <summary>
		/// x times a series in t⁰, t⁴, … with t = x/8.
		/// </summary>
		public static double Beip(double x)
		{
			double[] coefficients = new double[] { 0.5, -10.66666666, 11.37777772, -2.31167514, 0.14677204, -0.00379386, 4.609e-05 };
			double t = x / 8.0;
			double power = 0.0;
			double sum = 0.0;
			for (int i = 0; i < coefficients.Length; i++)
			{
				sum += coefficients[i] * Math.Pow(t, power);
				power += 4.0;
			}
			return x * sum;
		}


		/// <summary>
		/// For x &gt; 0, combines a series in t², t⁶, … with −ln(x/2)·Bei(x) − (π/4)·Ber(x); x ≤ 0
		/// returns −0.5 without the log term.
		/// </summary>
		private static double Kei(double x)
		{
			double[] coefficients = new double[] { 6.76454936, -142.91827687, 124.2356965, -21.30060904, 1.17509064, -0.02695875, 0.00029532 };
			double result;

			if (x > 0.0)
			{
				double t = x / 8.0;
				double power = 2.0;
				result = 0.0;
				for (int i = 0; i < coefficients.Length; i++)
				{
					result += coefficients[i] * Math.Pow(t, power);
					power += 4.0;
				}
				result += -Math.Log(0.5 * x) * Bei(x) - Math.PI / 4.0 * Ber(x);
			}
			else
			{
				result = -0.5;
			}

			return result;
		}


		/// <summary>
		/// x is not checked: at x = 0, Math.Log returns −∞, so the result (and Hei(0)) is +∞, and a
		/// negative x gives NaN.
		/// </summary>
		private static double Ker(double x)
		{
			double[] coefficients = new double[] { -0.57721566, -59.05819744, 171.36272133, -60.60977451, 5.65539121, -0.19636347, 0.00309699, -2.458e-05 };
			double t = x / 8.0;
			double power = 0.0;
			double result = 0.0;
			for (int i = 0; i < coefficients.Length; i++)
			{
				result += coefficients[i] * Math.Pow(t, power);
				power += 4.0;
			}
			result += -Math.Log(0.5 * x) * Ber(x) + Math.PI / 4.0 * Bei(x);
			return result;
		}


		/// <summary>
		/// x ≤ 0 returns 0; otherwise the series is combined with Beip, Bei/x and Berp, with Bei/x
		/// needing x &gt; 0.
		/// </summary>
		private static double Keip(double x)
		{
			double[] coefficients = new double[] { 0.21139217, -13.39858846, 19.41182758, -4.65950823, 0.33049424, -0.00926707, 0.00011997 };
			double result;

			if (x > 0.0)
			{
				double t = x / 8.0;
				double power = 0.0;
				result = 0.0;
				for (int i = 0; i < coefficients.Length; i++)
				{
					result += coefficients[i] * Math.Pow(t, power);
					power += 4.0;
				}
				result = -(Math.Log(0.5 * x) * Beip(x)) - Bei(x) / x - Math.PI / 4.0 * Berp(x) + x * result;
			}
			else
			{
				result = 0.0;
			}

			return result;
		}


		/// <summary>
		/// For |x| ≤ 3, an even polynomial in x/3; for x &gt; 3, amplitude and phase series in 3/x
		/// give f·cos θ/√x; x &lt; −3 falls through and returns 0.
		/// </summary>
		internal static double Bessj0(double x)
		{
			double result = 0.0;

			if (x >= -3.0 && x <= 3.0)
			{
				double[] coefficients = new double[] { 1.0, -2.2499997, 1.2656208, -0.3163866, 0.0444479, -0.0039444, 0.00021 };
				double t = x / 3.0;
				double power = 0.0;
				for (int i = 0; i < coefficients.Length; i++)
				{
					result += coefficients[i] * Math.Pow(t, power);
					power += 2.0;
				}
			}
			else if (x > 3.0)
			{
				double[] amplitude = new double[] { 0.79788456, -7.7e-07, -0.0055274, -9.512e-05, 0.00137237, -0.00072805, 0.00014476 };
				double[] phase = new double[] { -0.78539816, -0.04166397, -3.954e-05, 0.00262573, -0.00054125, -0.00029333, 0.00013558 };
				double t = 3.0 / x;
				double power = 0.0;
				double theta = x;
				double f = 0.0;
				for (int i = 0; i < amplitude.Length; i++)
				{
					f += amplitude[i] * Math.Pow(t, power);
					theta += phase[i] * Math.Pow(t, power);
					power++;
				}
				result = f * Math.Cos(theta) / Math.Sqrt(x);
			}

			return result;
		}


		/// <summary>
		/// Same layout as Bessj0, but the small-x series is multiplied by x so that Bessj1(0) = 0;
		/// x &lt; −3 also returns 0.
		/// </summary>
		internal static double Bessj1(double x)
		{
			double result = 0.0;

			if (x >= -3.0 && x <= 3.0)
			{
				double[] coefficients = new double[] { 0.5, -0.56249985, 0.21093573, -0.03954289, 0.00443319, -0.00031761, 1.109e-05 };
				double t = x / 3.0;
				double power = 0.0;
				for (int i = 0; i < coefficients.Length; i++)
				{
					result += coefficients[i] * Math.Pow(t, power);
					power += 2.0;
				}
				result *= x;
			}
			else if (x > 3.0)
			{
				double[] amplitude = new double[] { 0.79788456, 1.56e-06, 0.01659667, 0.00017105, -0.00249511, 0.00113653, -0.00020033 };
				double[] phase = new double[] { -2.35619449, 0.12499612, 5.65e-05, -0.00637879, 0.00074348, 0.00079824, -0.00029166 };
				double t = 3.0 / x;
				double power = 0.0;
				double theta = x;
				double f = 0.0;
				for (int i = 0; i < amplitude.Length; i++)
				{
					f += amplitude[i] * Math.Pow(t, power);
					theta += phase[i] * Math.Pow(t, power);
					power++;
				}
				result = f * Math.Cos(theta) / Math.Sqrt(x);
			}

			return result;
		}


		/// <summary>
		/// Least squares fit of y = a * x^2 + b * x + c.
		/// </summary>
		/// <returns>false if fewer than three points are given</returns>
		public static bool QuadraticCoefficients(double[] x, double[] y, ref double a, ref double b, ref double c)
		{
			// Solves the normal equations using sums centred on the means, over the first n points
			// of the shorter array; with exactly three points the parabola passes through them.
			// Points (−1,1), (0,0), (1,1) give sxx = 2, sx2y = sx2x2 = 2/3 and sxy = sxx2 = 0, so
			// a = 1, b = 0 and c = 0. Repeated x values make the shared denominator zero, giving
			// infinite or NaN coefficients while still returning true.
			bool success = true;
			int n = Math.Min(x.Length, y.Length);

			if (n >= 3)
			{
				double sumX = 0.0;
				double sumY = 0.0;
				double sumX2 = 0.0;
				double sumX3 = 0.0;
				double sumX4 = 0.0;
				double sumXY = 0.0;
				double sumX2Y = 0.0;

				for (int i = 0; i < n; i++)
				{
					sumX += x[i];
					sumY += y[i];
					sumX2 += x[i] * x[i];
					sumX3 += x[i] * x[i] * x[i];
					sumX4 += x[i] * x[i] * x[i] * x[i];
					sumXY += x[i] * y[i];
					sumX2Y += x[i] * x[i] * y[i];
				}

				double sxx = sumX2 - sumX * sumX / n;
				double sxy = sumXY - sumX * sumY / n;
				double sxx2 = sumX3 - sumX2 * sumX / n;
				double sx2y = sumX2Y - sumX2 * sumY / n;
				double sx2x2 = sumX4 - sumX2 * sumX2 / n;

				a = (sx2y * sxx - sxy * sxx2) / (sxx * sx2x2 - sxx2 * sxx2);
				b = (sxy * sx2x2 - sx2y * sxx2) / (sxx * sx2x2 - sxx2 * sxx2);
				c = sumY / n - b * sumX / n - a * sumX2 / n;
			}
			else
			{
				success = false;
			}

			return success;
		}


	}// ends class
}
