/*
 * Temperature unit codes; explicit values fix C as 0 and F as 1.
 */
namespace pc07.NDT_FWD_Readers
{
    public enum TemperatureUnits : int
    {
        C = 0,

        F = 1
    }
}
