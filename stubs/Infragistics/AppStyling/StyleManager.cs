// Plain stand-in for the Infragistics style manager (namespace Infragistics.Win.AppStyling): it holds
// the style library the application uses, loads and saves it in the stand-in's .isl format and tells
// listeners when it changes. Applying the styles to the controls is not done by the stand-in.
using System;
using System.Windows.Forms;

namespace Infragistics.Win.AppStyling
{
	public static partial class StyleManager
	{
		private static ApplicationStyleLibrary library;

		/// <summary>Raised when the library in use or the designer default style set changes.</summary>
		public static event EventHandler StyleChanged;

		/// <summary>The library in use; null before one is loaded.</summary>
		internal static ApplicationStyleLibrary Library { get { return library; } }

		/// <summary>Style set used by components that name none, as chosen in a styling editor.</summary>
		public static string DesignerDefaultStyleSetName { get; private set; }

		static partial void LoadLibrary(string fileName)
		{
			ApplicationStyleLibrary loaded = new ApplicationStyleLibrary();
			loaded.Load(fileName, false);
			SetLibrary(loaded);
		}

		/// <summary>Writes the library in use; an empty library when none is loaded.</summary>
		public static void Save(string fileName)
		{
			(library ?? new ApplicationStyleLibrary()).Save(fileName);
		}

		public static void SetDesignerDefaultStyleSetName(string styleSetName, bool invokeStyleChange)
		{
			DesignerDefaultStyleSetName = styleSetName;
			if (invokeStyleChange)
				OnStyleChanged();
		}

		internal static void SetLibrary(ApplicationStyleLibrary newLibrary)
		{
			library = newLibrary;
			OnStyleChanged();
		}

		private static void OnStyleChanged()
		{
			EventHandler handler = StyleChanged;
			if (handler != null)
				handler(null, EventArgs.Empty);
		}
	}

	/// <summary>Helpers of the styling model.</summary>
	public static partial class StyleUtilities
	{
		/// <summary>
		/// Would push component role settings down to the child controls; the stand-in applies no
		/// styling to controls, so there is nothing to synchronize.
		/// </summary>
		public static void SynchronizeComponentRoleSettingsOnChildren(Control control, bool recursive, object componentRole, bool includeControl)
		{
		}
	}

	/// <summary>
	/// Lets a running application offer role selection on its controls (asking first through
	/// QueryDisplayRoleUI) and report the role picked (RoleSelected) to a styling editor.
	/// </summary>
	public static partial class RoleSelectionUI
	{
		public static bool Enabled { get; set; }

		public static event QueryDisplayRoleUIEventHandler QueryDisplayRoleUI;
		public static event RoleSelectedEventHandler RoleSelected;
	}

	/// <summary>The component role of a control that offers role selection.</summary>
	public partial class ComponentRole
	{
		public ComponentRole(string name) { Name = name; }

		public string Name { get; private set; }
	}

	public delegate void QueryDisplayRoleUIEventHandler(object sender, QueryDisplayRoleUIEventArgs e);

	public partial class QueryDisplayRoleUIEventArgs : EventArgs
	{
		public QueryDisplayRoleUIEventArgs(Control control, ComponentRole componentRole)
		{
			Control = control;
			ComponentRole = componentRole;
		}

		public Control Control { get; private set; }
		public ComponentRole ComponentRole { get; private set; }
		public bool CanDisplaySelectionUI { get; set; }
		public ComponentRoleFilterState FilterState { get; set; }
	}

	public delegate void RoleSelectedEventHandler(object sender, RoleSelectedEventArgs e);

	public partial class RoleSelectedEventArgs : EventArgs
	{
		public RoleSelectedEventArgs(RoleSelectionAction action, string componentRoleName, string roleName)
		{
			Action = action;
			ComponentRoleName = componentRoleName;
			RoleName = roleName;
		}

		public RoleSelectionAction Action { get; private set; }
		public string ComponentRoleName { get; private set; }
		public string RoleName { get; private set; }
	}

	public enum RoleSelectionAction { SelectUIRole, SelectComponentRole, FilterComponentRole }

	public enum ComponentRoleFilterState { Visible, FilteredOut, NotUsedBystyleSet }

	/// <summary>Colours by name: known colour names, "#rrggbb" or "r, g, b"; Empty when not a colour.</summary>
	public static partial class NamedColor
	{
		public static System.Drawing.Color GetColor(string name)
		{
			if (string.IsNullOrEmpty(name))
				return System.Drawing.Color.Empty;
			try
			{
				System.Drawing.Color color = (System.Drawing.Color)new System.Drawing.ColorConverter().ConvertFromInvariantString(name.Trim());
				return color.IsKnownColor || color.A != 0 || name.Contains(",") ? color : System.Drawing.Color.Empty;
			}
			catch (Exception)
			{
				return System.Drawing.Color.Empty;
			}
		}
	}
}
