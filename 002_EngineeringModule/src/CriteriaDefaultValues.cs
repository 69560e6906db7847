/*
 * Compile-time defaults for pavement analysis: option switches, subgrade category bounds with
 * representative CBR and k-values, stabilized layer strengths, per-layer material properties,
 * interface bonding values, a constructible value per layer type, and standard wander widths.
 * Because these are const, each value is copied into calling code when that code is compiled, so
 * changing one needs its callers rebuilt.
 */
namespace EngineeringModule
{
    public static class CriteriaDefaultValues
    {
        // General Defaults
        public const int ICAOALPHAS = 1;

        // Frost Criteria
        public const int ILEDSUBGCRITERIA = 0;

        // LED Criteria
        public const int ILEDTIRECONTACTAREA = 0;

        // LED Modeling Default
        public const int ILEDMINFLEXTHICK = 1;

        // Design Criteria
        public const int IFORCECONSTANTCONTACTAREA = 0;

        // CBR Beta Criteria
        public const int ICBRBETACRITERIAOPTION = 0;

        // Subgrade Categories
        public const double SUBG_CAT_A_CBR_MAX = 13;
        /// <summary>
        /// The three CBR bounds 13, 8 and 4 sit between the four representative values 15, 10, 6
        /// and 3, in descending order; the A to D letters follow the members of SubgradeCategory.
        /// </summary>
        public const double SUBG_CAT_B_CBR_MIN = 8;
        public const double SUBG_CAT_C_CBR_MIN = 4;
        public const double SUBG_CAT_A_CBR = 15;
        public const double SUBG_CAT_B_CBR = 10;
        public const double SUBG_CAT_C_CBR = 6;
        public const double SUBG_CAT_D_CBR = 3;
        /// <summary>
        /// The k-values follow the same pattern: bounds 442, 221 and 92 separate the
        /// representatives 552.58, 294.72, 147.36 and 73.679.
        /// </summary>
        public const double SUBG_CAT_A_K_MAX = 442;
        public const double SUBG_CAT_B_K_MIN = 221;
        public const double SUBG_CAT_C_K_MIN = 92;
        public const double SUBG_CAT_A_K = 552.58;
        public const double SUBG_CAT_B_K = 294.72;
        public const double SUBG_CAT_C_K = 147.36;
        public const double SUBG_CAT_D_K = 73.679;

        // Effective K-Value Procedure
        public const int IEFFECTIVEKPROCEDURE = 0;

        // UCS of Stabilized Layers
        public const double UCS_STAB_BASE_RIGID = 500;
        /// <summary>
        /// Stabilized base gets 750 under flexible pavement against 500 under rigid; subbase gets
        /// 250, or 150 for the Navy variant.
        /// </summary>
        public const double UCS_STAB_BASE_FLEXIBLE = 750;
        public const double UCS_STAB_SUBBASE = 250;
        public const double UCS_STAB_SUBBASE_NAVY = 150;

        // Low Pass Correction
        public const int ILOW_PASS_CORRECTION = 1;

        // Defaults for Materials and Layers (layers and materials are 1:1 at this point; so they should be consistent with one another)
        public const double DEFAULT_ASPHALT_CONCRETE_DENSITY = 150;
        /// <summary>
        /// Densities fall with depth in the stack: 150 asphalt concrete, 145 PCC, 135 base, 125
        /// subbase, 110 subgrade.
        /// </summary>
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_DENSITY = 145;
        public const double DEFAULT_BASE_DENSITY = 135;
        public const double DEFAULT_SUBBASE_DENSITY = 125;
        public const double DEFAULT_SUBGRADE_DENSITY = 110;

        /// <summary>
        /// Moisture is zero for both bound surface materials and rises with depth: 3 base, 10
        /// subbase, 25 subgrade.
        /// </summary>
        public const double DEFAULT_ASPHALT_CONCRETE_MOISTURE = 0;
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_MOISTURE = 0;
        public const double DEFAULT_BASE_MOISTURE = 3;
        public const double DEFAULT_SUBBASE_MOISTURE = 10;
        public const double DEFAULT_SUBGRADE_MOISTURE = 25;

