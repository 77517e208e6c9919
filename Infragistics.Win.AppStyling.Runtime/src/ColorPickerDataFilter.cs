using System;
using System.Drawing;

using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.AppStyling;
using Infragistics.Win.AppStyling.Definitions;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.UltraWinEditors;

using System.ComponentModel.Design;
using System.Runtime.CompilerServices;
using System.Reflection.Emit;
using Infragistics.Win.AppStyling.Collections;

namespace Infragistics.Win.AppStyling.Runtime
{
    #region ColorPickerDataFilter class

    /// <summary>
	/// We need this datafilter in order to convert the fields stored as values in string format to their format representation Color
	/// 
	/// </summary>
	
	internal class ColorPickerDataFilter : IEditorDataFilter
	{

		#region Filter Members
		/// <summary>
		/// Only owner-to-editor values are converted. Values going the other way, null values and
		/// strings that NamedColor resolves to an empty Color are all returned unchanged.
		/// </summary>
		public object Convert(EditorDataFilterConvertArgs conversionArgs)
		{
				// The value which we are going to fetch from the owner is a string,
				// so convert it to its Color representation for the editor.
			if (conversionArgs.Direction == ConversionDirection.OwnerToEditor && conversionArgs.Value != null)
			{
				// A non-null owner value is assumed to be a string, and any other type throws on
				// this cast.
				Color col = NamedColor.GetColor((string)(conversionArgs.Value));

				if (!col.IsEmpty)
				{
					conversionArgs.Handled = true;

					return col;
				}
			}
			// Handled stays false here, so the raw value is left to the editor's normal
			// conversion.
			return conversionArgs.Value;
		}

        #endregion // Filter Members


    }
    #endregion // ColorPickerDataFilter class

}
