/*
 * Lists the layered elastic programs that can be selected and the SCI failure criteria, which
 * share names and numbers with RigidCriteria.
 */
using System;

namespace EngineeringModule
{
    public enum LayeredElasticSystemImplementations
    {
        BELBEVIO5 = 0,
        YULEA = 1,
        BISAR = 2
    }

    // Layered Elastic SCI Failure Criteria Enum
    public enum LayeredElasticSCIFailureCriteria
    {
        FIRST_CRACK = 0,
        SHATTERED_SLAB = 1,
        COMPLETE_FAILURE = 2
    }
}
