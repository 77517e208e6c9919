// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinGrid): a
// grid over the Windows Forms DataGridView (virtual mode). It binds a DataTable or DataView, an
// UltraDataSource or any IList (a list of plain values shows as one column), keeps rows, cells,
// selection and the active row, raises InitializeRow for each row it (re)loads and deletes rows with
// BeforeRowsDeleted / AfterRowsDeleted. Layout and appearance settings are stored; the few that
// matter for use (column keys, captions, hidden, width, read-only, multi-select) are applied.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinDataSource;

namespace Infragistics.Win.UltraWinGrid
{
	public partial class UltraGrid : DataGridView
	{
		private readonly UltraGridLayout _layout;
		private readonly List<UltraGridRow> _rows = new List<UltraGridRow>();
		private readonly RowsCollection _rowsCollection;
		private readonly Selected _selected;
		private object _dataSource;
		private IList _list;
		private UltraDataSource _uds;
		private UltraGridRow _activeRow;
		private bool _dirty, _columnsDirty, _rebuilding, _syncing, _refreshPending;
		private Point _dragStart = Point.Empty;
		private bool _dragRaised;
		private MouseEventArgs _pressOnSelected;

		public UltraGrid()
		{
			_layout = new UltraGridLayout(this);
			_rowsCollection = new RowsCollection(this);
			_selected = new Selected(this);
			VirtualMode = true;
			AllowUserToAddRows = false;
			AllowUserToDeleteRows = false;
			SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			BackgroundColor = SystemColors.Window;
		}

		public UltraGridLayout DisplayLayout { get { return _layout; } }

		public new RowsCollection Rows { get { EnsureRows(); return _rowsCollection; } }

		public Selected Selected { get { EnsureRows(); return _selected; } }

		public ImageList ImageList { get; set; }
		public string StyleSetName { get; set; }
		public UpdateMode UpdateMode { get; set; }
		public DefaultableBoolean UseFlatMode { get; set; }
		public DefaultableBoolean UseOsThemes { get; set; }

		public event EventHandler<AfterRowFilterChangedEventArgs> AfterRowFilterChanged;
		public event EventHandler AfterRowsDeleted;
		public event EventHandler<AfterSelectChangeEventArgs> AfterSelectChange;
		public event EventHandler<BeforeRowsDeletedEventArgs> BeforeRowsDeleted;
		public event EventHandler<InitializeRowEventArgs> InitializeRow;
		public event CancelEventHandler SelectionDrag;

		/// <summary>A DataTable, DataView, UltraDataSource or IList; Nothing empties the grid.</summary>
		public new object DataSource
		{
			get { return _dataSource; }
			set
			{
				if (_list is IBindingList old)
					old.ListChanged -= OnListChanged;
				if (_uds != null)
					_uds.Changed -= OnSourceChanged;
				_dataSource = value;
				_uds = value as UltraDataSource;
				_list = null;
				if (value is DataTable table)
					_list = table.DefaultView;
				else if (value is IListSource listSource)
					_list = listSource.GetList();
				else if (value is IList list)
					_list = list;
				if (_list is IBindingList bl)
					bl.ListChanged += OnListChanged;
				if (_uds != null)
					_uds.Changed += OnSourceChanged;
				_rows.Clear();
				_selected.Rows.List.Clear();
				_activeRow = null;
				_dirty = _columnsDirty = true;
				EnsureRows();
			}
		}

		public UltraGridRow ActiveRow
		{
			get { EnsureRows(); return _activeRow; }
			set
			{
				_activeRow = value;
				if (!_syncing && !InvokeRequired)
					RunSyncing(ShowActiveRow);
			}
		}

