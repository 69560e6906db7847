/*
 * Picks a parser for a file by testing its upper-cased first line against registered parser
 * prototypes. One lazily built factory sorts each parser into one of three lists by its Priority.
 * CreateParser then searches the high list, then medium, then low, and returns the clone() of the
 * first parser whose CanParse accepts the line. The static Converter must be set before Instance
 * is first read, because the constructor passes it to every parser.
 */
using System;

using System.Collections.Generic;

namespace pc07.NDT_FWD_Readers
{
    public class ParserFactory
    {
        private static ParserFactory _Instance;
        public static ParserFactory Instance
        {
            // If the constructor throws because Converter is null, _Instance stays null and the
            // next read tries again.
            get
            {
                //SingleTon Instanvce
                if (_Instance == null)
                { _Instance = new ParserFactory();  }
                return _Instance;
            }
        }

        // Converter 
        public static IConvertEnglishToMetric Converter = null;

        // Constuctor
        private ParserFactory()
        {
            if (Converter == null) { throw new Exception("IConvertEnglishToMetric Converter  Required"); }
            // Within each priority list, registration order decides which parser wins when several
            // accept the same line.
            AddParser(new FWD18_2_Parser(Converter: Converter));
            AddParser(new FWD18_3_Parser(Converter: Converter));
            AddParser(new FWD18_4_Parser(Converter: Converter));
            AddParser(new KUAB_Parser(Converter: Converter));
            AddParser(new PDDX(Converter: Converter));

            AddParser(new JILS_Parser(Converter: Converter));



        } // Contructor

        // List of Prefered Parsers, Higest to Lowest
        private IList<IParser> _ParsersLow = new List<IParser>();   // Parsers of Low Preference 
        private IList<IParser> _ParsersMedium = new List<IParser>();   // Parsers of Medium Preference 
        private IList<IParser> _ParsersHigh = new List<IParser>();   // Parsers of High Preference 

        /// <summary>
        /// A parser whose Priority matches none of the three values is not stored anywhere.
        /// </summary>
        private void AddParser(IParser parser)
        {
            if (parser.Priority == parserPriority.High) { _ParsersHigh.Add(parser); }
            if (parser.Priority == parserPriority.Medium) { _ParsersMedium.Add(parser); }
            if (parser.Priority == parserPriority.Low) { _ParsersLow.Add(parser); }
        }

        //-----------------------------------------------------------------------
        public IParser CreateParser(string UCaseFirstLine)
        {
            // A null result means no parser in any tier accepted the line.
            IParser parser = null;

            // Start With High Priority
            parser = checkFile(UCaseFirstLine: UCaseFirstLine, List: _ParsersHigh);

            // Then Try Med Priority
            if (parser == null) { parser = checkFile(UCaseFirstLine: UCaseFirstLine, List: _ParsersMedium); }

            // Then Low
            if (parser == null) { parser = checkFile(UCaseFirstLine: UCaseFirstLine, List: _ParsersLow); }

            return parser;
        } // CreateParser()

        // Searchs thru list to return  parser of interest
        private static IParser checkFile(string UCaseFirstLine, IList<IParser> List)
        {
            IParser reply = null;

            // Walk thru list
            foreach (IParser p in List)
            {
                // if Find Stop
                if (p.CanParse(UCaseFirstLine: UCaseFirstLine))
                {
                    // Hands back a clone rather than the registered instance, which stays in the
                    // list for later calls.
                    reply = p.clone();
                    break;
                }
            }

            return reply;
        } // checkFile 


    }
}
