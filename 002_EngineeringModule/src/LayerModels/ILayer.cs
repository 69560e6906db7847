/*
 * Declares the settable values of one layer: its number, thickness, CBR, k-value, modulus, and its
 * layer and material types.
 */
namespace EngineeringModule.LayerModels
{
    public interface ILayer
    {
        int LayerNumber { get; set; }
        double Thickness { get; set; }
        double CBR { get; set; }
        double engKValue { get; set; }
        double engModulus { get; set; }
        LayerType LayerTypeID { get; set; }
        MaterialType MaterialTypeID { get; set; }
    }
}
