/*
 * A layer set of DCP layers with a join tolerance and a save operation.
 */
using EngineeringModule.LayerModels;

namespace EngineeringModule.DCP
{
    public interface IAmADCPLayerSet : ILayerset<IAmADCPLayer>
    {
        double JoinLayersTolerance { get; set; }
        void SaveChanges();
    }
}
