/*
 * One DCP reading: blows and penetration, CBR, modulus, bearing capacity and k-value, two
 * read-only depths, a sort position, and its hammer and soil correlation.
 */
namespace EngineeringModule.DCP
{
    public interface IAmADCPReading
    {
        double Penetration { get; set; }
        double CBR { get; set; }
        double DepthBelowSurface { get; }
        double Depth { get; }
        double engModulus { get; set; }
        double engBearingCapacity { get; set; }
        double engKValue { get; set; }
        int Blows { get; set; }
        int SortNumber { get; set; }
        Hammer.Types Hammer { get; set; }
        SoilCorrelation.Types Correlation { get; set; }
    }
}
