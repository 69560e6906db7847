/*
 * An evaluation point given as an x and y coordinate pair.
 */
namespace EngineeringModule.Traffic
{
    public interface IAmAnEvaluationPoint
    {
        double x { get; set; }
        double y { get; set; }
    }
}
