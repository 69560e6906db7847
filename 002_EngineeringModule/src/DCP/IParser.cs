/*
 * A DCP file format: a key, a check on raw lines, parsing into a test through a factory, and
 * comments and stations keyed by integer.
 */
using System.Collections.Generic;

namespace EngineeringModule.DCP
{
    public interface IParser
    {
        string FormatKey();
        bool CanParse(IList<string> lines);
        IAmADCPTest Parse(IList<string> lines, string NewName, ICreateTestsAndLayerSets Factory);
        Dictionary<int, string> FindComments();
        Dictionary<int, string> FindStations();
    }
}
