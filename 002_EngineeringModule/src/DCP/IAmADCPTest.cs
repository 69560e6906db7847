/*
 * A DCP test that is named, dated and numbered, with start and surface depths, a test-level hammer
 * and correlation, and readings created through AddNewReading and emptied by ClearReadings.
 */
using System.Collections.Generic;

namespace EngineeringModule.DCP
{
    public interface IAmADCPTest
    {
        string Date { get; set; }
        string Name { get; set; }
        void SaveChanges();
        IList<IAmADCPReading> Readings { get; }
        double StartDepth { get; set; }
        double SurfaceDepth { get; set; }
        IAmADCPReading AddNewReading();
        void ClearReadings();
        int Number { get; set; }
        Hammer.Types Hammer { get; set; }
        SoilCorrelation.Types Correlation { get; set; }
    }
}
