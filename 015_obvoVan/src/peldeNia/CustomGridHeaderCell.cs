using System.Windows.Forms;
using obvoVan.Properties;
using System.Drawing;

namespace peldeNia
{
    /// <summary>
    /// Header cell that hosts a 20x20 "?" button and an info picture box as child controls of the
    /// grid, kept pinned to the header's right edge. Only one of the two is visible at a time.
    /// </summary>
    public class CustomGridHeaderCell : DataGridViewColumnHeaderCell
    {
        public readonly Button button;
        public readonly PictureBox pictureBox;
        private bool controlsAreLinked;

        public bool HasClickAction
        {
            get
            {
                // Throws if the owning column does not implement IColumnWithInfoHeader, and
                // fails if OwningColumn is still null.
                return ((IColumnWithInfoHeader)OwningColumn).HasClickAction;
            }
        }

        public void UpdateVisibilityOfButtonAndPictureBox()
        {
            button.Visible = HasClickAction;
            pictureBox.Visible = !HasClickAction;
        }

        public CustomGridHeaderCell()
        {
            pictureBox = new PictureBox
            {
                Height = 20,
                Width = 20,
                Image = Resources.BlueInfo,
            };

            // Both controls are created once per cell and reused; they are added to and removed
            // from the grid's Controls as the cell is attached or unlinked.
            button = new Button
            {
                Text = "?",
                Height = 20,
                Width = 20,
            };
        }

        internal void OnVisibilityChanged()
        {
            RepositionButtonAndPictureBox();
        }

        public void UnlinkControls()
        {
            // Unlinking twice or with no grid is a no-op, so Dispose and explicit calls can both
            // reach here.
            if(DataGridView == null || !controlsAreLinked)
            {
                return;
            }
            
            controlsAreLinked = false;
            DataGridView.Scroll -= DataGridView_Scroll;
            DataGridView.Controls.Remove(pictureBox);
            DataGridView.Controls.Remove(button);
        }

        protected override void Dispose(bool disposing)
        {
            if(controlsAreLinked)
            {
                UnlinkControls();
            }
            base.Dispose(disposing);
        }

        protected override void OnDataGridViewChanged()
        {
            base.OnDataGridViewChanged();

            // Without a grid there is no Controls collection to host the button and picture box.
            if (DataGridView == null) //DataGridView is null only if the header cell is no longer available for use
            {
                return;
            }

            // Position is set before adding so the controls do not first appear at the origin.
            RepositionButtonAndPictureBox();
            
            DataGridView.Controls.Add(button);
            DataGridView.Controls.Add(pictureBox);
            UpdateVisibilityOfButtonAndPictureBox();

            // Scrolling moves the header without repainting it through this cell, so the controls
            // must follow the scroll event.
            DataGridView.Scroll += DataGridView_Scroll;
            controlsAreLinked = true;
        }

        private void RepositionButtonAndPictureBox(Rectangle rectangle)
        {
            pictureBox.Location = new Point(
                rectangle.Right - pictureBox.Width,
                rectangle.Top);

            button.Location = new Point(
                rectangle.Right - button.Width,
                rectangle.Top);
            // Keeps the picture box above the button when both share the same spot.
            pictureBox.BringToFront();
        }

        private static bool CellIsOffScreen(Rectangle cell)
        {
            // GetCellDisplayRectangle returns an empty rectangle when the cell is not displayed at
            // all.
            return (cell == new Rectangle());
        }

        private void RepositionButtonAndPictureBox()
        {
            if(OwningColumn == null || OwningColumn.DataGridView == null)
            {
                return; //No need to reposition if we don't have anywhere to put it yet
            }

            var cellBounds = OwningColumn.DataGridView.GetCellDisplayRectangle(ColumnIndex, RowIndex, false);
            var desiredCellWidth = OwningColumn.Width;

            // Example: column width 100, only 40 shown at the left edge, Right 40; X becomes -60
            // and Width 100, so the controls sit at 20 and stay at the real right edge.
            if (cellBounds.Width != desiredCellWidth && !CellIsOffScreen(cellBounds))
            {
                //The displayed width of a partly visible cell differs from the column width,
                //so we need to override it ourselves. (The X needs to be updated too,
                //or the Width override will extend it off to the right, instead of
                //showing the correct portion of it.)
                cellBounds.X = cellBounds.Right - desiredCellWidth;
                cellBounds.Width = desiredCellWidth;
            }

            RepositionButtonAndPictureBox(cellBounds);
        }

        private void DataGridView_Scroll(object sender, ScrollEventArgs e)
        {
            RepositionButtonAndPictureBox();
        }

        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates dataGridViewElementState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);

            //Respond if columns are added, hidden, unhidden, or deleted
            //We're responding each time the cell is repainted
            RepositionButtonAndPictureBox();
        }
    }
}
