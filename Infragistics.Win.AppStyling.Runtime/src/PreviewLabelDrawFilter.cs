using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Security;
using System.Security.Permissions;
using Infragistics.Win;						//import Infragistics Win namespace so we don't have to refer to it in fully qualified manner

namespace Infragistics.Win.AppStyling.Runtime
{    
	internal class PreviewLabelDrawFilter : IUIElementDrawFilter
	{
		private AppearanceSegmentPreview appearanceSegmentPreview = null;

		internal PreviewLabelDrawFilter( AppearanceSegmentPreview appearanceSegmentPreview )
		{
			this.appearanceSegmentPreview = appearanceSegmentPreview;
		}

		/// <summary>
		/// Empty colors are passed through unchanged, so an unset appearance property stays unset
		/// instead of becoming a concrete color.
		/// </summary>
		private System.Drawing.Color GetActualColor( Color color )
		{
			if ( color.IsEmpty )
				return color;

			return Utils.GetActualColor( color );
		}

		#region IUIElementDrawFilter Members

		/// <summary>
		/// Only the phase before an element draws is filtered, so colors are swapped before any
		/// default drawing reads them.
		/// </summary>
		DrawPhase IUIElementDrawFilter.GetPhasesToFilter( ref UIElementDrawParams drawParams )
		{
			return DrawPhase.BeforeDrawElement;
		}

		bool IUIElementDrawFilter.DrawElement( DrawPhase drawPhase, ref UIElementDrawParams drawParams )
		{
			// The DrawElement of a ButtonUIElement (as well as several other element types) does not
			// invoke GetElementResolvedColors which performs action for system colors so we need to 
			// replace the system colors in the drawparams appearance data.
			drawParams.AppearanceData.BackColor = this.GetActualColor( drawParams.AppearanceData.BackColor );
			drawParams.AppearanceData.BackColor2 = this.GetActualColor( drawParams.AppearanceData.BackColor2 );
			drawParams.AppearanceData.ForeColor = this.GetActualColor( drawParams.AppearanceData.ForeColor );

			drawParams.AppearanceData.BackColorDisabled = this.GetActualColor( drawParams.AppearanceData.BackColorDisabled );
			drawParams.AppearanceData.BackColorDisabled2 = this.GetActualColor( drawParams.AppearanceData.BackColorDisabled2 );
			drawParams.AppearanceData.ForeColorDisabled = this.GetActualColor( drawParams.AppearanceData.ForeColorDisabled );

			drawParams.AppearanceData.BorderColor = this.GetActualColor( drawParams.AppearanceData.BorderColor );
			drawParams.AppearanceData.BorderColor3DBase = this.GetActualColor( drawParams.AppearanceData.BorderColor3DBase );

			// Returning false lets the element's normal drawing run, now using the resolved colors
			// written into drawParams above.
			return false;
		}

		#endregion
	}
}
