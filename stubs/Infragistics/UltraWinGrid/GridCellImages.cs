// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid): a
// cell's Appearance.Image (an Image, or an index into the grid's ImageList) is drawn centred in the
// cell (e.g. a status icon). Mono's grid shows no cell tool tips, so a cell that shows no text of its
// own shows its ToolTipText (e.g. the status text of that icon), after its image.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid
	{
		protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
		{
			base.OnCellPainting(e);
			if (e.Handled || e.RowIndex < 0 || e.RowIndex >= _rows.Count || e.ColumnIndex < 0 || e.ColumnIndex >= Band0.Columns.Count)
				return;
			UltraGridCell cell = _rows[e.RowIndex].Cells.IfAny(e.ColumnIndex);
			if (cell == null)
				return;
			object source = cell.AppearanceIfAny?.Image;
			Image image = source as Image;
			if (source is int && ImageList != null && (int)source >= 0 && (int)source < ImageList.Images.Count)
				image = ImageList.Images[(int)source];
			string tip = string.IsNullOrEmpty(Convert.ToString(e.FormattedValue)) ? cell.ToolTipText : null;
			if (image == null && string.IsNullOrEmpty(tip))
				return;
			e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
			Rectangle r = e.CellBounds;
			int x = r.X + (r.Width - (image == null ? 0 : image.Width)) / 2;
			if (!string.IsNullOrEmpty(tip))
			{
				x = r.X + 2;
				int left = image == null ? x : x + image.Width + 2;
				var text = new Rectangle(left, r.Y, r.Right - left, r.Height);
				bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
				TextRenderer.DrawText(e.Graphics, tip, e.CellStyle.Font, text, selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor,
					TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
			}
			if (image != null)
				e.Graphics.DrawImage(image, x, r.Y + (r.Height - image.Height) / 2, image.Width, image.Height);
			e.Handled = true;
		}
	}
}
