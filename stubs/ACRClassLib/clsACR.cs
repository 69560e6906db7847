// Stand-in for ACRClassLib, the outside ICAO ACR engine that EngineeringModule.ICAO calls.
// Plain: it computes no ACR; every rating comes back as 0.
namespace ACRClassLib
{
    public class clsACR
    {
        public enum PavementType
        {
            FLEXIBLE,
            RIGID
        }

        /// <summary>
        /// Ratings by subgrade category, indexed 1 (ultra low) to 4 (high).
        /// </summary>
        public struct ACRdata
        {
            public double[] libACR;
        }

        public ACRdata CalculateACR(PavementType Type, float GrossWeight, float Phi, int NumberOfTires, float TirePressure, float[] XLoc, float[] YLoc, int[] Clusters)
        {
            return new ACRdata { libACR = new double[5] };
        }
    }
}
