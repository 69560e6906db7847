/*
 * Computes pass-to-coverage ratios for a vehicle's gear: at each lateral offset across a lane, how
 * many passes it takes for one tire coverage of that point. GetFlaggedTires copies the selected
 * tires into parallel arrays of position, load, pressure and print size. PassCoverageRatio turns
 * those into print widths and passes them, with a grid of offsets, to a routine that adds up, per
 * offset, each tire's share of normally distributed wander (SdcArea or sdc_area) and then reduces
 * that sum for tandem tires in one wheel path. Each ratio is one over the resulting coverage, and
 * the smallest is returned. There are two chains: an integer-coded one (PassCoverageRatio, then
 * calc_pc_ratio and sdc_area) and an enum-coded one marked Obsolete (StdPassCoverageRatio or
 * PassCoverageRatioWanderwidth, then PassCoverageRatio, CalcPCRatio and SdcArea), with Functions
 * supplying the wander sigma.
 */
using System;
using System.Collections.Generic;
using EngineeringModule.LayerModels;

namespace EngineeringModule.Traffic
{
    /// <summary>
    /// Holds only static routines with no shared fields; every array is built inside each call, so
    /// calls don't depend on one another or on order.
    /// </summary>
    public static class PassToCoverageRatioFunctions
    {
        /// <summary>
        /// Chooses the default spacing of lateral offsets: 3.0 for AIRFIELD, 12.0/12.0 = 1.0 for
        /// ROAD, and 3.0 for any other facility. The integer-coded PassCoverageRatio raises any
        /// step below 1.0 to 1.0, and both PassCoverageRatio overloads widen the step when the
        /// outermost tire lies beyond the grid.
        /// </summary>
        internal static double OffsetStepPassCoverageRatio(FacilityType ifacilitytype)
        {
            double step = 3.0;
            if (ifacilitytype == FacilityType.AIRFIELD)
            {
                step = 3.0; /* inch */
            }
            else if (ifacilitytype == FacilityType.ROAD)
            {
                step = 12.0/12.0; /* inch */
            }
            return step;
        }

        /// <summary>
        /// Returns the share of a zero-mean normal distribution with standard deviation sigma that
        /// falls inside a window of width gp centred xoff from the mean, that is, the fraction of
        /// passes in which a print of width gp covers the point. It integrates
        /// 0.3989·exp(−½(e/σ)²)/σ by Simpson's rule (0.3989 ≈ 1/√(2π)) and doubles the number of
        /// subintervals until two estimates agree. Example: xoff 0, gp 10, sigma 5 spans ±1σ and
        /// settles near 0.683.
        /// </summary>
        internal static double SdcArea(double xoff, double gp, double sigma)
        {
            double a, x2, x3, ak, h, y1, y2, y3, sum, e, area, areas, eps;
            int n, nm, np;
            const int nt = 10000;
            area = 0.0;
            areas = 0.0;
            eps = 1.0E-06;

            a = sigma;
            // A sigma of 0.1 or less counts as no wander: the point is fully covered (1.0) when
            // the offset is at most 0.1 and not covered otherwise, whatever gp is.
            if (sigma <= 0.1)
            {
                if (xoff <= 0.1)
                    area = 1.0;
                else
                    area = 0.0;

                return area;
            }

            // The limits are the two print edges measured from the wander centre; callers pass an
            // absolute distance, and the curve is symmetric, so a tire on either side gives the
            // same area.
            x2 = xoff - gp / 2.0;
            x3 = xoff + gp / 2.0;

            // n is the subinterval count and np tracks the same value. The loop tries n = 2, 4, …,
            // 8192; the next doubling, 16384, exceeds nt = 10000, so the last estimate is returned
            // even if it hasn't met eps.
            n = 2;
            nm = nt;
            np = n;

            while (n <= nm)
            {

                // ak is one subinterval width; each inner pass takes two subintervals as one
                // Simpson panel of width 2·ak, so i = 1, 3, …, n−1 gives n/2 panels.
                ak = (x3 - x2) / np;
                sum = 0.0;
                e = x2;

                // Ordinate at the left limit; e then moves right by 2·ak per panel, and each
                // panel's right ordinate is carried over as the next left one, so every point is
                // evaluated once.
                y1 = 0.3989 * Math.Exp(-0.5 * Math.Pow(e / sigma, 2.0));
                for (int i = 1; i <= n; i += 2)
                {
                    // Once the left ordinate is at or past the centre and drops below 1e-10, it
                    // and both following ordinates are set to zero. Because y1 takes y3 forward,
                    // the remaining panels then add nothing.
                    if (y1 <= 1.0E-10 && e >= 0.0)
                    {
                        y1 = 0.0;
                        y2 = 0.0;
                        y3 = 0.000;
                    }
                    else
                    {
                        y2 = 0.3989 * Math.Exp(-0.5 * Math.Pow((e + ak) / sigma, 2.0));
                        y3 = 0.3989 * Math.Exp(-0.5 * Math.Pow((e + 2.0 * ak) / sigma, 2.0));
                    }
                    sum += (y1 + 4.0 * (y2) + y3);
                    e += 2.0 * ak;
                    y1 = y3;
                }

                // Dividing by sigma turns the standard normal ordinate into the density of N(0,
                // sigma), and ak/3 completes Simpson's weights 1-4-1.
                sum /= sigma;
                area = sum * ak / 3.0;
                // Stops when the area is negligible, which is tested first so the relative-change
                // division never gets a zero area, or, from the second estimate on, when the
                // change from the previous estimate is within 1e-6 of the new one. A window
                // several sigma from the centre stops at n = 2 with its tiny value.
                if (area < 1.0E-10 || (n != 2) && (Math.Abs((areas - area) / area) <= eps))
                    break;

                n = 2 * n;
                np = 2 * np;
                areas = area;
            }
            sigma = a;
            return area;
        }

