using System.ComponentModel;
using System.Drawing;
using SMS04AddIn.UI;
using C1.Win.C1FlexGrid;

namespace obvoVan
{
    public partial class RelocateMatchingForm
	{
		private IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private System.Windows.Forms.TableLayoutPanel tlbAll;
		internal System.Windows.Forms.Button cmdClose;
		internal C1.Win.C1FlexGrid.C1FlexGrid c1gridMatch;
		internal System.Windows.Forms.Button cmdApplyMatch;
		private System.Windows.Forms.TableLayoutPanel tlpMatch;

		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RelocateMatchingForm));
			tlbAll = new System.Windows.Forms.TableLayoutPanel();
			cmdApplyMatch = new System.Windows.Forms.Button();
			cmdClose = new System.Windows.Forms.Button();
			tlpMatch = new System.Windows.Forms.TableLayoutPanel();
			c1gridMatch = new C1.Win.C1FlexGrid.C1FlexGrid();
			tlbAll.SuspendLayout();
			tlpMatch.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(c1gridMatch)).BeginInit();
			SuspendLayout();
			//
			//tlbAll
			//
			tlbAll.ColumnCount = 3;
			tlbAll.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0F));
			tlbAll.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
			tlbAll.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
			tlbAll.Controls.Add(cmdApplyMatch, 1, 1);
			tlbAll.Controls.Add(cmdClose, 2, 1);
			tlbAll.Controls.Add(tlpMatch, 0, 0);
			tlbAll.Dock = System.Windows.Forms.DockStyle.Fill;
			tlbAll.Location = new System.Drawing.Point(0, 0);
			tlbAll.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			tlbAll.Name = "tlbAll";
			tlbAll.RowCount = 2;
			tlbAll.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0F));
			tlbAll.RowStyles.Add(new System.Windows.Forms.RowStyle());
			tlbAll.Size = new System.Drawing.Size(1215, 441);
			tlbAll.TabIndex = 1;
			//
			//cmdApplyMatch
			//

			cmdApplyMatch.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			cmdApplyMatch.ImageAlign = System.Drawing.ContentAlignment.TopRight;
			cmdApplyMatch.Location = new System.Drawing.Point(817, 391);
			cmdApplyMatch.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			cmdApplyMatch.Name = "cmdApplyMatch";
			cmdApplyMatch.Size = new System.Drawing.Size(230, 45);
			cmdApplyMatch.TabIndex = 8;
			cmdApplyMatch.Text = "Confirm";
			cmdApplyMatch.UseVisualStyleBackColor = true;
			//
			//cmdClose
			//
			cmdClose.Anchor = (System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK;
			cmdClose.Location = new System.Drawing.Point(1055, 391);
			cmdClose.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			cmdClose.Name = "cmdClose";
			cmdClose.Size = new System.Drawing.Size(156, 45);
			cmdClose.TabIndex = 0;
			cmdClose.Text = "Close";
			cmdClose.UseVisualStyleBackColor = true;
			//
			//tlpMatch
			//
			tlpMatch.ColumnCount = 3;
			tlbAll.SetColumnSpan(tlpMatch, 3);
			tlpMatch.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0F));
			tlpMatch.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0F));
			tlpMatch.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0F));
			tlpMatch.Controls.Add(c1gridMatch, 0, 1);
			tlpMatch.Dock = System.Windows.Forms.DockStyle.Fill;
			tlpMatch.Location = new System.Drawing.Point(4, 5);
			tlpMatch.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			tlpMatch.Name = "tlpMatch";
			tlpMatch.RowCount = 2;
			tlpMatch.RowStyles.Add(new System.Windows.Forms.RowStyle());
			tlpMatch.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0F));
			tlpMatch.Size = new System.Drawing.Size(1207, 376);
			tlpMatch.TabIndex = 9;
			//
			//c1gridMatch
			//
			c1gridMatch.AllowDragging = AllowDraggingEnum.Rows;
			c1gridMatch.AllowResizing = AllowResizingEnum.Both;
			c1gridMatch.ColumnInfo = resources.GetString("c1gridMatch.ColumnInfo");
			tlpMatch.SetColumnSpan(c1gridMatch, 3);
			c1gridMatch.Dock = System.Windows.Forms.DockStyle.Fill;
			c1gridMatch.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			c1gridMatch.HideGroupedColumns = true;
			c1gridMatch.Location = new System.Drawing.Point(4, 5);
			c1gridMatch.Margin = new System.Windows.Forms.Padding(4, 5, 4, 5);
			c1gridMatch.Name = "c1gridMatch";
			c1gridMatch.Rows.DefaultSize = 19;
			c1gridMatch.SelectionMode = SelectionModeEnum.Row;
			c1gridMatch.ShowCellLabels = true;
			c1gridMatch.Size = new System.Drawing.Size(1199, 366);
			c1gridMatch.StyleInfo = resources.GetString("c1gridMatch.StyleInfo");
			c1gridMatch.TabIndex = 7;
			c1gridMatch.Tree.Column = 0;
			c1gridMatch.Tree.Indent = 20;
			c1gridMatch.Tree.LineColor = System.Drawing.Color.Black;
			c1gridMatch.Tree.LineStyle = System.Drawing.Drawing2D.DashStyle.Solid;
			c1gridMatch.Tree.Style = TreeStyleFlags.CompleteLeaf;
			//
			//RelocateMatchingForm
			//
			AutoScaleDimensions = new System.Drawing.SizeF(9.0F, 20.0F);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			ClientSize = new System.Drawing.Size(1215, 441);
			ControlBox = false;
			Controls.Add(tlbAll);
			Name = "RelocateMatchingForm";
			StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			Text = "Destination Selection";
			tlbAll.ResumeLayout(false);
			tlpMatch.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(c1gridMatch)).EndInit();
			ResumeLayout(false);

		}
	}
}
