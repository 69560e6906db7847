/*
 * Weight unit codes with fixed integer values: kilogram 0, pound 1.
 */
namespace pc07.NDT_FWD_Readers
{

    public enum WeightUnits : int
    {
        /// <summary>
        /// chilogrammo
        /// </summary>
        kg = 0,

        lb = 1
    }
}
