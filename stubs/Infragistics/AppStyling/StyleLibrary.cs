// Plain stand-in for the Infragistics application styling model (namespace Infragistics.Win.AppStyling):
// a style library of named style sets (role styles per state, component settings, targeted
// components, based-on chains) and named appearance resources, checked the way an editor needs it,
// saved to and loaded from the stand-in's own plain XML .isl format (IslFormat.cs).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using Infragistics.Win.AppStyling.Collections;

namespace Infragistics.Win.AppStyling
{
	/// <summary>A whole style library: style sets, resources and the default style set.</summary>
	public partial class ApplicationStyleLibrary
	{
		private readonly StyleSetSettingsCollection styleSets;
		private readonly ResourceSettingsCollection resources;
		private string defaultStyleSet;

		public ApplicationStyleLibrary()
		{
			styleSets = new StyleSetSettingsCollection(this);
			resources = new ResourceSettingsCollection(this, null);
		}

		public StyleSetSettingsCollection StyleSets { get { return styleSets; } }
		public ResourceSettingsCollection Resources { get { return resources; } }

		/// <summary>The UI roles, as a tree under the Base role.</summary>
		public RoleNodeCollection RootRoles { get { return RoleCatalogue.RootRoles; } }
		public ComponentRoleInfoCollection ComponentRoles { get { return RoleCatalogue.ComponentRoles; } }
		public SharedObjectInfoCollection SharedObjects { get { return RoleCatalogue.SharedObjects; } }

		/// <summary>Key of the style set used by components no style set targets; null for none.</summary>
		public string DefaultStyleSet
		{
			get { return defaultStyleSet; }
			set
			{
				if (string.IsNullOrEmpty(value))
					value = null;
				else if (!styleSets.Exists(value))
					throw new ArgumentException(string.Format("There is no style set named '{0}'.", value));
				defaultStyleSet = value;
			}
		}

		public bool HasStyleInfo { get { return styleSets.Count > 0 || resources.Count > 0; } }

		/// <summary>The style set that targets the component role, or null when none does.</summary>
		public StyleSetSettings GetTargetStyleSet(string componentRoleName)
		{
			foreach (StyleSetSettings styleSet in styleSets)
				if (styleSet.IsTargeting(componentRoleName))
					return styleSet;
			return null;
		}

		/// <summary>Adds a copy of the named resource under a free name ("Copy of X", "Copy (2) of X").</summary>
		public void CopyResource(string name)
		{
			ResourceSettings source = resources[name];
			if (source == null)
				throw new ArgumentException(string.Format("There is no resource named '{0}'.", name));
			string copyName = "Copy of " + name;
			for (int i = 2; resources.Exists(copyName); i++)
				copyName = string.Format("Copy ({0}) of {1}", i, name);
			ResourceSettings copy = resources.Add(copyName);
			source.Appearance.CopyTo(copy.Appearance, AppearancePropFlags.All);
		}

		/// <summary>Replaces the contents with the library read from the stream (strictly).</summary>
		public void Load(Stream stream)
		{
			IslFormat.Read(this, stream, true, StyleLibraryCategories.All);
		}

		/// <summary>
		/// Replaces the contents with the library in the file. A strict load fails on anything it does
		/// not know; otherwise unknown roles, states, properties and values are skipped.
		/// </summary>
		public void Load(string fileName, bool strict)
		{
			using (FileStream stream = File.OpenRead(fileName))
				IslFormat.Read(this, stream, strict, StyleLibraryCategories.All);
		}

		public void Save(Stream stream)
		{
			IslFormat.Write(this, stream, StyleLibraryCategories.All);
		}

		public void Save(string fileName)
		{
			Save(fileName, StyleLibraryCategories.All);
		}

		/// <summary>Writes the file with only the given parts of the library (e.g. only the resources).</summary>
		public void Save(string fileName, StyleLibraryCategories categories)
		{
			using (FileStream stream = File.Create(fileName))
				IslFormat.Write(this, stream, categories);
		}

