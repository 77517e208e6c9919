// Plain stand-in for the Infragistics control library (namespaces Infragistics.Win,
// Infragistics.Win.UltraWinEditors, UltraWinScrollBar, UltraWinProgressBar): the editor members the
// styling editor uses (a combo's Value, a check editor shown as a toggle button, a numeric editor, a
// scroll bar) and value lists. Styling values are only stored.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
	public partial class ValueListItem
	{
		private Appearance appearance;

		public Appearance Appearance
		{
			get { return appearance ?? (appearance = new Appearance()); }
			set { appearance = value; }
		}

		public void ResetAppearance() { appearance = null; }

		/// <summary>The value list this item belongs to (shared by the items of one editor).</summary>
		public ValueList ValueList { get { return Owner == null ? null : Owner.ValueList; } }
	}

	public partial class ValueListItemsCollection
	{
		private ValueList valueList;

		internal ValueList ValueList { get { return valueList ?? (valueList = new ValueList()); } }

		public void RemoveAt(int index)
		{
			_items.RemoveAt(index);
			OnChanged();
		}
	}

	/// <summary>Settings of the list an editor drops down.</summary>
	public partial class ValueList
	{
		public int ItemHeight { get; set; }
		public ScaleImage ScaleItemImage { get; set; }
	}

	public enum ScaleImage { Default, Never, Always, OnlyWhenNeeded }

	public enum EditCheckStyle { Default, Check, Button }

	public enum ButtonDisplayStyle { Default, Always, OnMouseEnter, Never }
}

namespace Infragistics.Win.UltraWinEditors
{
	public partial class UltraComboEditor
	{
		private object lastValue;

		public bool AlwaysInEditMode { get; set; }

		/// <summary>The DataValue of the selected item; setting it selects the item with that value.</summary>
		public object Value
		{
			get
			{
				ValueListItem item = SelectedItem;
				return item == null ? null : item.DataValue;
			}
			set
			{
				int index = -1;
				for (int i = 0; i < Items.Count && index < 0; i++)
					if (object.Equals(Items[i].DataValue, value))
						index = i;
				SelectedIndex = index;
				OnValueChangedHook();
			}
		}

		/// <summary>Raised when Value changes, by the user or by code.</summary>
		public event EventHandler ValueChanged;

		partial void OnValueChangedHook()
		{
			object value = Value;
			if (object.Equals(value, lastValue))
				return;
			lastValue = value;
			if (ValueChanged != null)
				ValueChanged(this, EventArgs.Empty);
		}
	}

	public partial class UltraCheckEditor
	{
		private Infragistics.Win.Appearance appearance;
		private EditCheckStyle style;

		public new Infragistics.Win.Appearance Appearance
		{
			get { return appearance ?? (appearance = new Infragistics.Win.Appearance()); }
			set { appearance = value; }
		}

		public Infragistics.Win.Appearance CheckedAppearance { get; set; }
		public Infragistics.Win.Appearance HotTrackingAppearance { get; set; }
		public DefaultableBoolean UseOsThemes { get; set; }

		public bool UseMnemonics
		{
			get { return UseMnemonic; }
			set { UseMnemonic = value; }
		}

		/// <summary>Button shows the editor as a toggle button.</summary>
		public EditCheckStyle Style
		{
			get { return style; }
			set
			{
				style = value;
				base.Appearance = value == EditCheckStyle.Button ? System.Windows.Forms.Appearance.Button : System.Windows.Forms.Appearance.Normal;
			}
		}
	}

	public partial class UltraPictureBox
	{
		private Appearance appearance;

		public Appearance Appearance
		{
			get { return appearance ?? (appearance = new Appearance()); }
			set { appearance = value; }
		}

		public ScaleImage ScaleImage { get; set; }
	}

	public partial class UltraTextEditor
	{
		public bool AlwaysInEditMode { get; set; }
	}

	/// <summary>A numeric up-down box; MinValue and MaxValue are boxed integers.</summary>
	public partial class UltraNumericEditor : NumericUpDown
	{
		private object minValue = 0;
		private object maxValue = int.MaxValue;

		public UltraNumericEditor()
		{
			Maximum = int.MaxValue;
		}

		public string MaskInput { get; set; }
		public ButtonDisplayStyle SpinButtonDisplayStyle { get; set; }

		public object MinValue
		{
			get { return minValue; }
			set { minValue = value; Minimum = Convert.ToDecimal(value); }
		}

		public object MaxValue
		{
			get { return maxValue; }
			set { maxValue = value; Maximum = Convert.ToDecimal(value); }
		}

		public void SelectAll() { Select(0, Text.Length); }
	}
}

namespace Infragistics.Win.UltraWinProgressBar
{
	public partial class UltraProgressBar
	{
		public DefaultableBoolean UseOsThemes { get; set; }
	}
}

namespace Infragistics.Win.UltraWinScrollBar
{
	/// <summary>A scroll bar (horizontal or vertical, as ScrollBarInfo.Orientation says).</summary>
	public partial class UltraScrollBar : UltraControlBase
	{
		private ScrollBar bar;

		public UltraScrollBar()
		{
			ScrollBarInfo = new ScrollBarInfo(this);
			CreateBar();
		}

		public ScrollBarInfo ScrollBarInfo { get; private set; }
		public bool AutoDisable { get; set; }
		public Size NonAutoSize { get; set; }

		public int Value { get { return bar.Value; } }

		public event ScrollEventHandler Scroll;

		/// <summary>Sets the range and the small and large steps.</summary>
		public void Initialize(int minimum, int maximum, int smallChange, int largeChange)
		{
			bar.Minimum = minimum;
			bar.Maximum = maximum + largeChange - 1;
			bar.SmallChange = smallChange;
			bar.LargeChange = Math.Max(1, largeChange);
			bar.Enabled = !AutoDisable || maximum > minimum;
		}

		internal void CreateBar()
		{
			if (bar != null)
			{
				Controls.Remove(bar);
				bar.Dispose();
			}
			bar = ScrollBarInfo.Orientation == Orientation.Vertical ? (ScrollBar)new VScrollBar() : new HScrollBar();
			bar.Dock = DockStyle.Fill;
			bar.Scroll += (s, e) => { if (Scroll != null) Scroll(this, e); };
			Controls.Add(bar);
		}
	}

	public partial class ScrollBarInfo
	{
		private readonly UltraScrollBar owner;
		private Orientation orientation = Orientation.Horizontal;

		internal ScrollBarInfo(UltraScrollBar owner) { this.owner = owner; }

		public bool AutoDisable { get; set; }
		public bool Enabled { get; set; }
		public bool SetFocusOnClick { get; set; }

		public Orientation Orientation
		{
			get { return orientation; }
			set
			{
				if (orientation == value)
					return;
				orientation = value;
				owner.CreateBar();
			}
		}
	}
}
