// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinToolbars):
// the toolbar members the styling editor uses: BeforeToolDropdown before a popup menu opens (its
// listener may fill or cancel it), list tools whose items show as menu items, tools that can be
// disabled, and the menu builder behind toolbar drop-downs, context menus and drop-down buttons.
// Styling values are only stored.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
	public partial class UltraToolbarsManager
	{
		private MenuSettings menuSettings;

		public Appearance Appearance { get; set; }
		public Appearance DockAreaAppearance { get; set; }
		public Size ImageSizeSmall { get; set; }
		public MenuSettings MenuSettings { get { return menuSettings ?? (menuSettings = new MenuSettings()); } }
		public DefaultableBoolean ShowMenuShadows { get; set; }
		public bool ShowQuickCustomizeButton { get; set; }
		public ToolbarStyle Style { get; set; }
		public bool UseAppStyling { get; set; }
		public DefaultableBoolean UseFlatMode { get; set; }
		public DefaultableBoolean UseOsThemes { get; set; }

		/// <summary>Raised before a popup menu tool opens; cancelling keeps it closed.</summary>
		public event BeforeToolDropdownEventHandler BeforeToolDropdown;

		/// <summary>Raised before the list of toolbars would drop down (the stand-in shows no such list).</summary>
		public event BeforeToolbarListDropdownEventHandler BeforeToolbarListDropdown;

		/// <summary>
		/// Fills the items with the tools of the popup menu tool, after BeforeToolDropdown; false when
		/// there is no such tool, the dropdown was cancelled or there is nothing to show.
		/// </summary>
		internal bool FillPopupMenu(ToolStripItemCollection items, string popupMenuKey)
		{
			PopupMenuTool popup = Tools.Find(popupMenuKey) as PopupMenuTool;
			if (popup == null)
				return false;
			BeforeToolDropdownEventArgs e = new BeforeToolDropdownEventArgs(popup);
			if (BeforeToolDropdown != null)
				BeforeToolDropdown(this, e);
			items.Clear();
			if (e.Cancel)
				return false;
			FillMenu(items, popup);
			return items.Count > 0;
		}

		/// <summary>Fills the items with the tools of a popup menu tool (a toolbar's drop-down, a context menu).</summary>
		internal void FillMenu(ToolStripItemCollection items, PopupMenuTool popup)
		{
			PopupMenuTool root = RootOf(popup) as PopupMenuTool ?? popup;
			foreach (ToolBase tool in root.Tools)
			{
				ToolBase shared = RootOf(tool);
				if (!shared.SharedProps.Visible)
					continue;
				if (tool.InstanceProps.IsFirstInGroup && items.Count > 0)
					items.Add(new ToolStripSeparator());
				ListTool list = shared as ListTool;
				if (list != null)
				{
					foreach (ListToolItem listItem in list.ListToolItems)
					{
						ToolStripMenuItem entry = new ToolStripMenuItem(listItem.Text) { Enabled = shared.SharedProps.Enabled };
						entry.Click += (s, e) =>
						{
							list.SelectedItem = listItem;
							PerformToolClick(tool);
						};
						items.Add(entry);
					}
					continue;
				}
				ToolStripMenuItem item = new ToolStripMenuItem(shared.SharedProps.Caption) { ShortcutKeys = (Keys)shared.SharedProps.Shortcut, Image = shared.SmallImage(), Enabled = shared.SharedProps.Enabled };
				if (shared is StateButtonTool)
					item.Checked = ((StateButtonTool)shared).Checked;
				PopupMenuTool sub = shared as PopupMenuTool;
				if (sub != null)
				{
					item.DropDownItems.Add(new ToolStripMenuItem());
					item.DropDownOpening += (s, e) => FillPopupMenu(item.DropDownItems, sub.Key);
				}
				else
					item.Click += (s, e) => PerformToolClick(tool);
				items.Add(item);
			}
		}
	}

	public partial class SharedProps
	{
		private bool enabled = true;

		public bool Enabled
		{
			get { return enabled; }
			set
			{
				enabled = value;
				_tool.Changed();
			}
		}
	}

	public partial class ToolbarSettings
	{
		public Appearance HotTrackAppearance { get; set; }
		public Appearance PressedAppearance { get; set; }
	}

	/// <summary>A tool that shows its list items as menu items; clicking one selects it and clicks the tool.</summary>
	public partial class ListTool : ToolBase
	{
		private readonly ListToolItemsCollection items = new ListToolItemsCollection();
		private ListToolItem selectedItem;

		public ListTool(string key) : base(key) { }

		private new ListTool Root { get { return base.Root as ListTool ?? this; } }

		public bool DisplayCheckmark { get; set; }

		/// <summary>Shared by every tool with this key.</summary>
		public ListToolItemsCollection ListToolItems { get { return Root.items; } }

		public ListToolItem SelectedItem
		{
			get { return Root.selectedItem; }
			internal set { Root.selectedItem = value; }
		}
	}

	public partial class ListToolItem
	{
		internal ListToolItem(string key, string text)
		{
			Key = key;
			Text = text;
		}

		public string Key { get; private set; }
		public string Text { get; private set; }
		public object Tag { get; set; }
	}

	public partial class ListToolItemsCollection : IEnumerable
	{
		private readonly List<ListToolItem> list = new List<ListToolItem>();

		public int Count { get { return list.Count; } }

		public ListToolItem Add(string key, string text)
		{
			ListToolItem item = new ListToolItem(key, text);
			list.Add(item);
			return item;
		}

		public void Clear() { list.Clear(); }

		public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
	}

	public partial class MenuSettings
	{
		public Appearance Appearance { get; set; }
		public Appearance HotTrackAppearance { get; set; }
		public Appearance IconAreaAppearance { get; set; }
	}

	public delegate void BeforeToolDropdownEventHandler(object sender, BeforeToolDropdownEventArgs e);

	public partial class BeforeToolDropdownEventArgs : CancelEventArgs
	{
		public BeforeToolDropdownEventArgs(ToolBase tool) { Tool = tool; }

		public ToolBase Tool { get; private set; }
	}

	public delegate void BeforeToolbarListDropdownEventHandler(object sender, BeforeToolbarListDropdownEventArgs e);

	public partial class BeforeToolbarListDropdownEventArgs : CancelEventArgs
	{
	}

	public enum ToolbarStyle { Default, Office2003, VisualStudio2005 }
}