		/// <summary>Adds the resources of the library file; a resource of the same name is replaced.</summary>
		public void ImportResources(string fileName, bool strict)
		{
			ApplicationStyleLibrary source = new ApplicationStyleLibrary();
			using (FileStream stream = File.OpenRead(fileName))
				IslFormat.Read(source, stream, strict, StyleLibraryCategories.Resources);
			foreach (ResourceSettings imported in source.Resources)
			{
				ResourceSettings target = resources[imported.Name] ?? resources.Add(imported.Name);
				target.Appearance.Reset();
				imported.Appearance.CopyTo(target.Appearance, AppearancePropFlags.All);
			}
		}

		/// <summary>Takes a copy of the library the style manager applies.</summary>
		public void LoadFromStyleManager()
		{
			Clear();
			ApplicationStyleLibrary current = StyleManager.Library;
			if (current != null)
				current.CopyTo(this);
		}

		/// <summary>Hands a copy of this library to the style manager, which applies it.</summary>
		public void UpdateStyleManager()
		{
			ApplicationStyleLibrary copy = new ApplicationStyleLibrary();
			CopyTo(copy);
			StyleManager.SetLibrary(copy);
		}

		internal void CopyTo(ApplicationStyleLibrary target)
		{
			using (MemoryStream stream = new MemoryStream())
			{
				Save(stream);
				stream.Position = 0;
				target.Load(stream);
			}
		}

		internal void Clear()
		{
			defaultStyleSet = null;
			styleSets.Clear();
			resources.Clear();
		}

		/// <summary>Every state settings object of every style set.</summary>
		internal IEnumerable<StateSettings> AllStates
		{
			get
			{
				foreach (StyleSetSettings styleSet in styleSets)
					foreach (StyleSettings role in styleSet.RoleStyles)
						foreach (StateSettings state in role.States)
							yield return state;
			}
		}

		/// <summary>Throws when the name can't be the key of a new style set or resource.</summary>
		internal static void CheckName(string name, string kind, bool taken)
		{
			if (name == null || name.Trim().Length == 0)
				throw new ArgumentException(string.Format("The {0} name can not be empty.", kind));
			if (name.Trim() != name)
				throw new ArgumentException(string.Format("The {0} name can not begin or end with blanks.", kind));
			if (name.IndexOfAny(new char[] { ';', '\r', '\n', '\t' }) >= 0)
				throw new ArgumentException(string.Format("The {0} name '{1}' holds a character that is not allowed.", kind, name));
			if (taken)
				throw new ArgumentException(string.Format("There is already a {0} named '{1}'.", kind, name));
		}
	}

	/// <summary>Named style settings: role styles, component settings and the components it targets.</summary>
	public partial class StyleSetSettings
	{
		private readonly ApplicationStyleLibrary library;
		private readonly StyleSettingsCollection roleStyles;
		private readonly ComponentStyleSettingsCollection componentStyles;
		private readonly SharedObjectSettingsCollection sharedObjects;
		private readonly List<string> targetComponents = new List<string>();
		private string key;
		private string basedOn;

		internal StyleSetSettings(ApplicationStyleLibrary library, string key)
		{
			this.library = library;
			this.key = key;
			roleStyles = new StyleSettingsCollection(library);
			componentStyles = new ComponentStyleSettingsCollection();
			sharedObjects = new SharedObjectSettingsCollection();
		}

		/// <summary>The name; renaming keeps the default style set and based-on links pointing at it.</summary>
		public string Key
		{
			get { return key; }
			set
			{
				if (value == key)
					return;
				ApplicationStyleLibrary.CheckName(value, "style set", library.StyleSets.Exists(value));
				string oldKey = key;
				key = value;
				if (library.DefaultStyleSet == oldKey)
					library.DefaultStyleSet = value;
				foreach (StyleSetSettings other in library.StyleSets)
					if (other.basedOn == oldKey)
						other.basedOn = value;
			}
		}

