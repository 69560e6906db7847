/*
 * A text box column whose header is a CustomGridHeaderCell. Setting the click-action flag picks
 * between the header's button and picture box, and changing visibility makes the cell reposition
 * them.
 */
using System.Windows.Forms;

namespace peldeNia
{
    public class ColumnWithInfoHeader : DataGridViewTextBoxColumn, IColumnWithInfoHeader
    {
        private bool hasClickAction;

        public ColumnWithInfoHeader(bool hasClickAction)
        {
            HeaderCell = new CustomGridHeaderCell();
            // Runs after HeaderCell is replaced, because the setter below casts HeaderCell to
            // CustomGridHeaderCell.
            HasClickAction = hasClickAction;
        }

        public bool HasClickAction
        {
            get { return hasClickAction; }
            private set
            {
                // Set before the update call, which reads the value back from the owning column
                // through IColumnWithInfoHeader.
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
