using System;
using System.Windows.Forms;
using SMS04AddIn.ORMapping.StaticWeatherData;

namespace pc07.UI.Common
{
    /// <summary>
    /// The frost details of a project's weather station: shows the frost page of
    /// obvoVan.DrainageDetails for StationInfo, its temperatures in TemperatureUnit.
    /// </summary>
    internal class FrostDetails : IDisposable
    {
        internal FrostStationInformation StationInfo { get; set; }
        internal string TemperatureUnit { get; set; }
        internal FormStartPosition StartPosition { get; set; }

        internal DialogResult ShowDialog(IWin32Window owner)
        {
            using (var details = new obvoVan.DrainageDetails(StationInfo, TemperatureUnit) { StartPosition = StartPosition })
                return details.ShowDialog(owner);
        }

        public void Dispose()
        {
        }
    }
}
