// Plain stand-in for the Infragistics application styling model: the keyed collections of a style
// library (style sets, role styles, states, component and shared-object settings, resources).
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Win.AppStyling
{
	/// <summary>
	/// The library's resources (Add(name) creates one) or the resources applied to a state (Add
	/// takes a library resource; the order can be changed).
	/// </summary>
	public partial class ResourceSettingsCollection : IEnumerable
	{
		private readonly List<ResourceSettings> items = new List<ResourceSettings>();
		private readonly ApplicationStyleLibrary library;
		private readonly StateSettings state;

		internal ResourceSettingsCollection(ApplicationStyleLibrary library, StateSettings state)
		{
			this.library = library;
			this.state = state;
		}

		internal ApplicationStyleLibrary Library { get { return library; } }

		private bool IsLibraryList { get { return state == null; } }

		public int Count { get { return items.Count; } }

		public ResourceSettings this[string name]
		{
			get { return items.Find(r => r.Name == name); }
		}

		public bool Exists(string name) { return this[name] != null; }

		/// <summary>Creates a library resource with the name.</summary>
		public ResourceSettings Add(string name)
		{
			if (!IsLibraryList)
				return Add(library.Resources[name] ?? throw new ArgumentException(string.Format("There is no resource named '{0}'.", name)));
			ApplicationStyleLibrary.CheckName(name, "resource", Exists(name));
			ResourceSettings resource = new ResourceSettings(library, name);
			items.Add(resource);
			return resource;
		}

		/// <summary>Applies a library resource to the state; one already applied stays where it is.</summary>
		public ResourceSettings Add(ResourceSettings resource)
		{
			if (IsLibraryList)
				throw new InvalidOperationException("Library resources are created by name.");
			if (!items.Contains(resource))
				items.Add(resource);
			return resource;
		}

		/// <summary>Removes the resource; removing a library resource also takes it off every state.</summary>
		public void Remove(ResourceSettings resource)
		{
			items.Remove(resource);
			if (IsLibraryList)
				foreach (StateSettings s in library.AllStates)
					s.Resources.items.Remove(resource);
		}

		public void MoveUp(string name) { Move(name, -1); }

		public void MoveDown(string name) { Move(name, 1); }

		private void Move(string name, int step)
		{
			int index = items.FindIndex(r => r.Name == name);
			if (index < 0 || index + step < 0 || index + step >= items.Count)
				return;
			ResourceSettings resource = items[index];
			items.RemoveAt(index);
			items.Insert(index + step, resource);
		}

		public void CopyTo(ResourceSettings[] array, int index) { items.CopyTo(array, index); }

		internal void Clear() { items.Clear(); }

		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}
}

namespace Infragistics.Win.AppStyling.Collections
{
	/// <summary>The style sets of a library, keyed by name.</summary>
	public partial class StyleSetSettingsCollection : IEnumerable
	{
		private readonly List<StyleSetSettings> items = new List<StyleSetSettings>();
		private readonly ApplicationStyleLibrary library;

		internal StyleSetSettingsCollection(ApplicationStyleLibrary library) { this.library = library; }

		public int Count { get { return items.Count; } }

		public StyleSetSettings this[string key] { get { return items.Find(s => s.Key == key); } }

		public bool Exists(string key) { return this[key] != null; }

		public StyleSetSettings Add(string key)
		{
			ApplicationStyleLibrary.CheckName(key, "style set", Exists(key));
			StyleSetSettings styleSet = new StyleSetSettings(library, key);
			items.Add(styleSet);
			return styleSet;
		}

		/// <summary>Removes the style set; the default and based-on links to it are cleared.</summary>
		public void Remove(StyleSetSettings styleSet)
		{
			if (!items.Remove(styleSet))
				return;
			if (library.DefaultStyleSet == styleSet.Key)
				library.DefaultStyleSet = null;
			foreach (StyleSetSettings other in items)
				if (other.BasedOn == styleSet.Key)
					other.BasedOn = null;
		}

		internal void Clear() { items.Clear(); }

		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}

	/// <summary>The role styles of a style set, keyed by role name.</summary>
	public partial class StyleSettingsCollection : IEnumerable
	{
		private readonly Dictionary<string, StyleSettings> items = new Dictionary<string, StyleSettings>();
		private readonly ApplicationStyleLibrary library;

		internal StyleSettingsCollection(ApplicationStyleLibrary library) { this.library = library; }

		/// <summary>The role's style; created when missing if create is true, else null.</summary>
		public StyleSettings GetStyle(string roleName, bool create)
		{
			StyleSettings style;
			if (!items.TryGetValue(roleName, out style) && create)
				items.Add(roleName, style = new StyleSettings(roleName, library));
			return style;
		}

		public IEnumerator GetEnumerator() { return items.Values.GetEnumerator(); }
	}

	/// <summary>The states of a role style, keyed by state.</summary>
	public partial class StateSettingsCollection : IEnumerable
	{
		private readonly List<StateSettings> items = new List<StateSettings>();
		private readonly StyleSettings owner;
		private readonly ApplicationStyleLibrary library;

		internal StateSettingsCollection(StyleSettings owner, ApplicationStyleLibrary library)
		{
			this.owner = owner;
			this.library = library;
		}

		public int Count { get { return items.Count; } }

		/// <summary>The state's settings; created when missing if create is true, else null.</summary>
		public StateSettings GetState(RoleState state, bool create)
		{
			StateSettings settings = items.Find(s => s.State == state);
			if (settings == null && create)
				items.Add(settings = new StateSettings(owner, state, library));
			return settings;
		}

		public void Remove(StateSettings state) { items.Remove(state); }

		internal void Clear() { items.Clear(); }

		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}

	/// <summary>The component settings of a style set, keyed by component role name.</summary>
	public partial class ComponentStyleSettingsCollection : IEnumerable
	{
		private readonly Dictionary<string, ComponentStyleSettings> items = new Dictionary<string, ComponentStyleSettings>();

		public ComponentStyleSettings GetComponentStyle(string componentRoleName, bool create)
		{
			ComponentStyleSettings settings;
			if (!items.TryGetValue(componentRoleName, out settings) && create)
				items.Add(componentRoleName, settings = new ComponentStyleSettings(componentRoleName));
			return settings;
		}

		public IEnumerator GetEnumerator() { return items.Values.GetEnumerator(); }
	}

	/// <summary>The shared-object settings of a style set, keyed by shared object name.</summary>
	public partial class SharedObjectSettingsCollection
	{
		private readonly Dictionary<string, SharedObjectSettings> items = new Dictionary<string, SharedObjectSettings>();

		public SharedObjectSettings GetSharedObject(string name, bool create)
		{
			SharedObjectSettings settings;
			if (!items.TryGetValue(name, out settings) && create)
				items.Add(name, settings = new SharedObjectSettings(name));
			return settings;
		}
	}
}
