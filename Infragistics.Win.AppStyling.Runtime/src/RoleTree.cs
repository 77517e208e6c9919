/*
 * Shows a library's styling roles in a tree with three branches: UI roles, component roles sorted
 * into grouping nodes, and shared objects. Beside the tree sit a "Used By" list that links to
 * related roles, a combo that filters the tree by component, and a context menu that resets UI
 * roles. Assigning ApplicationStyleLibrary rebuilds everything through PopulateRoles, which fills
 * the tree and the filter combo and then refreshes the used by list, node images and bold
 * highlighting. Every node carries its role object in Tag, and the selection, filtering,
 * highlighting and reference updates all dispatch on that Tag's type. A user's selection flows
 * from AfterSelect through SelectedObject into SetSelectedObject, which refreshes the used by list
 * and raises RoleSelected, while combo changes flow through RefreshFilter to set each node's
 * Visible flag.
 */
namespace Infragistics.Win.AppStyling.Runtime
{
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Collections;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;
    using Infragistics.Shared;
    using Infragistics.Win;
    using Infragistics.Win.FormattedLinkLabel;
    using Infragistics.Win.UltraWinTree;
    using Infragistics.Win.UltraWinEditors;
    using Infragistics.Win.UltraWinToolbars;
    using Microsoft.Win32;

	/// <summary>
	/// A user control that takes AppStylistSupport from its base class and reads the selected style
	/// set, the role tables, the help file name and the reset operation from it. Most of the tree
	/// logic assumes PopulateRoles has already set the three root node fields.
	/// </summary>
	internal class RoleTree : AppStylerDialogDependentControlBase
    {
        #region Static and Consts
        /// <summary>
        /// Keys of the three grouping nodes under the component roles node. Each key is also stored
        /// as that node's Tag, so code that walks the tree has to skip these nodes when it applies
        /// filters.
        /// </summary>
        internal static readonly string AllComponentsNodeKey = "StyleSet Component Props";
        internal static readonly string InboxComponentsNodeKey = "Inbox Components Props";
        internal static readonly string InfragisticsComponentsNodeKey = "Infragistics Components Props";
        #endregion Static and Consts

        #region Member Variables

        /// <summary>
        /// The main role tree. Its nodes carry RoleNode, ComponentRoleInfo, SharedObjectInfo or a
        /// grouping key string in Tag, and the three root nodes carry none.
        /// </summary>
        private Infragistics.Win.UltraWinTree.UltraTree treRoles;
		private System.Windows.Forms.Panel pnlFilter;
		/// <summary>
		/// A drop down list whose first item is the show all entry and whose other items hold a
		/// ComponentRoleInfo as their value.
		/// </summary>
		private Infragistics.Win.UltraWinEditors.UltraComboEditor cboFilter;
		/// <summary>
		/// Lists the components and shared objects related to the selected role. Its nodes render
		/// through the hidden link label, so a click on one can select that role.
		/// </summary>
		private Infragistics.Win.UltraWinTree.UltraTree treUsedBy;
		private Infragistics.Win.Misc.UltraExpandableGroupBox grpUsedBy;
		private Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ultraExpandableGroupBoxPanel1;
		private System.Windows.Forms.Splitter splitter2;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
		private System.Windows.Forms.Panel RoleTree_Fill_Panel;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleTree_Toolbars_Dock_Area_Left;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleTree_Toolbars_Dock_Area_Right;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleTree_Toolbars_Dock_Area_Top;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleTree_Toolbars_Dock_Area_Bottom;
        private System.Windows.Forms.HelpProvider helpProvider1;
        private Infragistics.Win.Misc.UltraLabel lblFilterByControl;
        /// <summary>
        /// Kept hidden and used only as the editor control of treUsedBy, so that its LinkClicked
        /// event reports clicks on used by nodes.
        /// </summary>
        private Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel ultraFormattedLinkLabel1;
		/// <summary>
		/// Owns the toolbars manager, which is created with this container, so disposing the
		/// container also disposes the manager.
		/// </summary>
		private System.ComponentModel.IContainer components;

        /// <summary>
        /// The library whose roles fill the tree. The property setter repopulates everything when
        /// this changes.
        /// </summary>
        private ApplicationStyleLibrary applicationStyleLibrary = null;
        /// <summary>
        /// The Tag of the selected node, or null. It can be a RoleNode, ComponentRoleInfo,
        /// SharedObjectInfo or a grouping key string, and SetSelectedObject keeps it in step with
        /// the tree's selection.
        /// </summary>
        private object selectedObject = null;
        /// <summary>
        /// The three root nodes are created in PopulateRoles. Filtering, finding and highlighting
        /// start from their child collections rather than from the tree's own root collection.
        /// </summary>
        private UltraTreeNode uiRolesNode = null;
        private UltraTreeNode componentRolesNode = null;
        private UltraTreeNode sharedObjectRolesNode = null;
        /// <summary>
        /// Cache behind ComponentRolesForCurrentStyleSet. RefreshFilterList clears it when the
        /// style set changes.
        /// </summary>
        private ComponentRoleInfo[] componentRolesForCurrentStyleSet = null;
        /// <summary>
        /// One appearance, holding the generic node image, that is shared by every UI role node
        /// collection.
        /// </summary>
        private Infragistics.Win.Appearance uiRoleNodeDefaultAppearance = null;
        /// <summary>
        /// Set once PopulateRoles has run. The find, select and highlight entry points check it
        /// before they touch the root node fields.
        /// </summary>
        private bool hasPopulated = false;
        /// <summary>
        /// Data value of the combo's first item. RefreshFilter compares the selected value against
        /// this string to decide that no component filter applies.
        /// </summary>
        internal static readonly string ShowAllItemKey = "Show All";
        #endregion Member Variables

        #region Construction/Destruction

        /// <summary>
        /// InitializeUI runs after InitializeComponent because it changes settings that
        /// InitializeComponent has just applied, such as treRoles' Dock and Override.
        /// </summary>
        internal RoleTree()
        {
            // This call is required by the Windows Form Designer.
            this.InitializeComponent();
            // Adjusts the controls after they are created, making the roles tree fill its panel
            // and wiring the link label editor.
            this.InitializeUI();
        }

