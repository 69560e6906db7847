/*
 * Lets the generic location finder walk a MatchResult tree, going down through ChildMatches and
 * locating each node by its source's Location.
 */
namespace obvoVan
{
    using System.Collections.Generic;

    class MatchResultFinder : LocationFinder<MatchResult>
    {
        protected override IEnumerable<MatchResult> GetChildrenForNode(MatchResult node)
        {
            return node.ChildMatches.Values;
        }

        protected override Location GetLocationForNode(MatchResult node)
        {
            return node.Source.Location;
        }
    }
}
