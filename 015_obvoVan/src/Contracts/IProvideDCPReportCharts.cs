using System.Collections.Generic;
using System.Drawing;
using pc07;

namespace obvoVan
{
    /// <summary>
    /// The DCP screen's tests and their charts, for the DCP Excel report (Reports_DCP).
    /// </summary>
    public interface IProvideDCPReportCharts
    {
        IEnumerable<IAmADCPTest> GetTestsToDisplay();
        Image GetchartImage(IAmADCPTest test);
    }
}
