/*
 * Paints the preview images for an EnumDropDown's button and list items. GetPhasesToFilter asks
 * for the before-image phase on plain image elements, and on the image-and-text dependent image
 * element only while the control reports DrawSelectedImage. DrawElement takes the enum value from
 * the list item behind the element, or from the control's Value for the button. It then paints a
 * gradient box, a hatch box, a cursor, or a generic enum image, based on the control's
 * EnumImageContext.
 */
#region Using directives

using System;
using Infragistics.Win;
using Infragistics.Win.AppStyling;



#endregion // Using directives

namespace Infragistics.Win.AppStyling.Runtime
{
	internal class EnumDropDownDrawFilter : IUIElementDrawFilter
	{
		private EnumDropDown enumDropDown = null;

		internal EnumDropDownDrawFilter( EnumDropDown enumDropDown )
		{
			this.enumDropDown		= enumDropDown;
		}
		#region GetPhasesToFilter
		
		DrawPhase IUIElementDrawFilter.GetPhasesToFilter( ref UIElementDrawParams drawParams )
		{
			if ( drawParams.Element is ImageUIElement )
			{
				return DrawPhase.BeforeDrawImage;
			}
				// added this check so the image will be select instead of drawn for abstract objects such as brushes, borders and all that
			else if ( drawParams.Element is ImageAndTextUIElement.ImageAndTextDependentImageUIElement && this.enumDropDown.DrawSelectedImage )
			{
				return DrawPhase.BeforeDrawImage;
			}

			return DrawPhase.None;
		}
        #endregion //GetPhasesToFilter

        #region DrawElement
		
		bool IUIElementDrawFilter.DrawElement( DrawPhase drawPhase, ref UIElementDrawParams drawParams )
		{
			// With no current value, it returns false for every element, list items included.
			if (this.enumDropDown.Value == null)
				return false;

			Infragistics.Win.UltraWinListView.UltraListViewItem item = drawParams.Element.GetContext(typeof(Infragistics.Win.UltraWinListView.UltraListViewItem)) as Infragistics.Win.UltraWinListView.UltraListViewItem;

			System.Enum enumVal = null;

			// List item elements carry their own value; elements with no item context, such as the
			// button, show the control's current Value.
			if (item != null)
				enumVal = (System.Enum)item.Value;
			else
				enumVal = this.enumDropDown.Value;

			switch (this.enumDropDown.EnumImageContext)
			{
				case EnumImageContext.Gradient:
					// The cast throws if the value is of another enum type.
					Utils.DrawGradientBox(drawParams, enumDropDown.Color1, enumDropDown.Color2, (Infragistics.Win.GradientStyle)enumVal);
					break;
				case EnumImageContext.Hatch:
					Utils.DrawHatchBox(drawParams, enumDropDown.Color1, enumDropDown.Color2, (Infragistics.Win.BackHatchStyle)enumVal);
					break;

				default:

					// In every context other than gradient and hatch, cursor values are drawn as
					// cursors, and all other enums are drawn through the generic image helper with
					// the current context.
					if (enumVal is Infragistics.Win.AppStyling.Runtime.CursorType)
					{
						Utils.DrawCursor(drawParams, (Infragistics.Win.AppStyling.Runtime.CursorType)enumVal);
					}
					else
					{
						Utils.DrawEnumImage(drawParams, enumVal, this.enumDropDown.EnumImageContext);
					}
					break;
			}

			// Returns true after drawing one of the previews.
			return true;
		}
        #endregion //DrawElement
    }
}