		/// <summary>
		/// Only DeleteRows is acted on. The library's PerformAction also moves the active row,
		/// enters edit mode and more, while here every other action returns without effect, which
		/// is also why UltraGridAction holds this one member.
		/// </summary>
		public void PerformAction(UltraGridAction action)
		{
			if (action != UltraGridAction.DeleteRows)
				return;
			EnsureRows();
			if (DisplayLayout.Override.AllowDelete == DefaultableBoolean.False)
				return;
			var rows = _selected.Rows.List.ToArray();
			if (rows.Length == 0)
				return;
			var e = new BeforeRowsDeletedEventArgs(rows, true);
			BeforeRowsDeleted?.Invoke(this, e);
			if (e.Cancel)
				return;
			if (e.DisplayPromptMsg && MessageBox.Show(this, string.Format("You have selected {0} row(s) for deletion.\nChoose Yes to delete the row(s) or No to exit.", rows.Length),
					"Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
				return;
			foreach (var row in rows)
			{
				if (row.ListObject is DataRowView view)
					view.Row.Delete();
				else if (row.ListObject is UltraDataRow dataRow)
					dataRow.Source.Rows.Remove(dataRow);
				else if (_list != null && !_list.IsFixedSize && !_list.IsReadOnly)
					_list.Remove(row.ListObject);
			}
			_dirty = true;
			EnsureRows();
			AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
		}

		#region Binding

		internal bool IsValueList { get; private set; }

		internal UltraGridBand Band0 { get { return _layout.Bands[0]; } }

		private void OnListChanged(object sender, ListChangedEventArgs e)
		{
			if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted || e.ListChangedType == ListChangedType.PropertyDescriptorChanged)
				_columnsDirty = true;
			OnSourceChanged();
		}

		private void OnSourceChanged()
		{
			if (_rebuilding)
				return;
			_dirty = true;
			if (IsHandleCreated && !_refreshPending)
			{
				_refreshPending = true;
				BeginInvoke((MethodInvoker)(() => { _refreshPending = false; EnsureRows(); }));
			}
		}

		internal void LayoutChanged()
		{
			_columnsDirty = true;
			_dirty = true;
			if (IsHandleCreated && !InvokeRequired)
				EnsureRows();
		}

		private IEnumerable SourceItems()
		{
			if (_uds != null)
				return _uds.Rows;
			return (IEnumerable)_list ?? new object[0];
		}

		private void BindColumns()
		{
			var columns = Band0.Columns;
			columns.UnbindAll();
			IsValueList = false;
			if (_uds != null)
			{
				foreach (UltraDataColumn c in _uds.Band.Columns)
					columns.Bind(c.Key, c.DataType, null);
			}
			else if (_list != null)
			{
				PropertyDescriptorCollection props = null;
				object first = _list.Count > 0 ? _list[0] : null;
				if (_list is ITypedList typed)
					props = typed.GetItemProperties(null);
				else if (first != null && !(first is string) && !first.GetType().IsPrimitive && !(first is decimal) && !(first is DateTime))
					props = TypeDescriptor.GetProperties(first);
				if (props == null)
				{
					IsValueList = true;
					columns.Bind("Value", first == null ? typeof(string) : first.GetType(), null);
				}
				else
					foreach (PropertyDescriptor p in props)
						columns.Bind(p.Name, p.PropertyType, p);
			}
			columns.RemoveUnbound();
		}

		/// <summary>Reloads rows (and columns when the source changed) if anything changed since the last load.</summary>
		internal void EnsureRows()
		{
			if (!_dirty || _rebuilding)
				return;
			_rebuilding = true;
			try
			{
				_dirty = false;
				if (_columnsDirty)
				{
					_columnsDirty = false;
					BindColumns();
				}
				var old = new Dictionary<object, UltraGridRow>();
				foreach (var r in _rows)
					if (r.ListObject != null && !old.ContainsKey(Identity(r.ListObject)))
						old[Identity(r.ListObject)] = r;
				_rows.Clear();
				foreach (object item in SourceItems())
				{
					UltraGridRow row;
					if (item == null || !old.TryGetValue(Identity(item), out row))
						row = new UltraGridRow(this, item);
					row.ListObject = item;
					row.Index = _rows.Count;
					_rows.Add(row);
				}
				var shown = new HashSet<UltraGridRow>(_rows);
				_selected.Rows.List.RemoveAll(r => !shown.Contains(r));
				if (_activeRow != null && !shown.Contains(_activeRow))
					_activeRow = null;
				if (InvokeRequired)
					BeginInvoke((MethodInvoker)SyncView);
				else
					SyncView();
				foreach (var row in _rows.ToArray())
					InitializeRow?.Invoke(this, new InitializeRowEventArgs(row));
			}
			finally
			{
				_rebuilding = false;
			}
		}

		private static object Identity(object item)
		{
			return item is DataRowView view ? view.Row : item;
		}

		internal object GetCellValue(UltraGridRow row, UltraGridColumn column)
		{
			object item = row.ListObject;
			if (column.IsBound && item != null)
			{
				if (IsValueList)
					return item;
				if (item is DataRowView view)
					return view.Row.RowState == DataRowState.Detached || view.Row.RowState == DataRowState.Deleted ? DBNull.Value : view.Row[column.Key];
				if (item is UltraDataRow dataRow)
					return dataRow[column.Key];
				if (column.Descriptor != null)
					return column.Descriptor.GetValue(item);
			}
			object v;
			return row.Unbound.TryGetValue(column, out v) ? v : DBNull.Value;
		}

		internal void SetCellValue(UltraGridRow row, UltraGridColumn column, object value)
		{
			object item = row.ListObject;
			if (column.IsBound && item != null)
			{
				if (IsValueList && _list != null && !_list.IsReadOnly)
				{
					int i = _list.IndexOf(item);
					row.ListObject = value;
					if (i >= 0)
						_list[i] = value;
				}
				else if (item is DataRowView view)
					view.Row[column.Key] = value ?? DBNull.Value;
				else if (item is UltraDataRow dataRow)
					dataRow[column.Key] = value;
				else if (column.Descriptor != null && !column.Descriptor.IsReadOnly)
					column.Descriptor.SetValue(item, value);
			}
			else
				row.Unbound[column] = value;
			if (IsHandleCreated && !InvokeRequired)
				Invalidate();
		}

		#endregion

		#region View

		private void RunSyncing(Action action)
		{
			bool was = _syncing;
			_syncing = true;
			try { action(); }
			finally { _syncing = was; }
		}

		private int FirstVisibleColumn()
		{
			foreach (DataGridViewColumn c in base.Columns)
				if (c.Visible)
					return c.Index;
			return -1;
		}

		/// <summary>Makes the first visible cell of the active row current, when the row shows.</summary>
		private void ShowActiveRow()
		{
			int first = FirstVisibleColumn();
			if (_activeRow != null && first >= 0 && _activeRow.Index >= 0 && _activeRow.Index < base.RowCount && base.Rows[_activeRow.Index].Visible)
				CurrentCell = base.Rows[_activeRow.Index].Cells[first];
		}

		/// <summary>Shows the model: columns, row count, hidden rows, selection, active row and read-only state.</summary>
		private void SyncView()
		{
			RunSyncing(() =>
			{
				var over = DisplayLayout.Override;
				ReadOnly = over.AllowUpdate == DefaultableBoolean.False || Band0.Override.AllowUpdate == DefaultableBoolean.False;
				MultiSelect = over.SelectTypeRow != SelectType.Single && Band0.Override.SelectTypeRow != SelectType.Single;
				RowHeadersVisible = over.RowSelectors != DefaultableBoolean.False && Band0.Override.RowSelectors != DefaultableBoolean.False;
				ColumnHeadersVisible = Band0.ColHeadersVisible;
				var columns = Band0.Columns.List;
				bool same = base.Columns.Count == columns.Count;
				for (int i = 0; same && i < columns.Count; i++)
					same = columns[i].View == base.Columns[i];
				// No cell is current while the rows go: DataGridView would move it over rows it is removing.
				CurrentCell = null;
				if (!same)
				{
					base.RowCount = 0;
					base.Columns.Clear();
					// As in the library, which makes them on first use, the layout's Appearance and a
					// column's CellAppearance are not Nothing once the grid shows its columns (code that
					// reads or sets them, e.g. for a status icon column, then finds them).
					if (columns.Count > 0)
						DisplayLayout.Appearance ??= new Appearance();
					foreach (UltraGridColumn c in Band0.Columns.List)
					{
						c.CellAppearance ??= new Appearance();
						// Columns are made unsortable, so a header click never sorts rows and
						// SortComparer and HeaderClickAction are not used. The library sorts rows
						// on a header click when HeaderClickAction asks for it.
						var view = new DataGridViewTextBoxColumn { Name = c.Key, SortMode = DataGridViewColumnSortMode.NotSortable };
						c.View = view;
						base.Columns.Add(view);
						c.ApplyToView();
					}
				}
				base.RowCount = 0;
				if (base.Columns.Count > 0)
					base.RowCount = _rows.Count;
				for (int i = 0; i < _rows.Count && i < base.RowCount; i++)
					if (_rows[i].Hidden || IsFilteredOut(_rows[i]))
						base.Rows[i].Visible = false;
				// The active row gets the current cell here (ActiveRow's setter leaves the view alone while
				// syncing); the selection comes after, as a current cell selects its row.
				ShowActiveRow();
				ApplySelection();
				Invalidate();
			});
		}

		internal void ApplySelection()
		{
			if (InvokeRequired || base.RowCount != _rows.Count)
				return;
			RunSyncing(() =>
			{
				ClearSelection();
				foreach (var r in _selected.Rows.List)
					if (r.Index >= 0 && r.Index < base.RowCount)
						base.Rows[r.Index].Selected = true;
			});
		}

		internal void ApplyHidden(UltraGridRow row)
		{
			if (!InvokeRequired && row.Index >= 0 && row.Index < base.RowCount && base.Rows.Count == _rows.Count)
				RunSyncing(() => base.Rows[row.Index].Visible = !row.Hidden && !IsFilteredOut(row));
		}

		internal void OnSelectionChangedByCode()
		{
			ApplySelection();
			AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs());
		}

