/*
 * A user control that lists the resources of an application style library as a sorted,
 * single-selection tree and lets the user add, remove, rename, copy, import and export them from a
 * toolbar and a context menu. Each node's Tag holds its ResourceSettings, and lookups walk the
 * nodes recursively, matching either by reference or by name. Assigning ApplicationStyleLibrary
 * rebuilds the nodes. Selection changes go through SetSelectedResource, which keeps the
 * selectedResource field, the tree's selected node and the enabled state of Rename, Remove and
 * Create Copy in step, and can raise ResourceSelected. Changes to resources are handed to
 * AppStylistSupport, with delete and rename running inside the tree's BeforeDelete and
 * ValidateLabelEdit events.
 */
#region Using directives

using Infragistics.Shared;
using Infragistics.Win.UltraWinToolbars;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using Infragistics.Win;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.Layout;
using Infragistics.Win.UltraWinEditors;

#endregion // Using directives

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for ResourceTree.
	/// </summary>
	internal class ResourceTree : AppStylerDialogDependentControlBase
	{
		#region Private Members

		/// <summary>
		/// Null means no library is shown; PopulateResources then leaves the tree empty.
		/// </summary>
		private ApplicationStyleLibrary applicationStyleLibrary = null;
		/// <summary>
		/// Backing field for SelectedResource, written only by SetSelectedResource and
		/// UpdateReferences; whether it is null decides which tools EnableControls turns on.
		/// </summary>
		private ResourceSettings selectedResource = null;

		private Infragistics.Win.UltraWinTree.UltraTree treResources;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
		private System.Windows.Forms.Panel ResourceTree_Fill_Panel;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _ResourceTree_Toolbars_Dock_Area_Left;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _ResourceTree_Toolbars_Dock_Area_Right;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _ResourceTree_Toolbars_Dock_Area_Top;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _ResourceTree_Toolbars_Dock_Area_Bottom;
		private System.Windows.Forms.HelpProvider helpProvider1;
		private System.ComponentModel.IContainer components;

		#endregion // Private Members

		#region Constructor

		internal ResourceTree( )
		{
			// This call is required by the Windows.Forms Designer.
			//
			InitializeComponent( );

			// Must run after InitializeComponent because it uses treResources and looks tools up
			// by key; its EnableControls call disables the selection-dependent tools, since
			// nothing is selected yet.
			InitializeUI();
		}
		#endregion // Constructor

		#region Overrides

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components owns ultraToolbarsManager1 (it was constructed with this container), so
			// disposing it disposes the manager too.
			if( disposing && components != null )
				components.Dispose( );

			base.Dispose( disposing );
		}

		#endregion // Overrides

		#region Methods

		#region InitializeComponent

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.UltraWinTree.Override _treResources_Override = new Infragistics.Win.UltraWinTree.Override();
			Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("Resources");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add new");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Import");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool9 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Export");
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool10 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add new");
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ResourceTree));
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool11 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool12 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Rename");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("ResourceMenu");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool13 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add new");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool14 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool15 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Rename");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool16 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Create Copy");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool17 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Import");
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool18 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Export");
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool19 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Create Copy");
			this.treResources = new Infragistics.Win.UltraWinTree.UltraTree();
			this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this.ResourceTree_Fill_Panel = new System.Windows.Forms.Panel();
			this._ResourceTree_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._ResourceTree_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._ResourceTree_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._ResourceTree_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this.helpProvider1 = new System.Windows.Forms.HelpProvider();
			((System.ComponentModel.ISupportInitialize)(this.treResources)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
			this.ResourceTree_Fill_Panel.SuspendLayout();
			this.SuspendLayout();
			// 
			// ultraToolbarsManager1
			// 
			this.ultraToolbarsManager1.SetContextMenuUltra(this.treResources, "ResourceMenu");
			// 
			// treResources
			// 
			this.treResources.FullRowSelect = true;
			this.treResources.Location = new System.Drawing.Point(8, 16);
			this.treResources.Name = "treResources";
			appearance20.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance20.ForeColor = System.Drawing.Color.White;
			_treResources_Override.SelectedNodeAppearance = appearance20;
			this.treResources.Override = _treResources_Override;
			this.treResources.ShowLines = false;
			this.treResources.ShowRootLines = false;
			this.treResources.Size = new System.Drawing.Size(184, 192);
			this.treResources.TabIndex = 0;
			this.treResources.ValidateLabelEdit += new Infragistics.Win.UltraWinTree.ValidateLabelEditEventHandler(this.treResources_ValidateLabelEdit);
			this.treResources.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.treResources_AfterSelect);
			this.treResources.BeforeDelete += new Infragistics.Win.UltraWinTree.BeforeNodeDeleteChangedEventHandler(this.treResources_BeforeDelete);
			this.treResources.MouseDown += new System.Windows.Forms.MouseEventHandler(this.treResources_MouseDown);
			// 
			// ultraToolbarsManager1
			// 
			appearance21.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			appearance21.BackColor2 = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance21.FontData.SizeInPoints = 8F;
			appearance21.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this.ultraToolbarsManager1.Appearance = appearance21;
			this.ultraToolbarsManager1.DesignerFlags = 1;
			appearance22.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			appearance22.BackColor2 = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance22.BorderColor = System.Drawing.Color.Transparent;
			this.ultraToolbarsManager1.DockAreaAppearance = appearance22;
			this.ultraToolbarsManager1.DockWithinContainer = this;
			this.ultraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ultraToolbarsManager1.LockToolbars = true;
			appearance23.BackColor = System.Drawing.Color.White;
			appearance23.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance23.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this.ultraToolbarsManager1.MenuSettings.Appearance = appearance23;
			appearance24.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance24.BorderColor = System.Drawing.Color.Transparent;
			appearance24.ForeColor = System.Drawing.Color.White;
			this.ultraToolbarsManager1.MenuSettings.HotTrackAppearance = appearance24;
			appearance25.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(204)), ((System.Byte)(204)), ((System.Byte)(204)));
			appearance25.BackColor2 = System.Drawing.Color.FromArgb(((System.Byte)(238)), ((System.Byte)(243)), ((System.Byte)(246)));
			appearance25.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump;
			this.ultraToolbarsManager1.MenuSettings.IconAreaAppearance = appearance25;
			this.ultraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None;
			this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
			this.ultraToolbarsManager1.ShowQuickCustomizeButton = false;
			this.ultraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.VisualStudio2005;
			ultraToolbar1.DockedColumn = 0;
			ultraToolbar1.DockedRow = 0;
			ultraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyOnToolbars;
			ultraToolbar1.Text = "Resources";
			ultraToolbar1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool7,
            buttonTool8,
            buttonTool6,
            buttonTool9});
			this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
			appearance1.BackColor = System.Drawing.Color.Transparent;
			appearance1.BackColor2 = System.Drawing.Color.Transparent;
			appearance1.BorderColor = System.Drawing.Color.Transparent;
			appearance1.Cursor = System.Windows.Forms.Cursors.Hand;
			this.ultraToolbarsManager1.ToolbarSettings.HotTrackAppearance = appearance1;
			appearance3.Image = ((object)(resources.GetObject("appearance8.Image")));
			buttonTool10.SharedProps.AppearancesSmall.Appearance = appearance3;
			buttonTool10.SharedProps.Caption = "&Add new";
			appearance2.Image = ((object)(resources.GetObject("appearance9.Image")));
			buttonTool11.SharedProps.AppearancesSmall.Appearance = appearance2;
			buttonTool11.SharedProps.Caption = "&Remove";
			buttonTool12.SharedProps.Caption = "Re&name";
			popupMenuTool1.SharedProps.Caption = "ResourceMenu";
			buttonTool13.InstanceProps.IsFirstInGroup = true;
			popupMenuTool1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool13,
            buttonTool14,
            buttonTool15,
            buttonTool16});
			appearance4.Image = ((object)(resources.GetObject("appearance10.Image")));
			buttonTool17.SharedProps.AppearancesSmall.Appearance = appearance4;
			buttonTool17.SharedProps.Caption = "Import";
			buttonTool17.SharedProps.ToolTipText = "Import Resources";
			appearance14.Image = ((object)(resources.GetObject("appearance11.Image")));
			buttonTool18.SharedProps.AppearancesLarge.Appearance = appearance14;
			appearance15.Image = ((object)(resources.GetObject("appearance12.Image")));
			buttonTool18.SharedProps.AppearancesSmall.Appearance = appearance15;
			buttonTool18.SharedProps.Caption = "Export";
			buttonTool18.SharedProps.ToolTipText = "Export Resources";
			buttonTool19.SharedProps.Caption = "Create Copy";
			this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool10,
            buttonTool11,
            buttonTool12,
            popupMenuTool1,
            buttonTool17,
            buttonTool18,
            buttonTool19});
			this.ultraToolbarsManager1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.ultraToolbarsManager1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
			this.ultraToolbarsManager1.BeforeToolbarListDropdown += new Infragistics.Win.UltraWinToolbars.BeforeToolbarListDropdownEventHandler(this.ultraToolbarsManager1_BeforeToolbarListDropdown);
			// 
			// ResourceTree_Fill_Panel
			// 
			this.ResourceTree_Fill_Panel.Controls.Add(this.treResources);
			this.ResourceTree_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
			this.ResourceTree_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ResourceTree_Fill_Panel.Location = new System.Drawing.Point(0, 49);
			this.ResourceTree_Fill_Panel.Name = "ResourceTree_Fill_Panel";
			this.ResourceTree_Fill_Panel.Size = new System.Drawing.Size(392, 263);
			this.ResourceTree_Fill_Panel.TabIndex = 0;
			// 
			// _ResourceTree_Toolbars_Dock_Area_Left
			// 
			this._ResourceTree_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._ResourceTree_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._ResourceTree_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
			this._ResourceTree_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._ResourceTree_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 49);
			this._ResourceTree_Toolbars_Dock_Area_Left.Name = "_ResourceTree_Toolbars_Dock_Area_Left";
			this._ResourceTree_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 263);
			this._ResourceTree_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _ResourceTree_Toolbars_Dock_Area_Right
			// 
			this._ResourceTree_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._ResourceTree_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._ResourceTree_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
			this._ResourceTree_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._ResourceTree_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(392, 49);
			this._ResourceTree_Toolbars_Dock_Area_Right.Name = "_ResourceTree_Toolbars_Dock_Area_Right";
			this._ResourceTree_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 263);
			this._ResourceTree_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _ResourceTree_Toolbars_Dock_Area_Top
			// 
			this._ResourceTree_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._ResourceTree_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._ResourceTree_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
			this._ResourceTree_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._ResourceTree_Toolbars_Dock_Area_Top.Name = "_ResourceTree_Toolbars_Dock_Area_Top";
			this._ResourceTree_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(392, 49);
			this._ResourceTree_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _ResourceTree_Toolbars_Dock_Area_Bottom
			// 
			this._ResourceTree_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._ResourceTree_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._ResourceTree_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
			this._ResourceTree_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._ResourceTree_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 312);
			this._ResourceTree_Toolbars_Dock_Area_Bottom.Name = "_ResourceTree_Toolbars_Dock_Area_Bottom";
			this._ResourceTree_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(392, 0);
			this._ResourceTree_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// helpProvider1
			// 
			this.helpProvider1.HelpNamespace = "AppStylist.chm";
			// 
			// ResourceTree
			// 
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this.Controls.Add(this.ResourceTree_Fill_Panel);
			this.Controls.Add(this._ResourceTree_Toolbars_Dock_Area_Left);
			this.Controls.Add(this._ResourceTree_Toolbars_Dock_Area_Right);
			this.Controls.Add(this._ResourceTree_Toolbars_Dock_Area_Top);
			this.Controls.Add(this._ResourceTree_Toolbars_Dock_Area_Bottom);
			this.helpProvider1.SetHelpKeyword(this, "AppStyling_Resources.html");
			this.helpProvider1.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);
			this.Name = "ResourceTree";
			this.helpProvider1.SetShowHelp(this, true);
			this.Size = new System.Drawing.Size(392, 312);
			((System.ComponentModel.ISupportInitialize)(this.treResources)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
			this.ResourceTree_Fill_Panel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion InitializeComponent

		#region InitializeUI

		/// <summary>
		/// Initializes the appearance of the various elements in the property grid and the layout of the various 
		/// controls.
		/// </summary>
		private void InitializeUI()
		{
			this.treResources.Dock = DockStyle.Fill;
			this.treResources.Override.SelectionType = SelectType.Single;
			this.treResources.HideSelection = false;
			// Label editing and deletion must be allowed for the Rename and Remove tools, which
			// work through tree actions that raise ValidateLabelEdit and BeforeDelete.
			this.treResources.Override.LabelEdit = DefaultableBoolean.True;
			this.treResources.Override.AllowDelete = DefaultableBoolean.True;
			this.treResources.ScrollBounds = ScrollBounds.ScrollToFill;
			// Nodes are ordered by their text, so a node added by NewResource takes its place by
			// name rather than at the end.
			this.treResources.Override.Sort = SortType.Ascending;

			this.EnableControls();
		}
		#endregion // InitializeUI

		#region NewResource

		private void NewResource( )
		{
			// The returned settings are stored as the node's Tag so later lookups by reference
			// find this node.
			ResourceSettings resourceSettings = this.AppStylistSupport.NewResource( );

			string name = resourceSettings.Name;
                
			UltraTreeNode treeNode = this.treResources.Nodes.Add( null, name );
			treeNode.Tag = resourceSettings;
			this.treResources.ActiveNode = treeNode;
			// Selecting the node raises AfterSelect, which sets SelectedResource and so fires
			// ResourceSelected and enables the selection-dependent tools.
			treeNode.Selected = true;
			// Puts the new node straight into edit mode so the user can name it; the typed name is
			// checked by treResources_ValidateLabelEdit.
			this.treResources.PerformAction( UltraTreeAction.EnterEditMode, false, false );
		}
		#endregion // NewResource

		#region DeleteResource

		/// <summary>
		/// Called only from treResources_BeforeDelete after the user answers Yes; the tree removes
		/// the node itself once that event is not cancelled.
		/// </summary>
		private void DeleteResource( ResourceSettings resourceSettings )
		{
			this.AppStylistSupport.DeleteResource( resourceSettings );
		}
		#endregion // DeleteResource

		#region CreateCopy

		/// <summary>
		/// Does nothing when no resource is selected, and adds no node itself.
		/// </summary>
		private void CreateCopy( )
		{
			if ( null == this.SelectedResource )
				return;

			this.AppStylistSupport.CopyResource( this.SelectedResource );
		}
		#endregion // CreateCopy

		#region FindTreeNode

		private UltraTreeNode FindTreeNode( ResourceSettings resourceSettings )
		{
			return this.FindTreeNode( resourceSettings, this.treResources.Nodes );
		}

		/// <summary>
		/// Depth-first search comparing Tag by reference; returns the first match, or null if none
		/// is found.
		/// </summary>
		private UltraTreeNode FindTreeNode( ResourceSettings resourceSettings, TreeNodesCollection nodes )
		{
			foreach ( UltraTreeNode node in nodes )
			{
				if ( node.Tag == resourceSettings )
					return node;

				UltraTreeNode childNode = this.FindTreeNode( resourceSettings, node.Nodes );
				if ( null != childNode )
					return childNode;
			}

			return null;
		}

		private UltraTreeNode FindTreeNode( string name )
		{
			return this.FindTreeNode( name, this.treResources.Nodes );
		}

		private UltraTreeNode FindTreeNode( string name, TreeNodesCollection nodes )
		{
			foreach ( UltraTreeNode node in nodes )
			{
				ResourceSettings resource = node.Tag as ResourceSettings;
				// The comparison is case-sensitive (ignoreCase is false), so "Blue" does not match
				// "blue"; nodes whose Tag is not a ResourceSettings are skipped, but their
				// children are still searched.
				if ( null != resource && 0 == string.Compare( resource.Name, name, false ) )
					return node;

				UltraTreeNode childNode = this.FindTreeNode( name, node.Nodes );
				if ( null != childNode )
					return childNode;
			}

			return null;
		}
		#endregion // FindTreeNode

		#region GetSelectedObjectName

		/// <summary>
		/// Returns null when nothing is selected.
		/// </summary>
		internal string GetSelectedObjectName( )
		{
			if ( null == this.SelectedResource )
				return null;

			return this.SelectedResource.Name;
		}
		#endregion // GetSelectedObjectName

		#region PopulateResources

		private void PopulateResources( )
		{
			this.PopulateResources( false );
		}

		private void PopulateResources( bool retainSelection )
		{
			string selectedResourceName = null;
			// The name is remembered only when exactly one node is selected. Matching later is by
			// name, not reference, because the rebuilt nodes are tagged with whatever objects the
			// library now holds.
			if ( retainSelection && 1 == this.treResources.SelectedNodes.Count )
			{
				ResourceSettings resource = this.treResources.SelectedNodes[0].Tag as ResourceSettings;
				if ( null != resource )
					selectedResourceName = resource.Name;
			}

			this.treResources.SelectedNodes.Clear( );
			this.treResources.Nodes.Clear( );

			// With no library the tree stays empty after the clear above.
			if ( null == this.applicationStyleLibrary )
				return;

			ResourceSettingsCollection resources = this.ApplicationStyleLibrary.Resources;

			foreach( ResourceSettings resourceSettings in resources )
			{
				UltraTreeNode treeNode = this.treResources.Nodes.Add( null, resourceSettings.Name );
				treeNode.Tag = resourceSettings;
			}

			if ( null != selectedResourceName )
			{
				// If we have any resources previously selected, re-select them.
				// 
				UltraTreeNode selectedTreeNode = this.FindTreeNode( selectedResourceName );
				if ( null != selectedTreeNode )
				{
					ResourceSettings resource = selectedTreeNode.Tag as ResourceSettings;
					// Passes false so that restoring the selection after a rebuild does not raise
					// ResourceSelected.
					this.SetSelectedResource( resource, false );
				}
			}
		}
		#endregion // PopulateResources

		#region RefreshResources

		internal void RefreshResources( )
		{
			this.RefreshResources( false );
		}

		/// <summary>
		/// Entry point for other controls to rebuild the list, optionally keeping the selected
		/// resource by name.
		/// </summary>
		internal void RefreshResources( bool retainSelection )
		{
			this.PopulateResources( retainSelection );
		} 
		#endregion // RefreshResources

		#region SelectResource

		/// <summary>
		/// Returns false when no node has exactly that name. Returns true even if that resource was
		/// already selected, in which case SetSelectedResource does nothing and no event is raised.
		/// </summary>
		internal bool SelectResource( string name )
		{
			UltraTreeNode treeNode = this.FindTreeNode( name );
			if ( null != treeNode )
			{
				ResourceSettings resource = treeNode.Tag as ResourceSettings;
				this.SetSelectedResource( resource, true );
				return true;
			}

			return false;
		}
		#endregion // SelectResource

		#region SetSelectedResource

		internal void SetSelectedResource( ResourceSettings newSelectedResource, bool fireResourceSelected )
		{
			// Re-selecting the current resource is a no-op: no tree change, no event, no
			// EnableControls.
			if ( this.selectedResource == newSelectedResource )
				return;

			// Setting treeNode.Selected below would raise AfterSelect, whose handler sets
			// SelectedResource and re-enters this method; the event is switched off for the
			// duration.
			this.treResources.EventManager.SetEnabled( TreeEventIds.AfterSelect, false );
			try
			{
				if ( null == newSelectedResource )
				{
					this.selectedResource = newSelectedResource;
					this.treResources.SelectedNodes.Clear( );
				}
				else
				{
					UltraTreeNode treeNode = this.FindTreeNode( newSelectedResource );
					// A resource with no node leaves the selection unchanged and raises nothing;
					// the finally block still runs.
					if ( null == treeNode )
						return;

					this.selectedResource = newSelectedResource;
					// Skipped when the node is already selected, for example when the change
					// started from a click in the tree.
					if ( ! treeNode.Selected )
					{
						this.treResources.ActiveNode = treeNode;
						treeNode.Selected = true;
						treeNode.BringIntoView( );
					}
				}

				if ( fireResourceSelected )
					this.OnResourceSelected( );
			}
			finally
			{
				// In finally so AfterSelect is re-enabled and the tools are updated even after the
				// early return or an exception.
				this.treResources.EventManager.SetEnabled( TreeEventIds.AfterSelect, true );
				this.EnableControls( );
			}
		}
		#endregion // SetSelectedResource

		#region UpdateReferences

		/// <summary>
		/// Points each root node's Tag at the library's current ResourceSettings with the same
		/// name, so later lookups by reference match the library's objects.
		/// </summary>
		internal void UpdateReferences( )
		{
			this.UpdateReferences( this.treResources.Nodes );
		}

		/// <summary>
		/// Walks only the given collection and does not descend into child nodes.
		/// </summary>
		private void UpdateReferences( TreeNodesCollection nodes )
		{
			foreach ( UltraTreeNode node in nodes )
			{
				ResourceSettings resource = node.Tag as ResourceSettings;
				if ( null != resource )
				{
					node.Tag = this.ApplicationStyleLibrary.Resources[ resource.Name ];
					// Keeps selectedResource on the new object for the selected node without
					// raising ResourceSelected.
					if ( node.Selected )
						this.selectedResource = (ResourceSettings)node.Tag;
				}
			}
		}
		#endregion // UpdateReferences

		#region EnableControls

		/// <summary>
		/// Add new, Import and Export are never disabled here; only the three tools that act on a
		/// selection follow it.
		/// </summary>
		private void EnableControls( )
		{
			bool enable = null != this.SelectedResource;

			this.ultraToolbarsManager1.Tools["Rename"].SharedProps.Enabled = enable;
			this.ultraToolbarsManager1.Tools["Remove"].SharedProps.Enabled = enable;
			this.ultraToolbarsManager1.Tools["Create Copy"].SharedProps.Enabled = enable;
		}
		#endregion // EnableControls

		#region ISupportLocalization Implementation
		#region LocalizeStrings

		/// <summary>
		/// Re-localizes the strings in the control.
		/// </summary>
		internal override void LocalizeStrings( )
		{
			base.LocalizeStrings( );

			// Tools are found by the same string keys used in InitializeComponent and the
			// ToolClick switch, so changing a key means changing it in all three places.
			this.ultraToolbarsManager1.Tools["Add new"].SharedProps.Caption
				= SR.GetString( "ResourceTree_Button_AddNewResource" );
			this.ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption
				= SR.GetString( "ResourceTree_Button_RemoveResource" );
			this.ultraToolbarsManager1.Tools["Rename"].SharedProps.Caption
				= SR.GetString( "ResourceTree_Button_RenameResource" );
			this.ultraToolbarsManager1.Tools["Import"].SharedProps.Caption
				= SR.GetString( "ResourceTree_Button_ImportResources" );
			this.ultraToolbarsManager1.Tools["Export"].SharedProps.Caption
				= SR.GetString( "ResourceTree_Button_ExportResources" );
			this.ultraToolbarsManager1.Tools["Import"].SharedProps.ToolTipText
				= SR.GetString( "ResourceTree_Button_ImportResourcesTip" );
			this.ultraToolbarsManager1.Tools["Export"].SharedProps.ToolTipText
				= SR.GetString( "ResourceTree_Button_ExportResourcesTip" );
		}

		#endregion // LocalizeStrings
		#endregion // ISupportLocalization Implementation


		#endregion // Methods

		#region Properties

		#region ApplicationStyleLibrary

		/// <summary>
		/// Gets or sets the application style library the resources of which are displayed.
		/// </summary>
		internal ApplicationStyleLibrary ApplicationStyleLibrary
		{
			get
			{
				return this.applicationStyleLibrary;
			}
			set
			{
				// Assigning the same library again does not rebuild the tree.
				if ( this.applicationStyleLibrary == value )
					return;

				this.applicationStyleLibrary = value;

				// Rebuilds without keeping the selection.
				this.PopulateResources( );
			}
		}
		#endregion // ApplicationStyleLibrary

		#region SelectedResource

		/// <summary>
		/// Gets or sets the selected resource.
		/// </summary>
		internal ResourceSettings SelectedResource
		{
			get
			{
				return this.selectedResource;
			}
			set
			{
				// Any change made through this setter raises ResourceSelected.
				this.SetSelectedResource( value, true );
			}
		}
		#endregion // SelectedResource

		#endregion // Properties

		#region Events

		#region ResourceSelected

		internal event EventHandler ResourceSelected;

		/// <summary>
		/// Raises the <see cref="ResourceSelected"/> event.
		/// </summary>
		protected virtual void OnResourceSelected( )
		{
			if ( null != this.ResourceSelected )
				this.ResourceSelected( this, EventArgs.Empty );
		}
		#endregion // ResourceSelected

		#region OnLoad

		/// <summary>
		/// Overridden. Raises the Load event.
		/// </summary>
		/// <param name="e">An EventArgs that contains the event data.</param>
		protected override void OnLoad( System.EventArgs e )
		{
			base.OnLoad( e );

			// Replaces the help file name set in InitializeComponent with the one supplied by
			// AppStylistSupport.
			this.helpProvider1.HelpNamespace = this.AppStylistSupport.HelpFileName;
		}
		#endregion // OnLoad

		#region treResources_AfterSelect

		private void treResources_AfterSelect(object sender, Infragistics.Win.UltraWinTree.SelectEventArgs e)
		{
			// With single selection, NewSelections holds at most one node. The direct cast assumes
			// every node's Tag is a ResourceSettings, as PopulateResources and NewResource set it.
			if ( 0 == e.NewSelections.Count )
				this.SelectedResource = null;
			else
				this.SelectedResource = (ResourceSettings)e.NewSelections[0].Tag;
		}
		#endregion // treResources_AfterSelect

		#region treResources_ValidateLabelEdit

		private void treResources_ValidateLabelEdit(object sender, Infragistics.Win.UltraWinTree.ValidateLabelEditEventArgs e)
		{
			ResourceSettings resource = e.Node.Tag as ResourceSettings;
			if ( null == resource )
				return;

			// AppStylistSupport decides whether the new name is accepted.
			bool acceptChange = this.AppStylistSupport.RenameResource( resource, e.LabelEditText );

			if ( ! acceptChange )
			{
				// On rejection the old text is restored and the edit cancelled, so the label never
				// shows a name the library refused.
				e.Node.Text = e.OriginalText;
				e.Cancel = true;
			}
		}
		#endregion // treResources_ValidateLabelEdit

		#region ultraToolbarsManager1_BeforeToolbarListDropdown

		private void ultraToolbarsManager1_BeforeToolbarListDropdown(object sender, Infragistics.Win.UltraWinToolbars.BeforeToolbarListDropdownEventArgs e)
		{
			// Cancelling always suppresses the toolbar list dropdown.
			e.Cancel = true;
		}
		#endregion // ultraToolbarsManager1_BeforeToolbarListDropdown

		#region ultraToolbarsManager1_ToolClick

		private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
		{
			switch ( e.Tool.Key )
			{
				case "Add new":
					this.NewResource( );
					break;
				case "Remove":
					// Remove and Rename go through tree actions rather than direct calls, so
					// confirmation runs in treResources_BeforeDelete and name checks in
					// treResources_ValidateLabelEdit.
					this.treResources.PerformAction( UltraTreeAction.DeleteSelectedNodes, false, false );
					break;
				case "Rename":
					this.treResources.PerformAction( UltraTreeAction.EnterEditMode, false, false );
					break;
				case "Import":
					this.AppStylistSupport.ImportResources( );
					break;
				case "Export":
					this.AppStylistSupport.ExportResources( );
					break;
				case "Create Copy":
					this.CreateCopy( );
					break;
			}
		}
		#endregion // ultraToolbarsManager1_ToolClick

		#region treResources_BeforeDelete

		private void treResources_BeforeDelete(object sender, Infragistics.Win.UltraWinTree.BeforeNodesDeletedEventArgs e)
		{
			// Only the first node is read; with single selection, DeleteSelectedNodes supplies
			// one.
			ResourceSettings resource = (ResourceSettings)e.Nodes[0].Tag;

			// The tree's own prompt is turned off in favour of a localized message that names the
			// resource.
			e.DisplayPromptMsg = false;

			string title = LocalizedStrings.PromptToDeleteResourceDialogTitle;
			string message = string.Format( LocalizedStrings.PromptToDeleteResourceDialogText, resource.Name );
			DialogResult result = System.Windows.Forms.MessageBox.Show( this, message, title, MessageBoxButtons.YesNo );

			// On Yes the resource is deleted from the library before the tree drops the node; on
			// No the event is cancelled and both stay unchanged.
			if ( DialogResult.Yes == result )
				this.DeleteResource( resource );
			else
				e.Cancel = true;
		}
		#endregion // treResources_BeforeDelete

		#region treResources_MouseDown

		private void treResources_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// A right click selects the node under the pointer before the context menu opens, so
			// the menu acts on that node; a click on empty space clears the selection instead.
			if ( MouseButtons.Right == e.Button )
			{
				UltraTreeNode node = this.treResources.GetNodeFromPoint( e.X, e.Y );
				if ( null != node )
				{
					this.treResources.ActiveNode = node;
					node.Selected = true;
				}
				else
					this.treResources.SelectedNodes.Clear( );
			}
		}
		#endregion // treResources_MouseDown

		#endregion // Events
	}
}