        /// <summary>
        /// Fills pcr[0..noffset−1] with the pass-to-coverage ratio at each offset and returns the
        /// smallest of them. nw is the tire count; xt and yt are tire positions and gp the window
        /// widths, each needing at least nw entries; pcr needs noffset. tequiv and tw are used only
        /// in the flexible tandem test.
        /// </summary>
        [Obsolete("Sizes are obsolete and result from FORTRAN style arrays. please use Lists instead because they have a builtin size.")]
        internal static double CalcPCRatio(int nw, double[] xt, double[] yt, double[] gp, int noffset, double step, double sigma1, PavementType ipav, double[] pcr, double tequiv, double tw)
        {
            double[] xsort = new double[nw];
            double[] ysort = new double[nw];
            // Rows are tires and columns offsets; only the first noffset columns are filled and
            // read.
            double[,] coef = new double[nw, noffset + nw];
            double[] cov = new double[noffset];
            double[,] beta = new double[nw, nw];
            double[] off = new double[noffset + nw];
            int[] isdelete = new int[nw];
            double h, sigma, y2, coef1, gwtot;
            int j, i, loff, ncplng;
            double pcr_min = 1.0E+38;

            // A non-positive sigma1, such as the 0 that TrafficSigma returns for a missing wander
            // width, becomes 0.5, which is above SdcArea's 0.1 cutoff, so coverage is still
            // integrated.
            if (sigma1 <= 0)
                sigma = 0.5;
            else
                sigma = sigma1;

            // Works on copies so the caller's xt and yt are not reordered by the two Sort2 calls.
            for (j = 0; j < nw; j++)
            {
                xsort[j] = xt[j];
                ysort[j] = yt[j];
            }

            Utilities.Sort2(nw, xsort, ysort);
            Utilities.Sort2(nw, ysort, xsort);

            h = 0.0;
            ncplng = 0;

            // Regular grid 0, step, 2·step, …, noffset values in all. Afterwards h is
            // noffset·step, the first value past the grid, and ncplng equals noffset, which
            // becomes the write index for the per-tire slots.
            for (ncplng = 0; ncplng < noffset; ncplng++)
            {
                off[ncplng] = h;
                h += step;
            }

            j = ncplng;

            // Each tire adds one offset. If its x is at least 0 and no grid point lies within 0.1
            // of it, the x itself is added, so a point sits right under the tire. Otherwise the
            // next value past the grid end is added. With step 3: x = 10 adds 10 (the nearest grid
            // points are 9 and 12), while x = 12 or x = −5 adds 603, then 606, in turn.
            for (i = 0; i < nw; i++)
            {
                if (xsort[i] >= 0.0)
                {
                    loff = 0;
                    for (ncplng = 0; ncplng < noffset; ncplng++)
                        if (Math.Abs(xsort[i] - off[ncplng]) < 0.1)
                        {
                            loff = 1;
                            break;
                        }
                    if (loff == 0)
                        off[j] = xsort[i];
                    else
                    {
                        off[j] = h;
                        h += step;
                    }
                }
                else
                {
                    off[j] = h;
                    h += step;
                }
                j++;
            }

            // After sorting, only the first noffset entries are scored. A tire x inside the grid
            // range pushes the largest grid value out of that range; appended values, all at or
            // past noffset·step, sort beyond it.
            Utilities.Sort1(noffset + nw, off);

            j = 0;
            // coef[j, i] is the share of passes in which tire j's window of width gp[j] covers
            // offset off[i], from SdcArea on their lateral distance.
            for (j = 0; j < nw; j++)
            {
                for (i = 0; i < noffset; i++)
                {
                    h = off[i];
                    coef1 = SdcArea(Math.Abs(xsort[j] - h), gp[j], sigma);
                    coef[j, i] = coef1;
                }
            }

            // cov[i] is the expected number of tire coverages at offset i per vehicle pass, summed
            // over all tires before the tandem reduction. It starts from coef[0, i], so nw must be
            // at least 1.
            for (i = 0; i < noffset; i++)
            {
                gwtot = coef[0, i];
                j = 1;
                for (j = 1; j < nw; j++)
                    gwtot += coef[j, i];
                cov[i] = gwtot;
            }

            // C     START OF THE DECLUSTERING APPROACH
            for (j = 0; j < nw; j++)
                for (i = 0; i < nw; i++)
                    beta[j, i] = 0.0;

            // For each pair where tire i lies in tire j's wheel path (x distance under half the
            // larger window) and at smaller y, tire i's coverage may be taken out or blended with
            // tire j's. isdelete[i] is set after any such match, so tire i is subtracted at most
            // once however many tires match it.
            for (j = 0; j < nw; j++)
            {
                ncplng = 1;
                for (i = 0; i < nw; i++)
                {
                    if (i != j)
                    {
                        double delx1 = Math.Abs(xsort[j] - xsort[i]);
                        double dely1 = ysort[j] - ysort[i];
                        double gp1 = Math.Max(gp[j], gp[i]);
                        if ((delx1 < gp1 / 2.0) && (dely1 > 0.0))
                        {
                            beta[ncplng, j] = i;
                            ncplng++;
                            // y2 is the pair's longitudinal spacing. For FLEXIBLE, with d = y2 −
                            // tw: tequiv ≥ 2d removes tire i so the pair counts once; d < tequiv <
                            // 2d blends the pair; tequiv ≤ d leaves both. Example: y2 60, tw 10, d
                            // 50: tequiv of 100 or more merges, 75 blends, 50 or less changes
                            // nothing.
                            y2 = Math.Abs(ysort[i] - ysort[j]);
                            if (ipav == PavementType.FLEXIBLE)
                            {
                                // When y2 ≤ tw, d is zero or negative, so any tequiv ≥ 0 passes
                                // this test and the pair always merges. The middle band then can't
                                // hold, so its division by d is never reached with d = 0.
                                if (tequiv >= 2.0 * (y2 - tw))
                                    for (loff = 0; loff < noffset; loff++)
                                    {
                                        if (isdelete[i] == 0)
                                            cov[loff] -= coef[i, loff];
                                    }

                                if ((tequiv > (y2 - tw)) && (tequiv < 2.0 * (y2 - tw)))
                                {
                                    // cplngw runs from 2 as tequiv nears d down to 1 as it nears
                                    // 2d. The pair's two coefficients are replaced by cplngw times
                                    // their mean, so 2 keeps both tires' weight and 1 leaves the
                                    // weight of one; tequiv 75 with d 50 gives 3 − 1.5 = 1.5.
                                    double cplngw = (3.0 - tequiv / (y2 - tw));
                                    for (loff = 0; loff < noffset; loff++)
                                    {
                                        if (isdelete[i] == 0)
                                            cov[loff] = cov[loff] - coef[j, loff] - coef[i, loff] + cplngw * (coef[j, loff] + coef[i, loff]) / 2.0;
                                    }
                                }
                            }
                            // RIGID pairs less than 72 apart in y count once; pavement types other
                            // than FLEXIBLE and RIGID get no tandem reduction.
                            if ((ipav == PavementType.RIGID) && (y2 < 72.0))
                                for (loff = 0; loff < noffset; loff++)
                                {
                                    if (isdelete[i] == 0)
                                        cov[loff] -= coef[i, loff];
                                }
                            isdelete[i] = 1;
                        }
                    }
                }
            }

            // Ratio is 1/cov. Where coverage is zero or below, 1e38 is stored, which can't
            // undercut the initial minimum, so the result stays 1e38 only if no offset has
            // positive coverage. A strict comparison keeps the first offset on ties.
            for (loff = 0; loff < noffset; loff++)
            {
                if (cov[loff] > 0.0)
                    pcr[loff] = 1.0 / cov[loff];
                else
                    pcr[loff] = 1.0E+38;
                if (pcr[loff] < pcr_min)
                {
                    pcr_min = pcr[loff];
                    h = off[loff];
                }
            }
            return pcr_min;
        }