        /// <summary>
        /// Clean up resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed cleanup only runs on an explicit dispose. Child controls are released by the
            // base Dispose.
            if (disposing)
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Creates and lays out the controls: the filter panel docks at the top, the roles tree
        /// sits between, and the splitter and expandable Used By group dock at the bottom. It also
        /// builds a popup menu named "RoleTree" with the ResetRole and ResetRoleRecursive tools,
        /// attaches it to treRoles as its context menu, and hooks up the selection, mouse, filter,
        /// link and tool events.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
			Infragistics.Win.UltraWinTree.Override _Override9 = new Infragistics.Win.UltraWinTree.Override();
			Infragistics.Win.Appearance _appearance100 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance _appearance108 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinTree.Override _Override13 = new Infragistics.Win.UltraWinTree.Override();
			Infragistics.Win.Appearance _appearance110 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance _appearance109 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(RoleTree));
			Infragistics.Win.Appearance _appearance96 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance _appearance97 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance _appearance98 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance _appearance104 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.PopupMenuTool _RoleTree_Toolbar = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("RoleTree");
			Infragistics.Win.UltraWinToolbars.ButtonTool _ResetRole_Tool = new Infragistics.Win.UltraWinToolbars.ButtonTool("ResetRole");
			Infragistics.Win.UltraWinToolbars.ButtonTool _ResetRoleRecursive_Tool = new Infragistics.Win.UltraWinToolbars.ButtonTool("ResetRoleRecursive");
			Infragistics.Win.UltraWinToolbars.ButtonTool _ResetRole_Tool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("ResetRole");
			Infragistics.Win.UltraWinToolbars.ButtonTool _ResetRoleRecursive_Tool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("ResetRoleRecursive");
			Infragistics.Win.Appearance _appearance58 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance _appearance59 = new Infragistics.Win.Appearance();
			this.treRoles = new Infragistics.Win.UltraWinTree.UltraTree();
			this.pnlFilter = new System.Windows.Forms.Panel();
			this.lblFilterByControl = new Infragistics.Win.Misc.UltraLabel();
			this.cboFilter = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
			this.treUsedBy = new Infragistics.Win.UltraWinTree.UltraTree();
			this.grpUsedBy = new Infragistics.Win.Misc.UltraExpandableGroupBox();
			this.ultraExpandableGroupBoxPanel1 = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
			this.splitter2 = new System.Windows.Forms.Splitter();
			this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this.RoleTree_Fill_Panel = new System.Windows.Forms.Panel();
			this.ultraFormattedLinkLabel1 = new Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel();
			this._RoleTree_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._RoleTree_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._RoleTree_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._RoleTree_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this.helpProvider1 = new System.Windows.Forms.HelpProvider();
			((System.ComponentModel.ISupportInitialize)(this.treRoles)).BeginInit();
			this.pnlFilter.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.cboFilter)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.treUsedBy)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.grpUsedBy)).BeginInit();
			this.grpUsedBy.SuspendLayout();
			this.ultraExpandableGroupBoxPanel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
			this.RoleTree_Fill_Panel.SuspendLayout();
			this.SuspendLayout();
			// 
			// ultraToolbarsManager1
			// 
			this.ultraToolbarsManager1.SetContextMenuUltra(this.treRoles, "RoleTree");
			// 
			// treRoles
			// 
			this.treRoles.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.treRoles.Location = new System.Drawing.Point(24, 88);
			this.treRoles.Name = "treRoles";
			_appearance100.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			_appearance100.ForeColor = System.Drawing.Color.White;
			_Override9.SelectedNodeAppearance = _appearance100;
			this.treRoles.Override = _Override9;
			this.treRoles.Size = new System.Drawing.Size(160, 104);
			this.treRoles.TabIndex = 0;
			this.treRoles.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.treRoles_AfterSelect);
			this.treRoles.MouseDown += new System.Windows.Forms.MouseEventHandler(this.treRoles_MouseDown);
			// 
			// pnlFilter
			// 
			this.pnlFilter.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(197)), ((System.Byte)(199)), ((System.Byte)(203)));
			this.pnlFilter.Controls.Add(this.lblFilterByControl);
			this.pnlFilter.Controls.Add(this.cboFilter);
			this.pnlFilter.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlFilter.Name = "pnlFilter";
			this.pnlFilter.Size = new System.Drawing.Size(264, 40);
			this.pnlFilter.TabIndex = 4;
			// 
			// lblFilterByControl
			// 
			_appearance108.BackColor = System.Drawing.Color.Transparent;
			_appearance108.FontData.BoldAsString = "True";
			_appearance108.FontData.Name = "Trebuchet MS";
			_appearance108.FontData.SizeInPoints = 9F;
			_appearance108.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			_appearance108.TextHAlignAsString = "Right";
			this.lblFilterByControl.Appearance = _appearance108;
			this.lblFilterByControl.AutoSize = true;
			this.lblFilterByControl.Location = new System.Drawing.Point(1, 10);
			this.lblFilterByControl.Name = "lblFilterByControl";
			this.lblFilterByControl.Size = new System.Drawing.Size(105, 16);
			this.lblFilterByControl.TabIndex = 48;
			this.lblFilterByControl.Text = "Filter by Control:";
			// 
			// cboFilter
			// 
			this.cboFilter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.cboFilter.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
			this.cboFilter.Location = new System.Drawing.Point(107, 8);
			this.cboFilter.Name = "cboFilter";
			this.cboFilter.Size = new System.Drawing.Size(149, 21);
			this.cboFilter.TabIndex = 3;
			this.cboFilter.ValueChanged += new System.EventHandler(this.cboFilter_ValueChanged);
			// 
			// treUsedBy
			// 
			this.treUsedBy.Dock = System.Windows.Forms.DockStyle.Fill;
			this.treUsedBy.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.treUsedBy.Name = "treUsedBy";
			_Override13.SelectionType = Infragistics.Win.UltraWinTree.SelectType.None;
			this.treUsedBy.Override = _Override13;
			this.treUsedBy.ShowLines = false;
			this.treUsedBy.ShowRootLines = false;
			this.treUsedBy.Size = new System.Drawing.Size(258, 82);
			this.treUsedBy.TabIndex = 5;
			// 
			// grpUsedBy
			// 
			_appearance110.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			_appearance110.BorderColor3DBase = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			this.grpUsedBy.Appearance = _appearance110;
			this.grpUsedBy.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.Near;
			_appearance109.BackColor = System.Drawing.SystemColors.Control;
			_appearance109.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			_appearance109.BorderColor3DBase = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			this.grpUsedBy.ContentAreaAppearance = _appearance109;
			this.grpUsedBy.Controls.Add(this.ultraExpandableGroupBoxPanel1);
			this.grpUsedBy.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.grpUsedBy.ExpandedSize = new System.Drawing.Size(264, 104);
			this.grpUsedBy.ExpansionIndicatorCollapsed = ((System.Drawing.Image)(resources.GetObject("grpUsedBy.ExpansionIndicatorCollapsed")));
			this.grpUsedBy.ExpansionIndicatorExpanded = ((System.Drawing.Image)(resources.GetObject("grpUsedBy.ExpansionIndicatorExpanded")));
			_appearance96.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			_appearance96.BackColor2 = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			_appearance96.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(139)), ((System.Byte)(143)), ((System.Byte)(152)));
			_appearance96.Cursor = System.Windows.Forms.Cursors.Hand;
			_appearance96.FontData.BoldAsString = "True";
			_appearance96.FontData.Name = "Trebuchet MS";
			_appearance96.FontData.SizeInPoints = 9F;
			_appearance96.ForeColor = System.Drawing.Color.White;
			this.grpUsedBy.HeaderAppearance = _appearance96;
			this.grpUsedBy.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
			this.grpUsedBy.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.TopInsideBorder;
			this.grpUsedBy.Location = new System.Drawing.Point(0, 296);
			this.grpUsedBy.Name = "grpUsedBy";
			this.grpUsedBy.ShowFocus = false;
			this.grpUsedBy.Size = new System.Drawing.Size(264, 104);
			this.grpUsedBy.TabIndex = 6;
			this.grpUsedBy.Text = "Used By:";
			this.grpUsedBy.UseAppStyling = false;
			this.grpUsedBy.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2007;
			this.grpUsedBy.WrapText = false;
			// 
			// ultraExpandableGroupBoxPanel1
			// 
			this.ultraExpandableGroupBoxPanel1.Controls.Add(this.treUsedBy);
			this.ultraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraExpandableGroupBoxPanel1.Location = new System.Drawing.Point(3, 19);
			this.ultraExpandableGroupBoxPanel1.Name = "ultraExpandableGroupBoxPanel1";
			this.ultraExpandableGroupBoxPanel1.Size = new System.Drawing.Size(258, 82);
			this.ultraExpandableGroupBoxPanel1.TabIndex = 0;
			// 
			// splitter2
			// 
			this.splitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.splitter2.Location = new System.Drawing.Point(0, 288);
			this.splitter2.Name = "splitter2";
			this.splitter2.Size = new System.Drawing.Size(264, 8);
			this.splitter2.TabIndex = 7;
			this.splitter2.TabStop = false;
			// 
			// ultraToolbarsManager1
			// 
			this.ultraToolbarsManager1.DesignerFlags = 1;
			this.ultraToolbarsManager1.DockWithinContainer = this;
			_appearance98.BackColor = System.Drawing.Color.White;
			_appearance98.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			_appearance98.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this.ultraToolbarsManager1.MenuSettings.Appearance = _appearance98;
			_appearance104.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			_appearance104.BorderColor = System.Drawing.Color.Transparent;
			_appearance104.ForeColor = System.Drawing.Color.White;
			this.ultraToolbarsManager1.MenuSettings.HotTrackAppearance = _appearance104;
			_appearance59.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(204)), ((System.Byte)(204)), ((System.Byte)(204)));
			_appearance59.BackColor2 = System.Drawing.Color.FromArgb(((System.Byte)(238)), ((System.Byte)(243)), ((System.Byte)(246)));
			_appearance59.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			this.ultraToolbarsManager1.MenuSettings.IconAreaAppearance = _appearance59;
			this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
			_RoleTree_Toolbar.SharedProps.Caption = "RoleTree";
			_RoleTree_Toolbar.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
																								  _ResetRole_Tool,
																								  _ResetRoleRecursive_Tool});
			_ResetRole_Tool2.SharedProps.Caption = "Reset Role";
			_ResetRoleRecursive_Tool2.SharedProps.Caption = "Reset Role and Descendants";
			this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
																										   _RoleTree_Toolbar,
																										   _ResetRole_Tool2,
																										   _ResetRoleRecursive_Tool2});
			this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
			this.ultraToolbarsManager1.BeforeToolDropdown += new Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventHandler(this.ultraToolbarsManager1_BeforeToolDropdown);
			// 
			// RoleTree_Fill_Panel
			// 
			this.RoleTree_Fill_Panel.Controls.Add(this.splitter2);
			this.RoleTree_Fill_Panel.Controls.Add(this.grpUsedBy);
			this.RoleTree_Fill_Panel.Controls.Add(this.treRoles);
			this.RoleTree_Fill_Panel.Controls.Add(this.pnlFilter);
			this.RoleTree_Fill_Panel.Controls.Add(this.ultraFormattedLinkLabel1);
			this.RoleTree_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
			this.RoleTree_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.RoleTree_Fill_Panel.Name = "RoleTree_Fill_Panel";
			this.RoleTree_Fill_Panel.Size = new System.Drawing.Size(264, 400);
			this.RoleTree_Fill_Panel.TabIndex = 0;
			// 
			// ultraFormattedLinkLabel1
			// 
			_appearance58.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this.ultraFormattedLinkLabel1.Appearance = _appearance58;
			_appearance97.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this.ultraFormattedLinkLabel1.LinkAppearance = _appearance97;
			this.ultraFormattedLinkLabel1.Location = new System.Drawing.Point(101, 232);
			this.ultraFormattedLinkLabel1.Name = "ultraFormattedLinkLabel1";
			this.ultraFormattedLinkLabel1.Padding = new System.Drawing.Size(0, 0);
			this.ultraFormattedLinkLabel1.Size = new System.Drawing.Size(141, 20);
			this.ultraFormattedLinkLabel1.TabIndex = 5;
			this.ultraFormattedLinkLabel1.TabStop = true;
			this.ultraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.FormattedText;
			this.ultraFormattedLinkLabel1.Value = "ultraFormattedLinkLabel1";
			this.ultraFormattedLinkLabel1.Visible = false;
			this.ultraFormattedLinkLabel1.LinkClicked += new Infragistics.Win.FormattedLinkLabel.LinkClickedEventHandler(this.formattedLinkEditor_LinkClicked);
			// 
			// _RoleTree_Toolbars_Dock_Area_Left
			// 
			this._RoleTree_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._RoleTree_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
			this._RoleTree_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
			this._RoleTree_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
			this._RoleTree_Toolbars_Dock_Area_Left.Name = "_RoleTree_Toolbars_Dock_Area_Left";
			this._RoleTree_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 400);
			this._RoleTree_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _RoleTree_Toolbars_Dock_Area_Right
			// 
			this._RoleTree_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._RoleTree_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
			this._RoleTree_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
			this._RoleTree_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
			this._RoleTree_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(264, 0);
			this._RoleTree_Toolbars_Dock_Area_Right.Name = "_RoleTree_Toolbars_Dock_Area_Right";
			this._RoleTree_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 400);
			this._RoleTree_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _RoleTree_Toolbars_Dock_Area_Top
			// 
			this._RoleTree_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._RoleTree_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
			this._RoleTree_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
			this._RoleTree_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
			this._RoleTree_Toolbars_Dock_Area_Top.Name = "_RoleTree_Toolbars_Dock_Area_Top";
			this._RoleTree_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(264, 0);
			this._RoleTree_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _RoleTree_Toolbars_Dock_Area_Bottom
			// 
			this._RoleTree_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._RoleTree_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
			this._RoleTree_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
			this._RoleTree_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
			this._RoleTree_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 400);
			this._RoleTree_Toolbars_Dock_Area_Bottom.Name = "_RoleTree_Toolbars_Dock_Area_Bottom";
			this._RoleTree_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(264, 0);
			this._RoleTree_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// helpProvider1
			// 
			this.helpProvider1.HelpNamespace = "AppStylist.chm";
			// 
			// RoleTree
			// 
			this.Controls.Add(this.RoleTree_Fill_Panel);
			this.Controls.Add(this._RoleTree_Toolbars_Dock_Area_Left);
			this.Controls.Add(this._RoleTree_Toolbars_Dock_Area_Right);
			this.Controls.Add(this._RoleTree_Toolbars_Dock_Area_Top);
			this.Controls.Add(this._RoleTree_Toolbars_Dock_Area_Bottom);
			this.helpProvider1.SetHelpKeyword(this, "AppStyling_Roles.html");
			this.helpProvider1.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);
			this.Name = "RoleTree";
			this.helpProvider1.SetShowHelp(this, true);
			this.Size = new System.Drawing.Size(264, 400);
			((System.ComponentModel.ISupportInitialize)(this.treRoles)).EndInit();
			this.pnlFilter.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.cboFilter)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.treUsedBy)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.grpUsedBy)).EndInit();
			this.grpUsedBy.ResumeLayout(false);
			this.ultraExpandableGroupBoxPanel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
			this.RoleTree_Fill_Panel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion Component Designer generated code

        #endregion Construction/Destruction
        
        #region Initialize

        /// <summary>
        /// Final tweaks on top of the settings applied in InitializeComponent. It is called once
        /// from the constructor.
        /// </summary>
        private void InitializeUI()
        {
            this.treRoles.Dock = DockStyle.Fill;
            // WinForms lays out docked controls from the back of the z-order to the front. Moving
            // the Fill docked tree to the front makes it take only the space left by the filter
            // panel, splitter and group box.
            this.treRoles.BringToFront();
            // Single selection is what the rest of the class expects, since it only ever reads
            // SelectedNodes[0].
            this.treRoles.Override.SelectionType = SelectType.Single;
            // Keeps the selected role highlighted while focus is in another part of the dialog.
            this.treRoles.HideSelection = false;
            this.treRoles.ScrollBounds = ScrollBounds.ScrollToFill;
            this.treRoles.Override.NodeSpacingBefore = 1;
            this.treRoles.Override.NodeSpacingAfter = 1;
            // Reserving image space keeps node text aligned even on nodes that end up with no
            // image.
            this.treRoles.Override.ReserveImageSpace = DefaultableBoolean.True;
            // Used by nodes are drawn and clicked through the link label, so
            // formattedLinkEditor_LinkClicked receives the clicked node as its context.
            this.treUsedBy.Override.EditorControl = this.ultraFormattedLinkLabel1;
            this.treUsedBy.ScrollBounds = ScrollBounds.ScrollToFill;
        }
        #endregion Initialize

        #region Properties

        /// <summary>
        /// The library shown by the control. Assigning null clears the tree and the filter combo.
        /// </summary>
        internal ApplicationStyleLibrary ApplicationStyleLibrary
        {
            get
            {
                return this.applicationStyleLibrary;
            }
            set
            {
                // Assigning the same library again does not repopulate the tree.
                if ( this.applicationStyleLibrary == value )
                {
                    return;
                }

                this.applicationStyleLibrary = value;
                // Rebuilds the tree, the filter list and the used by list for the new library.
                this.PopulateRoles();
            }
        }

        /// <summary>
        /// The component roles the current style set is limited to. Null means there is no
        /// restriction, and every validity check then treats all roles as valid.
        /// </summary>
        private ComponentRoleInfo[] ComponentRolesForCurrentStyleSet
        {
            get
            {
                // This caches lazily. The value stays null, and is fetched again on the next read,
                // while AppStylistSupport is null or the fetch returns null.
                if (this.componentRolesForCurrentStyleSet == null && this.AppStylistSupport != null)
                {
                    this.componentRolesForCurrentStyleSet = this.GetComponentRolesForStyleSet(this.AppStylistSupport.SelectedStyleSet);
                }
                return this.componentRolesForCurrentStyleSet;
            }
        }

        /// <summary>
        /// Setting this goes through SetSelectedObject with fireRoleSelected set to true, so an
        /// effective change raises RoleSelected.
        /// </summary>
        internal object SelectedObject
        {
            get
            {
                return this.selectedObject;
            }
            set
            {
                this.SetSelectedObject( value );
            }
        }

        /// <summary>
        /// Created on first use and dropped at the start of each PopulateRoles. For example, after
        /// two populations the UI role collections of the second tree share one new instance, not
        /// the one built for the first tree.
        /// </summary>
        private Infragistics.Win.Appearance UiRoleNodeDefaultAppearance 
        {
            get
            {
                if (this.uiRoleNodeDefaultAppearance == null)
                {
                    this.uiRoleNodeDefaultAppearance = new Infragistics.Win.Appearance();
                    this.uiRoleNodeDefaultAppearance.Image = Utils.GetImage(EnumImage.GenericNode);
                }
                return this.uiRoleNodeDefaultAppearance;
            }
        }

        #endregion Properties

        #region Methods

        #region Filtering


        /// <summary>
        /// Shows every role the selected style set uses, across all three branches. Begin and
        /// EndUpdate wrap the pass so the tree repaints once, and the finally block resumes
        /// painting even if a step throws.
        /// </summary>
        private void ClearFilter()
        {
            this.treRoles.BeginUpdate();
            try
            {
                ClearFilter(this.uiRolesNode.Nodes);
                ClearFilter(this.componentRolesNode.Nodes);
                ClearFilter(this.sharedObjectRolesNode.Nodes);
            }
            finally
            {
                this.treRoles.EndUpdate();
            }
        }

        /// <summary>
        /// Despite its name, this does not show every node. Each role node is shown only when the
        /// selected style set uses it. For example, with no AppStylistSupport the style set is
        /// null, IsRoleUsedByStyleSet returns false and every role node is hidden.
        /// </summary>
        private void ClearFilter(TreeNodesCollection nodes)
        {
            StyleSetSettings styleSet = null;
            if (this.AppStylistSupport != null)
            {
                styleSet = this.AppStylistSupport.SelectedStyleSet;
            }
            foreach (UltraTreeNode node in nodes)
            {
                // Grouping nodes keep whatever visibility they had. Their children are still
                // processed below.
                if (node.Key != AllComponentsNodeKey &&
                    node.Key != InboxComponentsNodeKey &&
                    node.Key != InfragisticsComponentsNodeKey)
                {
                    // The style set is read again on each recursive call, so every level of the
                    // tree is checked against the same selected set.
                    bool show = IsRoleUsedByStyleSet(styleSet, node.Tag);
                    node.Visible = show;
                }
                ClearFilter(node.Nodes);
            }
        }

        /// <summary>
        /// Lets other parts of the dialog filter the tree by a component role's name.
        /// </summary>
        internal void FilterBy(string componentRoleName)
        {
            // The match is exact against the items' display text. An unknown name leaves the
            // filter unchanged.
            int index = this.cboFilter.FindStringExact(componentRoleName);
            if (index == -1)
            {
                return;
            }

            // Changing the selection triggers cboFilter_ValueChanged, which applies the filter
            // through RefreshFilter.
            this.cboFilter.SelectedIndex = index;
        }

        /// <summary>
        /// Applies a component filter to all three branches inside one update block.
        /// </summary>
        private void FilterTree(ComponentRoleInfo filterComponentRoleInfo)
        {
            this.treRoles.BeginUpdate();
            try
            {
                FilterTree(filterComponentRoleInfo, this.uiRolesNode.Nodes);
                FilterTree(filterComponentRoleInfo, this.componentRolesNode.Nodes);
                FilterTree(filterComponentRoleInfo, this.sharedObjectRolesNode.Nodes);
            }
            finally
            {
                this.treRoles.EndUpdate();
            }
        }

        /// <summary>
        /// Visibility is decided in two stages. A role the style set does not use is hidden
        /// outright, and only a role the set uses is then tested against the filter component. For
        /// example, a role used by the set but not by the chosen component gets Visible false from
        /// the first switch case.
        /// </summary>
        private void FilterTree(ComponentRoleInfo filterComponentRoleInfo, TreeNodesCollection nodes)
        {
            StyleSetSettings styleSet = null;
            if (this.AppStylistSupport != null)
            {
                styleSet = this.AppStylistSupport.SelectedStyleSet;
            }
            foreach (UltraTreeNode node in nodes)
            {
                if (node.Key != AllComponentsNodeKey &&
                    node.Key != InboxComponentsNodeKey &&
                    node.Key != InfragisticsComponentsNodeKey)
                {
                    bool usedByStyleSet = IsRoleUsedByStyleSet(styleSet, node.Tag);
                    if (!usedByStyleSet)
                    {
                        node.Visible = false;
                    }
                    else
                    {
                        // The Tag decides how the relation is tested: by name lists for UI roles,
                        // by name for component roles, and by membership for shared objects.
                        RoleComponentUsage roleComponentUsage = IsRoleUsedByComponent(filterComponentRoleInfo, node.Tag);

                        // The switch has no default, so a result not listed here leaves the node's
                        // visibility as it was.
                        switch (roleComponentUsage)
                        {
                            case RoleComponentUsage.RoleIsNotUsedByComponent:
                                node.Visible = false;
                                break;

                            case RoleComponentUsage.RoleIsUsedByComponent:
                                node.Visible = true;
                                break;

                            // Roles reached only through a shared object are shown just like
                            // direct uses.
                            case RoleComponentUsage.RoleIsUsedBySharedObjectUsedByComponent:
                                node.Visible = true;
                                break;
                        }
                    }
                }
                // Children are filtered independently of their parent. A visible child under a
                // hidden parent still cannot be seen until the parent is shown.
                FilterTree(filterComponentRoleInfo, node.Nodes);
            }
        }

        /// <summary>
        /// Shows only the roles tied to the given shared object, across all three branches, inside
        /// one update block.
        /// </summary>
        private void FilterTree(SharedObjectInfo filterSharedObjectInfo)
        {
            this.treRoles.BeginUpdate();
            try
            {
                FilterTree(filterSharedObjectInfo, this.uiRolesNode.Nodes);
                FilterTree(filterSharedObjectInfo, this.componentRolesNode.Nodes);
                FilterTree(filterSharedObjectInfo, this.sharedObjectRolesNode.Nodes);
            }
            finally
            {
                this.treRoles.EndUpdate();
            }
        }

        /// <summary>
        /// This overload skips only the all components key, and it does not check the style set.
        /// The inbox and Infragistics grouping nodes get hidden here, because their string Tag is
        /// never matched.
        /// </summary>
        private void FilterTree(SharedObjectInfo filterSharedObjectInfo, TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                if (node.Key != AllComponentsNodeKey)
                {
                    // Grouping and role nodes alike take their visibility straight from
                    // IsRoleUsedBySharedObject.
                    node.Visible = IsRoleUsedBySharedObject(filterSharedObjectInfo, node.Tag);
                }
                FilterTree(filterSharedObjectInfo, node.Nodes);
            }
        }

        /// <summary>
        /// Returns how filterComponentRoleInfo relates to a role Tag. For a RoleNode, it first
        /// checks the component's own name list and then each of its shared objects. For a
        /// component Tag, it compares names case sensitively. For a shared object Tag, it checks
        /// membership in the component's shared objects. Any other Tag, including the grouping key
        /// strings, counts as not used.
        /// </summary>
        private RoleComponentUsage IsRoleUsedByComponent(ComponentRoleInfo filterComponentRoleInfo, object roleInfo)
        {
            if (roleInfo is RoleNode)
            {
                RoleNode roleNode = (RoleNode)roleInfo;
                // RoleControlsTable maps a role name to the names of the components that support
                // it. A null list skips straight to the shared object check.
                ArrayList supportedComponentsList = GetSupportedComponentsList(roleNode);
                if (supportedComponentsList != null &&
                    supportedComponentsList.Contains(filterComponentRoleInfo.Name))
                {
                    return RoleComponentUsage.RoleIsUsedByComponent;
                }
                // When the component's own list does not name the role, each shared object the
                // component uses is tried in turn. The first match reports the indirect use.
                foreach (SharedObjectInfo sharedObjectInfo in filterComponentRoleInfo.SharedObjects)
                {
                    if (IsRoleUsedBySharedObject(sharedObjectInfo, roleInfo))
                    {
                        return RoleComponentUsage.RoleIsUsedBySharedObjectUsedByComponent;
                    }
                }
            }
            else if (roleInfo is ComponentRoleInfo)
            {
                ComponentRoleInfo componentRoleInfo = (ComponentRoleInfo)roleInfo;
                if (String.Compare(componentRoleInfo.Name, filterComponentRoleInfo.Name, false) == 0)
                {
                    return RoleComponentUsage.RoleIsUsedByComponent;
                }
            }
            else if (roleInfo is SharedObjectInfo)
            {
                SharedObjectInfo sharedObjectInfo = (SharedObjectInfo)roleInfo;
                if (filterComponentRoleInfo.SharedObjects.Contains(sharedObjectInfo))
                {
                    return RoleComponentUsage.RoleIsUsedByComponent;
                }
            }
            return RoleComponentUsage.RoleIsNotUsedByComponent;
        }
        
        /// <summary>
        /// For a RoleNode, this looks the shared object's name up in RoleSharedObjectsTable by role
        /// name. For the other Tag types, it compares objects by reference or through Contains.
        /// </summary>
        private bool IsRoleUsedBySharedObject(SharedObjectInfo filterSharedObjectInfo, object roleInfo)
        {
            if (roleInfo is RoleNode)
            {
                RoleNode roleNode = (RoleNode)roleInfo;
                // RoleSharedObjectsTable maps a role name to the names of the shared objects that
                // support it. A missing entry falls through to false.
                ArrayList supportedSharedObjectsList = GetSupportedSharedObjectsList(roleNode);
                if (supportedSharedObjectsList != null)
                {
                    return supportedSharedObjectsList.Contains(filterSharedObjectInfo.Name);
                }
            }
            else if (roleInfo is ComponentRoleInfo)
            {
                ComponentRoleInfo componentRoleInfo = (ComponentRoleInfo)roleInfo;
                if (componentRoleInfo.SharedObjects.Contains(filterSharedObjectInfo))
                {
                    return true;
                }
            }
            else if (roleInfo is SharedObjectInfo)
            {
                SharedObjectInfo sharedObjectInfo = (SharedObjectInfo)roleInfo;
                if (filterSharedObjectInfo == sharedObjectInfo)
                {
                    return true;
                }
            }
            return false;
        }
        
        /// <summary>
        /// Convenience overload that uses the currently selected style set. With no
        /// AppStylistSupport, no role counts as used.
        /// </summary>
        private bool IsRoleUsedByStyleSet(object roleInfo)
        {
            if (this.AppStylistSupport == null)
            {
                return false;
            }
            return IsRoleUsedByStyleSet(this.AppStylistSupport.SelectedStyleSet, roleInfo);
        }

        /// <summary>
        /// A role counts as used by the style set when any component in the set's list uses it,
        /// either directly or through one of that component's shared objects. A null style set
        /// means nothing is used.
        /// </summary>
        private bool IsRoleUsedByStyleSet(StyleSetSettings styleSet, object roleInfo)
        {
            if (styleSet == null)
            {
                return false;
            }
            // A null list from GetDefaultComponentList means there is no component restriction, so
            // every role counts as used. An empty array instead makes every role unused.
            ComponentRoleInfo[] list = GetComponentRolesForStyleSet(styleSet);
            if (list == null)
            {
                return true;
            }
            // The loop stops at the first component that uses the role. For example, with the list
            // [A, B], where only B reaches the role through a shared object, A gives not used and
            // B returns true.
            foreach (ComponentRoleInfo componentRoleInfo in list)
            {
                RoleComponentUsage roleComponentUsage = IsRoleUsedByComponent(componentRoleInfo, roleInfo);
                switch (roleComponentUsage)
                {
                    case RoleComponentUsage.RoleIsNotUsedByComponent:
                        break;

                    case RoleComponentUsage.RoleIsUsedByComponent:
                    case RoleComponentUsage.RoleIsUsedBySharedObjectUsedByComponent:
                        return true;
                }
            }
            return false;
        }
        #endregion Filtering

        #region Selection Finding

        /// <summary>
        /// Only the branch for the Tag's type is searched. Grouping key strings map to the
        /// component branch. Any other string or type returns null.
        /// </summary>
        private UltraTreeNode FindTreeNode(object selectedObject)
        {
            // Before the first population the root node fields are still null, so nothing can be
            // found.
            if (!this.hasPopulated)
            {
                return null;
            }
            TreeNodesCollection col = null;
            // Each Tag type lives in exactly one branch, so only that branch is searched.
            if (selectedObject is RoleNode)
            {
                col = this.uiRolesNode.Nodes;
            }
            else if (selectedObject is ComponentRoleInfo)
            {
                col = this.componentRolesNode.Nodes;
            }
            else if (selectedObject is SharedObjectInfo)
            {
                col = this.sharedObjectRolesNode.Nodes;
            }
            else if (selectedObject == null)
            {
                return null;
            }
            else if (selectedObject is String)
            {
                String nodeKey = (String)selectedObject;
                // The grouping nodes are found by their key strings, which are also their Tags, so
                // the reference search below matches them.
                if (nodeKey == AllComponentsNodeKey ||
                    nodeKey == InboxComponentsNodeKey ||
                    nodeKey == InfragisticsComponentsNodeKey)
                {
                    col = this.componentRolesNode.Nodes;
                }
            }
            if (col == null)
            {
                return null;
            }

            // Searches the chosen branch depth first and stops at the first node whose Tag is this
            // object.
            return FindTreeNode(selectedObject, col);
        }

        /// <summary>
        /// A depth first, preorder search. A node is checked before its descendants, and the first
        /// match wins.
        /// </summary>
        private UltraTreeNode FindTreeNode(object roleNode, TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                // Tags are compared by reference, so after the library reloads, UpdateReferences
                // must run first or the lookups fail.
                if (node.Tag == roleNode)
                {
                    return node;
                }
                UltraTreeNode foundNode = FindTreeNode(roleNode, node.Nodes);
                if (foundNode != null)
                {
                    return foundNode;
                }
            }
            return null;
        }

        /// <summary>
        /// Finds a component role node by name. A null componentRolesNode means the tree was never
        /// populated.
        /// </summary>
        private UltraTreeNode FindComponentRoleNode(string name)
        {
            if (this.componentRolesNode == null)
            {
                return null;
            }
            return FindComponentRoleNode(name, this.componentRolesNode.Nodes);
        }

        /// <summary>
        /// The search goes through the grouping nodes, since component roles sit one level below
        /// them. Names are compared with an exact, case sensitive string equality.
        /// </summary>
        private UltraTreeNode FindComponentRoleNode(string name, TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                ComponentRoleInfo componentRole = node.Tag as ComponentRoleInfo;
                if (componentRole != null && componentRole.Name == name)
                {
                    return node;
                }
                UltraTreeNode foundNode = FindComponentRoleNode(name, node.Nodes);
                if (foundNode != null)
                {
                    return foundNode;
                }
            }
            return null;
        }

        /// <summary>
        /// Finds a UI role node by name at any depth. Callers such as SelectUIRole check
        /// hasPopulated first.
        /// </summary>
        private UltraTreeNode FindUIRoleNode(string name)
        {
            return FindUIRoleNode(name, this.uiRolesNode.Nodes);
        }

        /// <summary>
        /// Depth first, so when two UI roles share a name at different levels, the one met first in
        /// tree order is returned.
        /// </summary>
        private UltraTreeNode FindUIRoleNode(string name, TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                RoleNode roleNode = node.Tag as RoleNode;
                if (roleNode != null && roleNode.Name == name)
                {
                    return node;
                }
                UltraTreeNode foundNode = FindUIRoleNode(name, node.Nodes);
                if (foundNode != null)
                {
                    return foundNode;
                }
            }
            return null;
        }
        /// <summary>
        /// Finds a shared object node by name. The shared object branch is flat, but the search is
        /// written recursively like the others.
        /// </summary>
        private UltraTreeNode FindSharedObjectNode(string name)
        {
            if (this.sharedObjectRolesNode == null)
            {
                return null;
            }
            return FindSharedObjectNode(name, this.sharedObjectRolesNode.Nodes);
        }

        private UltraTreeNode FindSharedObjectNode(string name, TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                SharedObjectInfo sharedObjectInfo = node.Tag as SharedObjectInfo;
                if (sharedObjectInfo != null && sharedObjectInfo.Name == name)
                {
                    return node;
                }
                UltraTreeNode foundNode = FindSharedObjectNode(name, node.Nodes);
                if (foundNode != null)
                {
                    return foundNode;
                }
            }
            return null;
        }

        /// <summary>
        /// Explains why a component role is or is not visible. A visible node gives Visible, and a
        /// hidden one gives NotUsedBystyleSet when the current style set excludes it, or
        /// FilteredOut when only the combo filter hides it.
        /// </summary>
        internal ComponentRoleFilterState GetComponentRoleFilterState(string name)
        {
            UltraTreeNode node = FindComponentRoleNode(name);
            // FindComponentRoleNode returns null when the name is unknown or the tree is not
            // populated. This line reads node without a check, so callers must pass a name that is
            // in the tree.
            if (!node.Visible)
            {
                if (!IsComponentRoleValidForCurrentStyleSet(name))
                {
                    return ComponentRoleFilterState.NotUsedBystyleSet;
                }

                return ComponentRoleFilterState.FilteredOut;
            }
            
            return ComponentRoleFilterState.Visible;
        }

        /// <summary>
        /// Asks StyleSetListDropDown for the component list of the given style set in this library.
        /// The callers treat a null result as no restriction.
        /// </summary>
        private ComponentRoleInfo[] GetComponentRolesForStyleSet(StyleSetSettings styleSet)
        {
            return StyleSetListDropDown.GetDefaultComponentList(this.ApplicationStyleLibrary, styleSet);
        }

        /// <summary>
        /// Classifies the current selection so callers can tell which kind of role is selected.
        /// </summary>
        internal RoleExplorerContext GetCurrentContext()
        {
            return GetContext(this.selectedObject);
        }
        /// <summary>
        /// Utils.GetRoleContext decides the context from the object alone, and every dispatch on
        /// node Tags in this class goes through it.
        /// </summary>
        internal RoleExplorerContext GetContext(object role)
        {
            return Utils.GetRoleContext(role);
        }

        internal Image GetRoleImage(object role, string key)
        {
            return Utils.GetRoleImage(role, key);
        }

        /// <summary>
        /// This falls back to ActiveNode when nothing is selected.
        /// </summary>
        private UltraTreeNode GetSelectedNode()
        {
            if (this.treRoles.SelectedNodes.Count > 0)
            {
                return this.treRoles.SelectedNodes[0];
            }
            return this.treRoles.ActiveNode;
        }

        /// <summary>
        /// Returns the node's display text, which for a grouping node is its localized caption
        /// rather than a role name. Unlike GetSelectedNode, it has no ActiveNode fallback and
        /// returns null when nothing is selected.
        /// </summary>
        internal string GetSelectedObjectName()
        {
            if (this.treRoles.SelectedNodes.Count == 0)
            {
                return null;
            }
            return this.treRoles.SelectedNodes[0].Text;
        }

        /// <summary>
        /// Only UI roles carry a description. Every other kind of selection, including null, gives
        /// null.
        /// </summary>
        internal string GetSelectedObjectDescription()
        {
            if (this.SelectedObject == null)
            {
                return null;
            }
            else if (this.SelectedObject is RoleNode)
            {
                return ((RoleNode)this.SelectedObject).Description;
            }
            else if (this.SelectedObject is ComponentRoleInfo)
            {
                return null;
            }
            else if (this.SelectedObject is SharedObjectInfo)
            {
                return null;
            }
            else if (this.SelectedObject is String)
            {
                return null;
            }
            return null;
        }
        
        private ArrayList GetSupportedComponentsList(RoleNode roleNode)
        {
            // AppStylistSupport is read without a null check here. The callers must make sure it
            // is set.
            Hashtable roleControls = this.AppStylistSupport.RoleControlsTable;
            // The Hashtable indexer yields null for a missing name, and the as cast yields null
            // for a value that is not an ArrayList, so callers must check for null.
            ArrayList controlsList = roleControls[roleNode.Name] as ArrayList;

            return controlsList;
        }
        
        /// <summary>
        /// Same lookup as GetSupportedComponentsList, but against the table that maps role names to
        /// shared object names.
        /// </summary>
        private ArrayList GetSupportedSharedObjectsList(RoleNode roleNode)
        {
            Hashtable roleSharedObjects = this.AppStylistSupport.RoleSharedObjectsTable;
            ArrayList sharedObjectsList = roleSharedObjects[roleNode.Name] as ArrayList;

            return sharedObjectsList;
        }

        #endregion Selection Finding

        #region Highlight
        /// <summary>
        /// Bolds every node whose role has serializable settings in the selected style set. It does
        /// nothing before the first population.
        /// </summary>
        internal void HighlightUsedRoles()
        {
            if (!this.hasPopulated)
            {
                return;
            }
            this.treRoles.BeginUpdate();
            try
            {
                // The three root nodes themselves are not passed in. Only their descendants,
                // including the grouping nodes, get a bold or regular state.
                HighlightUsedRoles(this.uiRolesNode.Nodes);
                HighlightUsedRoles(this.componentRolesNode.Nodes);
                HighlightUsedRoles(this.sharedObjectRolesNode.Nodes);
            }
            finally
            {
                this.treRoles.EndUpdate();
            }
        }

        /// <summary>
        /// Visits each node before its children, so the whole subtree under each collection is
        /// updated.
        /// </summary>
        private void HighlightUsedRoles(TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                HighlightUsedRoles(node);
                HighlightUsedRoles(node.Nodes);
            }
        }

        /// <summary>
        /// Bold marks a role that has settings. Regular weight marks one that has none.
        /// </summary>
        private void HighlightUsedRoles(UltraTreeNode node)
        {
           // The selected role is shown in bold when it has settings, and in regular weight
           // otherwise.
           bool hasSettings = DoesRoleHaveSettings(node.Tag);
           this.MarkNodeAsUsed(node, hasSettings);
        }

        /// <summary>
        /// Both branches write the node's own override, so a node whose settings were cleared
        /// returns to regular weight on the next pass.
        /// </summary>
        private void MarkNodeAsUsed(UltraTreeNode node, bool used)
        {
            if (used)
            {
                node.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.True;
            }
            else
            {
                node.Override.NodeAppearance.FontData.Bold = DefaultableBoolean.False;
            }
        }

        /// <summary>
        /// A role counts as having settings when its stored settings report ShouldSerialize.
        /// Settings that do not exist or are null count as none. The style set context checks the
        /// whole set.
        /// </summary>
        private bool DoesRoleHaveSettings(object role)
        {
            // The style set is read once here. It is checked for null before the context switch,
            // so no case reaches a settings collection without a set.
            StyleSetSettings styleSet = this.AppStylistSupport.SelectedStyleSet;
            if (styleSet == null)
            {
                return false;
            }
            // The context comes from the Tag's type. Grouping key strings and other Tags fall to
            // the default case unless Utils maps them to one of the listed contexts.
            RoleExplorerContext roleExplorerContext = this.GetContext(role);
            switch (roleExplorerContext)
            {
                case RoleExplorerContext.ComponentRole:
                    ComponentRoleInfo componentRoleInfo = role as ComponentRoleInfo;
                    // The false argument asks only for settings that already exist, so this check
                    // does not add empty settings to the style set.
                    ComponentStyleSettings compSettings = styleSet.ComponentStyles.GetComponentStyle(componentRoleInfo.Name, false);
                    if (compSettings == null)
                    {
                        return false;
                    }
                    return compSettings.ShouldSerialize();

                case RoleExplorerContext.SharedObjectRole:
                    SharedObjectInfo sharedObjectInfo = role as SharedObjectInfo;
                    SharedObjectSettings soSettings = styleSet.SharedObjects.GetSharedObject(sharedObjectInfo.Name, false);
                    if (soSettings == null)
                    {
                        return false;
                    }
                    return soSettings.ShouldSerialize();

                case RoleExplorerContext.UIRole:
                    RoleNode roleNode = role as RoleNode;
                    StyleSettings roleSettings = styleSet.RoleStyles.GetStyle(roleNode.Name, false);
                    if (roleSettings == null)
                    {
                        return false;
                    }
                    return roleSettings.ShouldSerialize();

                case RoleExplorerContext.StyleSet:
                    // A style set Tag reports whether the whole set has anything worth saving.
                    return styleSet.ShouldSerialize();

                case RoleExplorerContext.Unknown:
                default:
                    return false;
            }
        }
        #endregion Highlight

        #region NodeAppearance
        /// <summary>
        /// Unlike filtering and highlighting, this starts at the tree's own root collection, so the
        /// three root nodes are offered images too.
        /// </summary>
        private void InitializeNodeAppearances()
        {
            InitializeNodeAppearances(this.treRoles.Nodes);
        }

        private void InitializeNodeAppearances(TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                InitializeNodeAppearance(node);
                InitializeNodeAppearances(node.Nodes);
            }
        }

        private void InitializeNodeAppearance(UltraTreeNode node)
        {
            // The node key is passed along so the grouping nodes can get their own image. A null
            // image leaves the inherited default.
            Image image = GetRoleImage(node.Tag, node.Key);
            if (image != null)
            {
                node.Override.NodeAppearance.Image = image;
            }
        }
        #endregion NodeAppearance

        /// <summary>
        /// Uses the same rule as IsRoleUsedByStyleSet, but against the cached component list. A
        /// null cache, meaning no restriction, makes every UI role valid.
        /// </summary>
        private bool IsUIRoleValidForCurrentStyleSet(RoleNode roleNode)
        {
            if (this.ComponentRolesForCurrentStyleSet == null)
            {
                return true;
            }
            foreach ( ComponentRoleInfo roleInfo in ComponentRolesForCurrentStyleSet)
            {
                RoleComponentUsage roleComponentUsage = IsRoleUsedByComponent(roleInfo, roleNode);
                switch (roleComponentUsage)
                {
                    case RoleComponentUsage.RoleIsNotUsedByComponent:
                        break;

                    case RoleComponentUsage.RoleIsUsedByComponent:
                    case RoleComponentUsage.RoleIsUsedBySharedObjectUsedByComponent:
                        return true;
                }
            }
            return false;
        }
        
        /// <summary>
        /// Rebuilds the filter combo for the current library and style set. With no library the
        /// combo is left empty and nothing is selected.
        /// </summary>
        private void PopulateFilterList()
        {
            this.cboFilter.Items.Clear();

            if ( this.ApplicationStyleLibrary == null )
            {
                return;
            }

            // The show all item is added first, so it is always at index 0. The Select methods
            // rely on index 0 when they clear a filter.
            this.cboFilter.Items.Add(ShowAllItemKey, LocalizedStrings.RoleFilterShowAll);
            // Only component roles in the current style set's list are offered. A null list means
            // no restriction, and then every component role is offered.
            foreach (ComponentRoleInfo roleInfo in this.ApplicationStyleLibrary.ComponentRoles)
            {
                String componentRoleName = roleInfo.Name;
                bool isValid = IsComponentRoleValidForCurrentStyleSet(componentRoleName);
                if (isValid )
                {
                    // The item's data value is the ComponentRoleInfo itself, and RefreshFilter
                    // dispatches on that value.
                    ValueListItem item =
                        this.cboFilter.Items.Add( roleInfo, componentRoleName );

                    // The image is looked up by the role and its name, the same way tree node
                    // images are looked up by Tag and key.
                    item.Appearance.Image = GetRoleImage(roleInfo, componentRoleName);
                }
            }
            // Index 0 is always the show all item added above. Setting it raises ValueChanged,
            // which runs RefreshFilter.
            this.cboFilter.SelectedIndex = 0;
        }

        /// <summary>
        /// A linear scan with exact, case sensitive name equality. An empty array gives false.
        /// </summary>
        private bool IsComponentRoleInList(ComponentRoleInfo[] componentRoles, string componentRoleName)
        {
            foreach (ComponentRoleInfo componentRoleInfo in componentRoles)
            {
                if (componentRoleInfo.Name == componentRoleName)
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// A name counts as valid when the current style set has no component restriction or when
        /// its list contains the name.
        /// </summary>
        private bool IsComponentRoleValidForCurrentStyleSet(string componentRoleName )
        {
            if (this.ComponentRolesForCurrentStyleSet == null)
            {
                return true;
            }
            return IsComponentRoleInList(this.ComponentRolesForCurrentStyleSet, componentRoleName);
        }

        /// <summary>
        /// Rebuilds the whole tree. It clears the old nodes, adds the three root nodes, fills each
        /// branch, then refreshes the filter combo, the used by list, the images and finally the
        /// bold state.
        /// </summary>
        private void PopulateRoles()
        {
            this.treRoles.BeginUpdate();
            try
            {
                // The selection is cleared before the nodes, so no selected node refers to a
                // removed node.
                this.treRoles.SelectedNodes.Clear();
                this.treRoles.Nodes.Clear();
                // The cached default appearance is dropped so that the new population builds a
                // fresh instance. Every UI role collection shares the new one.
                this.uiRoleNodeDefaultAppearance = null;
                if (this.ApplicationStyleLibrary == null)
                {
                    return;
                }
                // The root nodes use the fixed keys "UIRoles", "ComponentRoles" and
                // "SharedObjectRoles", and their Tags stay null.
                this.uiRolesNode = this.treRoles.Nodes.Add("UIRoles", LocalizedStrings.UIRolesNodeText);
                this.uiRolesNode.Nodes.Override.NodeAppearance = this.UiRoleNodeDefaultAppearance;
                this.componentRolesNode = this.treRoles.Nodes.Add("ComponentRoles", LocalizedStrings.ComponentRolesNodeText);
                this.sharedObjectRolesNode = this.treRoles.Nodes.Add("SharedObjectRoles", LocalizedStrings.SharedObjectRolesNodeText);

                // The three branches are filled in turn. Only the component branch gets grouping
                // nodes.
                PopulateRoles(this.uiRolesNode.Nodes, this.ApplicationStyleLibrary.RootRoles);
                PopulateRoles(this.componentRolesNode.Nodes, this.ApplicationStyleLibrary.ComponentRoles);
                PopulateRoles(this.sharedObjectRolesNode.Nodes, this.ApplicationStyleLibrary.SharedObjects);
                // Filling the combo also selects its show all item, which filters the new tree
                // against the style set before the images and highlighting are applied.
                this.PopulateFilterList();
                // Items[0].ValueList is the combo's shared value list, so these settings apply to
                // every item. The count check guards the case where the library was null and the
                // list stays empty.
                if (this.cboFilter.Items.Count > 0)
                {
                    // The item height of 16 matches images shown unscaled, because ScaleItemImage
                    // is set to Never.
                    ValueList compRolesList = this.cboFilter.Items[0].ValueList;
                    compRolesList.ScaleItemImage = ScaleImage.Never;
                    compRolesList.ItemHeight = 16;

                }
                // Refreshes the used by list for whatever selectedObject holds at this point.
                this.UpdateRoleInfo();
                this.InitializeNodeAppearances();
            }
            finally
            {
                // This runs in finally, so hasPopulated is set and highlighting runs even when the
                // library is null and the tree was only cleared. At that point uiRolesNode and the
                // other root nodes still point at nodes that were already removed.
                this.hasPopulated = true;
                this.HighlightUsedRoles();
                this.treRoles.EndUpdate();
            }
        }

        /// <summary>
        /// Mirrors the library's RoleNode hierarchy in the tree, one node per role, recursing into
        /// child roles.
        /// </summary>
        private void PopulateRoles(TreeNodesCollection treeNodes, RoleNodeCollection roleNodes)
        {
            foreach (RoleNode roleNode in roleNodes)
            {
                // Nodes are added without a key. Lookups go through the Tag or the role's Name
                // instead.
                UltraTreeNode node = treeNodes.Add(null, roleNode.Name);
                node.Tag = roleNode;
                // Level 1 is the first level under the UI roles root, so only the top UI roles
                // start expanded.
                if (node.Level == 1)
                {
                    node.Expanded = true;
                }
                PopulateRoles(node.Nodes, roleNode.Nodes);
            }
            // The default appearance is only set on collections that have nodes. Leaf roles then
            // leave it unset on their empty child collections.
            if (treeNodes.Count > 0)
            {
                treeNodes.Override.NodeAppearance = this.UiRoleNodeDefaultAppearance;
            }
        }

        /// <summary>
        /// Puts each component role under either the inbox group or the Infragistics group. The all
        /// components grouping node gets no children here and is found through its key string Tag.
        /// </summary>
        private void PopulateRoles(TreeNodesCollection treeNodes, ComponentRoleInfoCollection componentRoles)
        {
            UltraTreeNode node = null;

            // The three grouping nodes are added first, so the component roles are always nested
            // one level below them.
            UltraTreeNode allCompsNode = treeNodes.Add(AllComponentsNodeKey, LocalizedStrings.AllComponentsNodeText);
            allCompsNode.Tag = AllComponentsNodeKey;

            UltraTreeNode inboxCompNode = treeNodes.Add(InboxComponentsNodeKey, LocalizedStrings.InboxComponentsNodeText);
            inboxCompNode.Tag = InboxComponentsNodeKey;

            UltraTreeNode infragisticsCompNode = treeNodes.Add(InfragisticsComponentsNodeKey, LocalizedStrings.InfragisticsComponentsNodeText);
            infragisticsCompNode.Tag = InfragisticsComponentsNodeKey;

            foreach (ComponentRoleInfo componentRoleInfo in componentRoles)
            {
                // A component role goes under the Infragistics group when its type's assembly
                // qualified name starts with "Infragistics". Every other component role goes under
                // the inbox group.
                if (componentRoleInfo.Type.AssemblyQualifiedName.StartsWith("Infragistics"))
                {
                    node = infragisticsCompNode.Nodes.Add(null, componentRoleInfo.Name);
                }
                else
                {
                    node = inboxCompNode.Nodes.Add(null, componentRoleInfo.Name);
                }
                // The node keeps the ComponentRoleInfo itself, so FindTreeNode can later match it
                // by reference.
                node.Tag = componentRoleInfo;
            }
        }

        /// <summary>
        /// Shared objects form a flat list directly under their root node.
        /// </summary>
        private void PopulateRoles(TreeNodesCollection treeNodes, SharedObjectInfoCollection sharedObjectInfoNodes)
        {
            foreach (SharedObjectInfo sharedObjectInfo in sharedObjectInfoNodes)
            {
                UltraTreeNode node = treeNodes.Add(null, sharedObjectInfo.Name);
                node.Tag = sharedObjectInfo;
            }
        }

        /// <summary>
        /// Rebuilds the Used By list for the current selection. A component role lists only itself,
        /// a shared object lists the components that use it, and a UI role lists its supporting
        /// components and shared objects.
        /// </summary>
        internal void PopulateUsedByList()
        {
            UltraTreeNode node = null;

            this.treUsedBy.Nodes.Clear();
            RoleExplorerContext expContext = GetCurrentContext();
            switch (expContext)
            {
                case RoleExplorerContext.None:
                    break;

                case RoleExplorerContext.ComponentRole:
                    // The cast is safe because the context was derived from this same object.
                    ComponentRoleInfo compRoleInfo = (ComponentRoleInfo)SelectedObject;
                    node = this.treUsedBy.Nodes.Add(null, compRoleInfo.Name);
                    node.Tag = compRoleInfo;
                    break;

                case RoleExplorerContext.SharedObjectRole:
                    SharedObjectInfo soInfo = (SharedObjectInfo)SelectedObject;
                    this.PopulateUsedByList(soInfo);
                    break;

                // For a style set, every component role in the library is listed, without the
                // style set filter.
                case RoleExplorerContext.StyleSet:
                    foreach (ComponentRoleInfo compInfo in this.ApplicationStyleLibrary.ComponentRoles)
                    {
                        node = this.treUsedBy.Nodes.Add(null, compInfo.Name);
                        node.Tag = compInfo;
                    }
                    break;

                case RoleExplorerContext.UIRole:
                    RoleNode roleNode = (RoleNode)SelectedObject;
                    this.PopulateUsedByList(roleNode);
                    break;
                case RoleExplorerContext.Resource:
                case RoleExplorerContext.Unknown:
                    break;
            }
        }

        /// <summary>
        /// Lists the components that use the shared object, in library order, and leaves out
        /// components the current style set excludes.
        /// </summary>
        private void PopulateUsedByList(SharedObjectInfo sharedObjectInfo)
        {
            foreach (ComponentRoleInfo compInfo in this.ApplicationStyleLibrary.ComponentRoles)
            {
                string componentRoleName = compInfo.Name;
                // Components outside the current style set are left out of the used by list.
                if (IsComponentRoleValidForCurrentStyleSet(componentRoleName) &&
                    compInfo.SharedObjects.Contains(sharedObjectInfo))
                {
                    UltraTreeNode node = this.treUsedBy.Nodes.Add(null, componentRoleName);
                    node.Tag = compInfo;
                }
            }
        }

        /// <summary>
        /// Lists the components that support the role by name, then the shared objects that support
        /// it. Each list keeps the library's own order, not the order in the tables.
        /// </summary>
        private void PopulateUsedByList(RoleNode roleNode)
        {
            // Components are kept only when both the style set allows them and the role's table
            // entry names them.
            ArrayList list = GetSupportedComponentsList(roleNode);
            if (list != null && list.Count > 0)
            {
                foreach (ComponentRoleInfo compInfo in this.ApplicationStyleLibrary.ComponentRoles)
                {
                    string componentRoleName = compInfo.Name;
                    if (IsComponentRoleValidForCurrentStyleSet(componentRoleName) &&
                        list.Contains(componentRoleName))
                    {
                        UltraTreeNode node = this.treUsedBy.Nodes.Add(null, compInfo.Name);
                        node.Tag = compInfo;
                    }
                }
            }

            // Shared objects are not checked against the style set. Every shared object the table
            // names is listed.
            list = GetSupportedSharedObjectsList(roleNode);
            if (list != null && list.Count > 0)
            {
                foreach (SharedObjectInfo soInfo in this.ApplicationStyleLibrary.SharedObjects)
                {
                    string sharedObjectName = soInfo.Name;
                    if (list.Contains(sharedObjectName))
                    {
                        UltraTreeNode node = this.treUsedBy.Nodes.Add(null, soInfo.Name);
                        node.Tag = soInfo;
                    }
                }
            }
        }

        /// <summary>
        /// Applies the combo's current choice to the tree. A null value, as in an empty combo,
        /// matches no branch and leaves visibility unchanged.
        /// </summary>
        private void RefreshFilter()
        {
            object selectedValue = this.cboFilter.Value;
                // The show all item's value is the ShowAllItemKey string. Other items carry their
                // ComponentRoleInfo as the value.
                if (selectedValue is string && (string)selectedValue == ShowAllItemKey)
                {
                ClearFilter();
            }
            else if (selectedValue is ComponentRoleInfo)
            {
                // A component filter still hides roles the style set does not use, as FilterTree
                // checks the style set first.
                this.FilterTree((ComponentRoleInfo)selectedValue);
            }
            else if (selectedValue is SharedObjectInfo)
            {
                this.FilterTree((SharedObjectInfo)selectedValue);
            }
        }

        /// <summary>
        /// Called when the selected style set changes, so that both the filter items and the node
        /// visibility follow the new set.
        /// </summary>
        internal void RefreshFilterList()
        {
            // The cached list is cleared so the next read of ComponentRolesForCurrentStyleSet
            // rebuilds it for the newly selected style set.
            this.componentRolesForCurrentStyleSet = null;
            
            // Update Filter
            this.PopulateFilterList();
            // Called directly as well, so the tree is refiltered against the new style set even if
            // selecting index 0 raised no ValueChanged.
            RefreshFilter();
        }

        /// <summary>
        /// The non recursive reset used by the "ResetRole" menu tool.
        /// </summary>
        internal void ResetRole()
        {
            ResetRole( false );
        }

        private void ResetRole( bool recursive )
        {
            // Reset works on the first selected node, not on ActiveNode.
            if (this.treRoles.SelectedNodes.Count == 0)
            {
                return;
            }
            UltraTreeNode node = this.treRoles.SelectedNodes[0];
            // The Tag decides what gets reset. A root node, whose Tag is null, does nothing.
            ResetRole( node.Tag, recursive );
        }

        /// <summary>
        /// Only UI roles can be reset. Other contexts do nothing, which matches the menu being
        /// cancelled for them in BeforeToolDropdown.
        /// </summary>
        private void ResetRole(object role, bool recursive)
        {
            RoleExplorerContext roleExplorerContext = this.GetContext(role);
            switch (roleExplorerContext)
            {
                case RoleExplorerContext.UIRole:
                    RoleNode roleNode = role as RoleNode;
                    // AppStylistSupport does the actual reset. With recursive set, the role's
                    // descendants are reset too. The bold state is not refreshed here.
                    this.AppStylistSupport.ResetUIRole(roleNode, recursive);
                    break;
                default:
                    return;
            }
        }

        /// <summary>
        /// Selects the object and raises RoleSelected.
        /// </summary>
        internal void SetSelectedObject(object newSelectedObject)
        {
            this.SetSelectedObject(newSelectedObject, true);
        }

        /// <summary>
        /// The bool overload lets callers change the selection without raising RoleSelected.
        /// </summary>
        internal void SetSelectedObject(object newSelectedObject, bool fireRoleSelected)
        {
            // Selecting the same object again only scrolls its node into view. It does not refresh
            // the used by list and does not raise RoleSelected.
            if (this.selectedObject == newSelectedObject)
            {
                if (this.treRoles.SelectedNodes.Count > 0)
                {
                    this.treRoles.SelectedNodes[0].BringIntoView();
                }
                return;
            }
            // AfterSelect is turned off while the selection is set from code. Otherwise
            // treRoles_AfterSelect would write SelectedObject again and reenter this method. The
            // finally block always turns it back on, including on the early return when no node is
            // found.
            this.treRoles.EventManager.SetEnabled(TreeEventIds.AfterSelect, false);
            try
            {
                if (newSelectedObject == null)
                {
                    this.selectedObject = newSelectedObject;
                    // Clearing the tree's selection does not reenter here, because AfterSelect is
                    // disabled for the duration of this call.
                    this.treRoles.SelectedNodes.Clear();
                }
                else
                {
                    UltraTreeNode node = FindTreeNode(newSelectedObject);
                    if (node == null)
                    {
                        // If the object has no node in the tree, selectedObject stays as it was
                        // and no event is raised.
                        return;
                    }
                    this.selectedObject = newSelectedObject;
                    // The node is only made active and selected when it is not selected already.
                    // This covers the case where the tree itself started the selection.
                    if (!node.Selected)
                    {
                        // ActiveNode is set before Selected so that keyboard focus and the
                        // selection land on the same node.
                        this.treRoles.ActiveNode = node;
                        node.Selected = true;
                        node.BringIntoView();
                    }
                }
                // selectedObject was updated above, which matters because PopulateUsedByList reads
                // SelectedObject to fill the list.
                this.UpdateRoleInfo();
                if (fireRoleSelected)
                {
                this.OnRoleSelected();
            }
            }
            finally
            {
                this.treRoles.EventManager.SetEnabled(TreeEventIds.AfterSelect, true);
            }
        }

        /// <summary>
        /// Selects a component role by name and returns whether it was selected. It returns false
        /// when the tree is not populated, the name is unknown or the style set excludes the role,
        /// and the last case also shows a message box.
        /// </summary>
        internal bool SelectComponentRole(string name)
        {
            if (!this.hasPopulated)
            {
                return false;
            }
            UltraTreeNode node = FindComponentRoleNode(name);
            if (node == null)
            {
                return false;
            }
            // A hidden node is either not used by the current style set or filtered out by the
            // combo. Only the first case shows a message and returns false.
            if (!node.Visible)
            {
                String caption = null;
                String message = null;
                if (!IsComponentRoleValidForCurrentStyleSet(name))
                {
                    caption = LocalizedStrings.MessageRoleNotValidForCurrentStyleSetTitle;
                    message = String.Format(LocalizedStrings.MessageRoleNotValidForCurrentStyleSetText, name);

                    System.Windows.Forms.MessageBox.Show(
                        this, message, caption, MessageBoxButtons.OK);

                    return false;
                }
                else
                {
                    // The role is valid for the style set but hidden by the current filter.
                    // Selecting index 0 picks the show all item and raises ValueChanged, which
                    // calls ClearFilter and makes the node visible before it is selected.
                    this.cboFilter.SelectedIndex = 0;
                }
            }

            // Passing the node's Tag lets FindTreeNode match the same object by reference.
            SetSelectedObject(node.Tag);
            return true;
        }

        /// <summary>
        /// Same flow as SelectComponentRole. Validity here means some allowed component uses the
        /// role directly or through a shared object, rather than a check that a name is in the
        /// list.
        /// </summary>
        internal bool SelectUIRole(string name)
        {
            if (!this.hasPopulated)
            {
                return false;
            }
            UltraTreeNode node = FindUIRoleNode(name);
            if (node == null)
            {
                return false;
            }
            if (!node.Visible)
            {
                String caption = null;
                String message = null;
                if (!IsUIRoleValidForCurrentStyleSet(node.Tag as RoleNode))
                {
                    caption = LocalizedStrings.MessageRoleNotValidForCurrentStyleSetTitle;
                    message = String.Format(LocalizedStrings.MessageRoleNotValidForCurrentStyleSetText, name);

                    System.Windows.Forms.MessageBox.Show(
                        this, message, caption, MessageBoxButtons.OK);

                    return false;
                }
                else
                {
                    // Picks the show all item, which clears the combo filter so the node can be
                    // shown and selected.
                    this.cboFilter.SelectedIndex = 0;
                }
            }
            SetSelectedObject(node.Tag);
            return true;
        }

        /// <summary>
        /// Selects a shared object by name. It returns false only when the tree is not populated or
        /// the name is not found.
        /// </summary>
        internal bool SelectSharedObjectRole(string name)
        {
            if (!this.hasPopulated)
            {
                return false;
            }
            UltraTreeNode node = FindSharedObjectNode(name);
            if (node == null)
            {
                return false;
            }
            if (!node.Visible)
            {
                // Shared object nodes are never rejected as invalid here. A hidden node only
                // resets the filter to show all.
                this.cboFilter.SelectedIndex = 0;
            }

            SetSelectedObject(node.Tag);
            return true;
        }

        /// <summary>
        /// The role info shown beside the tree is just the used by list.
        /// </summary>
        private void UpdateRoleInfo()
        {
            this.PopulateUsedByList();
        }

        /// <summary>
        /// Updates the bold state of the selected node alone, for example after its settings
        /// change. It does not recurse into child nodes.
        /// </summary>
        internal void UpdateUsedStateOfSelectedRoleNode()
        {
            UltraTreeNode node = null;
            if (this.treRoles.SelectedNodes.Count > 0)
            {
                node = this.treRoles.SelectedNodes[0];
            }
            if (node == null)
            {
                return;
            }
            this.HighlightUsedRoles(node);
        }

        #endregion Methods

        #region Update References

        /// <summary>
        /// Call this after the library's role objects have been replaced. Each Tag is swapped for
        /// the object with the same name or key in the current library, so the reference based
        /// lookups work again.
        /// </summary>
        internal void UpdateReferences()
        {
            UpdateReferences(this.treRoles.Nodes);
        }

        /// <summary>
        /// Every node is visited, and each node's children are visited after the node itself.
        /// </summary>
        private void UpdateReferences(TreeNodesCollection nodes)
        {
            foreach (UltraTreeNode node in nodes)
            {
                // Root nodes have null Tags, and grouping nodes have strings. They fall to the
                // cases that leave the Tag alone.
                RoleExplorerContext context = GetContext(node.Tag);
                switch (context)
                {
                    case RoleExplorerContext.UIRole:
                        RoleNode roleNode = (RoleNode)node.Tag;
                        this.UpdateReference(node, roleNode);
                        break;
                    case RoleExplorerContext.ComponentRole:
                        ComponentRoleInfo componentRoleInfo = (ComponentRoleInfo)node.Tag;
                        this.UpdateReference(node, componentRoleInfo);
                        break;
                    case RoleExplorerContext.SharedObjectRole:
                        SharedObjectInfo sharedObjectInfo = (SharedObjectInfo)node.Tag;
                        this.UpdateReference(node, sharedObjectInfo);
                        break;
                    case RoleExplorerContext.StyleSet:
                        StyleSetSettings styleSetSettings = (StyleSetSettings)node.Tag;
                        this.UpdateReference(node, styleSetSettings);
                        break;
                    case RoleExplorerContext.Resource:
                        break;
                    case RoleExplorerContext.None:
                        break;
                    case RoleExplorerContext.Unknown:
                        break;
                }
                // selectedObject is moved to the refreshed Tag so it keeps matching the selected
                // node.
                if (node.Selected)
                {
                    this.selectedObject = node.Tag;
                }
                UpdateReferences(node.Nodes);
            }
        }

        /// <summary>
        /// Because a parent is visited before its children, the parent's Tag already holds the new
        /// RoleNode when a child is updated, so the child is looked up in the new parent's Nodes
        /// collection.
        /// </summary>
        private void UpdateReference(UltraTreeNode node, RoleNode roleNode)
        {
            UltraTreeNode parent = node.Parent;
            // RootRoles is the fallback when the parent's Tag is not a RoleNode.
            RoleNodeCollection roleNodes = this.ApplicationStyleLibrary.RootRoles;
            if (parent != null)
            {
                RoleNode parentRoleNode = parent.Tag as RoleNode;
                if (parentRoleNode != null)
                {
                    roleNodes = parentRoleNode.Nodes;
                }
            }
            // The Tag is swapped for the object of the same name in the current library. The
            // parent's RoleNode gives the collection to search. A top level UI role has the
            // UIRoles root as parent, whose Tag is null, so it falls back to RootRoles.
            node.Tag = roleNodes[roleNode.Name];
        }

        private void UpdateReference(UltraTreeNode node, ComponentRoleInfo componentRoleInfo)
        {
            // Component roles are matched by name in the library's ComponentRoles collection.
            node.Tag = this.ApplicationStyleLibrary.ComponentRoles[componentRoleInfo.Name];
        }

        private void UpdateReference(UltraTreeNode node, SharedObjectInfo sharedObjectInfo)
        {
            node.Tag = this.ApplicationStyleLibrary.SharedObjects[sharedObjectInfo.Name];
        }

        /// <summary>
        /// Style sets are matched by their Key rather than by a name.
        /// </summary>
        private void UpdateReference(UltraTreeNode node, StyleSetSettings styleSetSettings)
        {
            node.Tag = this.ApplicationStyleLibrary.StyleSets[styleSetSettings.Key];
        }
        #endregion Update References

        #region Overrides
        /// <summary>
        /// Points the help provider at the help file that AppStylistSupport names, then lays out
        /// the filter combo next to the label.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // AppStylistSupport is read without a null check, so it must be set before the control
            // loads.
            this.helpProvider1.HelpNamespace = this.AppStylistSupport.HelpFileName;
            // The combo is placed 4 pixels right of the label and sized to leave 4 pixels at the
            // panel edge. For example, with the label ending at x 106 and a panel 264 wide, the
            // combo gets left 110 and width 150.
            this.cboFilter.Left = this.lblFilterByControl.Right + 4;
            this.cboFilter.Width = this.pnlFilter.Width - (this.cboFilter.Left + 4);
        }
        #endregion Overrides

        #region LocalizeStrings

        /// <summary>
        /// Applies localized captions. The tool keys must match the "ResetRole" and
        /// "ResetRoleRecursive" tools created in InitializeComponent, and the captions go through
        /// the tools' SharedProps.
        /// </summary>
        internal override void LocalizeStrings()
        {
            base.LocalizeStrings();
            grpUsedBy.Text = Infragistics.Shared.SR.GetString("RoleTree_UsedByList_Title");
			this.ultraToolbarsManager1.Tools["ResetRole"].SharedProps.Caption = Infragistics.Shared.SR.GetString("RoleTree_ContextMenuItem_ResetRole");
			this.ultraToolbarsManager1.Tools["ResetRoleRecursive"].SharedProps.Caption = Infragistics.Shared.SR.GetString("RoleTree_ContextMenuItem_ResetRoleAndDescendants");
		}
        #endregion LocalizeStrings

        #region Events

        /// <summary>
        /// Raised by SetSelectedObject when fireRoleSelected is true and the selection moves to a
        /// found node or to null.
        /// </summary>
        internal event EventHandler RoleSelected;

        protected virtual void OnRoleSelected()
        {
            if (this.RoleSelected != null)
            {
                this.RoleSelected(this, EventArgs.Empty);
            }
        }

        #endregion Events

        #region Event Handlers

        /// <summary>
        /// This is the user's selection path. SetSelectedObject is called with fireRoleSelected
        /// true, so RoleSelected is raised.
        /// </summary>
        private void treRoles_AfterSelect(object sender, Infragistics.Win.UltraWinTree.SelectEventArgs e)
        {
            // An empty selection clears SelectedObject. A root node's null Tag is treated the same
            // way in the line below.
            if (e.NewSelections.Count == 0)
            {
                this.SelectedObject = null;
                return;
            }

            // Only the first new selection counts, which matches the single selection mode set in
            // InitializeUI.
            this.SelectedObject = e.NewSelections[0].Tag;
            
        }

        private void cboFilter_ValueChanged(object sender, System.EventArgs e)
        {
            // Also runs when PopulateFilterList selects the show all item, so that repopulating
            // refilters the tree.
            RefreshFilter();
        }

        /// <summary>
        /// The link label is the editor for the used by tree, and e.Context is the clicked node.
        /// OpenLink is set to false so no link is opened outside the application, and the click
        /// selects the role in treRoles instead.
        /// </summary>
        private void formattedLinkEditor_LinkClicked(object sender, Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs e)
        {
            e.OpenLink = false;
            UltraTreeNode node = e.Context as UltraTreeNode;
            if (node == null || node.Tag == null)
            {
                return;
            }
            // Used by nodes only ever carry ComponentRoleInfo or SharedObjectInfo Tags, so these
            // two branches cover every node PopulateUsedByList adds. A role excluded by the style
            // set can make the select call show a message box.
            if (node.Tag is ComponentRoleInfo )
            {
                ComponentRoleInfo roleInfo = (ComponentRoleInfo)node.Tag;
                this.SelectComponentRole(roleInfo.Name );
            }
            else if (node.Tag is SharedObjectInfo)
            {
                SharedObjectInfo sharedObjectInfo = (SharedObjectInfo)node.Tag;
                this.SelectSharedObjectRole(sharedObjectInfo.Name);
            }
        }
        #endregion Event Handlers

		/// <summary>
		/// The context menu is cancelled unless the selected node is a UI role, so the reset items
		/// only appear where ResetRole acts.
		/// </summary>
		private void ultraToolbarsManager1_BeforeToolDropdown(object sender, Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventArgs e)
		{
			// With nothing selected, the menu would have no role to reset, so it is cancelled.
			if (this.treRoles.SelectedNodes.Count == 0)
			{
				e.Cancel = true;
				return;
			}
			UltraTreeNode node = this.treRoles.SelectedNodes[0];
			RoleExplorerContext roleExplorerContext = this.GetContext(node.Tag);
			switch (roleExplorerContext)
			{
				case RoleExplorerContext.UIRole:
					break;
				default:
					e.Cancel = true;
					return;
			}
		}

		/// <summary>
		/// A right click selects the node under the pointer. This raises AfterSelect, so the
		/// selection is updated before the context menu checks it.
		/// </summary>
		private void treRoles_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			UltraTree tree = sender as UltraTree;
			if (e.Button == System.Windows.Forms.MouseButtons.Right)
			{
				// GetNodeFromPoint returns null over empty space, and then the previous selection
				// stays in place for the menu check.
				UltraTreeNode node = tree.GetNodeFromPoint(e.X, e.Y);
				if (node != null)
				{
					node.Selected = true;
				}
			}
		}



		/// <summary>
		/// Dispatches the two reset tools by key. The keys match those created in
		/// InitializeComponent and localized in LocalizeStrings.
		/// </summary>
		private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
		{

			switch (e.Tool.Key)
			{
				case "ResetRole":
                    this.ResetRole();
					break;

				case "ResetRoleRecursive":
                    // The recursive reset also resets the selected role's descendants through
                    // AppStylistSupport.
                    this.ResetRole(true);
					break;
			}
		}
    }

}
