using Infragistics.Win;
using System.Drawing;

namespace Infragistics.Win.AppStyling.Runtime
{
	// Draw filter that paints the color of the color selector into its color box elements.
    #region ColorPickerDrawFilter Class
    internal class ColorPickerDrawFilter : IUIElementDrawFilter
	{
		#region Private Members

		TabbedColorSelector colorSelector = null;
		#endregion //Private Members

		#region Constructor
		/// <summary>
		/// The selector is held rather than its colour, so each repaint shows whatever colour the
		/// selector has at that moment.
		/// </summary>
		internal ColorPickerDrawFilter(TabbedColorSelector colorSelector)
		{
			this.colorSelector = colorSelector;
		}
		#endregion //Constructor

		#region IUIElementDrawFilter Implementation
		DrawPhase IUIElementDrawFilter.GetPhasesToFilter(ref UIElementDrawParams drawParams)
		{
			
				// Make sure that we are dealing with ColorBoxUIElement
			if (drawParams.Element is Infragistics.Win.ColorBoxUIElement)
				return DrawPhase.BeforeDrawElement; 
			else
				return DrawPhase.None;
		}

		bool IUIElementDrawFilter.DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams)
		{
			// Paint the color inside the element
			Utils.DrawColorBox(drawParams,this.colorSelector.Color);
			// Returning true marks the phase as handled, so the element's own drawing is skipped
			// and only the painted colour box shows.
			return true;
		}
		#endregion //IUIElementDrawFilter Implementation
	}
    #endregion //ColorPickerDrawFilter Class	
}