        /// <summary>
        /// Integer-coded entry: collects the PCR-flagged tires, turns each into a print length plus
        /// thickness, sets the offset step and runs calc_pc_ratio over 201 offsets. facilitytype 1
        /// means ROAD and anything else AIRFIELD; pavementtype 0 takes the flexible rule and 1 the
        /// rigid one. Returns the minimum ratio; cpr1 must hold 201 entries.
        /// </summary>
        internal static double PassCoverageRatio(IAmAnEMVehicle Vehicle, double grossweight, int facilitytype, int pavementtype, double sigma, double thickness, double[] cpr1)
        {
            // Fixed capacities: 100 tires for x1, x2, a and b, and 201 offsets for contact_area,
            // which calc_pc_ratio fills with ratios.
            double[] x1 = MakeArray(0.0, 100);
            double[] x2 = MakeArray(0.0, 100);
            double[] a = MakeArray(0.0, 100);
            double[] b = MakeArray(0.0, 100);
            double[] contact_area = MakeArray(0.0, 201);
            const double pi = 3.141592653589793;
            int i, j, n;

            TireUseFlag flag = TireUseFlag.USE_TIRE_FOR_PCR_CALCULATIONS;

            // At least one slot is kept even when no tire is flagged, because GetFlaggedTires then
            // fills slot 0 from the first tire; the count is capped at 100 to fit the working
            // arrays.
            j = Math.Max(1, GetNumberTiresFlagged(Vehicle, flag));
            if (j > 100)
                j = 100;

            n = j;
            double[] Xt_if = new double[j];
            double[] Yt_if = new double[j];
            double[] LedTireload_if = new double[j];
            double[] tire_press_if = new double[j];
            double[] tire_area_if = new double[j];
            double[] b1_if = new double[j];
            int[] ishape_if = new int[j];

            GetFlaggedTires(Vehicle, flag, grossweight, j, Xt_if, Yt_if, LedTireload_if, tire_press_if, tire_area_if, b1_if, ishape_if);

            //  Calculate the contact areas for all tires attributed to the main gear

            for (i = 0; i < n; i++)
            {
                x1[i] = Xt_if[i];
                x2[i] = Yt_if[i];
                // z is load over pressure, the print area, and bb is tb/ta from GetFlaggedTires,
                // which is the tire's ShapeRatio. Shape code 0 gives 2·√(z/(π·bb)), the long axis
                // of an ellipse of area z; any other code gives √(z/bb), a side of a rectangle of
                // area z. Example: z 200 and bb 1 give ≈ 15.96 for code 0 and ≈ 14.14 otherwise.
                double z = LedTireload_if[i] / tire_press_if[i];
                double bb = b1_if[i] / tire_area_if[i];
                if (ishape_if[i] == 0)
                    a[i] = 2.0 * Math.Sqrt(z / pi / bb);
                else
                    a[i] = Math.Sqrt(z / bb);
                // b, the print width, is bb times the length; its mean over the tires becomes tw
                // for the tandem test. a, after thickness is added, becomes the window width that
                // sdc_area scores.
                b[i] = bb * a[i];
                a[i] += thickness;		// add half the pavement thickness (CS to GP conversation)
            }

            int minXTire = 0;
            for (i = 1; i < n; i++)
            {
                if (x1[i] < x1[minXTire])
                    minXTire = i;
            }

            // maxXTire is the tire with the largest x; below it decides whether the offset grid
            // must be stretched.
            int maxXTire = 0;
            for (i = 1; i < n; i++)
            {
                if (x1[i] > x1[maxXTire])
                    maxXTire = i;
            }

            int minYTire = 0;
            for (i = 1; i < n; i++)
            {
                if (x2[i] < x2[minYTire])
                    minYTire = i;
            }

            double xzero = 0;

            double yzero = 0;

            double avgtw = 0;
            // avgtw adds up the print widths b so tavgw can be their mean.
            for (i = 0; i < n; i++)
            {
                x1[i] -= xzero; //  adjust the coordinate system
                x2[i] -= yzero;
                avgtw += b[i];
            }

            // Divides by n, so at least one tire must be present. GetFlaggedTires always fills
            // slot 0, and n is at least 1.
            double tavgw = avgtw / n;
            FacilityType ifacilitytype = FacilityType.AIRFIELD;
            if (facilitytype == 1)
                ifacilitytype = FacilityType.ROAD;

            double step = PassToCoverageRatioFunctions.OffsetStepPassCoverageRatio(ifacilitytype);
            // Holding the step at 1.0 or more leaves both facility defaults, 3.0 and 1.0, as they
            // are.
            if (step < 1.0)
                step = 1.0;

            // 201 offsets, matching the sizes of contact_area here and of cpr1 in callers.
            int noffset = 201;
            // If the outermost tire is at or past 201·step, the step is stretched so the grid
            // reaches 1.5 times its x. Example: step 3 with a tire at 700 gives step 1050/201 ≈
            // 5.22, so the grid reaches ≈ 1044.8.
            if (x1[maxXTire] >= noffset * step)
                step = x1[maxXTire] * 1.5 / noffset;

            double pc_min2 = 0.0;
            // contact_area returns holding ratios, and the loop inverts them, so cpr1 gets the
            // coverage where it was positive and 1e-38 where calc_pc_ratio stored 1e38; the 1e30
            // case applies only to a stored zero.
            calc_pc_ratio(n, x1, x2, a, noffset, step, sigma, pavementtype, contact_area, ref pc_min2, thickness, tavgw);
            for (i = 0; i < noffset; i++)
            {
                if (contact_area[i] == 0.0)
                    cpr1[i] = 1E+30;
                else
                    cpr1[i] = 1.0 / contact_area[i];
            }
            return pc_min2;
        }
    

