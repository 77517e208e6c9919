// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.UltraWinProgressBar):
// a progress bar over the Windows Forms one. Appearance values are only stored.
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinProgressBar
{
	public partial class UltraProgressBar : ProgressBar
	{
		public Appearance Appearance { get; set; }
		public UIElementBorderStyle BorderStyle { get; set; }
		public Appearance FillAppearance { get; set; }
		public bool TextVisible { get; set; }
	}
}
