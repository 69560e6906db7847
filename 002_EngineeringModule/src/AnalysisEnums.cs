/*
 * Named option sets for the analysis: design or evaluation, airfield or road, English or Metric
 * units, the CBR layer averaging method, flexible and rigid failure criteria, and frost groups.
 * Every member has an explicit value starting at 0, so a stored integer casts straight back to its
 * member.
 */
using System;

namespace EngineeringModule
{
    // Analysis Type
    public enum AnalysisType
    {
        DESIGN = 0,
        EVALUATION = 1
    }

    // Facility Type
    public enum FacilityType
    {
        AIRFIELD = 0,
        ROAD = 1
    }
	
	// Units
    public enum Units
    {
        English = 0,
        Metric = 1
    }

    // CBR Layer Calculation Option
    public enum CBRLayerCalculationOptions
    {
        SimpleAverage = 0,
        WeighedAverage = 1,
        Minimum = 2,
        EightyFifthPercentile = 3
    }

    // FlexibleCriteria
    public enum FlexibleCriteria
    {
        CBR_BETA = 0,
        CBR_ALPHA = 1
    }

    // Frost Group
    public enum FrostGroup
    {
        NFS = 0,
        PFS = 1,
        S1 = 2,
        S2 = 3,
        F1 = 4,
        F2 = 5,
        F3F4 = 6
    }

    // Rigid Criteria
    public enum RigidCriteria
    {
        FIRSTCRACK = 0,
        SHATTEREDSLAB = 1,
        COMPLETEFAILURE = 2
    }
}