    /// <summary>
    /// Same computation as CalcPCRatio, but with integer pavement codes (0 flexible, 1 rigid) and
    /// the minimum returned through pcr_min; pcr is cleared before use. nw tires and noffset
    /// offsets size the inputs as in CalcPCRatio.
    /// </summary>
    private static void calc_pc_ratio(int nw, double[] xt, double[] yt, double[] gp, int noffset, double step, double sigma1, int ipav, double[] pcr, ref double pcr_min, double tequiv, double tw)
    {
        double[] xsort = new double[nw];
        double[] ysort = new double[nw];
        double[,] coef = new double[nw, noffset + nw];
        double[] cov = new double[noffset];
        int[,] beta = new int[nw, nw];
        double[] off = new double[noffset + nw];
        int[] isdelete = new int[nw];

        double sigma;
        if (sigma1 <= 0)
            sigma = 0.5;
        else
            sigma = sigma1;

        int i;
        for (i = 0; i < noffset; i++)
        {
            pcr[i] = 0.0;
        }

        for (i = 0; i < nw; i++)
        {
            xsort[i] = xt[i];
            ysort[i] = yt[i];
        }

        // Sorting uses GenericMath on the copies, so xt and yt keep their order.
        GenericMath.Sort2(nw, xsort, ysort);
        GenericMath.Sort2(nw, ysort, xsort);

        double h = 0.0;
        for (i = 0; i < noffset; i++)
        {
            off[i] = h;
            h += step;
        }

        // After the grid loop i equals noffset, so the per-tire offsets are written from slot
        // noffset onward, with h already one step past the grid.
        int j = i;
        for (i = 0; i < nw; i++)
        {
            if (xsort[i] >= 0.0)
            {
                int found = 0;
                for (int loop = 0; loop < noffset; loop++)
                    if (Math.Abs(xsort[i] - off[loop]) < 0.1)
                    {
                        found = 1;
                        break;
                    }

                if (found == 0)
                    off[j] = xsort[i];
                else
                {
                    off[j] = h;
                    h += step;
                }
            }
            else
            {
                off[j] = h;
                h += step;
            }

            j++;
        }

        GenericMath.Sort1(noffset + nw, off);
        double x;
        double tmpCov;

        for (j = 0; j < nw; j++)
        {
            for (i = 0; i < noffset; i++)
            {
                x = off[i];
                // Share of passes in which tire j's window gp[j] covers offset x.
                tmpCov = sdc_area(Math.Abs(xsort[j] - x), gp[j], sigma);
                coef[j, i] = tmpCov;
            }
        }

        double gwtot;
        for (i = 0; i < noffset; i++)
        {
            gwtot = coef[0, i];
            for (j = 1; j < nw; j++)
                gwtot += coef[j, i];

            cov[i] = gwtot;
        }

        for (j = 0; j < nw; j++)
            for (i = 0; i < nw; i++)
                beta[j, i] = 0;

        int loff;

        for (j = 0; j < nw; j++)
        {
            // ncplng counts the matched tires for tire j and is the row index into beta.
            int ncplng = 0;
            for (i = 0; i < nw; i++)
            {
                if (i != j)
                {
                    double delx1 = Math.Abs(xsort[j] - xsort[i]);

                    double dely1 = ysort[j] - ysort[i];

                    double gp1 = Math.Max(gp[j], gp[i]);

                    if (delx1 < gp1 / 2.0 && dely1 > 0.0)
                    {
                        beta[ncplng, j] = i;
                        ncplng++;
                        double y2 = Math.Abs(ysort[i] - ysort[j]);

                        // Code 0 uses the flexible bands with d = y2 − tw: merge at tequiv ≥ 2d,
                        // blend strictly between d and 2d, otherwise keep both.
                        if (ipav == 0)
                        {
                            if (tequiv >= 2.0 * (y2 - tw))
                                for (loff = 0; loff < noffset; loff++)
                                {
                                    if (isdelete[i] == 0)
                                        cov[loff] = cov[loff] - coef[i, loff];
                                }

                            if (tequiv > (y2 - tw) && tequiv < 2.0 * (y2 - tw))
                            {
                                double cplngw = 3.0 - tequiv / (y2 - tw);
                                for (loff = 0; loff < noffset; loff++)
                                {
                                    if (isdelete[i] == 0)
                                        cov[loff] = cov[loff] - coef[j, loff] - coef[i, loff] + cplngw * (coef[j, loff] + coef[i, loff]) / 2.0;
                                }
                            }
                        }
                        if (ipav == 1 && y2 < 72.0)
                            for (loff = 0; loff < noffset; loff++)
                            {
                                if (isdelete[i] == 0)
                                    cov[loff] = cov[loff] - coef[i, loff];
                            }
                        isdelete[i] = 1;
                    }
                }
            }
        }

        // Because pcr_min is an output, it is reset here; it stays 1e38 only if no offset has
        // positive coverage.
        pcr_min = 1.0E+38;

        for (loff = 0; loff < noffset; loff++)
        {
            if (cov[loff] > 0.0)
                pcr[loff] = 1.0 / cov[loff];
            else
                pcr[loff] = 1.0E+38;

            if (pcr[loff] < pcr_min)
            {
                pcr_min = pcr[loff];
                h = off[loff];
            }
        }
    }

