// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid): the
// bold font of a row's or a cell's Appearance.FontData is shown (a cell's own setting, when it has
// one, before its row's). Other appearance values stay only stored.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid
	{
		private Font _boldFont;

		protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
		{
			base.OnCellFormatting(e);
			if (e.RowIndex < 0 || e.RowIndex >= _rows.Count || e.ColumnIndex < 0 || e.ColumnIndex >= Band0.Columns.Count)
				return;
			UltraGridRow row = _rows[e.RowIndex];
			Appearance cellAppearance = row.Cells.IfAny(e.ColumnIndex)?.AppearanceIfAny;
			DefaultableBoolean bold = cellAppearance == null ? DefaultableBoolean.Default : cellAppearance.FontData.Bold;
			if (bold == DefaultableBoolean.Default && row.AppearanceIfAny != null)
				bold = row.AppearanceIfAny.FontData.Bold;
			if (bold != DefaultableBoolean.True)
				return;
			if (_boldFont == null || !_boldFont.FontFamily.Equals(Font.FontFamily) || _boldFont.Size != Font.Size)
				_boldFont = new Font(Font, FontStyle.Bold);
			e.CellStyle.Font = _boldFont;
		}
	}
}
