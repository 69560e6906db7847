/*
 * Sorts a subgrade strength into categories A to D, using thresholds that depend on pavement type.
 * It gives each category a standard value and converts categories to and from fixed string IDs.
 * FLEXIBLE and COMPOSITE_AC_AC share one scale, and RIGID and COMPOSITE_PCC_PCC share another. The
 * thresholds appear in two methods and the values in two, so a change to one copy must be repeated
 * in its twin to keep the value of a strength equal to the value of its category.
 */
using System;
using EngineeringModule.LayerModels;

namespace EngineeringModule
{
    public static class SubgradeCategory
    {
        /// <summary>
        /// returns the standarad subgrade category Value
        /// </summary>
        /// <param name="ipavementtype"></param>
        /// <param name="subgradestrength"></param>
        /// <returns></returns>
        public static Double GetStandardSubgradeStrengthCategoryValue(PavementType ipavementtype, Double subgradestrength)
        {
            // -1 is returned for any other pavement type, and also for a NaN strength, which fails
            // every comparison.
            Double Value = -1;
			switch(ipavementtype)
			{ 
				case PavementType.FLEXIBLE:
				case PavementType.COMPOSITE_AC_AC:
					{
						// For example, 8 gives 6 and 8.5 gives 10; 13 itself already gives 15.
						if(subgradestrength>=13) Value = 15;
						else if (subgradestrength>8 && subgradestrength<13) Value =10;
						else if (subgradestrength > 4 && subgradestrength <= 8) Value = 6;
						else if (subgradestrength<=4) Value= 3;
						break; 
					}
				case PavementType.RIGID:
				case PavementType.COMPOSITE_PCC_PCC: 
					{
						// For example, 221 gives 147.36, 300 gives 294.72 and 442 gives 552.58.
						if(subgradestrength>=442) Value = 552.58;
						else if (subgradestrength>221 && subgradestrength<442) Value = 294.72;
						else if (subgradestrength > 92 && subgradestrength <= 221) Value = 147.36;
						else if (subgradestrength<=92) Value=73.679;
						break;
					}
			}
            return Value;
        }

        /// <summary>
        /// returns the standard subgrade category value based on the category 
        /// </summary>
        /// <param name="ipavementtype"></param>
        /// <param name="iSubgCategory"></param>
        /// <returns></returns>
        public static Double GetValueStandardSubgradeCategory(PavementType ipavementtype, Types iSubgCategory)
        {
            // -1 is returned for other pavement types and for Types.unknown or any undefined
            // category value.
            Double Value = -1;
            switch(ipavementtype)
			{ 
				case PavementType.FLEXIBLE:
				case PavementType.COMPOSITE_AC_AC:
					{
						if(iSubgCategory == Types.A) Value = 15;
						else if (iSubgCategory == Types.B) Value =10;
                        else if (iSubgCategory == Types.C) Value = 6;
                        else if (iSubgCategory == Types.D) Value = 3;
						break; 
					}
				case PavementType.RIGID:
				case PavementType.COMPOSITE_PCC_PCC: 
					{
                        if (iSubgCategory == Types.A) Value = 552.58;
                        else if (iSubgCategory == Types.B) Value = 294.72;
                        else if (iSubgCategory == Types.C) Value = 147.36;
                        else if (iSubgCategory == Types.D) Value = 73.679;
						break;
					}
			}
            return Value;
        }
        #region UniqueID's
        /// <summary>
        /// The strings are matched exactly and case-sensitively by Convert(String); their leading
        /// digits follow the enum's 0 to 3 order.
        /// </summary>
        public class UniqueIDs
        {
            public const string CategoryA = "0 - category a";
            public const string CategoryB = "1 - category b";
            public const string CategoryC = "2 - category c";
            public const string CategoryD = "3 - category d";
        }

        #endregion
        /// <summary>
        /// A to D take the implicit values 0 to 3, which the exception message in Convert(Types)
        /// quotes; unknown is -1.
        /// </summary>
        public enum Types
        {
            A,
            B,
            C,
            D,
            unknown = -1
        } ;
        

        /// <summary>
        /// Convert(Types) reverses this for A to D; converting unknown back throws instead.
        /// </summary>
        public static Types Convert(String UID_SubgradeCategory)
        {
            switch (UID_SubgradeCategory)
            {
                case UniqueIDs.CategoryA:
                    {
                        return Types.A;
                    }
                case UniqueIDs.CategoryB:
                    {
                        return Types.B;
                    }
                case UniqueIDs.CategoryC:
                    {
                        return Types.C;
                    }
                case UniqueIDs.CategoryD:
                    {
                        return Types.D;
                    }
                // Any unmatched string, including null or a different casing, maps to A, so this
                // overload never yields unknown.
                default:
                    {
                        return Types.A;
                    }
            }
        }

        public static String Convert(Types ID)
        {
            switch (ID)
            {
                case Types.A:
                    {
                        return UniqueIDs.CategoryA;
                    }
                case Types.B:
                    {
                        return UniqueIDs.CategoryB;
                    }
                case Types.C:
                    {
                        return UniqueIDs.CategoryC;
                    }
                case Types.D:
                    {
                        return UniqueIDs.CategoryD;
                    }
                default:
                    {
                        // unknown, or any integer cast to Types outside 0 to 3, ends here.
                        throw new InvalidOperationException("ID provided does not fall within expected parameters [0-3]");
                    }
            }
        }

        /// <summary>
        /// Uses the same bands as GetStandardSubgradeStrengthCategoryValue. For example, RIGID with
        /// 100 gives C, and GetValueStandardSubgradeCategory of C gives 147.36, matching the direct
        /// value.
        /// </summary>
        public static Types GetStandardSubgradeStrengthCategory(PavementType ipavementtype, Double subgradestrength)
        {
            // unknown stays for pavement types outside the four cases and for a NaN strength.
            Types Value = Types.unknown;
            switch (ipavementtype)
            {
                case PavementType.FLEXIBLE:
                case PavementType.COMPOSITE_AC_AC:
                    {
                        if (subgradestrength >= 13) Value = Types.A;
                        else if (subgradestrength > 8 && subgradestrength < 13) Value = Types.B;
                        else if (subgradestrength > 4 && subgradestrength <= 8) Value = Types.C;
                        else if (subgradestrength <= 4) Value = Types.D;
                        break;
                    }
                case PavementType.RIGID:
                case PavementType.COMPOSITE_PCC_PCC:
                    {
                        if (subgradestrength >= 442) Value = Types.A;
                        else if (subgradestrength > 221 && subgradestrength < 442) Value = Types.B;
                        else if (subgradestrength > 92 && subgradestrength <= 221) Value = Types.C;
                        else if (subgradestrength <= 92) Value = Types.D;
                        break;
                    }
            }
            return Value;
        }
    }
}
