/*
 * Shows the resources assigned to the current state in a single-select list, with a toolbar and a
 * context menu to add library resources, remove, reorder and edit them, and a button that turns
 * the state into a resource. Each edit is routed from ToolClick to a helper that changes State
 * through AppStylistSupport, rebuilds the list from State.Resources and raises a "Resources"
 * property change. The Add Resource dropdown is rebuilt only when ResourcesListDirty reports that
 * its local version no longer matches the support object's version. Changes in the list selection
 * drive EnableControls, which switches the Remove and Move tools on and off.
 */
namespace Infragistics.Win.AppStyling.Runtime
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Collections;
	using System.Windows.Forms;
	using Infragistics.Shared;
	using Infragistics.Win;
	using Infragistics.Win.UltraWinToolbars;
	using Infragistics.Win.AppStyling;
	using Infragistics.Win.Misc;
	using Infragistics.Win.UltraWinListView;

	internal class StateEditorSegmentResources : StateEditorSegmentBase
	{		
		/// <summary>
		/// Tools are looked up by string key in EnableControls, LocalizeStrings, ToolClick and
		/// BeforeToolDropdown, so a key changed in the designer must also be changed in those
		/// lookups.
		/// </summary>
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
		private System.Windows.Forms.Panel StateEditorSegmentBase_Fill_Panel;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StateEditorSegmentBase_Toolbars_Dock_Area_Left;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StateEditorSegmentBase_Toolbars_Dock_Area_Right;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StateEditorSegmentBase_Toolbars_Dock_Area_Top;
		/// <summary>
		/// Each item's Value is a ResourceSettings taken from State.Resources, and the move, remove
		/// and edit helpers read it back from there.
		/// </summary>
		private Infragistics.Win.UltraWinListView.UltraListView lvResources;
		private Infragistics.Win.Misc.UltraButton btnConvertToResource;
		private System.Windows.Forms.Panel pnlConvert;
		private System.Windows.Forms.HelpProvider helpProvider1;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StateEditorSegmentBase_Toolbars_Dock_Area_Bottom;
		
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// Starting at int.MinValue makes ResourcesListDirty report true on the first dropdown,
		/// unless the support version also equals int.MinValue, so the Add Resource menu is built
		/// before first use.
		/// </summary>
		private int resourcesListVersion = int.MinValue;

		/// <summary>
		/// Orders the library's resources in the Add Resource menu before they are listed.
		/// </summary>
		private ResourceSettingsComparer resourceSettingsComparer = new ResourceSettingsComparer();


		/// <summary>
		/// InitializeComponent must run first, since InitializeUI uses the list view and toolbar
		/// tools that it creates.
		/// </summary>
		internal StateEditorSegmentResources() : base()
		{
			//
			// Required for Windows Form Designer support
			//
			this.InitializeComponent();
			
			InitializeUI();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The components container owns the toolbars manager, which was created with it, so
			// disposing the container also disposes the manager.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("Main");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Add Resource");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove Resource");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Move Selected Resource(s) Up");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Move Selected Resource(s) Down");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove Resource");
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Infragistics.Win.AppStyling.Runtime.StateEditorSegmentResources));
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Move Selected Resource(s) Up");
			Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Move Selected Resource(s) Down");
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool2 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Add Resource");
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ListTool listTool1 = new Infragistics.Win.UltraWinToolbars.ListTool("ResourcesList");
			Infragistics.Win.UltraWinToolbars.ListTool listTool2 = new Infragistics.Win.UltraWinToolbars.ListTool("ResourcesList");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool3 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("ResourceContextMenu");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Edit Resource");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove Resource");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool9 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Edit Resource");
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this.lvResources = new Infragistics.Win.UltraWinListView.UltraListView();
			this.StateEditorSegmentBase_Fill_Panel = new System.Windows.Forms.Panel();
			this.pnlConvert = new System.Windows.Forms.Panel();
			this.btnConvertToResource = new Infragistics.Win.Misc.UltraButton();
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this.helpProvider1 = new System.Windows.Forms.HelpProvider();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.lvResources)).BeginInit();
			this.StateEditorSegmentBase_Fill_Panel.SuspendLayout();
			this.pnlConvert.SuspendLayout();
			this.SuspendLayout();
			// 
			// ultraToolbarsManager1
			// 
			appearance1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(244)))), ((int)(((byte)(245)))), ((int)(((byte)(245)))));
			appearance1.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(233)))), ((int)(((byte)(233)))), ((int)(((byte)(235)))));
			appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance1.BorderColor = System.Drawing.Color.Transparent;
			this.ultraToolbarsManager1.Appearance = appearance1;
			this.ultraToolbarsManager1.DesignerFlags = 1;
			appearance2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(244)))), ((int)(((byte)(245)))), ((int)(((byte)(245)))));
			appearance2.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(233)))), ((int)(((byte)(233)))), ((int)(((byte)(235)))));
			appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			this.ultraToolbarsManager1.DockAreaAppearance = appearance2;
			this.ultraToolbarsManager1.DockWithinContainer = this;
			this.ultraToolbarsManager1.ImageSizeSmall = new System.Drawing.Size(24, 24);
			this.ultraToolbarsManager1.LockToolbars = true;
			appearance3.BackColor = System.Drawing.Color.White;
			appearance3.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			appearance3.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			this.ultraToolbarsManager1.MenuSettings.Appearance = appearance3;
			appearance4.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			appearance4.BorderColor = System.Drawing.Color.Transparent;
			appearance4.ForeColor = System.Drawing.Color.White;
			this.ultraToolbarsManager1.MenuSettings.HotTrackAppearance = appearance4;
			appearance5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
			appearance5.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(238)))), ((int)(((byte)(243)))), ((int)(((byte)(246)))));
			appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			this.ultraToolbarsManager1.MenuSettings.IconAreaAppearance = appearance5;
			this.ultraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None;
			this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
			this.ultraToolbarsManager1.ShowQuickCustomizeButton = false;
			this.ultraToolbarsManager1.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.VisualStudio2005;
			ultraToolbar1.DockedColumn = 0;
			ultraToolbar1.DockedRow = 0;
			ultraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText;
			ultraToolbar1.Text = "Main";
			buttonTool2.InstanceProps.IsFirstInGroup = true;
			ultraToolbar1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            popupMenuTool1,
            buttonTool1,
            buttonTool2,
            buttonTool3});
			this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
			appearance6.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance6.Image")));
			buttonTool4.SharedProps.AppearancesSmall.Appearance = appearance6;
			buttonTool4.SharedProps.Caption = "Remove Resource(s)";
			appearance7.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance7.Image")));
			buttonTool5.SharedProps.AppearancesSmall.Appearance = appearance7;
			buttonTool5.SharedProps.Caption = "Move Selected Resource(s) Up";
			appearance8.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance8.Image")));
			buttonTool6.SharedProps.AppearancesSmall.Appearance = appearance8;
			buttonTool6.SharedProps.Caption = "Move Selected Resource(s) Down";
			appearance9.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance9.Image")));
			popupMenuTool2.SharedProps.AppearancesSmall.Appearance = appearance9;
			popupMenuTool2.SharedProps.Caption = "Add Resource";
			popupMenuTool2.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            listTool1});
			listTool2.DisplayCheckmark = false;
			listTool2.SharedProps.Caption = "ResourcesList";
			popupMenuTool3.SharedProps.Caption = "ResourceContextMenu";
			popupMenuTool3.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool7,
            buttonTool8});
			buttonTool9.SharedProps.Caption = "Edit Resource";
			this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool4,
            buttonTool5,
            buttonTool6,
            popupMenuTool2,
            listTool2,
            popupMenuTool3,
            buttonTool9});
			this.ultraToolbarsManager1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.ultraToolbarsManager1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
			this.ultraToolbarsManager1.BeforeToolDropdown += new Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventHandler(this.ultraToolbarsManager1_BeforeToolDropdown);
			this.ultraToolbarsManager1.SetContextMenuUltra(this.lvResources, "ResourceContextMenu");
			// 
			// lvResources
			// 
			this.lvResources.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lvResources.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
			appearance10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			appearance10.ForeColor = System.Drawing.Color.White;
			this.lvResources.ItemSettings.SelectedAppearance = appearance10;
			this.lvResources.Name = "lvResources";
			this.lvResources.Size = new System.Drawing.Size(155, 105);
			this.lvResources.TabIndex = 0;
			this.lvResources.Text = "ultraListView1";
			this.lvResources.MouseDown += new System.Windows.Forms.MouseEventHandler(this.lvResources_MouseDown);
			this.lvResources.ItemSelectionChanged += new Infragistics.Win.UltraWinListView.ItemSelectionChangedEventHandler(this.lvResources_ItemSelectionChanged);
			// 
			// StateEditorSegmentBase_Fill_Panel
			// 
			this.StateEditorSegmentBase_Fill_Panel.Controls.AddRange(new System.Windows.Forms.Control[] {
            this.lvResources,
            this.pnlConvert});
			this.StateEditorSegmentBase_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
			this.StateEditorSegmentBase_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.StateEditorSegmentBase_Fill_Panel.Location = new System.Drawing.Point(0, 32);
			this.StateEditorSegmentBase_Fill_Panel.Name = "StateEditorSegmentBase_Fill_Panel";
			this.StateEditorSegmentBase_Fill_Panel.Size = new System.Drawing.Size(155, 137);
			this.StateEditorSegmentBase_Fill_Panel.TabIndex = 0;
			// 
			// pnlConvert
			// 
			this.pnlConvert.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(221)))), ((int)(((byte)(222)))), ((int)(((byte)(225)))));
			this.pnlConvert.Controls.AddRange(new System.Windows.Forms.Control[] {
            this.btnConvertToResource});
			this.pnlConvert.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.pnlConvert.Location = new System.Drawing.Point(0, 105);
			this.pnlConvert.Name = "pnlConvert";
			this.pnlConvert.Size = new System.Drawing.Size(155, 32);
			this.pnlConvert.TabIndex = 27;
			// 
			// btnConvertToResource
			// 
			appearance11.BorderColor = System.Drawing.Color.Transparent;
			appearance11.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
			appearance11.Image = ((System.Drawing.Bitmap)(resources.GetObject("appearance11.Image")));
			appearance11.ImageVAlign = Infragistics.Win.VAlign.Middle;
			appearance11.TextHAlignAsString = "Left";
			appearance11.TextVAlignAsString = "Middle";
			this.btnConvertToResource.Appearance = appearance11;
			this.btnConvertToResource.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless;
			this.btnConvertToResource.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
			appearance12.BorderColor = System.Drawing.Color.Transparent;
			appearance12.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnConvertToResource.HotTrackAppearance = appearance12;
			this.btnConvertToResource.Location = new System.Drawing.Point(13, 6);
			this.btnConvertToResource.Name = "btnConvertToResource";
			appearance13.BorderColor = System.Drawing.Color.Transparent;
			this.btnConvertToResource.PressedAppearance = appearance13;
			this.btnConvertToResource.ShowFocusRect = false;
			this.btnConvertToResource.ShowOutline = false;
			this.btnConvertToResource.Size = new System.Drawing.Size(139, 20);
			this.btnConvertToResource.TabIndex = 26;
			this.btnConvertToResource.Text = "Convert to Resource";
			this.btnConvertToResource.UseAppStyling = false;
			this.btnConvertToResource.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.btnConvertToResource.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.btnConvertToResource.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.btnConvertToResource.Click += new System.EventHandler(this.btnConvertToResource_Click);
			// 
			// _StateEditorSegmentBase_Toolbars_Dock_Area_Left
			// 
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(244)))), ((int)(((byte)(245)))), ((int)(((byte)(245)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(68)))), ((int)(((byte)(73)))), ((int)(((byte)(119)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 32);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.Name = "_StateEditorSegmentBase_Toolbars_Dock_Area_Left";
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 137);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StateEditorSegmentBase_Toolbars_Dock_Area_Right
			// 
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(244)))), ((int)(((byte)(245)))), ((int)(((byte)(245)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(68)))), ((int)(((byte)(73)))), ((int)(((byte)(119)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(155, 32);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.Name = "_StateEditorSegmentBase_Toolbars_Dock_Area_Right";
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 137);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StateEditorSegmentBase_Toolbars_Dock_Area_Top
			// 
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(244)))), ((int)(((byte)(245)))), ((int)(((byte)(245)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(68)))), ((int)(((byte)(73)))), ((int)(((byte)(119)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.Name = "_StateEditorSegmentBase_Toolbars_Dock_Area_Top";
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(155, 32);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StateEditorSegmentBase_Toolbars_Dock_Area_Bottom
			// 
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(244)))), ((int)(((byte)(245)))), ((int)(((byte)(245)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(68)))), ((int)(((byte)(73)))), ((int)(((byte)(119)))));
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 169);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.Name = "_StateEditorSegmentBase_Toolbars_Dock_Area_Bottom";
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(155, 0);
			this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// helpProvider1
			// 
			this.helpProvider1.HelpNamespace = "AppStylist.chm";
			// 
			// StateEditorSegmentResources
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
            this.StateEditorSegmentBase_Fill_Panel,
            this._StateEditorSegmentBase_Toolbars_Dock_Area_Left,
            this._StateEditorSegmentBase_Toolbars_Dock_Area_Right,
            this._StateEditorSegmentBase_Toolbars_Dock_Area_Top,
            this._StateEditorSegmentBase_Toolbars_Dock_Area_Bottom});
			this.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.helpProvider1.SetHelpKeyword(this, "AppStyling_Resources_Pane.html");
			this.helpProvider1.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);
			this.Name = "StateEditorSegmentResources";
			this.helpProvider1.SetShowHelp(this, true);
			this.Size = new System.Drawing.Size(155, 169);
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.lvResources)).EndInit();
			this.StateEditorSegmentBase_Fill_Panel.ResumeLayout(false);
			this.pnlConvert.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Switches the list to a details view with single selection, then calls EnableControls
		/// while nothing is selected, so Remove and both Move tools start disabled.
		/// </summary>
		private void InitializeUI()
		{
			this.lvResources.View = UltraListViewStyle.Details;
			this.lvResources.ViewSettingsList.ImageSize = Size.Empty;
			this.lvResources.ViewSettingsList.MultiColumn = false;
			this.lvResources.ItemSettings.SelectionType = SelectionType.Single;

			this.EnableControls();
		}

		private void AddResource(ListTool listTool)
		{
			ListToolItem toolItem = listTool.SelectedItem;
			// The "no resources" placeholder item is added with no Tag, so choosing it does
			// nothing.
			ResourceSettings resourceSettings = toolItem.Tag as ResourceSettings;
			if (resourceSettings == null)
			{
				return;
			}
			// The list is rebuilt from the updated state before the change is raised. ToolClick
			// then marks the Add menu dirty so the new resource drops out of it.
			this.AppStylistSupport.AddResourceToState(this.State, resourceSettings);
			this.RefreshResourceList();
			this.OnRolePropertyChanged(this.State, "Resources");
		}

		private void EnableControls()
		{			
			// For example, with three items and the first one selected, Remove and Move Down are
			// enabled and Move Up is disabled.
			bool hasSelection = this.lvResources.SelectedItems.Count > 0;
			// These two checks index into Items only when something is selected, so the list is
			// non-empty. Whether the last item is selected decides if Move Down is enabled, and
			// whether the first item is selected decides Move Up.
			bool lastItemSelected = hasSelection && this.lvResources.Items[this.lvResources.Items.Count-1].IsSelected;
			bool firstItemSelected = hasSelection && this.lvResources.Items[0].IsSelected;
			this.ultraToolbarsManager1.Tools["Remove Resource"].SharedProps.Enabled = hasSelection;
			this.ultraToolbarsManager1.Tools["Move Selected Resource(s) Up"].SharedProps.Enabled = hasSelection && !firstItemSelected;
			this.ultraToolbarsManager1.Tools["Move Selected Resource(s) Down"].SharedProps.Enabled = hasSelection && !lastItemSelected;
		}

		/// <summary>
		/// Matches by name with string equality rather than by reference, so a library resource
		/// counts as assigned if any assigned resource has the same name.
		/// </summary>
		private bool IsResourceOnList(string resourceName)
		{
			foreach (ResourceSettings existingResource in this.State.Resources)
			{
				if (existingResource.Name == resourceName)
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// The direction flag is passed on unchanged. The moved resource stays selected after the
		/// refresh because the selection is restored by value, not by position.
		/// </summary>
		private void MoveResource(bool up)
		{
			if (this.lvResources.SelectedItems.Count == 0)
			{
				return;
			}

			// Only the first selected item is moved; the list is set to single selection.
			UltraListViewItem resourceItem = this.lvResources.SelectedItems[0];
			ResourceSettings resourceSetting = resourceItem.Value as ResourceSettings;

			this.AppStylistSupport.MoveResourceInState(this.State, resourceSetting, up);
			this.RefreshResourceList();
			this.OnRolePropertyChanged(this.State, "Resources");
		}

		/// <summary>
		/// Rebuilds the Add Resource submenu from the style library. It clears the old items first,
		/// so a null library leaves the menu empty.
		/// </summary>
		private void PopulateResourcesMenu()
		{
			ListTool resourcesListTool = this.ultraToolbarsManager1.Tools["ResourcesList"] as ListTool;
			resourcesListTool.ListToolItems.Clear();

			if (this.AppStylistSupport.ApplicationStyleLibrary == null)
			{
				return;
			}

			// An empty library gets one placeholder item, which AddResource ignores because it has
			// no Tag.
			if (this.AppStylistSupport.ApplicationStyleLibrary.Resources.Count == 0)
			{
				string noAssignedResources = LocalizedStrings.PropertyEditor_ResourcesChunk_NoResources;
				resourcesListTool.ListToolItems.Add(null, noAssignedResources);
			}
			else
			{
				// sort resources by name
				ResourceSettings[] resources = new ResourceSettings[this.AppStylistSupport.ApplicationStyleLibrary.Resources.Count];
				// The resources are copied into an array so that sorting does not reorder the
				// library's own collection.
				this.AppStylistSupport.ApplicationStyleLibrary.Resources.CopyTo(resources, 0);
				Array.Sort(resources, this.resourceSettingsComparer);

				foreach (ResourceSettings resource in resources)
				{
					// Resources already assigned to the state are left out of the menu, so the
					// same resource cannot be added twice from here.
					if (!IsResourceOnList(resource.Name))
					{
						ListToolItem listToolItem = resourcesListTool.ListToolItems.Add(null, resource.Name);
						listToolItem.Tag = resource;
					}
				}

				// The menu is marked clean only after real resources are listed. With an empty
				// library or only the placeholder item, it stays dirty and is rebuilt on every
				// dropdown.
				this.ResourcesListDirty = false;
			}
		}

		/// <summary>
		/// BeginUpdate is paired with EndUpdate in the finally block, so the list resumes painting
		/// even if the rebuild throws.
		/// </summary>
		internal void RefreshResourceList()
		{
			this.lvResources.BeginUpdate();
			try
			{
				// The selection is captured as ResourceSettings values before the items are
				// cleared. After the list is rebuilt from State.Resources, each item whose value
				// is in the saved list is selected again, so the same resources stay selected
				// across an add, remove or move.
				ArrayList savedResources = new ArrayList(lvResources.SelectedItems.Count);
				foreach (UltraListViewItem item in lvResources.SelectedItems)
				{
					ResourceSettings resource = item.Value as ResourceSettings;
					savedResources.Add(resource);
				}
				lvResources.Items.Clear();

				// With no state, the list is left empty.
				if (this.State != null)
				{
					foreach (ResourceSettings resource in this.State.Resources)
					{
						// The item is added with a null key and the ResourceSettings as its value,
						// which is where the other handlers read it from.
						lvResources.Items.Add(null, resource);
					}
				}

				foreach (UltraListViewItem item in lvResources.Items)
				{
					ResourceSettings resource = item.Value as ResourceSettings;
					// ArrayList.Contains compares with Equals. For example, if resource B was
					// selected at index 2 and moved up, its new item at index 1 is selected again.
					if (savedResources.Contains(resource))
						lvResources.SelectedItems.Add(item);
				}
			}
			finally
			{
				this.lvResources.EndUpdate();
			}

		}

		/// <summary>
		/// Removes every selected resource from the state, then rebuilds the list once and raises a
		/// single "Resources" change.
		/// </summary>
		private void RemoveResources()
		{
			if (this.lvResources.SelectedItems.Count == 0)
			{
				return;
			}

			// Each selected resource is removed from the state while the list items are still in
			// place. The items are rebuilt only after the loop ends.
			foreach (UltraListViewItem resourceItem in this.lvResources.SelectedItems)
			{
				ResourceSettings resource = resourceItem.Value as ResourceSettings;
				this.AppStylistSupport.RemoveResourceFromState(this.State, resource);
			}

			this.RefreshResourceList();
			this.OnRolePropertyChanged(this.State, "Resources");
		}

		/// <summary>
		/// Hands the chosen resource's name to the role explorer; this pane itself changes nothing.
		/// </summary>
		private void SelectResource()
		{
			ResourceSettings resource = null;

			// The edit target is the single selected item. If the selection count is not exactly
			// one, the active item is used instead, and with neither there is nothing to edit.
			if (this.lvResources.SelectedItems.Count == 1)
			{
				resource = this.lvResources.SelectedItems[0].Value as ResourceSettings;
			}
			else if (this.lvResources.ActiveItem != null)
			{
				resource = this.lvResources.ActiveItem.Value as ResourceSettings;
			}
			else
			{
				return;
			}

			this.AppStylistSupport.RoleExplorer.SelectResource(resource.Name);
		}

		/// <summary>
		/// Dirty means the version cached here differs from the support object's
		/// ResourcesListVersion. Any change to that counter elsewhere therefore triggers a rebuild
		/// on the next dropdown, without this pane being told.
		/// </summary>
		internal bool ResourcesListDirty
		{
			get { return this.resourcesListVersion != this.AppStylistSupport.ResourcesListVersion; }
			set
			{
				if (value)
				{
					// Storing one less than the current version makes the getter report dirty. If
					// the version is int.MinValue, the unchecked subtraction wraps to
					// int.MaxValue, which still differs.
					this.resourcesListVersion = this.AppStylistSupport.ResourcesListVersion - 1;
				}
				else
				{
					this.resourcesListVersion = this.AppStylistSupport.ResourcesListVersion;
				}
			}
		}

		/// <summary>
		/// Replaces the designer captions with localized text. Because each caption is set through
		/// SharedProps, the toolbar and context menu instances of the same key show the same text.
		/// </summary>
		internal override void LocalizeStrings()
		{
			base.LocalizeStrings();
			this.ultraToolbarsManager1.Tools["Remove Resource"].SharedProps.Caption = SR.GetString("PropertyEditor_ResourceChunk_Button_RemoveResources");
			this.ultraToolbarsManager1.Tools["Move Selected Resource(s) Up"].SharedProps.Caption = SR.GetString("PropertyEditor_ResourceChunk_Button_MoveResourcesUp");
			this.ultraToolbarsManager1.Tools["Move Selected Resource(s) Down"].SharedProps.Caption = SR.GetString("PropertyEditor_ResourceChunk_Button_MoveResourcesDown");
			this.ultraToolbarsManager1.Tools["Add Resource"].SharedProps.Caption = SR.GetString("PropertyEditor_ResourceChunk_Button_AddResource");
			this.ultraToolbarsManager1.Tools["Edit Resource"].SharedProps.Caption = SR.GetString("PropertyEditor_ResourceChunk_ContextMenuItem_EditResource");
			this.btnConvertToResource.Text = SR.GetString("PropertyEditor_ResourceChunk_Button_ConvertToResource");
		}
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			// The help file name from the support object is read on load, since it is not known at
			// construction; it replaces the designer default.
			this.helpProvider1.HelpNamespace = this.AppStylistSupport.HelpFileName;
		}

		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// The requested width and height are ignored, so the pane always stays 155 by 169
			// regardless of docking or resizing by its parent.
			base.SetBoundsCore(x, y, 155, 169, specified);
		}

		protected override void ResetUI()
		{
			base.ResetUI();
			this.lvResources.Items.Clear();
			// After a reset the cached menu no longer matches, so it is rebuilt on the next
			// dropdown.
			this.ResourcesListDirty = true;
		}

		protected override void PopulateUI()
		{
			base.PopulateUI();
			
			if (this.State == null)
			{
				return;
			}

			// A new state can have a different set of assigned resources, so the Add menu is
			// marked for rebuild before the list is refreshed.
			this.ResourcesListDirty = true;
			this.RefreshResourceList();
		}

		#region Base Class Overrides

		/// <summary>
		/// Supplies the pane's localized title to the base class.
		/// </summary>
		protected override string DefaultText
		{
			get
			{
				return LocalizedStrings.PropertyEditor_ResourcesChunk_Title;
			}
		}

		#endregion // Base Class Overrides

		#region Event Handlers

		/// <summary>
		/// The toolbar button and the context menu item both use the "Remove Resource" key, so both
		/// reach the same case; "Edit Resource" comes only from the context menu.
		/// </summary>
		private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
		{
			switch (e.Tool.Key)
			{
				case "ResourcesList":
					AddResource(e.Tool as ListTool);
					// Adding or removing a resource changes which library resources are offered,
					// so the menu must be rebuilt on the next dropdown. Moving a resource only
					// changes order, so it does not mark the menu dirty.
					this.ResourcesListDirty = true;
					break;
				case "Remove Resource":
					RemoveResources();
					this.ResourcesListDirty = true;
					break;
				case "Move Selected Resource(s) Up":
					MoveResource(true);
					break;
				case "Move Selected Resource(s) Down":
					MoveResource(false);
					break;
				case "Edit Resource":
					SelectResource();
					break;
				default:
					break;
			}
		}

		/// <summary>
		/// The Add Resource submenu is rebuilt just before it opens and only when it is dirty, so
		/// opening it repeatedly with no changes reuses the items already built.
		/// </summary>
		private void ultraToolbarsManager1_BeforeToolDropdown(object sender, Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventArgs e)
		{
			switch (e.Tool.Key)
			{
				case "Add Resource":
					if(this.ResourcesListDirty)
						this.PopulateResourcesMenu();
					break;
				case "ResourceContextMenu":
					break;
				default:
					break;
			}
		}

		/// <summary>
		/// Re-evaluates the Remove and Move tools whenever the selection changes, including the
		/// selection changes made by RefreshResourceList and by a right-click.
		/// </summary>
		private void lvResources_ItemSelectionChanged(object sender, Infragistics.Win.UltraWinListView.ItemSelectionChangedEventArgs e)
		{
			this.EnableControls();

		}

		/// <summary>
		/// Passes the current state to the support object, which creates the resource; the list
		/// here is not refreshed by this handler.
		/// </summary>
		private void btnConvertToResource_Click(object sender, System.EventArgs e)
		{
			this.AppStylistSupport.CreateResourceFromState(this.State);
		}

		private void lvResources_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Right)
			{
				// A right-click on an item makes it active and, unless it is already selected,
				// makes it the only selection. This way the context menu's Edit and Remove act on
				// the item under the cursor.
				UIElement element = this.lvResources.UIElement.ElementFromPoint(new Point(e.X, e.Y));
				if (element != null)
				{
					// GetContext looks for a list item in the context of the element under the
					// cursor. A click on empty space yields null, and the selection is then left
					// unchanged.
					UltraListViewItem item = element.GetContext(typeof(UltraListViewItem)) as UltraListViewItem;

					if (item != null)
					{
						this.lvResources.ActiveItem = item;
						if (!item.IsSelected)
						{
							this.lvResources.SelectedItems.Clear();
							this.lvResources.SelectedItems.Add(item);
						}
					}
				}
			}
		}

		#endregion // Event Handlers

	}
}
