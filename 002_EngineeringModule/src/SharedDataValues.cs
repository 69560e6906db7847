using System;
using System.Collections.Generic;

namespace EngineeringModule
{
    /// <summary>
    /// Tables shared by the ACN routines. The CBR table is EngMod's; the others are worked out once,
    /// on first use, from the functions they tabulate.
    /// </summary>
    internal static class SharedDataValues
    {
        // CBR over ESWL pressure against thickness over the root of the contact area.
        public static List<double> cbrpList = new List<double>(EngMod.xcbrp);
        public static List<double> tsqraList = new List<double>(EngMod.xtsqra);

        // Vertical deflection E w / (p a) under a uniform circular load of radius a on an elastic
        // half-space with Poisson's ratio 0.5, by offset (rows) and depth (columns), both in radii:
        // 1.5 under the centre at the surface and 1.5 / sqrt(1 + z * z) along the axis.
        public static double[] r_radii = { 0, 0.25, 0.5, 0.75, 1, 1.25, 1.5, 1.75, 2, 2.5, 3, 3.5, 4, 5, 6, 7, 8, 10, 12, 15, 20, 25, 30, 40, 50 };
        public static double[] z_radii = r_radii;
        public static double[,] defl_factor = DeflectionTable();

        // Kelvin functions in the scale of the dense-liquid solution: Heix = 2 ker(x) / pi and
        // Her1x = 2 kei'(x) / pi.
        public static double[] Hx = Grid(0.02, 10.0, 200);
        public static double[] Heix = Array.ConvertAll(Hx, x => 2.0 / Math.PI * Kelvin(x, false));
        public static double[] Her1x = Array.ConvertAll(Hx, x => 2.0 / Math.PI * Kelvin(x, true));

        // Plate on an elastic solid, x being the offset over the radius of relative stiffness:
        // BesselI3 = integral of t^2 J0(x t) / (1 + t^3) and BesselI6 = integral of t J1(x t) / (1 + t^3),
        // t from 0 to infinity. I3 is K0(x), the transform of t / (1 + t^2), plus a fast-decaying rest.
        public static double[] BesselIx = Grid(0.1, 10.0, 100);
        public static double[] BesselI3 = Array.ConvertAll(BesselIx, x => Kelvin(x * Math.Sqrt(2.0), null)
            + Hankel(x, 100.0, t => RigidACN.Bessj0(x * t) * (t * t - t) / ((1 + t * t * t) * (1 + t * t))));
        public static double[] BesselI6 = Array.ConvertAll(BesselIx, x =>
            Hankel(x, 100.0 + 2000.0 / x, t => t * RigidACN.Bessj1(x * t) / (1 + t * t * t)));

        private static double[] Grid(double first, double last, int count)
        {
            double[] grid = new double[count];
            for (int i = 0; i < count; i++)
                grid[i] = first * Math.Pow(last / first, i / (count - 1.0));
            return grid;
        }

        private static double Hankel(double x, double upper, Func<double, double> f)
        {
            return Utilities.SimpsonsRule(f, 0, 10, 1000) + Utilities.SimpsonsRule(f, 10, upper, (int)Math.Max(1000, 4 * upper * x));
        }

        /// <summary>
        /// From K0(z), the integral of exp(-z cosh s) for s from 0 to infinity: ker x, or kei'(x)
        /// when derivative is true, with z = x e^(i pi/4); K0(x / sqrt 2) itself when derivative is
        /// null.
        /// </summary>
        private static double Kelvin(double x, bool? derivative)
        {
            double a = x / Math.Sqrt(2.0);
            double upper = Math.Log(80.0 / a + Math.Sqrt(6400.0 / (a * a) + 1.0));
            Func<double, double> f = s =>
            {
                double c = a * Math.Cosh(s);
                if (derivative == null)
                    return Math.Exp(-c);
                if (derivative == false)
                    return Math.Exp(-c) * Math.Cos(c);
                return -Math.Cosh(s) * Math.Exp(-c) * (Math.Cos(c) - Math.Sin(c)) / Math.Sqrt(2.0);
            };
            return Utilities.SimpsonsRule(f, 0, upper, 4000);
        }

        /// <summary>
        /// Integrates the point-load solution over the loaded circle along rays from the point's
        /// projection: each ray inside the circle from rho1 to rho2 adds G(rho2) - G(rho1), with
        /// G(rho) = rho^2 / sqrt(rho^2 + z^2), times 3 / (4 pi).
        /// </summary>
        private static double[,] DeflectionTable()
        {
            double[,] table = new double[r_radii.Length, z_radii.Length];
            for (int i = 0; i < r_radii.Length; i++)
                for (int j = 0; j < z_radii.Length; j++)
                {
                    double r = r_radii[i], z = z_radii[j];
                    Func<double, double> G = rho => rho <= 0 ? 0 : rho * rho / Math.Sqrt(rho * rho + z * z);
                    Func<double, double> ray = phi =>
                    {
                        double root = Math.Sqrt(Math.Max(0, 1 - r * r * Math.Sin(phi) * Math.Sin(phi)));
                        return G(-r * Math.Cos(phi) + root) - G(-r * Math.Cos(phi) - root);
                    };
                    double from = r < 1 ? 0 : Math.PI - Math.Asin(1 / r);
                    table[i, j] = 2 * 3 / (4 * Math.PI) * Utilities.SimpsonsRule(ray, from, Math.PI, 400);
                }
            return table;
        }
    }
}
