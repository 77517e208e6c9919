// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.Misc): button,
// group box and label over their Windows Forms counterparts. Styling values are only stored.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
	/// <summary>A Windows Forms button, so DialogResult closes a modal form as usual.</summary>
	public partial class UltraButton : Button
	{
		private Appearance _appearance;

		public Appearance Appearance
		{
			get { return _appearance ?? (_appearance = new Appearance()); }
			set { _appearance = value; }
		}

		public bool ShowFocusRect { get; set; }
		public bool ShowOutline { get; set; }
		public string StyleSetName { get; set; }
		public DefaultableBoolean UseHotTracking { get; set; }
	}

	public partial class UltraGroupBox : GroupBox, ISupportInitialize
	{
		public GroupBoxBorderStyle BorderStyle { get; set; }
		public string StyleSetName { get; set; }
		public bool SupportThemes { get; set; }
		public GroupBoxViewStyle ViewStyle { get; set; }

		public void BeginInit() { }
		public void EndInit() { }
	}

	public partial class UltraLabel : Label
	{
		private Appearance _appearance;

		public Appearance Appearance
		{
			get { return _appearance ?? (_appearance = new Appearance()); }
			set { _appearance = value; }
		}

		public string StyleSetName { get; set; }
	}

	public enum GroupBoxBorderStyle { Default, ControlML, Etched, Header, Heading2, Office2003Ribbon, Rounded3, Rounded4Edge, RoundedDocuments, RoundedSolid }

	public enum GroupBoxViewStyle { Default, Office2003, Office2007, VisualStudio2005 }
}