        /// <summary>
        /// Asphalt and PCC carry -1 instead of a CBR; the unbound layers run from 100 for base down
        /// to 6 for subgrade, with the drainage, separation and Navy subbase variants in between.
        /// </summary>
        public const double DEFAULT_ASPHALT_CONCRETE_CBR = -1;
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_CBR = -1;
        public const double DEFAULT_BASE_CBR = 100;
        public const double DEFAULT_DRAINAGE_BASE_CBR = 80;
        public const double DEFAULT_SEPARATION_BASE_CBR = 50;
        public const double DEFAULT_SUBBASE_CBR = 20;
        public const double DEFAULT_NAVY_SUBBASE_CBR = 30;
        public const double DEFAULT_SUBGRADE_CBR = 6;

        /// <summary>
        /// Only the subgrade has a positive k-value (200); base and subbase are 0 and the bound
        /// surfaces -1.
        /// </summary>
        public const double DEFAULT_ASPHALT_CONCRETE_KVALUE = -1;
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_KVALUE = -1;
        public const double DEFAULT_BASE_KVALUE = 0;
        public const double DEFAULT_SUBBASE_KVALUE = 0;
        public const double DEFAULT_SUBGRADE_KVALUE = 200;

        /// <summary>
        /// PCC is the only row with a flexural strength, 650; every other layer is -1.
        /// </summary>
        public const double DEFAULT_ASPHALT_CONCRETE_FLEXSTRENGTH = -1;
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_FLEXSTRENGTH = 650;
        public const double DEFAULT_BASE_FLEXSTRENGTH = -1;
        public const double DEFAULT_SUBBASE_FLEXSTRENGTH = -1;
        public const double DEFAULT_SUBGRADE_FLEXSTRENGTH = -1;

        /// <summary>
        /// Each stabilized layer is stiffer than its unbound counterpart: base 600000 against
        /// 80000, subbase 200000 against 30000, subgrade 30000 against 9000.
        /// </summary>
        public const double DEFAULT_ASPHALT_CONCRETE_MODULUS = 400000;
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_MODULUS = 4000000;
        public const double DEFAULT_STABILIZED_BASE_MODULUS = 600000;
        public const double DEFAULT_BASE_MODULUS = 80000;
        public const double DEFAULT_STABILIZED_SUBBASE_MODULUS = 200000;
        public const double DEFAULT_SUBBASE_MODULUS = 30000;
        public const double DEFAULT_STABILIZED_SUBGRADE_MODULUS = 30000;
        public const double DEFAULT_SUBGRADE_MODULUS = 9000;
        public const double DEFAULT_BEDROCK_MODULUS = 1000000;
        public const double DEFAULT_AM2MAT_MODULUS = 3220000;

        /// <summary>
        /// Ratios stay between 0.15 for PCC and 0.50 for bedrock, the upper limit for an isotropic
        /// elastic material; every stabilized layer and AM2MAT use 0.20.
        /// </summary>
        public const double DEFAULT_ASPHALT_CONCRETE_POISSONRATIO = 0.45;
        public const double DEFAULT_PORTLAND_CEMENT_CONCRETE_POISSONRATIO = 0.15;
        public const double DEFAULT_STABILIZED_BASE_POISSONRATIO = 0.20;
        public const double DEFAULT_BASE_POISSONRATIO = 0.35;
        public const double DEFAULT_STABILIZED_SUBBASE_POISSONRATIO = 0.20;
        public const double DEFAULT_SUBBASE_POISSONRATIO = 0.30;
        public const double DEFAULT_STABILIZED_SUBGRADE_POISSONRATIO = 0.20;
        public const double DEFAULT_SUBGRADE_POISSONRATIO = 0.40;
        public const double DEFAULT_BEDROCK_POISSONRATIO = 0.50;
        public const double DEFAULT_AM2MAT_POISSONRATIO = 0.20;

        /// <summary>
        /// The bonding values grow from 0 for fully bonded through 1000 to 100000 for unbonded.
        /// </summary>
        public const double DEFAULT_FULLY_BONDED_INTERFACE_CONDITION = 0.00;
        public const double DEFAULT_PARTIALLY_BONDED_INTERFACE_CONDITION = 1000.00;
        public const double DEFAULT_UNBONDED_INTERFACE_CONDITION = 100000.00;

