/*
 * Factory that creates a DCP test or layer set with a given name.
 */
namespace EngineeringModule.DCP
{
    public interface ICreateTestsAndLayerSets
    {
        IAmADCPTest CreateTest(string TestName);
        IAmADCPLayerSet CreateLayerSet(string LayerSetName);
    }
}
