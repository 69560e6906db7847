/*
 * Pairs each DCP hammer, soil correlation and strength kind with a display string whose leading
 * digit is its numeric value. Convert maps between strings and enum values, and ConvertHistorical
 * maps the one-based numbers of older records onto the same strings.
 */
using System;

namespace EngineeringModule.DCP
{
    public sealed class Hammer
    {
        /// <summary>
        /// Each string begins with the Types value it stands for, so "0 - Large" pairs with Large =
        /// 0.
        /// </summary>
        public class UniqueIDs
        {
            public const string Large = "0 - Large";
            public const string Small = "1 - Small";
        }

        public enum Types
        {
            Large = 0,
            Small = 1
        }

        /// <summary>
        /// Matching is exact and case-sensitive; any unknown string, including null, falls back to
        /// Large instead of throwing.
        /// </summary>
        public static Types Convert(string UID_HammerType)
        {
            Types ID;
            switch (UID_HammerType)
            {
                case UniqueIDs.Large:
                    ID = Types.Large;
                    break;
                case UniqueIDs.Small:
                    ID = Types.Small;
                    break;
                default:
                    ID = Types.Large;
                    break;
            }
            return ID;
        }

        /// <summary>
        /// Any value outside the two members, such as an out-of-range integer cast to Types, throws
        /// InvalidOperationException.
        /// </summary>
        public static string Convert(Types ID)
        {
            switch (ID)
            {
                case Types.Large:
                    return UniqueIDs.Large;
                case Types.Small:
                    return UniqueIDs.Small;
                default:
                    throw new InvalidOperationException("ID provided does not fall within expected parameters [1-2]");
            }
        }

        // in-lieu of 'SensingInteger' vs 'SensingString', this will be captured as needed from original database documents
        public static string ConvertHistorical(int HammerNumber)
        {
            // Historical numbers are one higher than Types: 1 gives Large, 2 gives Small, and
            // anything else, including 0, throws.
            switch (HammerNumber)
            {
                case 1:
                    return UniqueIDs.Large;
                case 2:
                    return UniqueIDs.Small;
                default:
                    throw new InvalidOperationException("ID provided does not fall within expected parameters [1-2]");
            }
        }
    }

    public sealed class SoilCorrelation
    {
        public class UniqueIDs
        {
            public const string AllSoils = "0 - All Soils";
            public const string HeavyClay = "1 - Heavy Clay";
            public const string LeanClay = "2 - Lean Clay";
            public const string AFSOCDCP = "3 - IXRIRIO DCP";
        }

        public enum Types
        {
            All_Soils = 0,
            Heavy_Clay = 1,
            Lean_Clay = 2,
            IXRIRIO_DCP = 3
        }

        /// <summary>
        /// Unknown or null strings fall back to All_Soils, as Hammer.Convert falls back to Large.
        /// </summary>
        public static Types Convert(string UID_SoilType)
        {
            Types ID;
            switch (UID_SoilType)
            {
                case UniqueIDs.AllSoils:
                    ID = Types.All_Soils;
                    break;
                case UniqueIDs.HeavyClay:
                    ID = Types.Heavy_Clay;
                    break;
                case UniqueIDs.LeanClay:
                    ID = Types.Lean_Clay;
                    break;
                // The constant AFSOCDCP holds the text paired with IXRIRIO_DCP in both directions.
                case UniqueIDs.AFSOCDCP:
                    ID = Types.IXRIRIO_DCP;
                    break;
                default:
                    ID = Types.All_Soils;
                    break;
            }
            return ID;
        }

        /// <summary>
        /// Values outside the four members throw InvalidOperationException.
        /// </summary>
        public static string Convert(Types ID)
        {
            switch (ID)
            {
                case Types.All_Soils:
                    return UniqueIDs.AllSoils;
                case Types.Heavy_Clay:
                    return UniqueIDs.HeavyClay;
                case Types.Lean_Clay:
                    return UniqueIDs.LeanClay;
                case Types.IXRIRIO_DCP:
                    return UniqueIDs.AFSOCDCP;
                default:
                    throw new InvalidOperationException("ID provided does not fall within expected parameters [0-2]");
            }
        }

        // in-lieu of 'SensingInteger' vs 'SensingString', this will be captured as needed from original database documents
        public static string ConvertHistorical(int soilCorrelaton)
        {
            // Historical numbering covers only three correlations, one-based: 1 All Soils, 2 Heavy
            // Clay, 3 Lean Clay. No number yields the IXRIRIO DCP string, and 0 or 4 throws.
            switch (soilCorrelaton)
            {
                case 1:
                    return UniqueIDs.AllSoils;
                case 2:
                    return UniqueIDs.HeavyClay;
                case 3:
                    return UniqueIDs.LeanClay;
                default:
                    throw new InvalidOperationException("ID provided does not fall within expected parameters [1-3]");
            }
        }
    }

    public sealed class Strength
    {
        /// <summary>
        /// With no access modifier this nested class is private, so outside code reaches these
        /// strings only through Convert.
        /// </summary>
        class UniqueIDs
        {
            public const string Modulus = "0 - Modulus";
            public const string K = "1 - K";
            public const string CBR = "2 - CBR";
            public const string BearingCapacity = "3 - Bearing Capacity";
        }

        /// <summary>
        /// Takes a plain integer because no Strength enum exists; 0 to 3 map in order and any other
        /// value throws.
        /// </summary>
        public static string Convert(int ID)
        {
            switch (ID)
            {
                case 0:
                    return UniqueIDs.Modulus;
                case 1:
                    return UniqueIDs.K;
                case 2:
                    return UniqueIDs.CBR;
                case 3:
                    return UniqueIDs.BearingCapacity;
                default:
                    throw new InvalidOperationException("ID provided does not fall within expected parameters [0-3]");
            }
        }

    }

}
