/*
 * Two small data holders: a location node paired with an include flag, and a selection comparison
 * outcome with explanatory text.
 */
namespace obvoVan
{
	using SMS04AddIn.UI;
	using pc07.UI.Common;

	internal class LocationPlusMask
	{
        public LocationNode Location { get; set; }
        public bool Include { get; set; }
    }

	internal class SelectionComparisonResult
	{
        public bool SelectionsAreMeaningful { get; set; }
        public string Information { get; set; }
    }
}
