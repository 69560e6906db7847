/*
 * Static helpers turn ADO.NET field values into typed .NET values, mapping null and DBNull to a
 * fixed default before calling the Visual Basic conversion routines. Every typed method except
 * StringValue uses one shared test that also treats an empty string as missing, so a numeric, date
 * or boolean conversion never tries to parse an empty string.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace BRADALIX.DD.vdb4E70
{
    public class AllowNull
    {
        // Since ADO.NETs dbnull cant be assigned to a default value ;  and it cant be asisgned to local variables without explicit casting, and it cant be overloaded 
        // so - lazy programmers dont have to do this stuff
        public AllowNull()
           : base()
        {
        }

        /// <summary>
        /// True for null, DBNull or an empty string; any other value, including whitespace, goes on
        /// to conversion and may throw if it cannot be converted.
        /// </summary>
        private static bool UseDefaultValueForNonString(object value)
        {
            if (value is null)
                return true;
            if (Information.IsDBNull(value))
                return true;
            if (value is string && Operators.CompareString(value.ToString(), "", false) == 0)
                return true;

            return false;
        }

        /// <summary>
        /// Only null and DBNull become an empty string; anything else is passed through ToString,
        /// so an empty string stays empty.
        /// </summary>
        public static string StringValue(object Value)
        {
            if (Value is null)
                return "";
            if (Information.IsDBNull(Value))
                return "";
            return Value.ToString();
        }

        public static bool BooleanValue(object Value)
        {
            if (Value is null)
                return false;
            if (UseDefaultValueForNonString(Value))
                return false;
            return Conversions.ToBoolean(Value);
        }

        /// <summary>
        /// Currency follows the decimal rules exactly, so a missing value gives 0m.
        /// </summary>
        public static decimal CurrencyValue(object Value)
        {
            object obj = Value;
            return DecimalValue(obj);
        }

        public static decimal DecimalValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return 0m;
            return Conversions.ToDecimal(Value);
        }

        public static int IntegerValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return 0;
            return Conversions.ToInteger(Value);
        }

        public static short ShortValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return default(short);
            return Conversions.ToShort(Value);
        }

        /// <summary>
        /// A missing date comes back as DateTime.MinValue, so a stored MinValue cannot be told
        /// apart from a missing one.
        /// </summary>
        public static DateTime DateValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return DateTime.MinValue;
            return Conversions.ToDate(Value);
        }

        public static float SingleValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return 0.0f;
            return Conversions.ToSingle(Value);
        }

        public static double DoubleValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return 0.0d;
            return Conversions.ToDouble(Value);
        }

        public static byte ByteValue(object Value)
        {
            if (UseDefaultValueForNonString(Value))
                return default(byte);
            return Conversions.ToByte(Value);
        }
    }
}
