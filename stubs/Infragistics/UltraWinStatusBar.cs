// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinStatusBar):
// a status bar over the Windows Forms StatusStrip with keyed panels (text, button or progress bar).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
	public partial class UltraStatusBar : StatusStrip
	{
		public UltraStatusBar()
		{
			Panels = new StatusPanelsCollection(this);
		}

		public StatusPanelsCollection Panels { get; }
		/// <summary>
		/// ViewStyle is only stored here, and the strip keeps its Windows Forms look, while the
		/// library draws its panels in the chosen view style.
		/// </summary>
		public ViewStyle ViewStyle { get; set; }

		public event EventHandler<PanelEventArgs> ButtonClick;
		public event EventHandler<PanelClickEventArgs> PanelDoubleClick;

		/// <summary>Makes one strip item per panel, in panel order.</summary>
		internal void Rebuild()
		{
			SuspendLayout();
			Items.Clear();
			foreach (var panel in Panels.List)
			{
				ToolStripItem item = panel.Style == PanelStyle.Progress ? (ToolStripItem)new ToolStripProgressBar() : new ToolStripStatusLabel();
				if (item is ToolStripStatusLabel label)
				{
					label.BorderSides = panel.Style == PanelStyle.Button ? ToolStripStatusLabelBorderSides.All : ToolStripStatusLabelBorderSides.None;
					label.Spring = panel.SizingMode == PanelSizingMode.Spring;
				}
				if (panel.Width > 0 && panel.SizingMode != PanelSizingMode.Automatic)
				{
					item.AutoSize = false;
					item.Width = panel.Width;
				}
				item.DoubleClickEnabled = true;
				item.Click += (s, e) => { if (panel.Style == PanelStyle.Button) ButtonClick?.Invoke(this, new PanelEventArgs(panel)); };
				item.DoubleClick += (s, e) => PanelDoubleClick?.Invoke(this, new PanelClickEventArgs(panel));
				panel.Item = item;
				panel.Apply();
				Items.Add(item);
			}
			ResumeLayout();
		}
	}

	public partial class StatusPanelsCollection : IEnumerable
	{
		internal readonly List<UltraStatusPanel> List = new List<UltraStatusPanel>();
		private readonly UltraStatusBar _bar;

		internal StatusPanelsCollection(UltraStatusBar bar) { _bar = bar; }

		public UltraStatusPanel this[int index] { get { return List[index]; } }

		public UltraStatusPanel this[string key]
		{
			get
			{
				var p = List.Find(x => string.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase));
				if (p == null)
					throw new KeyNotFoundException("Key not found: " + key);
				return p;
			}
		}

		public int Count { get { return List.Count; } }

		public void AddRange(UltraStatusPanel[] panels)
		{
			foreach (var p in panels)
			{
				p.Bar = _bar;
				List.Add(p);
			}
			_bar.Rebuild();
		}

		public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
	}

	public partial class UltraStatusPanel
	{
		private PanelStyle _style;
		private string _text;
		private string _toolTipText;

		public UltraStatusPanel()
		{
			MarqueeInfo = new MarqueeInfo();
			ProgressBarInfo = new ProgressBarInfo(this);
		}

		internal UltraStatusBar Bar { get; set; }
		internal ToolStripItem Item { get; set; }

		public Appearance Appearance { get; set; }
		public string Key { get; set; }
		public MarqueeInfo MarqueeInfo { get; }
		public ProgressBarInfo ProgressBarInfo { get; }
		public PanelSizingMode SizingMode { get; set; }
		public int Width { get; set; }

		public PanelStyle Style
		{
			get { return _style; }
			set
			{
				bool rebuild = (value == PanelStyle.Progress) != (_style == PanelStyle.Progress);
				_style = value;
				if (rebuild)
					Bar?.Rebuild();
			}
		}

		public string Text
		{
			get { return _text ?? ""; }
			set { _text = value; Apply(); }
		}

		public string ToolTipText
		{
			get { return _toolTipText ?? ""; }
			set { _toolTipText = value; Apply(); }
		}

		/// <summary>Shows the panel's text and progress on its strip item.</summary>
		internal void Apply()
		{
			if (Item == null)
				return;
			Item.ToolTipText = _toolTipText;
			if (Item is ToolStripProgressBar bar)
			{
				bar.Minimum = Math.Min(ProgressBarInfo.Minimum, ProgressBarInfo.Maximum);
				bar.Maximum = ProgressBarInfo.Maximum;
				bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, ProgressBarInfo.Value));
			}
			else
				Item.Text = _text;
		}
	}

	public partial class ProgressBarInfo
	{
		private readonly UltraStatusPanel _panel;
		private int _minimum, _maximum = 100, _value;

		internal ProgressBarInfo(UltraStatusPanel panel) { _panel = panel; }

		public int Minimum { get { return _minimum; } set { _minimum = value; _panel.Apply(); } }
		public int Maximum { get { return _maximum; } set { _maximum = value; _panel.Apply(); } }
		public int Value { get { return _value; } set { _value = value; _panel.Apply(); } }
		/// <summary>
		/// ShowLabel is only stored, so the strip's progress bar shows no text, while the library's
		/// progress panel can show a label of its progress.
		/// </summary>
		public bool ShowLabel { get; set; }
	}

	public partial class MarqueeInfo
	{
		/// <summary>
		/// Marquee settings are only stored, and PanelStyle here has no marquee value, while the
		/// library's marquee panel scrolls its text.
		/// </summary>
		public int MarqueeScrollAmount { get; set; }
		public MarqueeStyle MarqueeStyle { get; set; }
	}

	public partial class PanelEventArgs : EventArgs
	{
		public PanelEventArgs(UltraStatusPanel panel) { Panel = panel; }

		public UltraStatusPanel Panel { get; }
	}

	public partial class PanelClickEventArgs : EventArgs
	{
		public PanelClickEventArgs(UltraStatusPanel panel) { Panel = panel; }

		public UltraStatusPanel Panel { get; }
	}

	public enum MarqueeStyle { Default, Continuous }

	public enum PanelSizingMode { Default, Automatic, Spring, Fixed }

	public enum PanelStyle { Text, Button, Progress }

	public enum ViewStyle { Default, Office2007 }
}
