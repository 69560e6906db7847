using System;

namespace EngineeringModule
{
	public static class MaterialRelationshipsFunctions
	{
		/// <summary>
		/// Linear factor of 20, so GetCBRFromKValue is its exact inverse; a CBR of 10 gives a k of
		/// 200.
		/// </summary>
		public static Double GetKValueFromCBR(Double cbr)
		{
			return 20.0 * cbr;
		}

		public static Double GetCBRFromKValue(Double kvalue)
		{
			return kvalue / 20.0;
		}


		/// <summary>
		/// GetKValueFromModulus is the exact inverse of this.
		/// </summary>
		public static Double GetModulusFromKValue(Double kvalue)
		{
			return 26 * Math.Pow(kvalue, 1.284);
		}

        /// <summary>
        /// Transportation Research Record correlation
        /// </summary>
        /// <param name="modulus">Modulus in psi</param>
        /// <returns>CBR 0 - 100</returns>
        public static Double GetCBRFromModulus(Double modulus)
        {
			Double cbr;
            // The modulus is floored at 100 psi before use, so zero or negative input does not
            // reach Log10.
            Double tempModulus = Math.Max(modulus, 100.0);
			if (tempModulus < 15000.0)
			{
				// The branch switches at 15000 psi, which gives a CBR of 10, matching the cbr < 10
				// split in GetModulusFromCBR. At that point the linear branch gives exactly 10,
				// and the power branch gives about 10.
				cbr = tempModulus / 1500.0;
			}
			else
			{
				cbr = Math.Pow(10, Math.Log10(tempModulus / 3214.0) / 0.669);
			}
			// The result is clamped to the range 1 to 100, so for example 1000 psi gives 0.67,
			// which is raised to 1.
			if (cbr > 100)
			{
				cbr = 100;
			}
			if (cbr < 1)
			{
				cbr = 1;
			}
			return cbr;
        }

        /// <summary>
        /// Transportation Research Record correlation
        /// </summary>
        /// <param name="cbr">CBR 0 - 100</param>
        /// <returns>Modulus in psi</returns>
        public static Double GetModulusFromCBR(Double cbr)
        {
			Double Modulus;
			// Not clamped, unlike the reverse conversion. A CBR of 5 gives 7500 psi, and a CBR of
			// 20 gives about 3214 × 7.42 ≈ 23,800 psi.
			if (cbr < 10)
			{
				Modulus = 1500 * cbr;
			}
			else
			{
				Modulus = 3214 * Math.Pow(cbr, .669);
			}
			return Modulus;
        }

		public static double GetCBRFromModulusHammitt(double modulus)
		{
			// A modulus of 0 or below produces -Infinity or NaN from Log10. NaN passes through
			// both clamps unchanged, because comparisons with NaN are false.
			double cbr = Math.Pow(10, (Math.Log10(modulus) - 3.73313) / .71145);
			if (cbr > 100)
			{
				cbr = 100;
			}
			if (cbr < 1)
			{
				cbr = 1;
			}
			return cbr;
		}

		public static double GetKValueFromModulus(double modulus)
		{
			return Math.Pow(modulus / 26.0, 1.0/1.284);
		}

		public static double GetModulusStabLayerFromUCS(double UCS)
		{
			return 2.48 * Math.Pow(UCS, 1.559);
		}

        /// <summary>
        /// Computes the radius of relative stiffness
        /// </summary>
        /// <param name="E">Elastic modulus of the slab</param>
        /// <param name="t">Thickness of the slab</param>
        /// <param name="v">Poisson's Ratio</param>
        /// <param name="sk">Subgrade modulus of reaction; k</param>
        /// <returns>The calculated radius of relative stiffness.</returns>
        public static Double GetRadiusRelativeStiffness(Double E, Double t, Double v, Double sk)
        {
            // This is the fourth root of E·t³ / (12(1−v²)k); units must match between E, t and k.
            return Math.Pow(E * Math.Pow(t, 3.0d) / (12 * (1 - v * v) * sk), 0.25d);
        }
	}
}
