#region Using directives

using Infragistics.Win;
using System.Windows.Forms.Design;

#endregion Using directives

namespace Infragistics.Win.AppStyling.Runtime
{
    /// <summary>
    /// Designer for EnumDropDown class.
	/// Prevents the control from being resized at design time.
    /// </summary>
	internal class EnumDropDownDesigner : Infragistics.Win.UltraControlDesigner
	{
        #region SelectionRules

		public override System.Windows.Forms.Design.SelectionRules SelectionRules
		{
			// Only the sizing bits are cleared, so moving still works. The control's size follows
			// its button.
			get { return (~System.Windows.Forms.Design.SelectionRules.AllSizeable) & base.SelectionRules; }
		}

        #endregion //SelectionRules
	}

}
