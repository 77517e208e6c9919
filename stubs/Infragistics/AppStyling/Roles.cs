// Plain stand-in for the Infragistics application styling model: the roles a style library can
// style. The catalogue is small and fixed: UI roles under Base, the project's component roles and
// one shared object (the scroll bar), with the states and role properties each role supports.
using System;
using System.Collections;
using System.Collections.Generic;
using Infragistics.Win.AppStyling.Definitions;

namespace Infragistics.Win.AppStyling
{
	/// <summary>States a role can be styled for; the category groups them in an editor.</summary>
	[Flags]
	public enum RoleState
	{
		None = 0,
		[RoleStateCategory(RoleStateCategory.Common)] Normal = 1,
		[RoleStateCategory(RoleStateCategory.Common)] HotTracked = 2,
		[RoleStateCategory(RoleStateCategory.Common)] Pressed = 4,
		[RoleStateCategory(RoleStateCategory.Common)] Selected = 8,
		[RoleStateCategory(RoleStateCategory.Common)] Active = 16,
		[RoleStateCategory(RoleStateCategory.Common)] Focused = 32,
		[RoleStateCategory(RoleStateCategory.Miscellaneous)] Checked = 64,
		[RoleStateCategory(RoleStateCategory.Miscellaneous)] Expanded = 128,
		[RoleStateCategory(RoleStateCategory.Miscellaneous)] AlternateItem = 256,
		[RoleStateCategory(RoleStateCategory.Miscellaneous)] ReadOnly = 512,
	}

	public enum RoleStateCategory { Common, Miscellaneous }

	[AttributeUsage(AttributeTargets.Field)]
	public sealed class RoleStateCategoryAttribute : Attribute
	{
		public RoleStateCategoryAttribute(RoleStateCategory category) { Category = category; }

		public RoleStateCategory Category { get; private set; }
	}

	/// <summary>A UI role: a kind of element with the states and role properties it supports.</summary>
	public partial class RoleNode
	{
		private readonly RoleNodeCollection nodes = new RoleNodeCollection();
		private readonly RoleState states;
		private readonly SupportedRoleProperties properties;

		internal RoleNode(string name, string description, RoleState states, SupportedRoleProperties properties)
		{
			Name = name;
			Description = description;
			this.states = states;
			this.properties = properties;
		}

		public string Name { get; private set; }
		public string Description { get; private set; }
		public RoleNode Parent { get; private set; }
		public RoleNodeCollection Nodes { get { return nodes; } }

		internal RoleNode Add(RoleNode child)
		{
			child.Parent = this;
			nodes.Add(child);
			return child;
		}

		/// <summary>States supported by this role and by every role below it.</summary>
		public RoleState GetCommonStates()
		{
			RoleState common = states;
			foreach (RoleNode child in nodes)
				common &= child.GetCommonStates();
			return common;
		}

		/// <summary>States supported by this role or by any role below it.</summary>
		public RoleState GetAllStates()
		{
			RoleState all = states;
			foreach (RoleNode child in nodes)
				all |= child.GetAllStates();
			return all;
		}

		public bool IsPropertySupported(SupportedRoleProperties property)
		{
			return (properties & property) == property;
		}

		public override string ToString() { return Name; }
	}

	/// <summary>A kind of component (control) and the roles it draws with.</summary>
	public partial class ComponentRoleInfo
	{
		private readonly SupportedComponentProperties properties;

		internal ComponentRoleInfo(string name, Type type, SupportedComponentProperties properties, RoleNode[] roles, SharedObjectInfo[] sharedObjects)
		{
			Name = name;
			Type = type;
			this.properties = properties;
			RelatedRoles = new RoleNodeCollection();
			foreach (RoleNode role in roles)
				RelatedRoles.Add(role);
			SharedObjects = new SharedObjectInfoCollection();
			foreach (SharedObjectInfo sharedObject in sharedObjects)
				SharedObjects.Add(sharedObject);
		}

		public string Name { get; private set; }
		public Type Type { get; private set; }
		public RoleNodeCollection RelatedRoles { get; private set; }
		public SharedObjectInfoCollection SharedObjects { get; private set; }

		public bool IsPropertySupported(SupportedComponentProperties property)
		{
			return (properties & property) == property;
		}

		public override string ToString() { return Name; }
	}

	/// <summary>An object several components share (a scroll bar) and the roles it draws with.</summary>
	public partial class SharedObjectInfo
	{
		internal SharedObjectInfo(string name, RoleNode[] roles)
		{
			Name = name;
			RelatedRoles = new RoleNodeCollection();
			foreach (RoleNode role in roles)
				RelatedRoles.Add(role);
		}