    /// <summary>
    /// Same Simpson integration of the N(0, sigma) density over xoff ± gp/2 as SdcArea, with the
    /// same 0.1 cutoffs, 1e-6 tolerance and cap of 8192 subintervals; it returns that area.
    /// </summary>
    private static double sdc_area(double xoff, double gp, double sigma)
    {
        double sdcar = sigma;
        double area = 0.0;
        double areas = 0.0;
        if (sigma <= 0.1)
        {
            if (xoff <= 0.1)
                area = 1.0;
            else
                area = 0.0;
        }
        else
        {
            double x2 = xoff - gp / 2.0;
            double x3 = xoff + gp / 2.0;
            double eps = 1.0E-06;
            int nt = 10000;
            int n = 2;
            int nm = nt;
            int np = n;
            while (n <= nm)
            {

                double ak = (x3 - x2) / np;
                double sum = 0.0;
                double e = x2;
                double y1 = 0.3989 * Math.Exp(-0.5 * Math.Pow(e / sigma, 2.0));

                for (int i = 1; i <= n; i += 2)
                {
                    double y8;
                    double y9;

                    if (y1 <= 1.0E-10 && e >= 0.0)
                    {
                        y1 = 0.0;
                        y8 = 0.0;
                        y9 = 0.0000;
                    }
                    else
                    {
                        y8 = 0.3989 * Math.Exp(-0.5 * Math.Pow((e + ak) / sigma, 2.0));
                        y9 = 0.3989 * Math.Exp(-0.5 * Math.Pow((e + 2.0 * ak) / sigma, 2.0));
                    }

                    sum += (y1 + 4.0 * y8 + y9);
                    e += 2.0 * ak;
                    y1 = y9;
                }

                sum /= sigma;
                area = sum * ak / 3.0;
                if (area < 1.0E-10 || (n != 2) && (Math.Abs((areas - area) / area) <= eps))
                    break;

                n = 2 * n;
                np = 2 * np;
                areas = area;
            }
        }

        sigma = sdcar;
        areas = area;
        sdcar = area;
        return sdcar;
    }

    /// <summary>
    /// Returns a new array of size elements, each set to value; with 0.0 this matches the default
    /// contents of a fresh array.
    /// </summary>
    private static double[] MakeArray(double value, int size)
    {
            double[] retval = new double[size];
            for (int i = 0; i < size; i++)
            {
                retval[i] = value;
            }
            return retval;
        }

