// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinEditors):
// editors over the Windows Forms check box, combo box, text box and picture box. Their values work;
// styling values are only stored.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
	public partial class UltraCheckEditor : CheckBox
	{
		public UIElementButtonStyle ButtonStyle { get; set; }
		public string StyleSetName { get; set; }
		public DefaultableBoolean UseFlatMode { get; set; }

		public event EventHandler CheckedValueChanged;

		protected override void OnCheckedChanged(EventArgs e)
		{
			base.OnCheckedChanged(e);
			CheckedValueChanged?.Invoke(this, e);
		}
	}

	/// <summary>
	/// A Windows Forms combo box whose items are ValueListItems (DataValue kept, DisplayText shown).
	/// Binding a list fills the items with its elements.
	/// </summary>
	public partial class UltraComboEditor : ComboBox, ISupportInitialize
	{
		private readonly ValueListItemsCollection _items = new ValueListItemsCollection();
		private object _dataSource;
		private DropDownStyle _dropDownStyle;

		public UltraComboEditor()
		{
			_items.Changed = SyncItems;
		}

		public new ValueListItemsCollection Items { get { return _items; } }

		public new object DataSource
		{
			get { return _dataSource; }
			set
			{
				_dataSource = value;
				_items.Suspended = true;
				_items.Clear();
				if (value is IEnumerable list)
					foreach (object o in list)
						_items.Add(o is ValueListItem v ? v : new ValueListItem(o));
				_items.Suspended = false;
				SyncItems();
			}
		}

		public new DropDownStyle DropDownStyle
		{
			get { return _dropDownStyle; }
			set
			{
				_dropDownStyle = value;
				base.DropDownStyle = value == Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
			}
		}

		public new ValueListItem SelectedItem
		{
			get { int i = SelectedIndex; return i >= 0 && i < _items.Count ? _items[i] : null; }
		}

		public bool LimitToList { get; set; }
		public bool Nullable { get; set; }
		public string StyleSetName { get; set; }

		/// <summary>Opens the list.</summary>
		public new void DropDown() { DroppedDown = true; }

		public event EventHandler AfterCloseUp;
		public event EventHandler SelectionChanged;

		protected override void OnDropDownClosed(EventArgs e)
		{
			base.OnDropDownClosed(e);
			AfterCloseUp?.Invoke(this, e);
		}

		protected override void OnSelectedIndexChanged(EventArgs e)
		{
			base.OnSelectedIndexChanged(e);
			SelectionChanged?.Invoke(this, e);
			OnValueChangedHook();
		}

		/// <summary>Called whenever the selected value changes; another part may raise its event here.</summary>
		partial void OnValueChangedHook();

		private void SyncItems()
		{
			int selected = SelectedIndex;
			BeginUpdate();
			base.Items.Clear();
			for (int i = 0; i < _items.Count; i++)
				base.Items.Add(_items[i]);
			EndUpdate();
			if (selected >= 0 && selected < _items.Count)
				SelectedIndex = selected;
		}

		public void BeginInit() { }
		public void EndInit() { }
	}

	/// <summary>A row of radio buttons, one per item; CheckedIndex is the checked one.</summary>
	public partial class UltraOptionSet : Panel, ISupportInitialize
	{
		private readonly ValueListItemsCollection _items = new ValueListItemsCollection();
		private int _checkedIndex = -1;

		public UltraOptionSet()
		{
			_items.Changed = BuildButtons;
		}

		public ValueListItemsCollection Items { get { return _items; } }

		public int CheckedIndex
		{
			get { return _checkedIndex; }
			set
			{
				_checkedIndex = value;
				for (int i = 0; i < Controls.Count; i++)
					((RadioButton)Controls[i]).Checked = i == value;
			}
		}

		private void BuildButtons()
		{
			Controls.Clear();
			int y = 0;
			for (int i = 0; i < _items.Count; i++)
			{
				var rb = new RadioButton { Text = _items[i].DisplayText, Left = 0, Top = y, AutoSize = true, Checked = i == _checkedIndex, Tag = i };
				rb.CheckedChanged += (s, e) => { if (((RadioButton)s).Checked) _checkedIndex = (int)((RadioButton)s).Tag; };
				Controls.Add(rb);
				// The height the button needs: its default height is more than the line of a designed set.
				y += rb.PreferredSize.Height;
			}
		}

		public void BeginInit() { }
		public void EndInit() { }
	}

	public partial class UltraPictureBox : PictureBox
	{
		public Color BorderShadowColor { get; set; }
		public byte BorderShadowDepth { get; set; }
		public new UIElementBorderStyle BorderStyle { get; set; }
	}

	public partial class UltraTextEditor : TextBox, ISupportInitialize
	{
		public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
		public string StyleSetName { get; set; }
		public DefaultableBoolean UseFlatMode { get; set; }

		public void BeginInit() { }
		public void EndInit() { }
	}
}
