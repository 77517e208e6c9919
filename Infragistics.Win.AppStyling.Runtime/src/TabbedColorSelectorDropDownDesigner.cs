/*
 * Designer that keeps the base selection rules but removes every sizing flag, so the designed
 * control shows no resize handles on the design surface.
 */
using Infragistics.Win;
using System.ComponentModel.Design;
using Infragistics.Win.AppStyling.Runtime;

namespace Infragistics.Win.AppStyling.Runtime
{
    internal class TabbedColorSelectorDropDownDesigner : UltraControlDesigner
    {
        public override System.Windows.Forms.Design.SelectionRules SelectionRules
        {
            get
            {
                // Remove the Resizable part
                return base.SelectionRules & ~System.Windows.Forms.Design.SelectionRules.AllSizeable;
            }
        }
    }
}