        /// <summary>
        /// Counts the tires whose use flag for iflag is set; an unlisted iflag falls back to
        /// UseLED. GetFlaggedTires tests the same flags in the same order, so this count matches
        /// the number of slots it writes when at least one tire is flagged.
        /// </summary>
        internal static int GetNumberTiresFlagged(IAmAnEMVehicle myVehicle, TireUseFlag iflag)
        {
            int numberFlagged = 0;
            int flag = 0;

            for (int i = 0; i < myVehicle.Tires.Count; i++)
            {
                ITire atire = myVehicle.Tires[i];
                switch (iflag)
                {
                    case TireUseFlag.USE_TIRE_FOR_PCC_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UsePCC);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_ESWL_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseESWL);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseACN);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_PCR_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UsePCR);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_LED_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseLED);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_BETA_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseBETA);
                        break;
                    default:
                        flag = Convert.BooleanToInt(atire.UseLED);
                        break;
                }

                if (flag != 0)
                {
                    numberFlagged++;
                }
            }

            return numberFlagged;
        }

        /// <summary>
        /// Writes each flagged tire, in slots from 0, as position, load, pressure, half-length ta,
        /// second dimension tb and shape code. Values go through the List indexer, so every list
        /// must already hold enough elements, or List&lt;T&gt; throws ArgumentOutOfRangeException.
        /// If no tire is flagged, slot 0 is filled from Tires[0].
        /// </summary>
        internal static void GetFlaggedTires(IAmAnEMVehicle myVehicle, TireUseFlag iflag, double gw, List<double> x, List<double> y, List<double> tl, List<double> tp, List<double> ta, List<double> tb, List<int> ishape)
        {
            int listsize = x.Count;
            int flag;
            const double pi = 3.141592653589793;
            int fixTirePressTemp;
            double tmgw, ratio;
            int j = 0;
            for (int i = 0; i < myVehicle.Tires.Count; i++)
            {
                ITire atire = myVehicle.Tires[i];
                flag = 0;
                switch (iflag)
                {
                    case TireUseFlag.USE_TIRE_FOR_PCC_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UsePCC);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_ESWL_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseESWL);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseACN);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_PCR_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UsePCR);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_LED_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseLED);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_BETA_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseBETA);
                        break;
                    default:
                        flag = Convert.BooleanToInt(atire.UseLED);
                        break;
                }
                if (flag != 0)
                {
                    x[j] = atire.x;
                    y[j] = atire.y;
                    // Load is the tire's percentage share of gw: gw 100000 with PctGW 47.5 gives
                    // 47500.
                    tl[j] = gw * atire.PctGW / 100;

                    fixTirePressTemp = (int) atire.FixTire;
                    // FixTire 0 takes the stored pressure, adjusted to a load out of range. Any other
                    // value derives pressure from load over contact area, so the area must be non-zero.
                    if (fixTirePressTemp == 0)
                    {
                        tp[j] = atire.Pressure;
                        // fixTirePressTemp is passed by ref, so the adjustment may change it, and
                        // the new value then chooses below between the load-based and the
                        // MinLoad-based print size.
                        tp[j] = VehicleTireFunctions.AdjustTirePressureBasedonVehicleLoad(ref fixTirePressTemp, myVehicle.MaxLoad,
                            myVehicle.MinLoad, gw, atire.PctGW, atire.ContactArea, tp[j]);
                    }
                    else
                        tp[j] = tl[j] / atire.ContactArea;

                    ratio = atire.ShapeRatio;

                    ishape[j] = (int)atire.Shape;

                    // With fixTirePressTemp 0, the area tl/tp is shaped by ratio: an ellipse with
                    // semi-axes ta and ratio·ta, or for Rectangle a box 2·ta by 2·ratio·ta.
                    // Example: tl 40000, tp 200, ratio 0.6 give an ellipse ta = √(200/(π·0.6)) ≈
                    // 10.30 and tb ≈ 6.18. Otherwise the area comes from MinLoad rather than gw
                    // and uses the π form for every shape.
                    if (atire.Shape == Shape.Ellipse)
                    {
                        if (fixTirePressTemp == 0)
                            ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                        else
                        {
                            tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                            ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                        }
                    }
                    else if (atire.Shape == Shape.Rectangle)
                    {
                        if (fixTirePressTemp == 0)
                            ta[j] = Math.Sqrt(tl[j] / (tp[j] * 4.0 * ratio));
                        else
                        {
                            tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                            ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                        }
                    }
                    else
                    {
                        if (fixTirePressTemp == 0)
                            ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                        else
                        {
                            tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                            ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                        }
                    }

                    // tb is ta scaled by ratio; PassCoverageRatio gets the ratio back as tb/ta.
                    tb[j] = ratio * ta[j];
                    j++;
                }
            }

            // The fallback repeats the flagged-tire steps for Tires[0], so the vehicle needs at
            // least one tire; only slot 0 is written.
            if (j == 0) //  make sure at least one tire is loaded.
            {
                j = 0;
                int i = 0;
                ITire atire = myVehicle.Tires[i];
                x[j] = atire.x;
                y[j] = atire.y;
                tl[j] = gw * atire.PctGW / 100;
                x[j] = atire.x;
                y[j] = atire.y;
                tl[j] = gw * atire.PctGW / 100;

                fixTirePressTemp = (int) atire.FixTire;
                if (fixTirePressTemp == 0)
                {
                    tp[j] = atire.Pressure;
                    tp[j] = VehicleTireFunctions.AdjustTirePressureBasedonVehicleLoad(ref fixTirePressTemp,myVehicle.MaxLoad, myVehicle.MinLoad, gw, atire.PctGW, atire.ContactArea, tp[j]);
                }
                else
                    tp[j] = tl[j] / atire.ContactArea;

                ratio = atire.ShapeRatio;

                ishape[j] = (int)atire.Shape;

                if (atire.Shape == Shape.Ellipse)
                {
                    if (fixTirePressTemp == 0)
                        ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                    else
                    {
                        tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                        ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                    }
                }
                else if (atire.Shape == Shape.Rectangle)
                {
                    if (fixTirePressTemp == 0)
                        ta[j] = Math.Sqrt(tl[j] / (tp[j] * 4.0 * ratio));
                    else
                    {
                        tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                        ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                    }
                }
                else
                {
                    if (fixTirePressTemp == 0)
                        ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                    else
                    {
                        tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                        ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                    }
                }
                tb[j] = ratio * ta[j];
            }
        }

        /// <summary>
        /// Array counterpart of the List overload with the same per-tire steps and fallback; each
        /// array must have room for every flagged tire, or for one when none is flagged.
        /// </summary>
        internal static void GetFlaggedTires(IAmAnEMVehicle myVehicle, TireUseFlag iflag, double gw, int nt, double[] x, double[] y, double[] tl, double[] tp, double[] ta, double[] tb, int[] ishape)
        {
            int flag;
            const double pi = 3.141592653589793;
            int fixTirePressTemp;
            double tmgw, ratio;
            int j = 0;
            for (int i = 0; i < myVehicle.Tires.Count; i++)
            {
                ITire atire = myVehicle.Tires[i];
                flag = 0;
                switch (iflag)
                {
                    case TireUseFlag.USE_TIRE_FOR_PCC_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UsePCC);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_ESWL_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseESWL);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_ACN_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseACN);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_PCR_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UsePCR);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_LED_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseLED);
                        break;
                    case TireUseFlag.USE_TIRE_FOR_BETA_CALCULATIONS:
                        flag = Convert.BooleanToInt(atire.UseBETA);
                        break;
                    default:
                        flag = Convert.BooleanToInt(atire.UseLED);
                        break;
                }
                if (flag != 0)
                {
                    x[j] = atire.x;
                    y[j] = atire.y;
                    tl[j] = gw * atire.PctGW / 100;

                    fixTirePressTemp = (int) atire.FixTire;
                    if (fixTirePressTemp == 0)
                    {
                        tp[j] = atire.Pressure;
                        tp[j] = VehicleTireFunctions.AdjustTirePressureBasedonVehicleLoad(ref fixTirePressTemp, myVehicle.MaxLoad,
                            myVehicle.MinLoad, gw, atire.PctGW, atire.ContactArea, tp[j]);
                    }
                    else
                        tp[j] = tl[j] / atire.ContactArea;

                    ratio = atire.ShapeRatio;

                    ishape[j] = (int)atire.Shape;

                    if (atire.Shape == Shape.Ellipse)
                    {
                        if (fixTirePressTemp == 0)
                            ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                        else
                        {
                            tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                            ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                        }
                    }
                    else if (atire.Shape == Shape.Rectangle)
                    {
                        if (fixTirePressTemp == 0)
                            ta[j] = Math.Sqrt(tl[j] / (tp[j] * 4.0 * ratio));
                        else
                        {
                            tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                            ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                        }
                    }
                    else
                    {
                        if (fixTirePressTemp == 0)
                            ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                        else
                        {
                            tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                            ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                        }
                    }

                    tb[j] = ratio * ta[j];
                    j++;
                }
            }

            if (j == 0) //  make sure at least one tire is loaded.
            {
                j = 0;
                int i = 0;
                ITire atire = myVehicle.Tires[i];
                x[j] = atire.x;
                y[j] = atire.y;
                tl[j] = gw * atire.PctGW / 100;
                x[j] = atire.x;
                y[j] = atire.y;
                tl[j] = gw * atire.PctGW / 100;

                fixTirePressTemp = (int) atire.FixTire;
                if (fixTirePressTemp == 0)
                {
                    tp[j] = atire.Pressure;
                    tp[j] = VehicleTireFunctions.AdjustTirePressureBasedonVehicleLoad(ref fixTirePressTemp, myVehicle.MaxLoad, myVehicle.MinLoad, gw, atire.PctGW, atire.ContactArea, tp[j]);
                }
                else
                    tp[j] = tl[j] / atire.ContactArea;

                ratio = atire.ShapeRatio;

                ishape[j] = (int) atire.Shape;

                if (atire.Shape == Shape.Ellipse)
                {
                    if (fixTirePressTemp == 0)
                        ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                    else
                    {
                        tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                        ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                    }
                }
                else if (atire.Shape == Shape.Rectangle)
                {
                    if (fixTirePressTemp == 0)
                        ta[j] = Math.Sqrt(tl[j] / (tp[j] * 4.0 * ratio));
                    else
                    {
                        tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                        ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                    }
                }
                else
                {
                    if (fixTirePressTemp == 0)
                        ta[j] = Math.Sqrt(tl[j] / (tp[j] * pi * ratio));
                    else
                    {
                        tmgw = myVehicle.MinLoad * atire.PctGW / 100.0 / tp[j];
                        ta[j] = Math.Sqrt(tmgw / (pi * ratio));
                    }
                }
                tb[j] = ratio * ta[j];
            }
        }

        /// <summary>
        /// Enum-coded counterpart of the integer entry. Arrays are sized to the flagged count (at
        /// least 1, no cap of 100), the caller's step is used without the 1.0 floor, and the work
        /// is done in CalcPCRatio. Returns the minimum ratio; cpr1 must hold 201 entries.
        /// </summary>
        [Obsolete("Sizes are obsolete and result from FORTRAN style arrays. please use Lists instead because they have a builtin size.")]
        internal static double PassCoverageRatio(IAmAnEMVehicle myVehicle, double grossweight, FacilityType ifacilitytype, PavementType ipavementtype, double sigma, double thickness, double[] cpr1, double step)
        {
            double pcr_min = 1.0E+38;
            // Sized to the 201 offsets set below.
            double[] pcr = new double[201];

            const double pi = 3.141592653589793;
            int j = Math.Max(1, GetNumberTiresFlagged(myVehicle, TireUseFlag.USE_TIRE_FOR_PCR_CALCULATIONS));

            double[] x1 = new double[j];
            double[] x2 = new double[j];
            double[] contact_area = new double[j];
            double[] tire_width = new double[j];
            double[] xt = new double[j];
            double[] yt = new double[j];
            double[] LedTireload1 = new double[j];
            double[] tire_press1 = new double[j];
            double[] tire_area1 = new double[j];
            double[] b1 = new double[j];
            int[] ishape = new int[j];
            GetFlaggedTires(myVehicle, TireUseFlag.USE_TIRE_FOR_PCR_CALCULATIONS, grossweight, j, xt, yt, LedTireload1, tire_press1, tire_area1, b1, ishape);

            int minXTire = 0;
            int maxXTire = 0;
            int minYTire = 0;
            for (int i = 0; i < j; i++)
            {
                x1[i] = xt[i];
                x2[i] = yt[i];
                double z = LedTireload1[i] / tire_press1[i];
                double bb = b1[i] / tire_area1[i];
                if (ishape[i] == 0)
                    contact_area[i] = 2.0 * Math.Sqrt(z / pi / bb);
                else
                    contact_area[i] = Math.Sqrt(z / bb);
                tire_width[i] = bb * contact_area[i];
                contact_area[i] = contact_area[i] + thickness; /* add half the pavement thickness (CS to GP conversation) */
            }

            // A single pass finds the smallest and largest x and the smallest y; only maxXTire is
            // read later.
            for (int i = 1; i < j; i++)
            {
                if (x1[i] < x1[minXTire])
                    minXTire = i;
                
                if (x1[i] > x1[maxXTire])
                    maxXTire = i;

                if (x2[i] < x2[minYTire])
                    minYTire = i;
            }

            double xzero = 0.0;
            double yzero = 0.0;
            double avgtw = 0.0;
            for (int i = 0; i < j; i++)
            {
                x1[i] = x1[i] - xzero; /*  adjust the coordinate system */
                x2[i] = x2[i] - yzero;
                avgtw += tire_width[i];
            }
            double tavgw = avgtw / j;

            int noffset = 201;
            // Same stretch as in the integer entry: if the outermost tire is at or past 201·step,
            // the grid is made to reach 1.5 times its x.
            if (x1[maxXTire] >= noffset * step)
                step = x1[maxXTire] * 1.5 / noffset;

            // xt and yt are passed rather than x1 and x2; with both shifts at zero they hold the
            // same values. contact_area supplies the window widths.
            pcr_min = PassToCoverageRatioFunctions.CalcPCRatio(j, xt, yt, contact_area, noffset, step, sigma, ipavementtype, pcr, thickness, tavgw);
            // pcr holds ratios, so cpr1 becomes 1/pcr: the coverage where it was positive, and
            // 1e-38 where CalcPCRatio stored 1e38.
            for (int i = 0; i < noffset; i++)
            {
                if (pcr[i] <= 0.0)
                    cpr1[i] = 1.0e30;
                else
                    cpr1[i] = 1.0 / pcr[i];
            }
            return pcr_min;
        }

        /// <summary>
        /// Standard case: gear load at the vehicle's MaxLoad, zero thickness, sigma from the
        /// standard wander width for the facility and traffic area, and the default step. A
        /// negative traffic area gives width −1, TrafficSigma maps it to 0, and CalcPCRatio then
        /// uses 0.5. With thickness 0, a flexible pair merges only when its y spacing is at most
        /// the mean tire width.
        /// </summary>
        [Obsolete]
        internal static double StdPassCoverageRatio(IAmAnEMVehicle myVehicle, FacilityType ifacilitytype, AirfieldTrafficArea itrafficarea, PavementType ipavementtype)
        {
            double gw = myVehicle.MaxLoad;/* from the AC use the maximum gear weight as control gear weight */
            double thick = 0.0; /* inch */
            double sigma = Functions.TrafficSigma(Functions.GetStandardWanderWidth(ifacilitytype, itrafficarea));
            double step = PassToCoverageRatioFunctions.OffsetStepPassCoverageRatio(ifacilitytype);
            double[] cpr1 = new double[201];
            double pcr = PassToCoverageRatioFunctions.PassCoverageRatio(myVehicle, gw, ifacilitytype, ipavementtype, sigma, thick, cpr1, step);
            return pcr;
        }

        /// <summary>
        /// Same as StdPassCoverageRatio, but sigma comes from the given wanderwidth; a width of
        /// zero or less ends at sigma 0.5 the same way.
        /// </summary>
        [Obsolete]
        internal static double PassCoverageRatioWanderwidth(IAmAnEMVehicle myVehicle, FacilityType ifacilitytype, int itrafficarea, PavementType ipavementtype, double wanderwidth)
        {
            double gw = myVehicle.MaxLoad; /* from the AC use the maximum gear weight as control gear weight */
            double thick = 0.0;	/* inch */
            double sigma = Functions.TrafficSigma(wanderwidth);
            double step = PassToCoverageRatioFunctions.OffsetStepPassCoverageRatio(ifacilitytype);
            double[] cpr1 = new double[201];
            double pcr = PassToCoverageRatioFunctions.PassCoverageRatio(myVehicle, gw, ifacilitytype, ipavementtype, sigma, thick, cpr1, step);
            return pcr;
        }
    }

    /// <summary>
    /// Helpers that pick a wander width for a facility and traffic area and turn a width into the
    /// sigma used by the coverage integration.
    /// </summary>
    public static class Functions
    {
        /// <summary>
        /// Sigma is half the width divided by 1.15: 70 gives ≈ 30.43, 140 gives ≈ 60.87, and 33.35
        /// gives 14.5. A width of zero or less returns 0, which the ratio routines replace with
        /// 0.5.
        /// </summary>
        internal static double TrafficSigma(double wanderwidth)
        {
            // standard deviation from edge of pneumatic tire print
            if (wanderwidth > 0.0)
                return wanderwidth / 2.0 / 1.15;
            return 0.0;
        }

        /// <summary>
        /// Airfields get 70 for ONE_HUNDRED_PASS_LONGITUDINALLY and 140 for every other
        /// non-negative area; any other facility gets 33.35 whatever the area. A negative area
        /// returns −1, which TrafficSigma maps to 0.
        /// </summary>
        internal static double GetStandardWanderWidth(FacilityType ifacilitytype, AirfieldTrafficArea itrafficarea)
        {
            if (itrafficarea < 0)
                return -1.0;

            if (ifacilitytype == FacilityType.AIRFIELD)
            {
                if (itrafficarea == AirfieldTrafficArea.ONE_HUNDRED_PASS_LONGITUDINALLY)
                    return 70.0;
                return 140.0;
            }
            return 33.35;
        }
    }
}
