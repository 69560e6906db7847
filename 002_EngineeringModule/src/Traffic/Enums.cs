/*
 * Small option sets for traffic: tire footprint shape, whether pressure or contact area is held
 * fixed, per-tire use flags, ground or air vehicles, road and airfield traffic areas, and subgrade
 * categories.
 */
namespace EngineeringModule.Traffic
{
    public enum Shape
    {
        Ellipse = 0,
        Rectangle = 1
    }

    public enum FixPressureOrContactArea
    {
        Pressure = 0,
        ContactArea = 1
    }

    public enum TireUseFlag
    {
        /// <summary>
        /// Each flag matches one Use property on ITire; numbering starts at 1.
        /// </summary>
        USE_TIRE_FOR_PCC_CALCULATIONS = 1,          // True/False
        USE_TIRE_FOR_ESWL_CALCULATIONS = 2,         // True/False
        USE_TIRE_FOR_ACN_CALCULATIONS = 3,          // True/False
        USE_TIRE_FOR_PCR_CALCULATIONS = 4,          // True/False
        USE_TIRE_FOR_LED_CALCULATIONS = 5,          // True/False
        USE_TIRE_FOR_BETA_CALCULATIONS = 6          // True/False
    }

    public enum VehicleType
    {
        Ground = 0,
        Air = 1
    }

    public enum RoadTrafficArea
    {
        ROAD_HIGHWAY = 0,
        PARKINGAREA = 1
    }

    public enum AirfieldTrafficArea
    {
        /// <summary>
        /// Area A has its own standard wander width in CriteriaDefaultValues, while B, C and D
        /// share one.
        /// </summary>
        A = 0,
        B = 1,
        C = 2,
        D = 3,
        ONE_HUNDRED_PASS_LONGITUDINALLY = 4
    }

    public enum SubgradeCategory
    {
        /// <summary>
        /// Each category from A to D has a representative CBR and k-value in CriteriaDefaultValues.
        /// </summary>
        A = 0,
        B = 1,
        C = 2,
        D = 3
    }
}
