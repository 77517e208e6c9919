// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid): as in
// the library, which makes them on first use, the layout's Appearance and a column's CellAppearance are
// not Nothing once the grid shows its columns (code that reads or sets them, e.g. for a status icon
// column, then finds them). Their values stay only stored.
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid
	{
		protected override void OnColumnAdded(DataGridViewColumnEventArgs e)
		{
			base.OnColumnAdded(e);
			if (DisplayLayout.Appearance == null)
				DisplayLayout.Appearance = new Appearance();
			foreach (UltraGridColumn column in Band0.Columns.List)
				if (column.CellAppearance == null)
					column.CellAppearance = new Appearance();
		}
	}
}
