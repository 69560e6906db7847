using System;
using pc07.DS;
using SMS04AddIn.ORMapping;

namespace peldeNia
{
    /// <summary>
    /// Default values and entry ranges of the evaluation layer model boxes. Pressure limits are
    /// held in psi and returned in the unit system the user has selected, rounded as the layer
    /// model rounds them (whole psi, or MPa to 2 decimals).
    /// </summary>
    public class EvalDefaultIDs
    {
        private readonly IAmDaldaraDataContext _dataContext;

        public EvalDefaultIDs(IAmDaldaraDataContext dataContext)
        {
            _dataContext = dataContext;
        }

        /// <summary>
        /// Flexural strength, in MPa, given to the layers of a new evaluation layer model.
        /// </summary>
        public double PCCFlexStrength => pc07.EvaluationLayersetDefaults.defaultPCCOVFlexStrength;

        /// <summary>
        /// Percent load transfer runs from 0 to 25 and the joint deflection ratio from 0 to 0.76,
        /// the ranges over which the engine relates one to the other.
        /// </summary>
        public double loadTransferMin => 0;
        public double loadTransferMax => 25;
        public double jointDeflectionMax => 0.76;

        /// <summary>
        /// The overlay takes the limits of the layer grid's PCC flexural strength and modulus
        /// columns.
        /// </summary>
        public double PCCOVFlexMin => uPressure(100);
        public double PCCOVFlexMax => uPressure(1200);
        public double PCCModulusMin => uPressure(1000);
        public double PCCModulusMax => uPressure(2.0E7);

        /// <summary>
        /// Condition factors, limited as in the section editor.
        /// </summary>
        public double CbMin => 0.5;
        public double CbMax => 1.0;
        public double CrMin => 0.35;
        public double CrMax => 1.0;

        private double uPressure(double psi)
        {
            bool english = _dataContext.EnglishUnitsSelected;
            return Math.Round(new Pressure(psi, true)[english], english ? 0 : 2);
        }
    }
}
