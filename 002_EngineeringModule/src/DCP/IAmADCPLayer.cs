/*
 * ILayer extended with a settable starting depth, a read-only ending depth and bearing capacity.
 */
using EngineeringModule.LayerModels;

namespace EngineeringModule.DCP
{
    public interface IAmADCPLayer : ILayer
    {
        double StartingDepth { get; set; }
        double EndingDepth { get; }
        double engBearingCapacity { get; set; }
    }
}