		/// <summary>Key of the style set whose settings this one inherits; null for none.</summary>
		[TypeConverter(typeof(BasedOnConverter))]
		public string BasedOn
		{
			get { return basedOn; }
			set
			{
				if (string.IsNullOrEmpty(value))
				{
					basedOn = null;
					return;
				}
				if (!library.StyleSets.Exists(value))
					throw new ArgumentException(string.Format("There is no style set named '{0}'.", value));
				if (!CanBeBasedOn(library.StyleSets[value]))
					throw new ArgumentException(string.Format("'{0}' can not be based on '{1}': that would make a loop.", key, value));
				basedOn = value;
			}
		}

		/// <summary>False when basing this set on the other would make a loop.</summary>
		internal bool CanBeBasedOn(StyleSetSettings other)
		{
			for (StyleSetSettings s = other; s != null; s = s.basedOn == null ? null : library.StyleSets[s.basedOn])
				if (s == this)
					return false;
			return true;
		}

		public DefaultableBoolean UseOsThemes { get; set; }
		public DefaultableBoolean UseFlatMode { get; set; }
		public DefaultableBoolean UseHotTracking { get; set; }

		public StyleSettingsCollection RoleStyles { get { return roleStyles; } }
		public ComponentStyleSettingsCollection ComponentStyles { get { return componentStyles; } }
		public SharedObjectSettingsCollection SharedObjects { get { return sharedObjects; } }

		internal ApplicationStyleLibrary Library { get { return library; } }

		public void AddTargetComponent(string componentRoleName)
		{
			StyleSetSettings current = library.GetTargetStyleSet(componentRoleName);
			if (current != null && current != this)
				current.RemoveTargetComponent(componentRoleName);
			if (!targetComponents.Contains(componentRoleName))
				targetComponents.Add(componentRoleName);
		}

		public void RemoveTargetComponent(string componentRoleName)
		{
			targetComponents.Remove(componentRoleName);
		}

		public string[] GetTargetComponents()
		{
			return targetComponents.ToArray();
		}

		internal bool IsTargeting(string componentRoleName)
		{
			return targetComponents.Contains(componentRoleName);
		}

		public bool ShouldSerialize()
		{
			if (basedOn != null || targetComponents.Count > 0 || UseOsThemes != DefaultableBoolean.Default
				|| UseFlatMode != DefaultableBoolean.Default || UseHotTracking != DefaultableBoolean.Default)
				return true;
			foreach (StyleSettings role in roleStyles)
				if (role.ShouldSerialize())
					return true;
			foreach (ComponentStyleSettings component in componentStyles)
				if (component.ShouldSerialize())
					return true;
			return false;
		}

		public override string ToString() { return key; }

		/// <summary>Offers the other style sets this one can be based on.</summary>
		internal class BasedOnConverter : StringConverter
		{
			public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return true; }

			public override bool GetStandardValuesExclusive(ITypeDescriptorContext context) { return true; }

