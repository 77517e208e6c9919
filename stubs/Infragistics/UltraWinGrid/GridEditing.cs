// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid):
// editing the rows of an UltraGrid. The changes made to a row are committed when the user leaves
// the row or the grid, or presses Enter: BeforeRowUpdate may refuse them, AfterRowUpdate follows a
// commit. A row refused on Enter stays in edit; one refused while the user leaves it is restored.
// Escape (outside a cell editor) restores the row, and removes a row added by UltraGridBand.AddNew.
// Also double-clicks on a row (DoubleClickRow) and on a header (DoubleClickHeader).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDataSource;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid
	{
		private UltraGridRow _editRow;
		private Dictionary<UltraGridColumn, object> _editOriginal;
		private bool _committing, _holdingReload;
		private UltraGridRow _refusedOnEnter;

		public event EventHandler<CancelableRowEventArgs> BeforeRowUpdate;
		public event EventHandler<RowEventArgs> AfterRowUpdate;
		public event EventHandler<DoubleClickHeaderEventArgs> DoubleClickHeader;
		public event EventHandler<DoubleClickRowEventArgs> DoubleClickRow;

		/// <summary>Adds an empty row to the UltraDataSource shown and makes it the active row, in edit.</summary>
		internal UltraGridRow AddNewRow()
		{
			if (_uds == null)
				throw new NotSupportedException("Rows are added only to an UltraDataSource.");
			if (!CommitEditRow())
				return null;
			UltraDataRow item = _uds.Rows.Add();
			_dirty = true;
			EnsureRows();
			UltraGridRow row = _rows.Find(r => r.ListObject == item);
			row.IsAddRow = true;
			_editRow = row;
			_editOriginal = null;
			_selected.Rows.List.Clear();
			_selected.Rows.List.Add(row);
			ApplySelection();
			ActiveRow = row;
			return row;
		}

		private void BeginRowEdit(UltraGridRow row)
		{
			if (_editRow == row || !CommitEditRow())
				return;
			_editRow = row;
			_editOriginal = new Dictionary<UltraGridColumn, object>();
			foreach (UltraGridColumn c in Band0.Columns.List)
				_editOriginal[c] = row.Cells[c.Key].Value;
		}

		private bool IsRowChanged(UltraGridRow row)
		{
			if (row != _editRow)
				return false;
			if (_editOriginal == null)
				return true;
			foreach (KeyValuePair<UltraGridColumn, object> pair in _editOriginal)
				if (!Equals(pair.Value, row.Cells[pair.Key.Key].Value))
					return true;
			return false;
		}

		/// <summary>Commits the row in edit, if any; false when BeforeRowUpdate refused it.</summary>
		private bool CommitEditRow()
		{
			if (_committing)
				return false;
			UltraGridRow row = _editRow;
			if (row == null)
				return true;
			if (!_rows.Contains(row))
			{
				_editRow = null;
				return true;
			}
			if (IsCurrentCellInEditMode)
				EndEdit();
			if (!IsRowChanged(row))
			{
				_editRow = null;
				return true;
			}
			var e = new CancelableRowEventArgs(row);
			_committing = true;
			try { BeforeRowUpdate?.Invoke(this, e); }
			finally { _committing = false; }
			if (e.Cancel)
				return false;
			row.IsAddRow = false;
			_editRow = null;
			AfterRowUpdate?.Invoke(this, new RowEventArgs(row));
			return true;
		}

		/// <summary>Restores the row in edit to its values before the edit; an added row is removed.</summary>
		private void CancelEditRow()
		{
			UltraGridRow row = _editRow;
			_editRow = null;
			if (row == null || !_rows.Contains(row))
				return;
			if (IsCurrentCellInEditMode)
				CancelEdit();
			if (row.IsAddRow)
			{
				var item = (UltraDataRow)row.ListObject;
				item.Source.Rows.Remove(item);
				_dirty = true;
				EnsureRows();
			}
			else if (_editOriginal != null)
				foreach (KeyValuePair<UltraGridColumn, object> pair in _editOriginal)
					row.Cells[pair.Key.Key].Value = pair.Value;
		}

		private void CommitOrRestoreEditRow()
		{
			if (!_syncing && !_committing && _editRow != null && !CommitEditRow())
				CancelEditRow();
		}

		protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
		{
			base.OnCellBeginEdit(e);
			if (!_syncing && !e.Cancel && e.RowIndex >= 0 && e.RowIndex < _rows.Count)
				BeginRowEdit(_rows[e.RowIndex]);
		}

		/// <summary>
		/// A value typed in goes to the source while the grid holds back its reload, which would
		/// move the current cell (the grid shows the source's values as they are).
		/// </summary>
		protected override void OnCellValidated(DataGridViewCellEventArgs e)
		{
			base.OnCellValidated(e);
			if (!_rebuilding && IsCurrentCellInEditMode)
			{
				_rebuilding = _holdingReload = true;
				BeginInvoke((MethodInvoker)ReleaseReload);
			}
		}

		protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
		{
			base.OnCellValueChanged(e);
			ReleaseReload();
		}

		protected override void OnCellEndEdit(DataGridViewCellEventArgs e)
		{
			base.OnCellEndEdit(e);
			ReleaseReload();
		}

		private void ReleaseReload()
		{
			if (_holdingReload)
				_rebuilding = _holdingReload = false;
		}

		/// <summary>The current cell went to another row (the row left is not told apart from moves within it).</summary>
		protected override void OnRowEnter(DataGridViewCellEventArgs e)
		{
			base.OnRowEnter(e);
			if (_editRow != null && e.RowIndex != _editRow.Index)
				CommitOrRestoreEditRow();
		}

		/// <summary>
		/// Mono raises Leave also when the form is activated again after the message of a row refused
		/// on Enter, though the focus comes back to the grid: that row is left only if the focus is elsewhere.
		/// </summary>
		protected override void OnLeave(EventArgs e)
		{
			base.OnLeave(e);
			if (_editRow != null && _editRow == _refusedOnEnter && IsHandleCreated)
				BeginInvoke((MethodInvoker)(() => { if (!IsDisposed && !ContainsFocus) CommitOrRestoreEditRow(); }));
			else
				CommitOrRestoreEditRow();
		}

		protected override bool ProcessDialogKey(Keys keyData)
		{
			if (_editRow != null && keyData == Keys.Enter)
			{
				if (!CommitEditRow())
					_refusedOnEnter = _editRow;
				return true;
			}
			if (_editRow != null && keyData == Keys.Escape && !IsCurrentCellInEditMode)
			{
				CancelEditRow();
				return true;
			}
			return base.ProcessDialogKey(keyData);
		}

		protected override void OnMouseDoubleClick(MouseEventArgs e)
		{
			base.OnMouseDoubleClick(e);
			HitTestInfo hit = HitTest(e.X, e.Y);
			if (hit.Type == DataGridViewHitTestType.Cell && hit.RowIndex >= 0 && hit.RowIndex < _rows.Count)
				DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(_rows[hit.RowIndex]));
			else if (hit.Type == DataGridViewHitTestType.ColumnHeader && hit.ColumnIndex >= 0)
			{
				UltraGridColumn column = Band0.Columns.List.Find(c => c.View == base.Columns[hit.ColumnIndex]);
				if (column != null)
					DoubleClickHeader?.Invoke(this, new DoubleClickHeaderEventArgs(column.Header));
			}
		}
	}

	public partial class UltraGridBand
	{
		/// <summary>Adds a row to the grid's data source and makes it the active row, in edit.</summary>
		public UltraGridRow AddNew() { return Layout.Grid.AddNewRow(); }
	}

	public partial class UltraGridRow
	{
		/// <summary>True for a row added by AddNew until it is committed.</summary>
		public bool IsAddRow { get; internal set; }
	}

	public partial class ColumnHeader
	{
		public UltraGridColumn Column { get { return _column; } }
	}

	public partial class CancelableRowEventArgs : CancelEventArgs
	{
		public CancelableRowEventArgs(UltraGridRow row) { Row = row; }

		public UltraGridRow Row { get; }
	}

	public partial class RowEventArgs : EventArgs
	{
		public RowEventArgs(UltraGridRow row) { Row = row; }

		public UltraGridRow Row { get; }
	}

	public partial class DoubleClickRowEventArgs : EventArgs
	{
		public DoubleClickRowEventArgs(UltraGridRow row) { Row = row; }

		public UltraGridRow Row { get; }
	}

	public partial class DoubleClickHeaderEventArgs : EventArgs
	{
		public DoubleClickHeaderEventArgs(ColumnHeader header) { Header = header; }

		public ColumnHeader Header { get; }
	}
}
