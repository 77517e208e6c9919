// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinTabControl):
// the tab control members the styling editor uses: tabs added and cleared from code (each with its
// page), SelectedTabChanged (which the event manager can hold back), first/next tab actions, a shared
// controls page that shows as soon as it gets controls, and the header row element. Styling values
// are only stored.
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabControl
{
	public partial class UltraTabControl
	{
		private Appearance appearance, clientAreaAppearance, hotTrackAppearance, selectedTabAppearance, tabHeaderAreaAppearance;
		private UltraTabControlEventManager eventManager;
		private int updating;

		public Appearance Appearance { get { return appearance ?? (appearance = new Appearance()); } set { appearance = value; } }
		public Appearance ClientAreaAppearance { get { return clientAreaAppearance ?? (clientAreaAppearance = new Appearance()); } set { clientAreaAppearance = value; } }
		public Appearance HotTrackAppearance { get { return hotTrackAppearance ?? (hotTrackAppearance = new Appearance()); } set { hotTrackAppearance = value; } }
		public Appearance SelectedTabAppearance { get { return selectedTabAppearance ?? (selectedTabAppearance = new Appearance()); } set { selectedTabAppearance = value; } }
		public Appearance TabHeaderAreaAppearance { get { return tabHeaderAreaAppearance ?? (tabHeaderAreaAppearance = new Appearance()); } set { tabHeaderAreaAppearance = value; } }
		public DefaultableBoolean UseFlatMode { get; set; }
		public DefaultableBoolean UseHotTracking { get; set; }
		public DefaultableBoolean UseOsThemes { get; set; }

		public UltraTabControlEventManager EventManager { get { return eventManager ?? (eventManager = new UltraTabControlEventManager()); } }

		/// <summary>Raised after another tab was selected, unless the event manager holds events back.</summary>
		public event SelectedTabChangedEventHandler SelectedTabChanged;

		partial void OnSelectedTabChangedHook(UltraTab previous, UltraTab tab)
		{
			if (EventManager.AllEventsEnabled && SelectedTabChanged != null)
				SelectedTabChanged(this, new SelectedTabChangedEventArgs(previous, tab));
		}

		public void BeginUpdate() { updating++; }

		public void EndUpdate()
		{
			if (updating > 0)
				updating--;
			Invalidate();
		}

		public void PerformAction(UltraTabControlAction action)
		{
			int start = action == UltraTabControlAction.SelectNextTab && _selected != null ? Tabs.List.IndexOf(_selected) + 1 : 0;
			for (int i = start; i < Tabs.List.Count; i++)
				if (Tabs.List[i].Visible)
				{
					Select(Tabs.List[i], true);
					return;
				}
		}

		/// <summary>The control's element, with the header row as a child.</summary>
		public UIElement UIElement
		{
			get
			{
				UIElement element = new UIElement(null, ClientRectangle, this);
				new TabHeaderAreaUIElement(element, new Rectangle(0, 0, Width, HeaderHeight));
				return element;
			}
		}

		/// <summary>Makes sure there is a shared page, kept as a hidden child until it has controls.</summary>
		internal void EnsureSharedPage()
		{
			if (_sharedPage != null)
				return;
			UltraTabSharedControlsPage page = new UltraTabSharedControlsPage { Visible = false };
			Controls.Add(page);
			SharedControlsPage = page;
		}

		/// <summary>Removes every tab and its page.</summary>
		internal void RemoveTabs()
		{
			foreach (UltraTab tab in Tabs.List)
			{
				tab.OwnerControl = null;
				if (tab.TabPage != null && tab.TabPage.Parent == this)
					Controls.Remove(tab.TabPage);
			}
			Tabs.List.Clear();
			_selected = null;
			ShowPages();
		}
	}

	public partial class UltraTab
	{
		public Appearance Appearance { get; set; }
		public object Tag { get; set; }
	}

	public partial class UltraTabsCollection
	{
		/// <summary>Adds a tab with a new page of its own.</summary>
		public UltraTab Add(string key, string text)
		{
			UltraTab tab = new UltraTab { Key = key, Text = text };
			tab.TabPage = new UltraTabPageControl();
			_control.EnsureSharedPage();
			AddRange(new UltraTab[] { tab });
			return tab;
		}

		public void Clear() { _control.RemoveTabs(); }

		public bool Exists(string key)
		{
			return key != null && List.Exists(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase));
		}
	}

	public partial class UltraTabSharedControlsPage
	{
		/// <summary>A control put on the shared page shows on the selected tab at once.</summary>
		protected override void OnControlAdded(ControlEventArgs e)
		{
			base.OnControlAdded(e);
			for (Control parent = Parent; parent != null; parent = parent.Parent)
				if (parent is UltraTabControl)
				{
					((UltraTabControl)parent).ShowPages();
					return;
				}
		}
	}

	/// <summary>Switches the control's events off and on.</summary>
	public partial class UltraTabControlEventManager
	{
		public UltraTabControlEventManager() { AllEventsEnabled = true; }

		public bool AllEventsEnabled { get; set; }
	}

	public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

	public partial class SelectedTabChangedEventArgs : EventArgs
	{
		public SelectedTabChangedEventArgs(UltraTab previousSelectedTab, UltraTab tab)
		{
			PreviousSelectedTab = previousSelectedTab;
			Tab = tab;
		}

		public UltraTab PreviousSelectedTab { get; private set; }
		public UltraTab Tab { get; private set; }
	}

	public enum UltraTabControlAction { SelectFirstTab, SelectNextTab }
}
