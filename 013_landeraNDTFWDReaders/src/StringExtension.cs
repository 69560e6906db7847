/*
 * Substring that clamps the length to the remaining text, e.g. "ABCDE".SubstringWithin(3, 5) gives
 * "DE".
 */
using System;
using System.Linq;

namespace pc07.NDT_FWD_Readers
{
    public static class StringExtension
    {
        public static string SubstringWithin(this string source, int startIndex, int maxLength)
        {
            return source.Substring(startIndex, Math.Min(source.Length - startIndex, maxLength));
        }
    }
}
