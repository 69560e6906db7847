using System.Collections.Generic;
using System.Linq;
using EngineeringModule.DCP.Store;

namespace EngineeringModule.DCP
{
    /// <summary>
    /// A DCP test held in memory, as the stand-alone factory creates it, with the routines that
    /// derive each reading's strengths from its penetration per blow.
    /// </summary>
    public class Test : IAmADCPTest
    {
        private IList<IAmADCPReading> _readings = new List<IAmADCPReading>();

        public string Date { get; set; }
        public string Name { get; set; }
        public double StartDepth { get; set; }
        public double SurfaceDepth { get; set; }
        public int Number { get; set; }
        public Hammer.Types Hammer { get; set; }
        public SoilCorrelation.Types Correlation { get; set; }

        public IList<IAmADCPReading> Readings
        {
            get { return _readings; }
        }

        public IAmADCPReading AddNewReading()
        {
            IAmADCPReading reading = new Reading(this);
            _readings.Add(reading);
            return reading;
        }

        public void ClearReadings()
        {
            _readings.Clear();
        }

        public void SaveChanges()
        {
        }

        public static IAmADCPTest NewTest(string Name)
        {
            StandAloneDCPFactory factory = new StandAloneDCPFactory();
            return factory.CreateTest(Name);
        }

        public static void CalculateReadingStrengths(List<IAmADCPTest> Tests)
        {
            foreach (IAmADCPTest test in Tests)
            {
                CalculateReadingStrengths(test);
            }
        }

        /// <summary>
        /// Each reading with blows gets the CBR of the penetration gained since the reading before
        /// it, per blow (80 mm after 50 mm in 5 blows gives 6 mm per blow). A rate of zero or less
        /// carries the prior reading's values forward.
        /// </summary>
        public static void CalculateReadingStrengths(IAmADCPTest Test)
        {
            IList<IAmADCPReading> readings = Test.Readings.OrderForCalculation();
            IAmADCPReading prior = readings.FirstOrDefault();

            foreach (IAmADCPReading reading in readings.Where(r => r.Blows > 0))
            {
                double rate = (reading.Penetration - prior.Penetration) / reading.Blows;
                if (rate > 0)
                {
                    reading.CBR = DCP.CBR.CalculateReadingCBRFromDCPData(reading.Hammer, reading.Correlation, rate);
                    reading.engModulus = DCP.CBR.CalculateModulusFromDCPCBR(reading.CBR);
                    reading.engBearingCapacity = DCP.CBR.CalculateBearingCapacityFromDCPCBR(reading.CBR);
                    reading.engKValue = DCP.CBR.CalculateKValueFromDCPCBR(reading.CBR);
                }
                else
                {
                    reading.CBR = prior.CBR;
                    reading.engModulus = prior.engModulus;
                    reading.engBearingCapacity = prior.engBearingCapacity;
                    reading.engKValue = prior.engKValue;
                }
                prior = reading;
            }
        }
    }

    public static class IAmADCPReadingExtensions
    {
        /// <summary>
        /// A new list, shallowest reading first; readings at the same depth keep their file order.
        /// </summary>
        public static IList<IAmADCPReading> OrderForCalculation(this IEnumerable<IAmADCPReading> Readings)
        {
            return Readings.OrderBy(r => r.Depth).ThenBy(r => r.SortNumber).ToList();
        }
    }
}
