// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid): a
// cell's Appearance.Image (an Image, or an index into the grid's ImageList) is drawn centred in the
// cell, and its ToolTipText shows when the mouse rests on it (e.g. a status icon with its text).
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid
	{
		private UltraGridCell CellAt(int rowIndex, int columnIndex)
		{
			if (rowIndex < 0 || rowIndex >= _rows.Count || columnIndex < 0 || columnIndex >= Band0.Columns.Count)
				return null;
			return _rows[rowIndex].Cells[columnIndex];
		}

		protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
		{
			base.OnCellPainting(e);
			UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
			if (e.Handled || cell == null)
				return;
			object source = cell.Appearance.Image;
			Image image = source as Image;
			if (source is int && ImageList != null && (int)source >= 0 && (int)source < ImageList.Images.Count)
				image = ImageList.Images[(int)source];
			if (image == null)
				return;
			e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
			Rectangle r = e.CellBounds;
			e.Graphics.DrawImage(image, r.X + (r.Width - image.Width) / 2, r.Y + (r.Height - image.Height) / 2, image.Width, image.Height);
			e.Handled = true;
		}

		protected override void OnCellToolTipTextNeeded(DataGridViewCellToolTipTextNeededEventArgs e)
		{
			base.OnCellToolTipTextNeeded(e);
			UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
			if (cell != null && !string.IsNullOrEmpty(cell.ToolTipText))
				e.ToolTipText = cell.ToolTipText;
		}
	}
}
