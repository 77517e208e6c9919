using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.Misc;

namespace Infragistics.Win.AppStyling.Runtime
{
	partial class RoleEditor
	{
		private System.ComponentModel.IContainer components;
		private Infragistics.Win.UltraWinTabControl.UltraTabControl tabCategories;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		private Infragistics.Win.Misc.UltraDropDownButton ddbResetStates;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
		private System.Windows.Forms.Panel RoleEditor_Fill_Panel;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleEditor_Toolbars_Dock_Area_Left;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleEditor_Toolbars_Dock_Area_Right;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleEditor_Toolbars_Dock_Area_Top;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _RoleEditor_Toolbars_Dock_Area_Bottom;
		private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager r_resources = new System.Resources.ResourceManager(typeof(RoleEditor));
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Reset Current State");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Reset Role");
			Infragistics.Win.UltraWinToolbars.PopupMenuTool popupMenuTool1 = new Infragistics.Win.UltraWinToolbars.PopupMenuTool("Reset States");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Reset Current State");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Reset Role");
			this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.tabCategories = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.ddbResetStates = new Infragistics.Win.Misc.UltraDropDownButton();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this.RoleEditor_Fill_Panel = new System.Windows.Forms.Panel();
            this._RoleEditor_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._RoleEditor_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._RoleEditor_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._RoleEditor_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            ((System.ComponentModel.ISupportInitialize)(this.tabCategories)).BeginInit();
            this.tabCategories.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.RoleEditor_Fill_Panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraTabPageControl1
            // 
            this.ultraTabPageControl1.Location = new System.Drawing.Point(1, 20);
            this.ultraTabPageControl1.Name = "ultraTabPageControl1";
            this.ultraTabPageControl1.Size = new System.Drawing.Size(494, 211);
            // 
            // tabCategories
            // 
            appearance1.BackColor = System.Drawing.Color.Transparent;
            appearance1.BorderColor = System.Drawing.Color.Transparent;
            appearance1.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(116)))), ((int)(((byte)(133)))), ((int)(((byte)(168)))));
            appearance1.TextVAlign = Infragistics.Win.VAlign.Bottom;
            this.tabCategories.Appearance = appearance1;
            appearance2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(197)))), ((int)(((byte)(199)))), ((int)(((byte)(203)))));
            appearance2.BorderColor = System.Drawing.Color.Transparent;
            this.tabCategories.ClientAreaAppearance = appearance2;
            this.tabCategories.Controls.Add(this.ultraTabSharedControlsPage1);
            this.tabCategories.Controls.Add(this.ultraTabPageControl1);
            appearance3.Cursor = System.Windows.Forms.Cursors.Hand;
            appearance3.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(116)))), ((int)(((byte)(133)))), ((int)(((byte)(168)))));
            this.tabCategories.HotTrackAppearance = appearance3;
            this.tabCategories.Location = new System.Drawing.Point(16, 16);
            this.tabCategories.Name = "tabCategories";
            appearance4.ForeColor = System.Drawing.Color.White;
            appearance4.ImageBackground = ((System.Drawing.Image)(r_resources.GetObject("appearance4.ImageBackground")));
            appearance4.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(5, 9, 5, 0);
            appearance4.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance4.TextVAlign = Infragistics.Win.VAlign.Bottom;
            this.tabCategories.SelectedTabAppearance = appearance4;
            this.tabCategories.SharedControlsPage = this.ultraTabSharedControlsPage1;
            this.tabCategories.Size = new System.Drawing.Size(496, 232);
            this.tabCategories.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio2005;
            appearance5.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(212)))), ((int)(((byte)(238)))), ((int)(((byte)(251)))));
            this.tabCategories.TabHeaderAreaAppearance = appearance5;
            this.tabCategories.TabIndex = 0;
            ultraTab1.TabPage = this.ultraTabPageControl1;
            ultraTab1.Text = "This is a dummy tab. We need it or size calculations";
            this.tabCategories.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1});
            this.tabCategories.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.tabCategories.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.tabCategories.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.tabCategories.SelectedTabChanged += new Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventHandler(this.tab_SelectedTabChanged);
            // 
            // ultraTabSharedControlsPage1
            // 
            this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(494, 211);
            // 
            // ddbResetStates
            // 
            appearance6.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(212)))), ((int)(((byte)(238)))), ((int)(((byte)(251)))));
            appearance6.BorderAlpha = Infragistics.Win.Alpha.Transparent;
            appearance6.FontData.Name = "Tahoma";
            appearance6.FontData.SizeInPoints = 8.25F;
            appearance6.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            appearance6.Image = ((object)(r_resources.GetObject("appearance6.Image")));
            this.ddbResetStates.Appearance = appearance6;
            this.ddbResetStates.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            this.ddbResetStates.Location = new System.Drawing.Point(424, 16);
            this.ddbResetStates.Name = "ddbResetStates";
            this.ddbResetStates.PopupItemKey = "Reset States";
            this.ddbResetStates.PopupItemProvider = this.ultraToolbarsManager1;
            this.ddbResetStates.Size = new System.Drawing.Size(136, 20);
            this.ddbResetStates.Style = Infragistics.Win.Misc.SplitButtonDisplayStyle.DropDownButtonOnly;
            this.ddbResetStates.TabIndex = 27;
            this.ddbResetStates.Text = "Reset States";
            this.ddbResetStates.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // ultraToolbarsManager1
            // 
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            appearance8.BackColor = System.Drawing.Color.White;
            appearance8.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            appearance8.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            this.ultraToolbarsManager1.MenuSettings.Appearance = appearance8;
            appearance9.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            appearance9.ForeColor = System.Drawing.Color.White;
            this.ultraToolbarsManager1.MenuSettings.HotTrackAppearance = appearance9;
            appearance10.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(204)))), ((int)(((byte)(204)))), ((int)(((byte)(204)))));
            appearance10.BackColor2 = System.Drawing.Color.FromArgb(((int)(((byte)(238)))), ((int)(((byte)(243)))), ((int)(((byte)(246)))));
            appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            this.ultraToolbarsManager1.MenuSettings.IconAreaAppearance = appearance10;
            this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
            buttonTool1.SharedProps.Caption = "Reset Current State";
            buttonTool2.SharedProps.Caption = "Reset Role";
            popupMenuTool1.SharedProps.Caption = "Reset States";
            popupMenuTool1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool3,
            buttonTool4});
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool1,
            buttonTool2,
            popupMenuTool1});
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            this.ultraToolbarsManager1.BeforeToolDropdown += new Infragistics.Win.UltraWinToolbars.BeforeToolDropdownEventHandler(this.ultraToolbarsManager1_BeforeToolDropdown);
            // 
            // RoleEditor_Fill_Panel
            // 
            this.RoleEditor_Fill_Panel.Controls.Add(this.ddbResetStates);
            this.RoleEditor_Fill_Panel.Controls.Add(this.tabCategories);
            this.RoleEditor_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.RoleEditor_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RoleEditor_Fill_Panel.Location = new System.Drawing.Point(0, 25);
            this.RoleEditor_Fill_Panel.Name = "RoleEditor_Fill_Panel";
            this.RoleEditor_Fill_Panel.Size = new System.Drawing.Size(584, 247);
            this.RoleEditor_Fill_Panel.TabIndex = 0;
            // 
            // _RoleEditor_Toolbars_Dock_Area_Left
            // 
            this._RoleEditor_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._RoleEditor_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._RoleEditor_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._RoleEditor_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._RoleEditor_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 25);
            this._RoleEditor_Toolbars_Dock_Area_Left.Name = "_RoleEditor_Toolbars_Dock_Area_Left";
            this._RoleEditor_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 247);
            this._RoleEditor_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _RoleEditor_Toolbars_Dock_Area_Right
            // 
            this._RoleEditor_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._RoleEditor_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._RoleEditor_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._RoleEditor_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._RoleEditor_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(584, 25);
            this._RoleEditor_Toolbars_Dock_Area_Right.Name = "_RoleEditor_Toolbars_Dock_Area_Right";
            this._RoleEditor_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 247);
            this._RoleEditor_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _RoleEditor_Toolbars_Dock_Area_Top
            // 
            this._RoleEditor_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._RoleEditor_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._RoleEditor_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._RoleEditor_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._RoleEditor_Toolbars_Dock_Area_Top.Name = "_RoleEditor_Toolbars_Dock_Area_Top";
            this._RoleEditor_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(584, 25);
            this._RoleEditor_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _RoleEditor_Toolbars_Dock_Area_Bottom
            // 
            this._RoleEditor_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._RoleEditor_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._RoleEditor_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._RoleEditor_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._RoleEditor_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 272);
            this._RoleEditor_Toolbars_Dock_Area_Bottom.Name = "_RoleEditor_Toolbars_Dock_Area_Bottom";
            this._RoleEditor_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(584, 0);
            this._RoleEditor_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // RoleEditor
            // 
            this.Controls.Add(this.RoleEditor_Fill_Panel);
            this.Controls.Add(this._RoleEditor_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._RoleEditor_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._RoleEditor_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._RoleEditor_Toolbars_Dock_Area_Bottom);
            this.Name = "RoleEditor";
            this.Size = new System.Drawing.Size(584, 272);
            this.Resize += new System.EventHandler(this.RoleEditor_Resize);
            ((System.ComponentModel.ISupportInitialize)(this.tabCategories)).EndInit();
            this.tabCategories.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.RoleEditor_Fill_Panel.ResumeLayout(false);
            this.ResumeLayout(false);

		}
	}
}
