/*
 * A checkbox column whose header is a CustomGridHeaderCell. The column keeps that cell's overlay
 * button or picture box matched to the click-action flag, and re-placed when the column is shown
 * or hidden.
 */
using System.Windows.Forms;

namespace peldeNia
{
    public class CheckboxColumnWithInfoHeader : DataGridViewCheckBoxColumn, IColumnWithInfoHeader
    {
        private bool hasClickAction;

        public CheckboxColumnWithInfoHeader(bool hasClickAction)
        {
            HeaderCell = new CustomGridHeaderCell();
            // HeaderCell is assigned first because this setter casts HeaderCell to
            // CustomGridHeaderCell.
            HasClickAction = hasClickAction;
        }

        public bool HasClickAction
        {
            get { return hasClickAction; }
            private set
            {
                // Stored before the cell update, since the header cell reads this flag back
                // through its owning column to pick the button (true) or the picture box (false).
                hasClickAction = value;
                ((CustomGridHeaderCell) HeaderCell).UpdateVisibilityOfButtonAndPictureBox();
            }
        }

        public override bool Visible
        {
            get { return base.Visible; }
            set
            {
                base.Visible = value;
                ((CustomGridHeaderCell) HeaderCell).OnVisibilityChanged();
            }
        }
    }
}