		protected override void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
		{
			base.OnCellValueNeeded(e);
			if (e.RowIndex < _rows.Count && e.ColumnIndex < Band0.Columns.Count)
			{
				object v = GetCellValue(_rows[e.RowIndex], Band0.Columns[e.ColumnIndex]);
				e.Value = v is DBNull ? null : v;
			}
		}

		protected override void OnCellValuePushed(DataGridViewCellValueEventArgs e)
		{
			base.OnCellValuePushed(e);
			if (e.RowIndex < _rows.Count && e.ColumnIndex < Band0.Columns.Count)
				_rows[e.RowIndex].Cells[e.ColumnIndex].Value = e.Value;
		}

		protected override void Dispose(bool disposing)
		{
			_syncing = true; // a grid being disposed raises no selection events (Mono's grid clears its selection here)
			base.Dispose(disposing);
		}

		protected override void OnSelectionChanged(EventArgs e)
		{
			base.OnSelectionChanged(e);
			if (_syncing || base.RowCount != _rows.Count)
				return;
			var list = _selected.Rows.List;
			list.Clear();
			foreach (DataGridViewRow r in base.SelectedRows)
				if (r.Index >= 0 && r.Index < _rows.Count)
					list.Add(_rows[r.Index]);
			list.Sort((a, b) => a.Index.CompareTo(b.Index));
			AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs());
		}

