/*
 * A combo box column whose header is a CustomGridHeaderCell. The click-action flag decides whether
 * the header's button or picture box is visible, and visibility changes move them.
 */
using System.Windows.Forms;

namespace peldeNia
{
    public class ComboBoxColumnWithInfoHeader : DataGridViewComboBoxColumn, IColumnWithInfoHeader
    {
        private bool hasClickAction;

        public ComboBoxColumnWithInfoHeader(bool hasClickAction)
        {
            HeaderCell = new CustomGridHeaderCell();
            // HeaderCell must already be the custom cell, because this setter casts it.
            HasClickAction = hasClickAction;
        }

        public bool HasClickAction
        {
            get { return hasClickAction; }
            private set
            {
                // Assigned before the cell update, since the cell reads it back through its owning
                // column.
                hasClickAction = value;
                ((CustomGridHeaderCell) HeaderCell).UpdateVisibilityOfButtonAndPictureBox();
            }
        }

        public override bool Visible
        {
            get { return base.Visible; }
            set
            {
                // After base.Visible changes, the header cell's controls are moved to their new
                // position.
                base.Visible = value;
                ((CustomGridHeaderCell) HeaderCell).OnVisibilityChanged();
            }
        }
    }
}
