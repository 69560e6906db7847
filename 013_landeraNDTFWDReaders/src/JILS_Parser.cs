/*
 * Parser registered as "JILS" at low priority; it claims any file whose uppercased first line
 * contains "M5" anywhere.
 */
using System;
using System.Linq;
using System.IO;

namespace pc07.NDT_FWD_Readers
{
    public class JILS_Parser : ParserBase
    {
        public JILS_Parser(IConvertEnglishToMetric Converter)
            : base("JILS", parserPriority.Low, Converter)
        { 
        
        }

        /// <summary>
        /// Returns a new instance with the same converter, so no per-file state is carried over.
        /// </summary>
        public override IParser clone()
        {
            return new JILS_Parser(Converter);
        }

        public override bool CanParse(string UCaseFirstLine)
        {
            return UCaseFirstLine.Contains("M5");
        }

        protected override void Parse(StreamReader sr)
        {
        }
    }
}
