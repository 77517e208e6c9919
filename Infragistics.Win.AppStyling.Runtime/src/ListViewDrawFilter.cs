using Infragistics.Win;
using Infragistics.Win.UltraWinListView;
using System.Drawing;

namespace Infragistics.Win.AppStyling.Runtime
{
	// We need this class because the filter that we pass in to the UltraListViewItemSettings.AppearancesSmall 
	// should handle a specific phase of the image element to do the necessary drawing.
    #region ListViewDrawFilter Class
    
    internal class ListViewDrawFilter : IUIElementDrawFilter
	{
		#region IUIElementDrawFilter Implementation
		DrawPhase IUIElementDrawFilter.GetPhasesToFilter(ref UIElementDrawParams drawParams)
		{

			// The box is painted only after the image has been drawn, so it sits on top of the
			// item's image.
			if (drawParams.Element is ImageUIElement)
				return DrawPhase.AfterDrawImage;
			else
				return DrawPhase.None;
		}

		/// <summary>
		/// Every item drawn through this filter must have an UltraListViewItem context and a Color
		/// in its Tag. A missing Tag or any other type makes this method throw.
		/// </summary>
		bool IUIElementDrawFilter.DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams)
		{
			// Get the UltraListViewItem object from the element's context
			UltraListViewItem item = drawParams.Element.GetContext(typeof(UltraListViewItem)) as UltraListViewItem;

			// We have stored the Color values in the Item's Tag so we are able to retrieve back from there and paint the box.
			Color boxColor = (Color)(item.Tag);

			// Paint the color inside the element
			Utils.DrawColorBox(drawParams,boxColor);
			
			return true;
		}
		#endregion //IUIElementDrawFilter Implementation
	}
    #endregion //ListViewDrawFilter Class	
}
