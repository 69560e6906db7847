/*
 * Holds dowel limits: minimum length, maximum spacing and a diameter range.
 */
namespace EngineeringModule.Design
{
    public interface DowelsRequirements
    {
        double MinimumLength { get; set; }
        double MaximumSpacing { get; set; }
        double MinimumDiameter { get; set; }
        double MaximumDiameter { get; set; }
    }
}
