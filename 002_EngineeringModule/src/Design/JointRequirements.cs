/*
 * Holds the allowed joint spacing as a minimum and a maximum.
 */
namespace EngineeringModule.Design
{
    public interface JointRequirements
    {
        double MinimumSpacing { get; set; }
        double MaximumSpacing { get; set; }
    }
}
