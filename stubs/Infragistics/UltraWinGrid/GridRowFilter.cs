// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid):
// the row filter that Override.AllowRowFiltering (of the layout or of band 0) switches on. A text
// box sits under the header of each visible column; a row whose cell text does not contain a box's
// text (case ignored) is filtered out of view, and AfterRowFilterChanged is raised. Rows the source
// loads again are filtered again; switching the option off, or ColumnFilters.ClearAllFilters, shows
// them again.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid
	{
		private Dictionary<UltraGridColumn, TextBox> _filterBoxes;
		private readonly HashSet<UltraGridRow> _filteredOut = new HashSet<UltraGridRow>();
		private int _plainHeaderHeight;
		private DataGridViewContentAlignment _plainHeaderAlignment;

		private bool RowFilteringOn
		{
			get { return DisplayLayout.Override.AllowRowFiltering == DefaultableBoolean.True || Band0.Override.AllowRowFiltering == DefaultableBoolean.True; }
		}

		/// <summary>The option is read when the grid paints; the filter row is shown or removed after painting.</summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (RowFilteringOn != (_filterBoxes != null))
				BeginInvoke((MethodInvoker)ShowFilterRow);
			else if (_filterBoxes != null)
				PlaceFilterBoxes();
		}

		private void ShowFilterRow()
		{
			bool on = RowFilteringOn;
			if (on == (_filterBoxes != null))
				return;
			if (on)
			{
				_filterBoxes = new Dictionary<UltraGridColumn, TextBox>();
				_plainHeaderHeight = ColumnHeadersHeight;
				_plainHeaderAlignment = ColumnHeadersDefaultCellStyle.Alignment;
				ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
				using (var sample = new TextBox { BorderStyle = BorderStyle.FixedSingle })
					ColumnHeadersHeight = _plainHeaderHeight + sample.PreferredHeight + 2;
				ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft;
				InitializeRow += FilterInitializedRow;
				PlaceFilterBoxes();
			}
			else
			{
				foreach (TextBox box in _filterBoxes.Values)
				{
					Controls.Remove(box);
					box.Dispose();
				}
				_filterBoxes = null;
				ColumnHeadersHeight = _plainHeaderHeight;
				ColumnHeadersDefaultCellStyle.Alignment = _plainHeaderAlignment;
				InitializeRow -= FilterInitializedRow;
			}
			ApplyRowFilter();
			Invalidate();
		}

		private void PlaceFilterBoxes()
		{
			foreach (UltraGridColumn c in Band0.Columns.List)
			{
				bool shown = c.View != null && c.View.DataGridView == this && c.View.Visible;
				TextBox box;
				if (!_filterBoxes.TryGetValue(c, out box))
				{
					if (!shown)
						continue;
					box = new TextBox { Name = "filter_" + c.Key, BorderStyle = BorderStyle.FixedSingle };
					box.TextChanged += (s, e) => ApplyRowFilter();
					_filterBoxes[c] = box;
					Controls.Add(box);
				}
				Rectangle r = shown ? GetCellDisplayRectangle(c.View.Index, -1, true) : Rectangle.Empty;
				bool visible = r.Width > 0;
				// A text box keeps its own height.
				var bounds = new Rectangle(r.X + 1, r.Bottom - box.Height - 1, Math.Max(0, r.Width - 2), box.Height);
				if (box.Visible != visible)
					box.Visible = visible;
				if (visible && box.Bounds != bounds)
					box.Bounds = bounds;
			}
		}

		internal void ClearRowFilter()
		{
			if (_filterBoxes != null)
				foreach (TextBox box in _filterBoxes.Values)
					box.Text = "";
		}

		private void ApplyRowFilter()
		{
			foreach (UltraGridRow row in _rows.ToArray())
				FilterRow(row);
			AfterRowFilterChanged?.Invoke(this, new AfterRowFilterChangedEventArgs());
		}

		private void FilterInitializedRow(object sender, InitializeRowEventArgs e)
		{
			FilterRow(e.Row);
		}

		private void FilterRow(UltraGridRow row)
		{
			bool pass = true;
			if (_filterBoxes != null)
				foreach (KeyValuePair<UltraGridColumn, TextBox> pair in _filterBoxes)
				{
					string text = pair.Value.Text.Trim();
					if (text.Length == 0 || Band0.Columns.Find(pair.Key.Key) != pair.Key)
						continue;
					object v = row.Cells[pair.Key.Key].Value;
					if (v == null || v is DBNull || v.ToString().IndexOf(text, StringComparison.CurrentCultureIgnoreCase) < 0)
					{
						pass = false;
						break;
					}
				}
			if (!pass && _filteredOut.Add(row))
			{
				if (CurrentCell != null && CurrentCell.RowIndex == row.Index)
					CurrentCell = null;
				ApplyHidden(row);
			}
			else if (pass && _filteredOut.Remove(row))
				ApplyHidden(row);
		}

		/// <summary>As in the library, a row filtered out keeps its Hidden setting: it shows when it is
		/// neither hidden nor filtered out.</summary>
		internal bool IsFilteredOut(UltraGridRow row)
		{
			return _filteredOut.Contains(row);
		}
	}

	public partial class UltraGridRow
	{
		public bool IsFilteredOut { get { return Grid.IsFilteredOut(this); } }
	}
}
