/*
 * Parser registered under key "FWD-18.2" at low priority, recognising files whose uppercased first
 * line splits on commas into exactly seven fields.
 */
using System;
using System.IO;

namespace pc07.NDT_FWD_Readers
{
    public class FWD18_2_Parser : DynatestNDTBase
    {
        public FWD18_2_Parser(IConvertEnglishToMetric Converter)
            : base("FWD-18.2", parserPriority.Low, Converter)
        { 
        
        }

        /// <summary>
        /// Builds a new instance with the same converter, so its per-file parse state starts empty.
        /// </summary>
        public override IParser clone()
        {
            return new FWD18_2_Parser(Converter);
        }

        public override bool CanParse(string UCaseFirstLine)
        {
            string[] ParsedArray = UCaseFirstLine.Split(',');
            // Seven fields means exactly six commas; e.g. "A,B,C,D,E,F,G" matches, while a
            // trailing comma adds an eighth empty field and fails.
            if (ParsedArray.Length == 7)
                return true;
            else
                return false;
        }

        protected override void Parse(StreamReader sr) 
        { 
        
        }
    }
}
