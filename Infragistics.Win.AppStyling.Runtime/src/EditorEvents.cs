using System;
using System.Drawing;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>A property of a role, state, resource or appearance (the target) was changed.</summary>
	internal delegate void RolePropertyChangedEventHandler(object sender, RolePropertyChangedEventArgs e);

	internal class RolePropertyChangedEventArgs : EventArgs
	{
		internal RolePropertyChangedEventArgs(object target, string propertyName)
		{
			this.Target = target;
			this.PropertyName = propertyName;
		}

		internal object Target { get; private set; }
		internal string PropertyName { get; private set; }
	}

	/// <summary>A style set was chosen.</summary>
	internal delegate void StyleSetSelectionCommittedEventHandler(object sender, StyleSetEventArgs e);

	internal class StyleSetEventArgs : EventArgs
	{
		internal StyleSetEventArgs(StyleSetSettings styleSet)
		{
			this.StyleSet = styleSet;
		}

		internal StyleSetSettings StyleSet { get; private set; }
	}

	/// <summary>
	/// A style set is about to be created; handlers may change its name and whether it keeps the
	/// themed look.
	/// </summary>
	public delegate void NewStyleSetCreatedEventHandler(object sender, NewStyleSetCreatedEventArgs e);

	public class NewStyleSetCreatedEventArgs : EventArgs
	{
		public NewStyleSetCreatedEventArgs(string styleSetName, bool useThemes)
		{
			this.StyleSetName = styleSetName;
			this.UseThemes = useThemes;
		}

		public string StyleSetName { get; set; }
		public bool UseThemes { get; set; }
	}

	/// <summary>The style library was saved to a file.</summary>
	public delegate void StyleLibrarySavedEventHandler(object sender, StyleLibrarySavedEventArgs e);

	public class StyleLibrarySavedEventArgs : EventArgs
	{
		public StyleLibrarySavedEventArgs(string fileName)
		{
			this.FileName = fileName;
		}

		public string FileName { get; private set; }
	}

	/// <summary>A style library file was opened.</summary>
	public delegate void StyleLibraryOpenedEventHandler(object sender, StyleLibraryOpenedEventArgs e);

	public class StyleLibraryOpenedEventArgs : EventArgs
	{
		public StyleLibraryOpenedEventArgs(string fileName)
		{
			this.FileName = fileName;
		}

		public string FileName { get; private set; }
	}

	/// <summary>A colour was picked in the colour selector.</summary>
	internal delegate void ColorSelectionCommittedEventHandler(object sender, ColorSelectionCommittedEventArgs e);

	/// <summary>The colour of a colour drop-down changed.</summary>
	internal delegate void ColorChangedEventHandler(object sender, ColorSelectionCommittedEventArgs e);

	internal class ColorSelectionCommittedEventArgs : EventArgs
	{
		internal ColorSelectionCommittedEventArgs(Color color)
		{
			this.Color = color;
		}

		internal Color Color { get; private set; }
	}

	/// <summary>The colour selector was left without picking a colour.</summary>
	internal delegate void ColorSelectionCancelledEventHandler(object sender, ColorSelectionCancelledEventArgs e);

	internal class ColorSelectionCancelledEventArgs : EventArgs
	{
		internal bool Handled { get; set; }
	}

	/// <summary>What the selected object of the role explorer is.</summary>
	internal enum RoleExplorerContext
	{
		None,
		Unknown,
		UIRole,
		ComponentRole,
		SharedObjectRole,
		StyleSet,
		Resource,
	}

	/// <summary>Whether the edited style library came from a file or only lives in memory.</summary>
	internal enum StylesetOrigin
	{
		FromMemory,
		FromFile,
	}

	/// <summary>How a role relates to a component.</summary>
	internal enum RoleComponentUsage
	{
		RoleIsNotUsedByComponent,
		RoleIsUsedByComponent,
		RoleIsUsedBySharedObjectUsedByComponent,
	}

	/// <summary>How a state applies to a role and the roles below it.</summary>
	internal enum StateCommonality
	{
		DoesNotApply,
		AppliesToRoleAndAllDescendants,
		AppliesToRoleOrSomeDescandantsButNotAll,
	}

	/// <summary>What an enum drop-down draws for its values.</summary>
	internal enum EnumImageContext
	{
		Generic,
		Gradient,
		Hatch,
	}

	/// <summary>Where an appearance image comes from.</summary>
	internal enum ImageType
	{
		None,
		File,
	}

	/// <summary>The cursors an appearance can use.</summary>
	internal enum CursorType
	{
		Default,
		Arrow,
		Hand,
		IBeam,
		Cross,
		SizeAll,
		SizeNS,
		SizeWE,
		No,
		Help,
		WaitCursor,
	}

	/// <summary>Images the editor draws itself.</summary>
	internal enum EnumImage
	{
		Ellipsis,
		GenericNode,
	}
}

namespace Infragistics.Win.AppStyling.Runtime.Design
{
	/// <summary>Design-time support of AppStylistSupport; nothing beyond the component designer's.</summary>
	internal class AppStylistSupportDesigner : UltraComponentDesigner
	{
	}
}
