/*
 * User control grouping a mission-aircraft picker, load entry and read-only ACN box.
 */
using System.Windows.Forms;

namespace peldeNia
{
    public partial class uscMissionCriticalAircraft : UserControl
    {
        public uscMissionCriticalAircraft()
        {
            // Creates the child controls that the internal accessor properties return.
            InitializeComponent();
        }
    }
}