		protected override void OnCurrentCellChanged(EventArgs e)
		{
			base.OnCurrentCellChanged(e);
			if (!_syncing && base.RowCount == _rows.Count)
				_activeRow = CurrentCell != null && CurrentCell.RowIndex >= 0 && CurrentCell.RowIndex < _rows.Count ? _rows[CurrentCell.RowIndex] : null;
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Delete && !IsCurrentCellInEditMode && DisplayLayout.Override.AllowDelete == DefaultableBoolean.True)
			{
				PerformAction(UltraGridAction.DeleteRows);
				e.Handled = true;
			}
			base.OnKeyDown(e);
		}

		/// <summary>As in the library, a press on a selected row keeps the selection: the right button
		/// opens the context menu for all the selected rows, the left one may drag them (a click
		/// without a drag takes effect on release).</summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			_dragStart = e.Location;
			_dragRaised = false;
			_pressOnSelected = null;
			HitTestInfo hit = HitTest(e.X, e.Y);
			if (hit.Type == DataGridViewHitTestType.Cell && hit.RowIndex < _rows.Count && _selected.Rows.Contains(_rows[hit.RowIndex])
				&& ModifierKeys == Keys.None && (e.Button == MouseButtons.Left || e.Button == MouseButtons.Right))
			{
				if (e.Button == MouseButtons.Left)
					_pressOnSelected = e;
				return;
			}
			base.OnMouseDown(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			if (_pressOnSelected != null && !_dragRaised)
				base.OnMouseDown(_pressOnSelected);
			_pressOnSelected = null;
			base.OnMouseUp(e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (e.Button != MouseButtons.Left || _dragRaised || _selected.Rows.Count == 0)
				return;
			var size = SystemInformation.DragSize;
			if (Math.Abs(e.X - _dragStart.X) > size.Width || Math.Abs(e.Y - _dragStart.Y) > size.Height)
			{
				_dragRaised = true;
				SelectionDrag?.Invoke(this, new CancelEventArgs());
			}
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			RunSyncing(() => base.OnHandleCreated(e));
			_dirty = true;
			EnsureRows();
		}

		/// <summary>Mono makes the first row current and selected when the grid is first shown (its
		/// handle made, its binding context set); as in the library, the grid's selection and active
		/// row stay.</summary>
		protected override void OnBindingContextChanged(EventArgs e)
		{
			RunSyncing(() => base.OnBindingContextChanged(e));
			ApplySelection();
		}

		protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
		{
			e.ThrowException = false;
		}

		#endregion
	}

	/// <summary>Layout of a grid: its bands and default settings. Appearance values are only stored.</summary>
	public partial class UltraGridLayout
	{
		internal UltraGridLayout(UltraGrid grid)
		{
			Grid = grid;
			Bands = new BandsCollection(this);
			BandsSerializer = new BandsSerializer(this);
			Override = new UltraGridOverride();
			GroupByBox = new GroupByBox();
		}

		internal UltraGrid Grid { get; }
		public Appearance Appearance { get; set; }
		/// <summary>
		/// This is only stored here, so column widths never follow ResizeAllColumns or
		/// ExtendLastColumn. The library, for those values, sizes all columns or the last one to
		/// fill the grid's width.
		/// </summary>
		public AutoFitStyle AutoFitStyle { get; set; }
		public BandsCollection Bands { get; }
		public BandsSerializer BandsSerializer { get; }
		public UIElementBorderStyle BorderStyle { get; set; }
		public DefaultableBoolean CaptionVisible { get; set; }
		/// <summary>
		/// No group-by box is drawn and rows are never grouped, whatever these values hold. The
		/// library shows the box and groups rows by the headers dragged into it when ViewStyleBand
		/// is OutlookGroupBy and grouping is allowed.
		/// </summary>
		public GroupByBox GroupByBox { get; }
		/// <summary>
		/// EnsureRows always makes a row object for every source item, whatever this holds. In the
		/// library, LoadOnDemand makes rows only as they come into view.
		/// </summary>
		public LoadStyle LoadStyle { get; set; }
		public int MaxColScrollRegions { get; set; }
		public int MaxRowScrollRegions { get; set; }
		public UltraGridOverride Override { get; }
		public RowConnectorStyle RowConnectorStyle { get; set; }
		public ScrollBounds ScrollBounds { get; set; }
		public ScrollStyle ScrollStyle { get; set; }
		public TabNavigation TabNavigation { get; set; }
		public ViewStyle ViewStyle { get; set; }
		public ViewStyleBand ViewStyleBand { get; set; }
	}

	/// <summary>The grid's bands; band 0 always exists.</summary>
	public partial class BandsCollection : IEnumerable
	{
		private readonly List<UltraGridBand> _list = new List<UltraGridBand>();
		private readonly UltraGridLayout _layout;

		internal BandsCollection(UltraGridLayout layout)
		{
			_layout = layout;
			Add(new UltraGridBand("Band 0", -1));
		}

		public UltraGridBand this[int index] { get { return _list[index]; } }

		public int Count { get { return _list.Count; } }

		internal void Add(UltraGridBand band)
		{
			band.Layout = _layout;
			_list.Add(band);
		}

		internal void Replace(int index, UltraGridBand band)
		{
			band.Layout = _layout;
			_list[index] = band;
			_layout.Grid.LayoutChanged();
		}

		public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
	}

	/// <summary>Takes the bands a designer built; the first one becomes band 0.</summary>
	public partial class BandsSerializer
	{
		private readonly UltraGridLayout _layout;

		internal BandsSerializer(UltraGridLayout layout) { _layout = layout; }

		public void Add(UltraGridBand band)
		{
			if (_layout.Bands[0].Columns.Count == 0)
				_layout.Bands.Replace(0, band);
			else
				_layout.Bands.Add(band);
		}
	}

	public partial class UltraGridBand
	{
		private bool _colHeadersVisible = true;

		/// <summary>
		/// parentIndex is ignored, so no band becomes a child of another, and only band 0 is bound
		/// and shown. The library, with ViewStyle MultiBand, shows the bands of related child lists
		/// under their parent rows.
		/// </summary>
		public UltraGridBand(string key, int parentIndex)
		{
			Key = key;
			Columns = new ColumnsCollection(this);
			ColumnFilters = new ColumnFiltersCollection(this);
			Override = new UltraGridOverride();
		}

		internal UltraGridLayout Layout { get; set; }
		public string Key { get; }
		public ColumnsCollection Columns { get; }
		public ColumnFiltersCollection ColumnFilters { get; }
		public UltraGridOverride Override { get; }

		public bool ColHeadersVisible
		{
			get { return _colHeadersVisible; }
			set { _colHeadersVisible = value; Layout?.Grid.LayoutChanged(); }
		}
	}

	public partial class ColumnsCollection : IEnumerable
	{
		internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
		private readonly UltraGridBand _band;

		internal ColumnsCollection(UltraGridBand band) { _band = band; }

		public UltraGridColumn this[int index] { get { return List[index]; } }

		public UltraGridColumn this[string key]
		{
			get
			{
				var c = Find(key);
				if (c == null)
					throw new ArgumentException("Key not found: " + key, nameof(key));
				return c;
			}
		}

		public int Count { get { return List.Count; } }

		public object[] All { get { return List.ToArray(); } }

		/// <summary>Adds the columns a designer declared; they stay when the data source changes.</summary>
		public void AddRange(object[] columns)
		{
			foreach (UltraGridColumn c in columns)
			{
				c.Band = _band;
				List.Add(c);
			}
			_band.Layout?.Grid.LayoutChanged();
		}

		public ColumnEnumerator GetEnumerator() { return new ColumnEnumerator(List); }

		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		internal UltraGridColumn Find(string key)
		{
			return List.Find(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
		}

		/// <summary>Unbinds every column before the columns of a new source are bound.</summary>
		internal void UnbindAll()
		{
			foreach (var c in List)
			{
				c.IsBound = false;
				c.Descriptor = null;
			}
		}

		/// <summary>Drops the columns an earlier source made that the current one lacks.</summary>
		internal void RemoveUnbound()
		{
			List.RemoveAll(c => !c.IsBound && !c.Declared);
		}

		internal void Bind(string key, Type type, PropertyDescriptor descriptor)
		{
			var c = Find(key);
			if (c == null)
			{
				c = new UltraGridColumn(key) { Band = _band, Declared = false };
				List.Add(c);
			}
			c.IsBound = true;
			c.DataType = type;
			c.Descriptor = descriptor;
		}
	}

	public partial class ColumnEnumerator : IEnumerator
	{
		private readonly List<UltraGridColumn> _list;
		private int _index = -1;

		internal ColumnEnumerator(List<UltraGridColumn> list) { _list = list; }

		public UltraGridColumn Current { get { return _list[_index]; } }
		object IEnumerator.Current { get { return Current; } }
		public bool MoveNext() { return ++_index < _list.Count; }
		public void Reset() { _index = -1; }
	}

	public partial class ColumnFiltersCollection
	{
		private readonly UltraGridBand _band;

		internal ColumnFiltersCollection(UltraGridBand band) { _band = band; }

		/// <summary>Empties the grid's row filter, so that no row is filtered out.</summary>
		public void ClearAllFilters() { _band.Layout?.Grid.ClearRowFilter(); }
	}

	public partial class UltraGridColumn
	{
		private bool _hidden;
		private int _width;
		private string _format;

		public UltraGridColumn(string key)
		{
			Key = key;
			Declared = true;
			Header = new ColumnHeader(this);
			DataType = typeof(string);
		}

		/// <summary>
		/// valueList, sortPosition and sortIndicator are ignored, and only key and hidden are kept.
		/// The library uses the value list for a drop-down in the column's cells and uses the sort
		/// position and indicator to sort rows by the column.
		/// </summary>
		public UltraGridColumn(string key, int index, object valueList, int sortPosition, SortIndicator sortIndicator, bool hidden) : this(key)
		{
			_hidden = hidden;
		}

		public string Key { get; }
		public ColumnHeader Header { get; }
		public Appearance CellAppearance { get; set; }
		public IComparer SortComparer { get; set; }

		internal UltraGridBand Band { get; set; }
		internal bool Declared { get; set; }
		internal bool IsBound { get; set; }
		internal Type DataType { get; set; }
		internal PropertyDescriptor Descriptor { get; set; }
		internal DataGridViewColumn View { get; set; }

		public bool Hidden
		{
			get { return _hidden; }
			set { _hidden = value; ApplyToView(); }
		}

		public int Width
		{
			get { return View != null ? View.Width : _width; }
			set { _width = value; ApplyToView(); }
		}

		public string Format
		{
			get { return _format; }
			set { _format = value; ApplyToView(); }
		}

		public void PerformAutoResize()
		{
			if (View != null && View.DataGridView != null)
			{
				View.DataGridView.AutoResizeColumn(View.Index, DataGridViewAutoSizeColumnMode.AllCells);
				_width = View.Width;
			}
		}

		internal void ApplyToView()
		{
			if (View == null)
				return;
			View.HeaderText = Header.Caption;
			View.Visible = !_hidden;
			if (_width > 0)
				View.Width = _width;
			View.ValueType = DataType;
			View.DefaultCellStyle.Format = _format;
			if (View.DataGridView != null && Header.VisiblePosition >= 0 && Header.VisiblePosition < View.DataGridView.Columns.Count)
				View.DisplayIndex = Header.VisiblePosition;
		}
	}

	public partial class ColumnHeader
	{
		private readonly UltraGridColumn _column;
		private string _caption;
		private int _visiblePosition = -1;

		internal ColumnHeader(UltraGridColumn column) { _column = column; }

		/// <summary>The column key until a caption is set.</summary>
		public string Caption
		{
			get { return _caption ?? _column.Key; }
			set { _caption = value; _column.ApplyToView(); }
		}

		public int VisiblePosition
		{
			get { return _visiblePosition >= 0 ? _visiblePosition : (_column.View != null ? _column.View.DisplayIndex : 0); }
			set { _visiblePosition = value; _column.ApplyToView(); }
		}
	}

	public partial class GroupByBox
	{
		public Appearance Appearance { get; set; }
		public Appearance BandLabelAppearance { get; set; }
		public UIElementBorderStyle BorderStyle { get; set; }
		public bool Hidden { get; set; }
		public string Prompt { get; set; }
		public Appearance PromptAppearance { get; set; }
	}

	public partial class UltraGridOverride
	{
		public AllowAddNew AllowAddNew { get; set; }
		public AllowColMoving AllowColMoving { get; set; }
		public DefaultableBoolean AllowDelete { get; set; }
		public DefaultableBoolean AllowGroupBy { get; set; }
		public DefaultableBoolean AllowRowFiltering { get; set; }
		public DefaultableBoolean AllowUpdate { get; set; }
		public Appearance CellAppearance { get; set; }
		public CellClickAction CellClickAction { get; set; }
		public int CellPadding { get; set; }
		public FilterOperatorLocation FilterOperatorLocation { get; set; }
		/// <summary>
		/// No filter row is shown, and these filter settings have no effect here. In the library,
		/// FilterRow puts a row of filter cells above the data rows when AllowRowFiltering allows
		/// it.
		/// </summary>
		public FilterUIType FilterUIType { get; set; }
		public Appearance HeaderAppearance { get; set; }
		public HeaderClickAction HeaderClickAction { get; set; }
		public Appearance RowAppearance { get; set; }
		public DefaultableBoolean RowSelectors { get; set; }
		public SelectType SelectTypeCell { get; set; }
		public SelectType SelectTypeCol { get; set; }
		public SelectType SelectTypeGroupByRow { get; set; }
		public SelectType SelectTypeRow { get; set; }
		public string TemplateAddRowPrompt { get; set; }
	}

	/// <summary>The rows the grid shows, in source order.</summary>
	public partial class RowsCollection : IEnumerable
	{
		private readonly UltraGrid _grid;

		internal RowsCollection(UltraGrid grid) { _grid = grid; }

		private List<UltraGridRow> List { get { return _grid.RowList; } }

		public UltraGridRow this[int index] { get { return List[index]; } }

		public int Count { get { return List.Count; } }

		public int FilteredInRowCount { get { return List.FindAll(r => !_grid.IsFilteredOut(r)).Count; } }

		public object[] All { get { return List.ToArray(); } }

		public RowEnumerator GetEnumerator() { return new RowEnumerator(List.ToArray()); }

		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}

	public partial class UltraGrid
	{
		internal List<UltraGridRow> RowList { get { return _rows; } }
	}

	public partial class RowEnumerator : IEnumerator
	{
		private readonly UltraGridRow[] _rows;
		private int _index = -1;

		internal RowEnumerator(UltraGridRow[] rows) { _rows = rows; }

		public UltraGridRow Current { get { return _rows[_index]; } }
		object IEnumerator.Current { get { return Current; } }
		public bool MoveNext() { return ++_index < _rows.Length; }
		public void Reset() { _index = -1; }
	}

	public partial class UltraGridRow
	{
		private bool _hidden;
		private Appearance _appearance;
		internal readonly Dictionary<UltraGridColumn, object> Unbound = new Dictionary<UltraGridColumn, object>();

		internal UltraGridRow(UltraGrid grid, object listObject)
		{
			Grid = grid;
			ListObject = listObject;
			Cells = new CellsCollection(this);
		}

		internal UltraGrid Grid { get; }

		/// <summary>The source item: a DataRowView, an UltraDataRow or a list element.</summary>
		public object ListObject { get; internal set; }

		public int Index { get; internal set; }

		public CellsCollection Cells { get; }

		public Appearance Appearance { get { return _appearance ?? (_appearance = new Appearance()); } }

		/// <summary>The appearance when one was made; reading it makes none.</summary>
		internal Appearance AppearanceIfAny { get { return _appearance; } }

		public bool Hidden
		{
			get { return _hidden; }
			set { _hidden = value; Grid.ApplyHidden(this); }
		}

		public bool Selected
		{
			get { return Grid.Selected.Rows.Contains(this); }
			set
			{
				var list = Grid.Selected.Rows.List;
				if (value == list.Contains(this))
					return;
				if (value)
					list.Add(this);
				else
					list.Remove(this);
				Grid.OnSelectionChangedByCode();
			}
		}
	}

	/// <summary>The cells of a row, one per column of band 0, by index or column key.</summary>
	public partial class CellsCollection
	{
		private readonly UltraGridRow _row;
		private readonly Dictionary<UltraGridColumn, UltraGridCell> _cells = new Dictionary<UltraGridColumn, UltraGridCell>();

		internal CellsCollection(UltraGridRow row) { _row = row; }

		private ColumnsCollection Columns { get { return _row.Grid.Band0.Columns; } }

		public UltraGridCell this[int index] { get { return Get(Columns[index]); } }

		public UltraGridCell this[string key] { get { return Get(Columns[key]); } }

		public int Count { get { return Columns.Count; } }

		/// <summary>The cell of the column when one was made; reading it makes none.</summary>
		internal UltraGridCell IfAny(int index)
		{
			UltraGridCell cell;
			return _cells.TryGetValue(Columns[index], out cell) ? cell : null;
		}

		private UltraGridCell Get(UltraGridColumn column)
		{
			UltraGridCell cell;
			if (!_cells.TryGetValue(column, out cell))
				_cells[column] = cell = new UltraGridCell(_row, column);
			return cell;
		}
	}

	public partial class UltraGridCell
	{
		private Appearance _appearance;

		internal UltraGridCell(UltraGridRow row, UltraGridColumn column)
		{
			Row = row;
			Column = column;
		}

		public UltraGridRow Row { get; }
		public UltraGridColumn Column { get; }
		public Appearance Appearance { get { return _appearance ?? (_appearance = new Appearance()); } }
		internal Appearance AppearanceIfAny { get { return _appearance; } }
		public object Tag { get; set; }
		public string ToolTipText { get; set; }

		/// <summary>Read from and written to the source item; an empty cell is DBNull.</summary>
		public object Value
		{
			get { return Row.Grid.GetCellValue(Row, Column); }
			set { Row.Grid.SetCellValue(Row, Column, value); }
		}
	}

	public partial class Selected
	{
		internal Selected(UltraGrid grid) { Rows = new SelectedRowsCollection(grid); }

		public SelectedRowsCollection Rows { get; }
	}

	public partial class SelectedRowsCollection : IEnumerable
	{
		internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
		private readonly UltraGrid _grid;

		internal SelectedRowsCollection(UltraGrid grid) { _grid = grid; }

		public UltraGridRow this[int index] { get { return List[index]; } }

		public int Count { get { return List.Count; } }

		public bool Contains(UltraGridRow row) { return List.Contains(row); }

		/// <summary>Selects the given rows (e.g. grid.Rows.All) in addition to those already selected.</summary>
		public void AddRange(object[] rows)
		{
			foreach (UltraGridRow r in rows)
				if (!List.Contains(r))
					List.Add(r);
			_grid.OnSelectionChangedByCode();
		}

		public void Clear()
		{
			List.Clear();
			_grid.OnSelectionChangedByCode();
		}

		public RowEnumerator GetEnumerator() { return new RowEnumerator(List.ToArray()); }

		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}

	public partial class AfterRowFilterChangedEventArgs : EventArgs { }

	public partial class AfterSelectChangeEventArgs : EventArgs { }

	public partial class BeforeRowsDeletedEventArgs : CancelEventArgs
	{
		public BeforeRowsDeletedEventArgs(UltraGridRow[] rows, bool displayPromptMsg)
		{
			Rows = rows;
			DisplayPromptMsg = displayPromptMsg;
		}

		public bool DisplayPromptMsg { get; set; }
		public UltraGridRow[] Rows { get; }
	}

	public partial class InitializeRowEventArgs : EventArgs
	{
		public InitializeRowEventArgs(UltraGridRow row) { Row = row; }

		public UltraGridRow Row { get; }
	}

	/// <summary>
	/// These enums list only some of the library's members; AllowAddNew, for one, also has template
	/// add-row values there. Code that names any other member does not compile against this stub.
	/// </summary>
	public enum AllowAddNew { Default, No, Yes }

	public enum AllowColMoving { Default, NotAllowed, WithinBand }

	public enum AutoFitStyle { None, ExtendLastColumn, ResizeAllColumns }

	public enum CellClickAction { Default, EditAndSelectText, RowSelect }

	public enum FilterOperatorLocation { Default, AboveOperand }

	public enum FilterUIType { Default, FilterRow }

	public enum HeaderClickAction { Default, SortMulti, SortSingle }

	public enum LoadStyle { PreloadRows, LoadOnDemand }

	public enum RowConnectorStyle { Default, None }

	public enum ScrollBounds { ScrollToLastItem, ScrollToFill }

	public enum ScrollStyle { Deferred, Immediate }

	public enum SelectType { Default, None, Single, Extended }

	public enum SortIndicator { None, Ascending, Descending }

	public enum TabNavigation { NextCell, NextControlOnLastCell }

	public enum UltraGridAction { DeleteRows }

	public enum UpdateMode { OnCellChangeOrLostFocus }

	public enum ViewStyle { MultiBand, SingleBand }

	public enum ViewStyleBand { Vertical, OutlookGroupBy }
}
