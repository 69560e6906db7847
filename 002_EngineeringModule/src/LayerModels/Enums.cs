/*
 * Numbered codes for layer types, material types and pavement types. Each list counts up from 0
 * and ends with an unknown member fixed at 99, leaving a gap, so code must not treat the values as
 * one contiguous range or derive a member count from the largest value. The numbers are explicit,
 * so renumbering a member changes what stored values mean.
 */
namespace EngineeringModule.LayerModels
{
    public enum LayerType
    {
        ASPHALT_CONCRETE = 0,
        ASPHALT_OVERLAY = 1,
        PORTLAND_CEMENT_CONCRETE = 2,
        PCC_UNBONDED_OVERLAY = 3,
        PCC_PARTIALLY_BONDED_OVERLAY = 4,
        PCC_FULLY_BONDED_OVERLAY = 5,
        UNSURFACED = 6,
        ALUMINUM_MAT = 7,
        PCC_BASE_SLAB = 8,
        STABILIZED_BASE = 9,
        BASE = 10,
        AGGREGATE_BASE = 11,
        DRAINAGE_SEPARATION = 12,
        DRAINAGE_GEOTEXTILE = 13,
        DRAINAGE = 14,
        SEPARATION = 15,
        GEOTEXTILE = 16,
        STABILIZED_SUBBASE = 17,
        SUBBASE = 18,
        SELECT_FILL = 19,
        MODIFIED_STABILIZED_SUBGRADE = 20,
        NATURAL_SUBGRADE = 21,
        PCC_ROLLER_COMPACTED = 22,
        PCC_REINFORCED_CONCRETE = 23,
        PCC_PRESTRESSED_CONCRETE = 24,
        SURFACE_TREATMENT = 25,
        MODIFIED_SUBGRADE = 26,
        STABILIZED_SUBGRADE = 27,
        BEDROCK_SUBGRADE = 28,
        COMPACTED_SUBGRADE = 29,
        NO_LAYER_REQUIRED = 30,
        HIGH_TEMPERATURE_PCC = 31,
        HIGH_QUALITY_STABILIZED_BASE = 32,
        HIGH_TEMPERATURE_PCC_UNBONDED_OVERLAY = 33,
        HIGH_TEMPERATURE_PCC_PARTIALLY_BONDED_OVERLAY = 34,
        HIGH_TEMPERATURE_PCC_FULLY_BONDED_OVERLAY = 35,
        PCC_REINFORCED_CONCRETE_OVERLAY = 36,
        DRAINAGE_SUBBASE = 37,
        SEPARATION_SUBBASE = 38,
        GEOTEXTILE_SUBBASE = 39,
        /// <summary>
        /// Kept at 99, apart from the run 0 to 39, so new layer types can be added below it without
        /// moving it.
        /// </summary>
        LAYER_UNKNOWN = 99
    }

    public enum MaterialType
    {
        NOT_APPLICABLE = 0,
        UNBOUND_AGGREGATE = 1,
        UNBOUND_CRUSHED_STONE = 2,
        AC_STAB_ALL_BITUMINOUS = 3,
        /// <summary>
        /// From here on the names pair a stabilizer (asphalt, PCC, lime, or lime with PCC and fly
        /// ash) with the soil group symbols it applies to.
        /// </summary>
        AC_STAB_GW_GP_GM_GC = 4,
        AC_STAB_SW_SP_SM_SC = 5,
        PCC_STAB_GW_GP_SW_SP = 6,
        PCC_STAB_GC_GM = 7,
        PCC_STAB_ML_MH_CL_CH = 8,
        PCC_STAB_SC_SM = 9,
        LIME_STAB_ML_MH_CL_CH = 10,
        LIME_STAB_SC_SM_GC_GM = 11,
        LIME_PCC_FLYASH_ML_MC_CL_CH = 12,
        LIME_PCC_FLYASH_SC_SM_GC_GM = 13,
        COHESIVE_CUT = 14,
        COHESIVE_FILL = 15,
        COHESIONLESS_CUT = 16,
        COHESIONLESS_FILL = 17,
        ASPHALT_CEMENT = 18,
        PORTLAND_CEMENT = 19,
        LIGHT_MAT = 20,
        MEDIUM_MAT = 21,
        HEAVY_MAT = 22,
        FOG_SEAL = 23,
        SLURRY_SEAL = 24,
        CAPE_SEAL = 25,
        SNOW = 26,
        INSULATING_LAYER = 27,
        ORGANIC = 28,
        LEAN_CONCRETE_MIX = 29,
        SAND = 30,
        CORAL = 31,
        TURF = 32,
        BEDROCK = 33,
        /// <summary>
        /// Also fixed at 99, after the run 0 to 33.
        /// </summary>
        MATERIAL_UNKNOWN = 99
    }

    public enum PavementType
    {
        FLEXIBLE = 0,
        RIGID = 1,
        COMPOSITE_AC_PCC = 2,
        COMPOSITE_PCC_PCC = 3,
        UNPAVED = 4,
        MAT = 5,
        UNPAVED_STABILIZED = 6,
        /// <summary>
        /// The two later composites are appended as 7 and 8 after UNPAVED_STABILIZED rather than
        /// next to the other composites, so composite types cannot be picked out by a numeric
        /// range.
        /// </summary>
        COMPOSITE_PCC_AC = 7,
        COMPOSITE_AC_AC = 8,
        UNKNOWN = 99
    }
}