        /// <summary>
        /// One value per LayerType name: most are 4.00, asphalt concrete and overlay 1.00, aluminum
        /// mat 1.50, PCC fully bonded overlay and the modified, stabilized and compacted subgrades
        /// 2.00, geotextiles 0.10. Natural subgrade, bedrock, surface treatment, the three subbase
        /// variants, the reinforced overlay, no-layer and unknown have no entry.
        /// </summary>
        public const double CONSTRUCTIBLE_ASPHALT_CONCRETE = 1.00;
        public const double CONSTRUCTIBLE_ASPHALT_OVERLAY = 1.00;
        public const double CONSTRUCTIBLE_PORTLAND_CEMENT_CONCRETE = 4.00;
        public const double CONSTRUCTIBLE_PCC_UNBONDED_OVERLAY = 4.00;
        public const double CONSTRUCTIBLE_PCC_PARTIALLY_BONDED_OVERLAY = 4.00;
        public const double CONSTRUCTIBLE_PCC_FULLY_BONDED_OVERLAY = 2.00;
        public const double CONSTRUCTIBLE_UNSURFACED = 4.00;
        public const double CONSTRUCTIBLE_ALUMINUM_MAT = 1.50;
        public const double CONSTRUCTIBLE_PCC_BASE_SLAB = 4.00;
        public const double CONSTRUCTIBLE_STABILIZED_BASE = 4.00;
        public const double CONSTRUCTIBLE_BASE = 4.00;
        public const double CONSTRUCTIBLE_AGGREGATE_BASE = 4.00;
        public const double CONSTRUCTIBLE_DRAINAGE_SEPARATION = 4.00;
        public const double CONSTRUCTIBLE_DRAINAGE_GEOTEXTILE = 0.10;
        public const double CONSTRUCTIBLE_DRAINAGE = 4.00;
        public const double CONSTRUCTIBLE_SEPARATION = 4.00;
        public const double CONSTRUCTIBLE_GEOTEXTILE = 0.10;
        public const double CONSTRUCTIBLE_STABILIZED_SUBBASE = 4.00;
        public const double CONSTRUCTIBLE_SUBBASE = 4.00;
        public const double CONSTRUCTIBLE_SELECT_FILL = 4.00;
        public const double CONSTRUCTIBLE_MODIFIED_STABILIZED_SUBGRADE = 2.00;
        public const double CONSTRUCTIBLE_PCC_ROLLER_COMPACTED = 4.00;
        public const double CONSTRUCTIBLE_PCC_REINFORCED_CONCRETE = 4.00;
        public const double CONSTRUCTIBLE_PCC_PRESTRESSED_CONCRETE = 4.00;
        public const double CONSTRUCTIBLE_MODIFIED_SUBGRADE = 2.00;
        public const double CONSTRUCTIBLE_STABILIZED_SUBGRADE = 2.00;
        public const double CONSTRUCTIBLE_COMPACTED_SUBGRADE = 2.00;
        public const double CONSTRUCTIBLE_HIGH_TEMPERATURE_PCC = 4.00;
        public const double CONSTRUCTIBLE_HIGH_QUALITY_STABILIZED_BASE = 4.00;
        public const double CONSTRUCTIBLE_HIGH_TEMPERATURE_PCC_UNBONDED_OVERLAY = 4.00;
        public const double CONSTRUCTIBLE_HIGH_TEMPERATURE_PCC_PARTIALLY_BONDED_OVERLAY = 4.00;
        public const double CONSTRUCTIBLE_HIGH_TEMPERATURE_PCC_FULLY_BONDED_OVERLAY = 4.00;

        // UFC Default wander widths
        public const double StdWanderwidthTrafficAreaA = 70.00;
        /// <summary>
        /// Traffic area A has its own width of 70 while B, C and D share 140; roads use 33.35. No
        /// width is given for the one-hundred-pass area.
        /// </summary>
        public const double StdWanderwidthTrafficAreaBCD = 140.00;
        public const double StdWanderwidthTrafficRoads = 33.35;
    }
}
