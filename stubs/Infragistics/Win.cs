// Plain stand-in for the Infragistics control library (namespace Infragistics.Win): appearance
// objects, value lists and the shared enums. Appearance values are stored and otherwise ignored.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace Infragistics.Win
{
	/// <summary>Look of an element; every value is only stored. The look properties come from AppearanceBase; these set the alignments by name.</summary>
	public partial class Appearance
	{
		public Appearance() { }

		public string TextHAlignAsString
		{
			get { return TextHAlign.ToString(); }
			set { TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
		}

		public string TextVAlignAsString
		{
			get { return TextVAlign.ToString(); }
			set { TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); }
		}
	}

	public partial class FontData
	{
		public DefaultableBoolean Bold { get; set; }
	}

	public partial class ImagesCollection : List<Image>
	{
	}

	/// <summary>One entry of a value list: the value kept and the text shown.</summary>
	public partial class ValueListItem
	{
		private string _displayText;

		public ValueListItem() { }

		public ValueListItem(object dataValue) { DataValue = dataValue; }

		public ValueListItem(object dataValue, string displayText)
		{
			DataValue = dataValue;
			_displayText = displayText;
		}

		public object DataValue { get; set; }

		public string DisplayText
		{
			get { return _displayText ?? (DataValue == null ? "" : DataValue.ToString()); }
			set { _displayText = value; Owner?.OnChanged(); }
		}

		internal ValueListItemsCollection Owner;

		public override string ToString() { return DisplayText; }
	}

	/// <summary>Items of a combo editor or option set; the owner is told of every change.</summary>
	public partial class ValueListItemsCollection : IEnumerable
	{
		private readonly List<ValueListItem> _items = new List<ValueListItem>();

		/// <summary>Told of every change, unless Suspended.</summary>
		internal Action Changed;
		internal bool Suspended;

		internal void OnChanged() { if (!Suspended) Changed?.Invoke(); }

		public ValueListItem this[int index] { get { return _items[index]; } }

		public int Count { get { return _items.Count; } }

		public ValueListItem Add(ValueListItem item)
		{
			item.Owner = this;
			_items.Add(item);
			OnChanged();
			return item;
		}

		public ValueListItem Add(object dataValue) { return Add(new ValueListItem(dataValue)); }

		public ValueListItem Add(object dataValue, string displayText) { return Add(new ValueListItem(dataValue, displayText)); }

		public void Clear()
		{
			_items.Clear();
			OnChanged();
		}

		public int IndexOf(ValueListItem item) { return _items.IndexOf(item); }

		IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
	}

	public enum DefaultableBoolean { Default, True, False }

	public enum DropDownStyle { Default, DropDown, DropDownList }

	public enum EmbeddableElementDisplayStyle { Default, OfficeXP }

	public enum GradientStyle { Default, None, Vertical, Horizontal, VerticalBump }

	public enum HAlign { Default, Left, Center, Right }

	public enum VAlign { Default, Top, Middle, Bottom }

	public enum TextPlacement { Default, Right }

	public enum TextTrimming { Default, EllipsisCharacter }

	public enum UIElementBorderStyle { Default, None, Solid }

	public enum UIElementButtonStyle { Default, Borderless, Button3D, Flat, FlatBorderless, Office2003, VisualStudio20043D, WindowsVista }
}
