// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinToolbars):
// a toolbars manager whose keyed tools show as Windows Forms tool strips in the dock areas and as
// context menus (SetContextMenuUltra), and whose clicks raise ToolClick. As in the library, the
// manager's Tools hold one tool per key; the tools placed on toolbars and popup menus are instances
// that share the caption, visibility and checked state of the manager's tool with the same key.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
	public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

	public partial class ToolClickEventArgs : EventArgs
	{
		public ToolClickEventArgs(ToolBase tool) { Tool = tool; }

		public ToolBase Tool { get; }
	}

	public partial class UltraToolbarsManager : Component, ISupportInitialize
	{
		private readonly List<UltraToolbarsDockArea> _dockAreas = new List<UltraToolbarsDockArea>();
		private bool _initializing;

		public UltraToolbarsManager() : this(null) { }

		public UltraToolbarsManager(IContainer container)
		{
			container?.Add(this);
			Tools = new RootToolsCollection(this);
			Toolbars = new ToolbarsCollection(this);
			ToolbarSettings = new ToolbarSettings();
		}

		public RootToolsCollection Tools { get; }
		public ToolbarsCollection Toolbars { get; }
		public ToolbarSettings ToolbarSettings { get; }

		public int DesignerFlags { get; set; }
		public Control DockWithinContainer { get; set; }
		public ImageList ImageListLarge { get; set; }
		public ImageList ImageListSmall { get; set; }
		/// <summary>
		/// ImageTransparentColor is only stored, so images show as the image list gives them, while
		/// the library draws this color as transparent in tool images.
		/// </summary>
		public Color ImageTransparentColor { get; set; }
		/// <summary>
		/// LockToolbars is only stored, and the strips are built with hidden grips so they cannot
		/// be moved either way, as the library's toolbars are when it is true.
		/// </summary>
		public bool LockToolbars { get; set; }
		public bool MdiMergeable { get; set; }
		/// <summary>
		/// This value is only stored, and no runtime customization is offered, while the library
		/// lets the user customize toolbars unless it is None.
		/// </summary>
		public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
		public int ShowFullMenusDelay { get; set; }
		public string StyleSetName { get; set; }
		/// <summary>
		/// UseLargeImagesOnToolbar is only stored: items always take SmallImage, which falls back
		/// to the large appearance only when there is no small one, while the library shows the
		/// large images on toolbars when this is true.
		/// </summary>
		public bool UseLargeImagesOnToolbar { get; set; }

		public event ToolClickEventHandler ToolClick;

		/// <summary>Right-clicking the control opens the popup menu tool with the given key, after BeforeToolDropdown.</summary>
		public void SetContextMenuUltra(Control control, string popupMenuKey)
		{
			var menu = new ContextMenuStrip();
			menu.Opening += (s, e) => e.Cancel = !FillPopupMenu(menu.Items, popupMenuKey);
			control.ContextMenuStrip = menu;
		}

		/// <summary>Raises ToolClick for a tool; a state button toggles first.</summary>
		public void PerformToolClick(ToolBase tool)
		{
			if (tool is StateButtonTool state)
				state.Checked = !state.Checked;
			ToolClick?.Invoke(this, new ToolClickEventArgs(tool));
		}

		internal void Register(UltraToolbarsDockArea area)
		{
			if (!_dockAreas.Contains(area))
				_dockAreas.Add(area);
			area.Rebuild();
		}

		internal void Unregister(UltraToolbarsDockArea area) { _dockAreas.Remove(area); }

		/// <summary>Redraws the toolbars after tools or their shared properties changed.</summary>
		internal void RefreshUI()
		{
			if (_initializing)
				return;
			foreach (var area in _dockAreas)
				area.Rebuild();
		}

		/// <summary>The manager's own tool for an instance (the instance itself when there is none).</summary>
		internal ToolBase RootOf(ToolBase tool) { return Tools.Find(tool.Key) ?? tool; }

		public void BeginInit() { _initializing = true; }

		public void EndInit()
		{
			_initializing = false;
			RefreshUI();
		}
	}

	/// <summary>Shows the manager's toolbars as tool strips on one edge of its container.</summary>
	public partial class UltraToolbarsDockArea : Control
	{
		private UltraToolbarsManager _manager;
		private DockedPosition _position;

		public UltraToolbarsManager ToolbarsManager
		{
			get { return _manager; }
			set
			{
				_manager?.Unregister(this);
				_manager = value;
				_manager?.Register(this);
			}
		}

		public DockedPosition DockedPosition
		{
			get { return _position; }
			set
			{
				_position = value;
				Dock = value == DockedPosition.Top ? DockStyle.Top : value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left : DockStyle.Right;
				Rebuild();
			}
		}

		public string StyleSetName { get; set; }

		/// <summary>Toolbars dock at the top; the other areas stay empty.</summary>
		internal void Rebuild()
		{
			SuspendLayout();
			while (Controls.Count > 0)
				Controls[0].Dispose();
			int height = 0;
			if (_manager != null && _position == DockedPosition.Top)
			{
				var bars = new List<UltraToolbar>(_manager.Toolbars.List);
				bars.Sort((a, b) => a.DockedRow != b.DockedRow ? a.DockedRow.CompareTo(b.DockedRow) : a.DockedColumn.CompareTo(b.DockedColumn));
				bars.Reverse();
				foreach (var bar in bars)
				{
					ToolStrip strip = bar.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
					strip.Dock = DockStyle.Top;
					strip.GripStyle = ToolStripGripStyle.Hidden;
					foreach (ToolBase tool in bar.Tools)
						AddToolbarItem(strip, bar, tool);
					Controls.Add(strip);
					height += strip.PreferredSize.Height;
				}
			}
			if (_position == DockedPosition.Top || _position == DockedPosition.Bottom)
				Height = height;
			else
				Width = 0;
			ResumeLayout();
		}

		private void AddToolbarItem(ToolStrip strip, UltraToolbar bar, ToolBase tool)
		{
			var shared = _manager.RootOf(tool);
			if (!shared.SharedProps.Visible)
				return;
			if (tool.InstanceProps.IsFirstInGroup && strip.Items.Count > 0)
				strip.Items.Add(new ToolStripSeparator());
			var style = shared.SharedProps.DisplayStyle != ToolDisplayStyle.Default ? shared.SharedProps.DisplayStyle : bar.Settings.ToolDisplayStyle;
			ToolStripItem item;
			if (shared is PopupMenuTool popup)
			{
				ToolStripDropDownItem drop = bar.IsMainMenuBar ? (ToolStripDropDownItem)new ToolStripMenuItem()
					: popup.DropDownArrowStyle == DropDownArrowStyle.Segmented ? new ToolStripSplitButton() : (ToolStripDropDownItem)new ToolStripDropDownButton();
				_manager.FillMenu(drop.DropDownItems, popup);
				// Opening refills the menu, after BeforeToolDropdown.
				if (_manager.Tools.Exists(popup.Key))
					drop.DropDownOpening += (s, e) => _manager.FillPopupMenu(drop.DropDownItems, popup.Key);
				// A segmented tool's button part clicks the tool itself; its arrow opens the menu.
				if (drop is ToolStripSplitButton split)
					split.ButtonClick += (s, e) => _manager.PerformToolClick(tool);
				item = drop;
			}
			else if (bar.IsMainMenuBar)
				item = new ToolStripMenuItem();
			else
				item = new ToolStripButton { Checked = shared is StateButtonTool st && st.Checked };
			item.Text = shared.SharedProps.Caption;
			item.ToolTipText = shared.SharedProps.ToolTipText;
			item.Enabled = shared.SharedProps.Enabled;
			item.Image = shared.SmallImage();
			item.DisplayStyle = style == ToolDisplayStyle.TextOnlyAlways || item.Image == null ? ToolStripItemDisplayStyle.Text
				: style == ToolDisplayStyle.ImageOnlyOnToolbars ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
			if (!(shared is PopupMenuTool))
				item.Click += (s, e) => _manager.PerformToolClick(tool);
			strip.Items.Add(item);
		}
	}

	public partial class ToolBase
	{
		private readonly SharedProps _sharedProps;

		protected ToolBase(string key)
		{
			Key = key;
			_sharedProps = new SharedProps(this);
			InstanceProps = new InstanceProps();
		}

		public string Key { get; }

		/// <summary>Shared by every tool with this key: an instance reads the manager's tool.</summary>
		public SharedProps SharedProps
		{
			get
			{
				var root = Root;
				return root != this ? root.SharedProps : _sharedProps;
			}
		}

		/// <summary>The manager's tool with this key (this tool when there is none).</summary>
		internal ToolBase Root => Manager?.RootOf(this) ?? this;

		public InstanceProps InstanceProps { get; }

		/// <summary>The manager, toolbar or popup menu that holds this tool.</summary>
		internal object Owner { get; set; }

		internal UltraToolbarsManager Manager
		{
			get
			{
				for (object o = Owner; o != null;)
				{
					if (o is UltraToolbarsManager m)
						return m;
					o = o is UltraToolbar bar ? (object)bar.Manager : (o as ToolBase)?.Owner;
				}
				return null;
			}
		}

		internal Image SmallImage()
		{
			object image = SharedProps.AppearancesSmall.Appearance?.Image ?? SharedProps.AppearancesLarge.Appearance?.Image;
			var list = Manager?.ImageListSmall;
			if (image is int index && list != null && index >= 0 && index < list.Images.Count)
				return list.Images[index];
			return image as Image;
		}

		internal void Changed() { Manager?.RefreshUI(); }
	}

	public partial class ButtonTool : ToolBase
	{
		public ButtonTool(string key) : base(key) { }
	}

	public partial class StateButtonTool : ToolBase
	{
		private bool _checked;

		public StateButtonTool(string key) : base(key) { }

		public StateButtonTool(string key, string optionSetKey) : base(key) { OptionSetKey = optionSetKey; }

		/// <summary>
		/// OptionSetKey is only stored, so checking a tool does not uncheck the others of its
		/// option set, while in the library only one state button of an option set is checked at a
		/// time.
		/// </summary>
		public string OptionSetKey { get; }

		public StateButtonMenuDisplayStyle MenuDisplayStyle { get; set; }

		/// <summary>Shared by every tool with this key, like the shared properties.</summary>
		public bool Checked
		{
			get
			{
				var root = Root as StateButtonTool;
				return root != null && root != this ? root.Checked : _checked;
			}
			set
			{
				var root = Root as StateButtonTool;
				if (root != null && root != this)
					root.Checked = value;
				else
				{
					_checked = value;
					Changed();
				}
			}
		}
	}

	public partial class PopupMenuTool : ToolBase
	{
		public PopupMenuTool(string key) : base(key)
		{
			Tools = new ToolsCollection(this);
			Settings = new PopupMenuToolSettings();
		}

		public DropDownArrowStyle DropDownArrowStyle { get; set; }
		public PopupMenuToolSettings Settings { get; }
		public ToolsCollection Tools { get; }
	}

	public partial class PopupMenuToolSettings
	{
		public Appearance Appearance { get; set; }
		public Appearance ToolAppearance { get; set; }
		public ToolDisplayStyle ToolDisplayStyle { get; set; }
	}

	public partial class InstanceProps
	{
		public bool IsFirstInGroup { get; set; }
	}

	/// <summary>Caption, visibility and look shared by all tools with one key.</summary>
	public partial class SharedProps
	{
		private readonly ToolBase _tool;
		private string _caption;
		private bool _visible = true;
		private string _toolTipText;

		internal SharedProps(ToolBase tool)
		{
			_tool = tool;
			AppearancesLarge = new AppearancesLarge();
			AppearancesSmall = new AppearancesSmall();
		}

		public AppearancesLarge AppearancesLarge { get; }
		public AppearancesSmall AppearancesSmall { get; }
		public string CustomizerCaption { get; set; }
		public ToolDisplayStyle DisplayStyle { get; set; }
		/// <summary>
		/// Shortcut is only stored, so pressing it raises no ToolClick here, while the library
		/// clicks the tool when its shortcut is pressed.
		/// </summary>
		public Shortcut Shortcut { get; set; }

		public string Caption
		{
			get { return _caption ?? ""; }
			set { _caption = value; _tool.Changed(); }
		}

		public string ToolTipText
		{
			get { return _toolTipText ?? ""; }
			set { _toolTipText = value; _tool.Changed(); }
		}

		public bool Visible
		{
			get { return _visible; }
			set { _visible = value; _tool.Changed(); }
		}
	}

	public partial class AppearancesLarge
	{
		public Appearance Appearance { get; set; }
	}

	public partial class AppearancesSmall
	{
		public Appearance Appearance { get; set; }
	}

	/// <summary>The tools of a toolbar or popup menu (instances of the manager's tools).</summary>
	public partial class ToolsCollection : IEnumerable
	{
		internal readonly List<ToolBase> List = new List<ToolBase>();
		private readonly object _owner;

		internal ToolsCollection(object owner) { _owner = owner; }

		public ToolBase this[int index] { get { return List[index]; } }

		public int Count { get { return List.Count; } }

		public void AddRange(ToolBase[] tools)
		{
			foreach (var t in tools)
			{
				t.Owner = _owner;
				List.Add(t);
			}
			((_owner as ToolBase)?.Manager ?? (_owner as UltraToolbar)?.Manager)?.RefreshUI();
		}

		public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
	}

	/// <summary>The manager's tools, one per key.</summary>
	public partial class RootToolsCollection : IEnumerable
	{
		internal readonly List<ToolBase> List = new List<ToolBase>();
		private readonly UltraToolbarsManager _manager;

		internal RootToolsCollection(UltraToolbarsManager manager) { _manager = manager; }

		public ToolBase this[int index] { get { return List[index]; } }

		public ToolBase this[string key]
		{
			get
			{
				var t = Find(key);
				if (t == null)
					throw new KeyNotFoundException("Key not found: " + key);
				return t;
			}
		}

		public int Count { get { return List.Count; } }

		public bool Exists(string key) { return Find(key) != null; }

		internal ToolBase Find(string key)
		{
			return List.Find(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase));
		}

		public void AddRange(ToolBase[] tools)
		{
			foreach (var t in tools)
			{
				t.Owner = _manager;
				List.Add(t);
			}
			_manager.RefreshUI();
		}

		public ToolEnumerator GetEnumerator() { return new ToolEnumerator(List.ToArray()); }

		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}

	public partial class ToolEnumerator : IEnumerator
	{
		private readonly ToolBase[] _tools;
		private int _index = -1;

		internal ToolEnumerator(ToolBase[] tools) { _tools = tools; }

		public ToolBase Current { get { return _tools[_index]; } }
		object IEnumerator.Current { get { return Current; } }
		public bool MoveNext() { return ++_index < _tools.Length; }
		public void Reset() { _index = -1; }
	}

	public partial class UltraToolbar
	{
		public UltraToolbar(string key)
		{
			Key = key;
			Tools = new ToolsCollection(this);
			Settings = new ToolbarSettings();
		}

		public string Key { get; }
		public int DockedColumn { get; set; }
		public int DockedRow { get; set; }
		public bool IsMainMenuBar { get; set; }
		public ToolbarSettings Settings { get; }
		public bool ShowInToolbarList { get; set; }
		public string Text { get; set; }
		public ToolsCollection Tools { get; }

		internal UltraToolbarsManager Manager { get; set; }
	}

	public partial class ToolbarsCollection : IEnumerable
	{
		internal readonly List<UltraToolbar> List = new List<UltraToolbar>();
		private readonly UltraToolbarsManager _manager;

		internal ToolbarsCollection(UltraToolbarsManager manager) { _manager = manager; }

		public int Count { get { return List.Count; } }

		public void AddRange(UltraToolbar[] toolbars)
		{
			foreach (var bar in toolbars)
			{
				bar.Manager = _manager;
				List.Add(bar);
			}
			_manager.RefreshUI();
		}

		public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
	}

	public partial class ToolbarSettings
	{
		public DefaultableBoolean AllowCustomize { get; set; }
		public DefaultableBoolean AllowHiding { get; set; }
		public TextPlacement CaptionPlacement { get; set; }
		public ToolDisplayStyle ToolDisplayStyle { get; set; }
	}

	public enum DockedPosition { Top, Bottom, Left, Right }

	public enum DropDownArrowStyle { Default, Segmented }

	public enum RuntimeCustomizationOptions { Default, None }

	public enum StateButtonMenuDisplayStyle { Default, DisplayToolImage }

	public enum ToolDisplayStyle { Default, ImageAndText, ImageOnlyOnToolbars, TextOnlyAlways }
}
