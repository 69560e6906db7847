/*
 * Reads a DCP test from text lines: the parser checks and parses the lines, and a factory supplies
 * the test and layer-set objects. The parsed test is then named, has its strengths recalculated,
 * and has SaveChanges called. The shorter overloads create a default Parser and
 * StandAloneDCPFactory and forward to the full overload.
 */
using EngineeringModule.LayerModels;
using System.Collections.Generic;

namespace EngineeringModule.DCP
{
    /// <summary>
    /// Utilities to help convert and read DCP Data. 
    /// </summary>
    public static class UtilitiesIO
    {
        /// <summary>
        /// Import a file into the test passed.
        /// </summary>
        /// <param name="Name"></param>
        /// <param name="lines"></param>
        /// <returns></returns>
        public static IAmADCPTest ParseFile(string Name, IList<string> lines)
        {
            var _Parser = new Parser();
            ICreateTestsAndLayerSets _Factory = new StandAloneDCPFactory();
            return ParseFile(Name, lines, _Parser, _Factory);
        }

        public static IAmADCPTest ParseFile(string Name, IList<string> lines, ICreateTestsAndLayerSets Factory)
        {
            var _Parser = new Parser();
            return ParseFile(Name, lines, _Parser, Factory);
        }

        public static IAmADCPTest ParseFile(string Name, IList<string> lines, IParser parser, ICreateTestsAndLayerSets Factory)
        {
            // Null is returned with no further calls when the parser rejects the lines or yields
            // no test. Only a parsed test is named, recalculated and saved, in that order, so the
            // strengths are computed before SaveChanges runs.
            if (parser.CanParse(lines))
            {
                IAmADCPTest dcpTest = parser.Parse(lines, Name, Factory);

                if (dcpTest == null)
                {
                    return dcpTest;
                }

                dcpTest.Name = Name;
                CBR.UpdateStrengthCalculations(dcpTest);
                dcpTest.SaveChanges();

                return dcpTest;
            }
            return null;
        }
    }
}
