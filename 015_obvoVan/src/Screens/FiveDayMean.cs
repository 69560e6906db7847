using System;
using System.Windows.Forms;

namespace peldeNia
{
    /// <summary>
    /// Daily high and low temperatures of an evaluation project over three weeks, with each
    /// day's average and the mean of the five days before it. FiveDayMeanFormHelper and its date
    /// pickers and grids do the work.
    /// </summary>
    public partial class FiveDayMean : Form
    {
        private readonly FiveDayMeanFormHelper _helper;

        public FiveDayMean(FiveDayMeanController controller)
        {
            InitializeComponent();
            _helper = controller.AddBinding(new FiveDayMeanFormHelper(controller, this));
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            _helper.Startup();
        }
    }
}