		public string Name { get; private set; }
		public RoleNodeCollection RelatedRoles { get; private set; }

		public override string ToString() { return Name; }
	}

	public partial class RoleNodeCollection : IEnumerable
	{
		private readonly List<RoleNode> items = new List<RoleNode>();

		public int Count { get { return items.Count; } }

		public RoleNode this[string name] { get { return items.Find(r => r.Name == name); } }

		internal void Add(RoleNode node) { items.Add(node); }

		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}

	public partial class ComponentRoleInfoCollection : IEnumerable
	{
		private readonly List<ComponentRoleInfo> items = new List<ComponentRoleInfo>();

		public int Count { get { return items.Count; } }

		public ComponentRoleInfo this[string name] { get { return items.Find(c => c.Name == name); } }

		internal void Add(ComponentRoleInfo info) { items.Add(info); }

		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}

	public partial class SharedObjectInfoCollection : IEnumerable
	{
		private readonly List<SharedObjectInfo> items = new List<SharedObjectInfo>();

		public int Count { get { return items.Count; } }

		public SharedObjectInfo this[string name] { get { return items.Find(s => s.Name == name); } }

		public bool Contains(SharedObjectInfo info) { return items.Contains(info); }

		internal void Add(SharedObjectInfo info) { items.Add(info); }

		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
	}

	/// <summary>The fixed set of roles, components and shared objects the stand-in knows.</summary>
	internal static class RoleCatalogue
	{
		internal static readonly RoleNodeCollection RootRoles = new RoleNodeCollection();
		internal static readonly ComponentRoleInfoCollection ComponentRoles = new ComponentRoleInfoCollection();
		internal static readonly SharedObjectInfoCollection SharedObjects = new SharedObjectInfoCollection();

