// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinTabControl):
// a tab control with keyed tabs, each showing its page (a Windows Forms panel). It draws a plain row
// of tab headers; clicking one, or setting Selected / SelectedTab, shows its page and raises
// ActiveTabChanged. A hidden tab leaves the row. Styling values are only stored.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
	public partial class UltraTabControl : Control, ISupportInitialize
	{
		private UltraTab _selected;
		private UltraTabSharedControlsPage _sharedPage;
		private bool _initializing;

		public UltraTabControl()
		{
			Tabs = new UltraTabsCollection(this);
			DoubleBuffered = true;
			SetStyle(ControlStyles.ResizeRedraw, true);
		}

		public UltraTabsCollection Tabs { get; }

		/// <summary>
		/// Style, StyleSetName and TabButtonStyle change nothing drawn, since OnPaint always draws
		/// the same boxed header row, while the library draws the chosen tab style.
		/// </summary>
		public UltraTabControlStyle Style { get; set; }
		public string StyleSetName { get; set; }
		public UIElementButtonStyle TabButtonStyle { get; set; }

		/// <summary>Raised when another tab is selected, by the user or by code.</summary>
		public event EventHandler<ActiveTabChangedEventArgs> ActiveTabChanged;

		public UltraTab SelectedTab
		{
			get { return _selected; }
			set { Select(value, true); }
		}

		/// <summary>Its controls show on every tab, beneath the selected tab's own.</summary>
		public UltraTabSharedControlsPage SharedControlsPage
		{
			get { return _sharedPage; }
			set { _sharedPage = value; ShowPages(); }
		}

		private int HeaderHeight { get { return Font.Height + 10; } }

		public override Rectangle DisplayRectangle
		{
			get { return new Rectangle(0, HeaderHeight, Width, Math.Max(0, Height - HeaderHeight)); }
		}

		/// <summary>Called after the selected tab changed; another part may raise its own event here.</summary>
		partial void OnSelectedTabChangedHook(UltraTab previous, UltraTab tab);

		internal void Select(UltraTab tab, bool raise)
		{
			if (tab == _selected || (tab != null && !tab.Visible))
				return;
			var previous = _selected;
			_selected = tab;
			ShowPages();
			if (raise && !_initializing)
			{
				ActiveTabChanged?.Invoke(this, new ActiveTabChangedEventArgs(tab));
				OnSelectedTabChangedHook(previous, tab);
			}
		}

		/// <summary>Keeps a visible tab selected after tabs were added or hidden.</summary>
		internal void TabsChanged()
		{
			if (_selected == null || !_selected.Visible)
			{
				UltraTab next = null;
				foreach (var t in Tabs.List)
					if (t.Visible)
					{
						next = t;
						break;
					}
				Select(next, _selected != null);
			}
			ShowPages();
		}

		internal void ShowPages()
		{
			SuspendLayout();
			foreach (var t in Tabs.List)
				if (t.TabPage != null)
				{
					if (t.TabPage.Parent != this)
						Controls.Add(t.TabPage);
					t.TabPage.Dock = DockStyle.Fill;
					t.TabPage.Visible = t == _selected;
				}
			if (_selected?.TabPage != null)
			{
				_selected.TabPage.BringToFront();
				if (_sharedPage != null && _sharedPage.Controls.Count > 0)
				{
					_selected.TabPage.Controls.Add(_sharedPage);
					_sharedPage.Dock = DockStyle.Fill;
					_sharedPage.Visible = true;
					_sharedPage.SendToBack();
				}
			}
			if (_sharedPage != null && _sharedPage.Controls.Count == 0)
				_sharedPage.Visible = false;
			ResumeLayout();
			Invalidate();
		}

		private List<KeyValuePair<UltraTab, Rectangle>> HeaderRects()
		{
			var list = new List<KeyValuePair<UltraTab, Rectangle>>();
			int x = 2;
			foreach (var t in Tabs.List)
				if (t.Visible)
				{
					int w = TextRenderer.MeasureText(t.Text ?? "", Font).Width + 16;
					list.Add(new KeyValuePair<UltraTab, Rectangle>(t, new Rectangle(x, 2, w, HeaderHeight - 2)));
					x += w;
				}
			return list;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			foreach (var pair in HeaderRects())
			{
				var r = pair.Value;
				bool selected = pair.Key == _selected;
				using (var back = new SolidBrush(selected ? SystemColors.Window : SystemColors.Control))
					e.Graphics.FillRectangle(back, r);
				e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - (selected ? 0 : 1));
				TextRenderer.DrawText(e.Graphics, pair.Key.Text ?? "", Font, r, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
			}
			e.Graphics.DrawLine(SystemPens.ControlDark, 0, HeaderHeight - 1, Width, HeaderHeight - 1);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			foreach (var pair in HeaderRects())
				if (pair.Value.Contains(e.Location))
					Select(pair.Key, true);
		}

		public void BeginInit() { _initializing = true; }

		public void EndInit()
		{
			_initializing = false;
			TabsChanged();
		}
	}

	public partial class UltraTab
	{
		private bool _visible = true;
		private string _text;
		private UltraTabPageControl _page;

		public UltraTab() { }

		public UltraTab(bool forDesigner) { }

		internal UltraTabControl OwnerControl { get; set; }

		public string Key { get; set; }

		public string Text
		{
			get { return _text; }
			set { _text = value; OwnerControl?.Invalidate(); }
		}

		public UltraTabPageControl TabPage
		{
			get { return _page; }
			set { _page = value; OwnerControl?.TabsChanged(); }
		}

		public bool Visible
		{
			get { return _visible; }
			set { _visible = value; OwnerControl?.TabsChanged(); }
		}

		/// <summary>Setting True shows this tab's page and raises ActiveTabChanged.</summary>
		public bool Selected
		{
			get { return OwnerControl != null && OwnerControl.SelectedTab == this; }
			set
			{
				if (value && OwnerControl != null)
					OwnerControl.Select(this, true);
			}
		}
	}

	public partial class UltraTabsCollection : IEnumerable
	{
		internal readonly List<UltraTab> List = new List<UltraTab>();
		private readonly UltraTabControl _control;

		internal UltraTabsCollection(UltraTabControl control) { _control = control; }

		public UltraTab this[int index] { get { return List[index]; } }

		public UltraTab this[string key]
		{
			get
			{
				var t = List.Find(x => string.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase));
				if (t == null)
					throw new KeyNotFoundException("Key not found: " + key);
				return t;
			}
		}

		public int Count { get { return List.Count; } }

		public void AddRange(UltraTab[] tabs)
		{
			foreach (var t in tabs)
			{
				t.OwnerControl = _control;
				List.Add(t);
			}
			_control.TabsChanged();
		}

		public TabEnumerator GetEnumerator() { return new TabEnumerator(List.ToArray()); }

		IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		public partial class TabEnumerator : IEnumerator
		{
			private readonly UltraTab[] _tabs;
			private int _index = -1;

			internal TabEnumerator(UltraTab[] tabs) { _tabs = tabs; }

			public UltraTab Current { get { return _tabs[_index]; } }
			object IEnumerator.Current { get { return Current; } }
			public bool MoveNext() { return ++_index < _tabs.Length; }
			public void Reset() { _index = -1; }
		}
	}

	public partial class UltraTabPageControl : Panel
	{
	}

	public partial class UltraTabSharedControlsPage : UltraTabPageControl
	{
	}

	public partial class ActiveTabChangedEventArgs : EventArgs
	{
		public ActiveTabChangedEventArgs(UltraTab tab) { Tab = tab; }

		public UltraTab Tab { get; }
	}

	public enum UltraTabControlStyle { Default, ButtonEvenWidth, Excel2002, Flat, Office2007Ribbon, VisualStudio2005 }
}
