/*
 * Shared base for the fixed-column parsers below; it only forwards key, priority and converter to
 * ParserBase.
 */
using System;

namespace pc07.NDT_FWD_Readers
{
    public abstract class DynatestNDTBase : ParserBase
    {
        public DynatestNDTBase(string myFormatKey, parserPriority myPriority, IConvertEnglishToMetric Converter):
            base(myFormatKey, myPriority, Converter)
        {

        }
    }
}
