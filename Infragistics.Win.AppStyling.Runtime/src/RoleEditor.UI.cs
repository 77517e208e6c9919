using System.Windows.Forms;

namespace Infragistics.Win.AppStyling.Runtime
{
	internal partial class RoleEditor
	{
		/// <summary>
		/// Builds the Properties tab and a tab per state category, lets the category tabs fill the
		/// editor (the reset button stays over their header row), and measures what the tab headers
		/// and borders take, which GetPreferredSize counts twice for the nested tabs.
		/// </summary>
		private void InitializeUI()
		{
			this.InitializeTabs();
			this.tabCategories.Dock = DockStyle.Fill;
			this.tabNonClientSize = this.tabCategories.Size - this.tabCategories.DisplayRectangle.Size;
			this.PositionResetStatesButton();
		}
	}
}
