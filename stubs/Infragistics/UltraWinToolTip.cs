// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinToolTip):
// a tool tip manager keeping one title and text per control, shown through a Windows Forms ToolTip.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolTip
{
	public partial class UltraToolTipManager : Component
	{
		private readonly Dictionary<Control, UltraToolTipInfo> _tips = new Dictionary<Control, UltraToolTipInfo>();
		private readonly ToolTip _toolTip = new ToolTip();

		public UltraToolTipManager() : this(null) { }

		public UltraToolTipManager(IContainer container)
		{
			container?.Add(this);
		}

		public Control ContainingControl { get; set; }

		public bool Enabled
		{
			get { return _toolTip.Active; }
			set { _toolTip.Active = value; }
		}

		/// <summary>The tool tip of a control, made on first use.</summary>
		public UltraToolTipInfo GetUltraToolTip(Control control)
		{
			UltraToolTipInfo info;
			if (!_tips.TryGetValue(control, out info))
				_tips[control] = info = new UltraToolTipInfo(this, control);
			return info;
		}

		internal void Show(UltraToolTipInfo info)
		{
			_toolTip.SetToolTip(info.Control, string.IsNullOrEmpty(info.ToolTipTitle) ? info.ToolTipText : info.ToolTipTitle + "\n" + info.ToolTipText);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
				_toolTip.Dispose();
			base.Dispose(disposing);
		}
	}

	public partial class UltraToolTipInfo
	{
		private readonly UltraToolTipManager _manager;
		private string _text, _title;

		internal UltraToolTipInfo(UltraToolTipManager manager, Control control)
		{
			_manager = manager;
			Control = control;
		}

		internal Control Control { get; }

		public string ToolTipText
		{
			get { return _text; }
			set { _text = value; _manager.Show(this); }
		}

		public string ToolTipTitle
		{
			get { return _title; }
			set { _title = value; _manager.Show(this); }
		}
	}
}