		static RoleCatalogue()
		{
			const RoleState Button = RoleState.Normal | RoleState.HotTracked | RoleState.Pressed | RoleState.Focused;
			const SupportedRoleProperties Both = SupportedRoleProperties.ButtonStyle | SupportedRoleProperties.BorderStyle;
			const SupportedComponentProperties Common = SupportedComponentProperties.UseOsThemes | SupportedComponentProperties.UseFlatMode | SupportedComponentProperties.UseHotTracking;

			RoleNode root = new RoleNode("Base", "The role every other role inherits from.", RoleState.Normal, SupportedRoleProperties.None);
			RootRoles.Add(root);
			RoleNode button = root.Add(new RoleNode("Button", "A push button.", Button, Both));
			RoleNode label = root.Add(new RoleNode("Label", "A caption or text label.", RoleState.Normal, SupportedRoleProperties.BorderStyle));
			RoleNode groupBox = root.Add(new RoleNode("GroupBox", "The frame of a group box.", RoleState.Normal, SupportedRoleProperties.BorderStyle));
			RoleNode groupBoxHeader = groupBox.Add(new RoleNode("GroupBoxHeader", "The caption of a group box.", RoleState.Normal, SupportedRoleProperties.None));
			RoleNode editor = root.Add(new RoleNode("EditorControl", "The text area of an editor.", RoleState.Normal | RoleState.Focused | RoleState.ReadOnly, SupportedRoleProperties.BorderStyle));
			RoleNode editorButton = editor.Add(new RoleNode("EditorButton", "The drop-down button of an editor.", Button, SupportedRoleProperties.ButtonStyle));
			RoleNode checkEditor = editor.Add(new RoleNode("CheckEditor", "A check box.", RoleState.Normal | RoleState.HotTracked | RoleState.Checked, SupportedRoleProperties.None));
			RoleNode gridRow = root.Add(new RoleNode("GridRow", "A row of a grid.", RoleState.Normal | RoleState.Active | RoleState.Selected | RoleState.AlternateItem, SupportedRoleProperties.None));
			RoleNode gridCell = gridRow.Add(new RoleNode("GridCell", "A cell of a grid row.", RoleState.Normal | RoleState.Active | RoleState.Selected, SupportedRoleProperties.BorderStyle));
			RoleNode gridHeader = root.Add(new RoleNode("GridHeader", "A column header of a grid.", RoleState.Normal | RoleState.HotTracked | RoleState.Pressed, Both));
			RoleNode treeNode = root.Add(new RoleNode("TreeNode", "A node of a tree.", RoleState.Normal | RoleState.Active | RoleState.Selected | RoleState.HotTracked | RoleState.Expanded, SupportedRoleProperties.None));
			RoleNode tabItem = root.Add(new RoleNode("TabItem", "A tab header.", RoleState.Normal | RoleState.HotTracked | RoleState.Selected | RoleState.Active, SupportedRoleProperties.ButtonStyle));
			RoleNode toolbar = root.Add(new RoleNode("Toolbar", "A toolbar or menu bar.", RoleState.Normal, SupportedRoleProperties.BorderStyle));
			RoleNode toolbarItem = toolbar.Add(new RoleNode("ToolbarItem", "A tool on a toolbar.", RoleState.Normal | RoleState.HotTracked | RoleState.Pressed | RoleState.Checked, SupportedRoleProperties.ButtonStyle));
			RoleNode menuItem = toolbar.Add(new RoleNode("MenuItem", "A tool on a menu.", RoleState.Normal | RoleState.HotTracked | RoleState.Checked, SupportedRoleProperties.None));
			RoleNode statusBar = root.Add(new RoleNode("StatusBar", "A status bar.", RoleState.Normal, SupportedRoleProperties.BorderStyle));
			RoleNode statusBarPanel = statusBar.Add(new RoleNode("StatusBarPanel", "A panel of a status bar.", RoleState.Normal | RoleState.Pressed, Both));
			RoleNode scrollBar = root.Add(new RoleNode("ScrollBarTrack", "The track of a scroll bar.", RoleState.Normal, SupportedRoleProperties.None));
			RoleNode scrollThumb = scrollBar.Add(new RoleNode("ScrollBarThumb", "The thumb of a scroll bar.", Button, SupportedRoleProperties.ButtonStyle));
			RoleNode scrollArrow = scrollBar.Add(new RoleNode("ScrollBarArrow", "An arrow button of a scroll bar.", Button, SupportedRoleProperties.ButtonStyle));

			SharedObjectInfo scrollBarObject = new SharedObjectInfo("ScrollBar", new RoleNode[] { scrollBar, scrollThumb, scrollArrow });
			SharedObjects.Add(scrollBarObject);
			SharedObjectInfo[] scrolls = { scrollBarObject };
			SharedObjectInfo[] none = { };

			ComponentRoles.Add(new ComponentRoleInfo("UltraButton", typeof(Misc.UltraButton), Common, new[] { button }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraCheckEditor", typeof(UltraWinEditors.UltraCheckEditor), Common, new[] { checkEditor }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraComboEditor", typeof(UltraWinEditors.UltraComboEditor), Common, new[] { editor, editorButton }, scrolls));
			ComponentRoles.Add(new ComponentRoleInfo("UltraGrid", typeof(UltraWinGrid.UltraGrid), Common, new[] { gridRow, gridCell, gridHeader }, scrolls));
			ComponentRoles.Add(new ComponentRoleInfo("UltraGroupBox", typeof(Misc.UltraGroupBox), SupportedComponentProperties.UseOsThemes, new[] { groupBox, groupBoxHeader }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraLabel", typeof(Misc.UltraLabel), SupportedComponentProperties.None, new[] { label }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraStatusBar", typeof(UltraWinStatusBar.UltraStatusBar), SupportedComponentProperties.UseOsThemes, new[] { statusBar, statusBarPanel }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraTabControl", typeof(UltraWinTabControl.UltraTabControl), Common, new[] { tabItem }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraTextEditor", typeof(UltraWinEditors.UltraTextEditor), Common, new[] { editor }, scrolls));
			ComponentRoles.Add(new ComponentRoleInfo("UltraToolbarsManager", typeof(UltraWinToolbars.UltraToolbarsManager), Common, new[] { toolbar, toolbarItem, menuItem }, none));
			ComponentRoles.Add(new ComponentRoleInfo("UltraTree", typeof(UltraWinTree.UltraTree), Common, new[] { treeNode }, scrolls));
			ComponentRoles.Add(new ComponentRoleInfo("Button", typeof(System.Windows.Forms.Button), SupportedComponentProperties.None, new[] { button }, none));
		}
	}
}

namespace Infragistics.Win.AppStyling.Definitions
{
	/// <summary>Role-level properties a UI role may support.</summary>
	[Flags]
	public enum SupportedRoleProperties
	{
		None = 0,
		ButtonStyle = 1,
		BorderStyle = 2,
	}

	/// <summary>Component settings a component role may support, named as the settings.</summary>
	[Flags]
	public enum SupportedComponentProperties
	{
		None = 0,
		UseOsThemes = 1,
		UseFlatMode = 2,
		UseHotTracking = 4,
	}
}
