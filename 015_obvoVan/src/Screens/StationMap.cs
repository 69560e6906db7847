using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SMS04AddIn.ORMapping.StaticWeatherData;

namespace obvoVan
{
    /// <summary>
    /// The map on which the user picks a climate, frost or drainage station (LCStationMap). OK is
    /// enabled while a station near the clicked point is selected.
    /// </summary>
    public class StationMap : Form
    {
        internal readonly LCStationMap lcStationMap = new LCStationMap { Dock = DockStyle.Fill };
        internal readonly Button cmdOK = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Right, Enabled = false };
        internal readonly Button cmdCancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right };

        private StationMap(string title)
        {
            Text = title;
            ClientSize = new Size(900, 560);
            StartPosition = FormStartPosition.CenterParent;
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 28 };
            buttons.Controls.AddRange(new Control[] { cmdOK, cmdCancel });
            Controls.AddRange(new Control[] { lcStationMap, buttons });
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;
            lcStationMap.StationSelectionChanged += (s, e) => cmdOK.Enabled = lcStationMap.SelectedLocation != null;
        }

        /// <summary>
        /// Shows the stations on the map, centred on the given station, else on the given region.
        /// Returns the station picked, or null when the user cancels.
        /// </summary>
        public static StationLocationInformation SelectionStation(IWin32Window owner, string title, IList<StationLocationInformation> stations, string regionUID, string stationUID)
        {
            using (var map = new StationMap(title))
            {
                map.lcStationMap.InitializeMap();
                map.lcStationMap.InitializeWithStations(stations, regionUID, stationUID);
                return map.ShowDialog(owner) == DialogResult.OK ? map.lcStationMap.SelectedLocation : null;
            }
        }
    }
}