			public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
			{
				List<string> keys = new List<string>();
				StyleSetSettings styleSet = context == null ? null : context.Instance as StyleSetSettings;
				if (styleSet != null)
					foreach (StyleSetSettings other in styleSet.library.StyleSets)
						if (other != styleSet && styleSet.CanBeBasedOn(other))
							keys.Add(other.Key);
				return new StandardValuesCollection(keys);
			}
		}
	}

	/// <summary>A role's settings in one style set: role-level properties and per-state appearances.</summary>
	public partial class StyleSettings
	{
		private readonly string key;
		private readonly StateSettingsCollection states;

		internal StyleSettings(string key, ApplicationStyleLibrary library)
		{
			this.key = key;
			states = new StateSettingsCollection(this, library);
		}

		/// <summary>The role name.</summary>
		public string Key { get { return key; } }
		public UIElementButtonStyle ButtonStyle { get; set; }
		public UIElementBorderStyle BorderStyle { get; set; }
		public StateSettingsCollection States { get { return states; } }

		public void Reset()
		{
			ButtonStyle = UIElementButtonStyle.Default;
			BorderStyle = UIElementBorderStyle.Default;
			states.Clear();
		}

		public bool ShouldSerialize()
		{
			if (ButtonStyle != UIElementButtonStyle.Default || BorderStyle != UIElementBorderStyle.Default)
				return true;
			foreach (StateSettings state in states)
				if (state.ShouldSerialize())
					return true;
			return false;
		}
	}

	/// <summary>Something that holds an appearance: a role state or a resource.</summary>
	public abstract partial class AppearanceSettings
	{
		private readonly AppearanceBase appearance = new SettingsAppearance();

		public AppearanceBase Appearance { get { return appearance; } }

		private sealed class SettingsAppearance : AppearanceBase { }
	}

	/// <summary>The appearance of a role in one state, plus the resources applied to it.</summary>
	public partial class StateSettings : AppearanceSettings
	{
		private readonly StyleSettings owner;
		private readonly RoleState state;
		private readonly ResourceSettingsCollection resources;

		internal StateSettings(StyleSettings owner, RoleState state, ApplicationStyleLibrary library)
		{
			this.owner = owner;
			this.state = state;
			resources = new ResourceSettingsCollection(library, this);
		}

		public StyleSettings Owner { get { return owner; } }
		public RoleState State { get { return state; } }

		/// <summary>Library resources applied to this state, first to last.</summary>
		public ResourceSettingsCollection Resources { get { return resources; } }

		/// <summary>
		/// Makes a library resource of the given properties of this state's appearance. Promoting
		/// clears them here and applies the resource to this state instead.
		/// </summary>
		public ResourceSettings CreateResource(string name, AppearancePropFlags properties, bool promote)
		{
			ResourceSettings resource = resources.Library.Resources.Add(name);
			Appearance.CopyTo(resource.Appearance, properties);
			if (promote)
			{
				Appearance.ResetProperties(properties);
				resources.Add(resource);
			}
			return resource;
		}

		public bool ShouldSerialize() { return Appearance.ShouldSerialize() || resources.Count > 0; }
	}

	/// <summary>A named appearance of the library that states can apply.</summary>
	public partial class ResourceSettings : AppearanceSettings
	{
		private readonly ApplicationStyleLibrary library;
		private string name;

		internal ResourceSettings(ApplicationStyleLibrary library, string name)
		{
			this.library = library;
			this.name = name;
		}

		public string Name
		{
			get { return name; }
			set
			{
				if (value == name)
					return;
				ApplicationStyleLibrary.CheckName(value, "resource", library.Resources.Exists(value));
				name = value;
			}
		}

		public override string ToString() { return name; }
	}

	/// <summary>A component role's common settings in one style set.</summary>
	public partial class ComponentStyleSettings
	{
		internal ComponentStyleSettings(string key) { Key = key; }

		public string Key { get; private set; }
		public DefaultableBoolean UseOsThemes { get; set; }
		public DefaultableBoolean UseFlatMode { get; set; }
		public DefaultableBoolean UseHotTracking { get; set; }

		/// <summary>Settings of the component's own kind; the stand-in's components have none.</summary>
		public object CustomProperties { get { return null; } }

		public bool ShouldSerialize()
		{
			return UseOsThemes != DefaultableBoolean.Default || UseFlatMode != DefaultableBoolean.Default || UseHotTracking != DefaultableBoolean.Default;
		}
	}

	/// <summary>A shared object's settings in one style set.</summary>
	public partial class SharedObjectSettings
	{
		internal SharedObjectSettings(string key) { Key = key; }

		public string Key { get; private set; }

		/// <summary>Settings of the shared object's own kind; the stand-in's shared objects have none.</summary>
		public object CustomProperties { get { return null; } }

		public bool ShouldSerialize() { return false; }
	}

	/// <summary>Parts of a style library that are written or read.</summary>
	[Flags]
	public enum StyleLibraryCategories
	{
		StyleSets = 1,
		Resources = 2,
		All = StyleSets | Resources,
	}
}
