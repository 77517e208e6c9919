// Plain stand-in for the Infragistics control library (namespace Infragistics.Win.AppStyling): the
// style manager the program loads its style library into at start-up.
namespace Infragistics.Win.AppStyling
{
	public static partial class StyleManager
	{
		/// <summary>Loads a style library file; the reading is done by LoadLibrary, written in another part.</summary>
		public static void Load(string fileName)
		{
			LoadLibrary(fileName);
		}

		static partial void LoadLibrary(string fileName);
	}
}
