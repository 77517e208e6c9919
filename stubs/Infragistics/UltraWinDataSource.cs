// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinDataSource):
// an in-memory table (one band of keyed columns, rows of cell values) that an UltraGrid shows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;

namespace Infragistics.Win.UltraWinDataSource
{
	public partial class UltraDataSource : Component, ISupportInitialize
	{
		private readonly UltraDataBand _band;
		private readonly UltraDataRowsCollection _rows;

		public UltraDataSource() : this(null) { }

		public UltraDataSource(IContainer container)
		{
			container?.Add(this);
			_band = new UltraDataBand(this);
			_rows = new UltraDataRowsCollection(this);
		}

		public bool AllowAdd { get; set; }
		public bool AllowDelete { get; set; }
		public UltraDataBand Band { get { return _band; } }
		public UltraDataRowsCollection Rows { get { return _rows; } }

		/// <summary>Raised when columns or rows are added or removed or a cell value changes.</summary>
		internal event Action Changed;

		/// <summary>
		/// Changed is the only notice this stub gives, and it is internal; the library's public
		/// events on rows and cell data, such as RowAdded, are never raised here.
		/// </summary>
		internal void OnChanged() { Changed?.Invoke(); }

		public void BeginInit() { }
		public void EndInit() { }
	}

	public partial class UltraDataBand
	{
		private readonly UltraDataColumnsCollection _columns;

		internal UltraDataBand(UltraDataSource source)
		{
			Source = source;
			_columns = new UltraDataColumnsCollection(this);
		}

		internal UltraDataSource Source { get; }
		public UltraDataColumnsCollection Columns { get { return _columns; } }
	}

	public partial class UltraDataColumn
	{
		public UltraDataColumn(string key)
		{
			Key = key;
			DataType = typeof(string);
		}

		public string Key { get; set; }
		public Type DataType { get; set; }
	}

	public partial class UltraDataColumnsCollection : IEnumerable
	{
		private readonly List<UltraDataColumn> _list = new List<UltraDataColumn>();
		private readonly UltraDataBand _band;

		internal UltraDataColumnsCollection(UltraDataBand band) { _band = band; }

		public UltraDataColumn this[int index] { get { return _list[index]; } }

		public UltraDataColumn this[string key]
		{
			get { return _list.Find(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); }
		}

		public int Count { get { return _list.Count; } }

		public UltraDataColumn Add(string key)
		{
			var c = new UltraDataColumn(key);
			_list.Add(c);
			_band.Source.OnChanged();
			return c;
		}

		public void AddRange(object[] columns)
		{
			foreach (UltraDataColumn c in columns)
				_list.Add(c);
			_band.Source.OnChanged();
		}

		public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
	}

	/// <summary>One row; cells are read and written by column key. An unset cell is DBNull.</summary>
	public partial class UltraDataRow
	{
		private readonly Dictionary<string, object> _values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

		internal UltraDataRow(UltraDataSource source) { Source = source; }

		internal UltraDataSource Source { get; }

		public int Index { get { return Source.Rows.IndexOf(this); } }

		public object this[string key]
		{
			get { return GetCellValue(key); }
			set { SetCellValue(key, value); }
		}

		public object this[int index]
		{
			get { return GetCellValue(Source.Band.Columns[index].Key); }
			set { SetCellValue(Source.Band.Columns[index].Key, value); }
		}

		public object GetCellValue(string key)
		{
			object v;
			return _values.TryGetValue(key, out v) ? v : DBNull.Value;
		}

		public void SetCellValue(string key, object value)
		{
			if (value == null)
				value = DBNull.Value;
			var column = Source.Band.Columns[key];
			if (column != null && value != DBNull.Value && column.DataType != null && !column.DataType.IsInstanceOfType(value) && value is IConvertible)
			{
				try { value = Convert.ChangeType(value, column.DataType, CultureInfo.CurrentCulture); }
				catch (Exception) { }
			}
			_values[key] = value;
			Source.OnChanged();
		}
	}

	public partial class UltraDataRowsCollection : IEnumerable
	{
		private readonly List<UltraDataRow> _list = new List<UltraDataRow>();
		private readonly UltraDataSource _source;

		internal UltraDataRowsCollection(UltraDataSource source) { _source = source; }

		public UltraDataRow this[int index] { get { return _list[index]; } }

		public int Count { get { return _list.Count; } }

		/// <summary>Appends an empty row and returns it.</summary>
		public UltraDataRow Add()
		{
			var row = new UltraDataRow(_source);
			_list.Add(row);
			_source.OnChanged();
			return row;
		}

		public void Clear()
		{
			_list.Clear();
			_source.OnChanged();
		}

		/// <summary>Adds empty rows or removes rows from the end until there are count rows.</summary>
		public void SetCount(int count)
		{
			while (_list.Count > count)
				_list.RemoveAt(_list.Count - 1);
			while (_list.Count < count)
				_list.Add(new UltraDataRow(_source));
			_source.OnChanged();
		}

		public void Remove(UltraDataRow row)
		{
			_list.Remove(row);
			_source.OnChanged();
		}

		public int IndexOf(UltraDataRow row) { return _list.IndexOf(row); }

		public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
	}
}
