/*
 * Stores one DCP reading's blows, penetration and derived strengths, and works out its depths on
 * each read from the owning test, so editing that test's StartDepth or SurfaceDepth moves all of
 * its readings at once.
 */
namespace EngineeringModule.DCP.Store
{
    /// <summary>
    /// A reading of an in-memory test; its depths follow the owning test's start and surface depths.
    /// </summary>
    internal class Reading : IAmADCPReading
    {
        private readonly IAmADCPTest _test;

        public Reading(IAmADCPTest Test)
        {
            _test = Test;
        }

        public double Penetration { get; set; }
        public double CBR { get; set; }
        public double engModulus { get; set; }
        public double engBearingCapacity { get; set; }
        public double engKValue { get; set; }
        public int Blows { get; set; }
        public int SortNumber { get; set; }
        public Hammer.Types Hammer { get; set; }
        public SoilCorrelation.Types Correlation { get; set; }

        public double Depth
        {
            // Start depth 100 and penetration 50 give a depth of 150; a surface depth of 20 then
            // gives 130 below the surface.
            get { return _test.StartDepth + Penetration; }
        }

        public double DepthBelowSurface
        {
            get { return Depth - _test.SurfaceDepth; }
        }
    }
}
