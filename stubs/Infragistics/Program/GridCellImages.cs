// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid): a
// cell's Appearance.Image (an Image, or an index into the grid's ImageList) is drawn centred in the
// cell (e.g. a status icon). A cell's ToolTipText stays only stored.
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
			object source = _rows[e.RowIndex].Cells[e.ColumnIndex].Appearance.Image;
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
	}
}
