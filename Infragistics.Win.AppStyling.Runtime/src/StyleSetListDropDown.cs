/*
 * A Windows Forms control that lets the user pick the active style set from a combo box and shows
 * two facts about the selection: the style set it is based on, as a clickable link, and a strip of
 * images for the component roles that target it. Assigning ApplicationStyleLibrary fills the combo
 * through PopulateStyleSets. Every combo value change runs cboStyleSet_ValueChanged, which
 * refreshes the link label and the image strip and then raises StyleSetSelectionCommitted. The
 * toolbar buttons pass add, manage and delete requests to AppStylistSupport. UpdateReferences
 * rebinds the listed items to new style set objects while the change handler is detached, so that
 * step raises no event.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

#region Infragistics Namespaces

using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.Design;
using Infragistics.Win.Misc;
using Infragistics.Win.FormattedLinkLabel;

#endregion // Infragistics Namespaces

namespace Infragistics.Win.AppStyling.Runtime
{
    #region StyleSetListDropDown Class

	public class StyleSetListDropDown : Infragistics.Win.AppStyling.Runtime.AppStylerDialogDependentControlBase
	{
        #region Private Variables

        private Infragistics.Win.UltraWinEditors.UltraComboEditor cboStyleSet;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private System.Windows.Forms.Panel StyleSetListDropDown_Fill_Panel;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Bottom;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox picDefault;
		private Infragistics.Win.Misc.UltraGroupBox ugbStyleSets;
		private Infragistics.Win.Misc.UltraLabel lblActiveStyleSet;
		private Infragistics.Win.Misc.UltraLabel lblDefault;
		private Infragistics.Win.Misc.UltraLabel lblBasedOnLabel;
		private Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel lblBasedOn;
        private System.ComponentModel.IContainer components;

        private Infragistics.Win.Appearance defaultStyleSetNodeAppearance = null;
        private ApplicationStyleLibrary applicationStyleLibrary = null;
        /// <summary>
        /// Pixel gap between neighbouring role images. The width calculation and the drawing loop
        /// both use it, so the measured and drawn widths agree.
        /// </summary>
        private int defaultComponentListImagePadding = 2;
        /// <summary>
        /// Cached after the first read of EllipsisImage so the image is fetched only once.
        /// </summary>
        private Image ellipsisImage = null;
		#endregion //Private Variables

		#region Constructor

            /// <summary>
            /// InitializeComponent must run first because InitializeUI looks up tools by key and
            /// sets picDefault's appearance. ApplicationStyleLibrary is still null here, so the
            /// PopulateStyleSets call in InitializeUI only clears the combo.
            /// </summary>
            internal StyleSetListDropDown()
		{
			InitializeComponent();
			InitializeUI();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					// The toolbars manager was created with this container, so disposing the
					// container releases it as well.
					components.Dispose();
				}

			}
			base.Dispose( disposing );
		}

		#endregion //Constructor

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("Main");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Manage StyleSets");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(StyleSetListDropDown));
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4_2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2_2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Manage StyleSets");
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			this.cboStyleSet = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
			this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this.StyleSetListDropDown_Fill_Panel = new System.Windows.Forms.Panel();
			this.ugbStyleSets = new Infragistics.Win.Misc.UltraGroupBox();
			this.lblBasedOn = new Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel();
			this.lblDefault = new Infragistics.Win.Misc.UltraLabel();
			this.lblBasedOnLabel = new Infragistics.Win.Misc.UltraLabel();
			this.lblActiveStyleSet = new Infragistics.Win.Misc.UltraLabel();
			this.picDefault = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			((System.ComponentModel.ISupportInitialize)(this.cboStyleSet)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
			this.StyleSetListDropDown_Fill_Panel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ugbStyleSets)).BeginInit();
			this.ugbStyleSets.SuspendLayout();
			this.SuspendLayout();
			// 
			// cboStyleSet
			// 
			this.cboStyleSet.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.cboStyleSet.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
			this.cboStyleSet.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(0)));
			this.cboStyleSet.Location = new System.Drawing.Point(102, 6);
			this.cboStyleSet.Name = "cboStyleSet";
			this.cboStyleSet.Size = new System.Drawing.Size(180, 23);
			this.cboStyleSet.TabIndex = 2;
			this.cboStyleSet.ValueChanged += new System.EventHandler(this.cboStyleSet_ValueChanged);
			// 
			// ultraToolbarsManager1
			// 
			appearance1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance1.BorderColor = System.Drawing.Color.Transparent;
			appearance1.ForeColor = System.Drawing.Color.White;
			this.ultraToolbarsManager1.Appearance = appearance1;
			this.ultraToolbarsManager1.DesignerFlags = 0;
			this.ultraToolbarsManager1.DockWithinContainer = this;
			this.ultraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ultraToolbarsManager1.LockToolbars = true;
			this.ultraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None;
			this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
			this.ultraToolbarsManager1.ShowQuickCustomizeButton = false;
			ultraToolbar1.DockedColumn = 0;
			ultraToolbar1.DockedRow = 0;
			ultraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText;
			ultraToolbar1.Text = "Main";
			ultraToolbar1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
																							  buttonTool4,
																							  buttonTool3,
																							  buttonTool2});
			this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
																												  ultraToolbar1});
			appearance2.Image = ((object)(resources.GetObject("appearance2.Image")));
			buttonTool5.SharedProps.AppearancesSmall.Appearance = appearance2;
			buttonTool5.SharedProps.Caption = "Add New";
			appearance3.Image = ((object)(resources.GetObject("appearance3.Image")));
			buttonTool4_2.SharedProps.AppearancesSmall.Appearance = appearance3;
			buttonTool4_2.SharedProps.Caption = "Remove";
			appearance4.Image = ((object)(resources.GetObject("appearance4.Image")));
			buttonTool2_2.SharedProps.AppearancesSmall.Appearance = appearance4;
			buttonTool2_2.SharedProps.Caption = "Manage StyleSets";
			this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
																										   buttonTool5,
																										   buttonTool4_2,
																										   buttonTool2_2});
			this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
			this.ultraToolbarsManager1.BeforeToolbarListDropdown += new Infragistics.Win.UltraWinToolbars.BeforeToolbarListDropdownEventHandler(this.ultraToolbarsManager1_BeforeToolbarListDropdown);
			// 
			// StyleSetListDropDown_Fill_Panel
			// 
			this.StyleSetListDropDown_Fill_Panel.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this.StyleSetListDropDown_Fill_Panel.Controls.AddRange(new System.Windows.Forms.Control[] {
																										  this.ugbStyleSets});
			this.StyleSetListDropDown_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
			this.StyleSetListDropDown_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
			this.StyleSetListDropDown_Fill_Panel.Font = new System.Drawing.Font("Trebuchet MS", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(0)));
			this.StyleSetListDropDown_Fill_Panel.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(248)), ((System.Byte)(248)), ((System.Byte)(250)));
			this.StyleSetListDropDown_Fill_Panel.Location = new System.Drawing.Point(0, 24);
			this.StyleSetListDropDown_Fill_Panel.Name = "StyleSetListDropDown_Fill_Panel";
			this.StyleSetListDropDown_Fill_Panel.Size = new System.Drawing.Size(300, 80);
			this.StyleSetListDropDown_Fill_Panel.TabIndex = 0;
			// 
			// ugbStyleSets
			// 
			this.ugbStyleSets.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			appearance5.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance5.ImageBackground")));
			appearance5.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(7, 7, 7, 7);
			appearance5.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ugbStyleSets.Appearance = appearance5;
			this.ugbStyleSets.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Etched;
			this.ugbStyleSets.Controls.AddRange(new System.Windows.Forms.Control[] {
																					   this.lblBasedOn,
																					   this.lblDefault,
																					   this.lblBasedOnLabel,
																					   this.lblActiveStyleSet,
																					   this.cboStyleSet,
																					   this.picDefault});
			this.ugbStyleSets.Location = new System.Drawing.Point(5, 1);
			this.ugbStyleSets.Name = "ugbStyleSets";
			this.ugbStyleSets.Size = new System.Drawing.Size(290, 71);
			this.ugbStyleSets.TabIndex = 16;
			// 
			// lblBasedOn
			// 
			appearance6.BackColor = System.Drawing.Color.Transparent;
			appearance6.BackColorDisabled = System.Drawing.Color.Transparent;
			appearance6.FontData.BoldAsString = "True";
			appearance6.FontData.Name = "Trebuchet MS";
			appearance6.FontData.SizeInPoints = 9F;
			appearance6.ForeColor = System.Drawing.Color.White;
			this.lblBasedOn.Appearance = appearance6;
			this.lblBasedOn.Location = new System.Drawing.Point(103, 29);
			this.lblBasedOn.Name = "lblBasedOn";
			this.lblBasedOn.Padding = new System.Drawing.Size(0, 0);
			this.lblBasedOn.Size = new System.Drawing.Size(185, 16);
			this.lblBasedOn.TabIndex = 9;
			this.lblBasedOn.TabStop = true;
			this.lblBasedOn.Value = "";
			this.lblBasedOn.LinkClicked += new Infragistics.Win.FormattedLinkLabel.LinkClickedEventHandler(this.lblBasedOn_LinkClicked);
			// 
			// lblDefault
			// 
			appearance7.BackColor = System.Drawing.Color.Transparent;
			this.lblDefault.Appearance = appearance7;
			this.lblDefault.Location = new System.Drawing.Point(43, 49);
			this.lblDefault.Name = "lblDefault";
			this.lblDefault.Size = new System.Drawing.Size(123, 14);
			this.lblDefault.TabIndex = 8;
			this.lblDefault.Text = "Default for Controls:";
			// 
			// lblBasedOnLabel
			// 
			appearance8.BackColor = System.Drawing.Color.Transparent;
			this.lblBasedOnLabel.Appearance = appearance8;
			this.lblBasedOnLabel.Location = new System.Drawing.Point(43, 29);
			this.lblBasedOnLabel.Name = "lblBasedOnLabel";
			this.lblBasedOnLabel.Size = new System.Drawing.Size(62, 14);
			this.lblBasedOnLabel.TabIndex = 7;
			this.lblBasedOnLabel.Text = "Based On:";
			// 
			// lblActiveStyleSet
			// 
			appearance9.BackColor = System.Drawing.Color.Transparent;
			this.lblActiveStyleSet.Appearance = appearance9;
			this.lblActiveStyleSet.Location = new System.Drawing.Point(2, 9);
			this.lblActiveStyleSet.Name = "lblActiveStyleSet";
			this.lblActiveStyleSet.Size = new System.Drawing.Size(96, 23);
			this.lblActiveStyleSet.TabIndex = 6;
			this.lblActiveStyleSet.Text = "Active StyleSet:";
			// 
			// picDefault
			// 
			this.picDefault.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.picDefault.BackColor = System.Drawing.Color.Transparent;
			this.picDefault.BorderShadowColor = System.Drawing.Color.Empty;
			this.picDefault.Location = new System.Drawing.Point(168, 48);
			this.picDefault.Name = "picDefault";
			this.picDefault.ScaleImage = Infragistics.Win.ScaleImage.Never;
			this.picDefault.Size = new System.Drawing.Size(120, 24);
			this.picDefault.TabIndex = 5;
			this.picDefault.Resize += new System.EventHandler(this.picDefault_Resize);
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Left
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 24);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Left";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 80);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Right
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(300, 24);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Right";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 80);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Top
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Top";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(300, 24);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Bottom
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 104);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Bottom";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(300, 0);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// StyleSetListDropDown
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.StyleSetListDropDown_Fill_Panel,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Left,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Right,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Top,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom});
			this.Name = "StyleSetListDropDown";
			this.Size = new System.Drawing.Size(300, 104);
			((System.ComponentModel.ISupportInitialize)(this.cboStyleSet)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
			this.StyleSetListDropDown_Fill_Panel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ugbStyleSets)).EndInit();
			this.ugbStyleSets.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

        #region Methods

        private void InitializeUI()
        {
            // Set captions for buttons
            //
            this.ultraToolbarsManager1.Tools["Add"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Add;
            this.ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Remove;
            this.ultraToolbarsManager1.Tools["Manage StyleSets"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Manage;
            
            // Left alignment keeps the strip starting at the left edge, where
            // GetDefaultComponentListImage begins drawing.
            this.picDefault.Appearance.ImageHAlign = Infragistics.Win.HAlign.Left;

            this.PopulateStyleSets();
        }

        /// <summary>
        /// Height is the tallest image and width is the sum of the widths plus one padding per
        /// adjacent pair. For example, widths 16, 16 and 20 with padding 2 give 52 + 2*2 = 56. An
        /// empty list returns Size.Empty.
        /// </summary>
        private Size CalcDefaultComponentListImageSize(ArrayList imagesList)
        {
            if (imagesList.Count == 0)
                return Size.Empty;

            // Get the height by finding the maximum.
            int height = 0;
            foreach (Image img in imagesList)
                if (img != null)
                    height = Math.Max(height, img.Height);

            // Adjust the width by padding.
            int width = 0;
            foreach (Image img in imagesList)
                if (img != null)
                    width += img.Width;
            width += (imagesList.Count - 1) * this.defaultComponentListImagePadding;

            // Return the size.
            return new Size(width, height);
        }

        /// <summary>
        /// The neighbour to select is chosen before deletion: the previous item, or the next one
        /// when the first item is removed. When the list holds a single item, -1 means the value is
        /// cleared instead. With four items, removing index 2 selects index 1.
        /// </summary>
        private void DeleteStyleSet()
        {
            if (this.SelectedStyleSet == null)
                return;

            StyleSetSettings styleSet = this.SelectedStyleSet;

            int index = this.cboStyleSet.SelectedIndex;
            int newSelectedIndex = 0;
            int maxIndex = this.cboStyleSet.Items.Count - 1;
            if (maxIndex == 0)
                newSelectedIndex = -1;
            else if (index > 0)
                newSelectedIndex = index - 1;
            else
                newSelectedIndex = index + 1;

            // The combo is changed only when the delete reports success. Selecting the neighbour
            // before RemoveAt fires ValueChanged, so listeners receive the neighbour rather than
            // the deleted set.
            bool success = this.AppStylistSupport.DeleteStyleSet(styleSet);
            if (success)
            {
                // Correct selection.
                if (newSelectedIndex == -1)
                    this.cboStyleSet.Value = null;
                else
                    this.cboStyleSet.SelectedIndex = newSelectedIndex;

                this.cboStyleSet.Items.RemoveAt(index);
            }
        }

        private ComponentRoleInfo[] GetDefaultComponentList()
        {
            return this.GetDefaultComponentList(this.SelectedStyleSet);
        }

        private ComponentRoleInfo[] GetDefaultComponentList(StyleSetSettings styleSet)
        {
            return StyleSetListDropDown.GetDefaultComponentList(this.ApplicationStyleLibrary, styleSet);
        }

        /// <summary>
        /// Collects every component role whose target style set has the same key as styleSet. It
        /// returns null, not an empty array, when either argument is null or no role matches, so
        /// callers test for null.
        /// </summary>
        internal static ComponentRoleInfo[] GetDefaultComponentList(ApplicationStyleLibrary applicationStyleLibrary, StyleSetSettings styleSet)
        {
            if (styleSet == null)
                return null;

            if (applicationStyleLibrary == null)
                return null;

            ArrayList componentList = new ArrayList();
            foreach (ComponentRoleInfo componentRoleInfo in applicationStyleLibrary.ComponentRoles)
            {
                StyleSetSettings ss = applicationStyleLibrary.GetTargetStyleSet(componentRoleInfo.Name);
                if (ss != null && styleSet.Key == ss.Key)
                    componentList.Add(componentRoleInfo);
            }

            if (componentList.Count == 0)
                return null;

            return componentList.ToArray(typeof(ComponentRoleInfo)) as ComponentRoleInfo[];
        }

        private Bitmap GetDefaultComponentListImage()
        {
            return GetDefaultComponentListImage(this.SelectedStyleSet);
        }

        /// <summary>
        /// Roles without an image are skipped, and null is returned when there is nothing to draw,
        /// which clears picDefault.
        /// </summary>
        private Bitmap GetDefaultComponentListImage(StyleSetSettings styleSet)
        {
            // Get the component list.
            //
            ComponentRoleInfo[] componentList = this.GetDefaultComponentList(styleSet);
            if (componentList == null)
                return null;

            // Get component role images.
            //
            ArrayList imagesList = new ArrayList();
            foreach (ComponentRoleInfo info in componentList)
            {
                Image img = Utils.GetRoleImage(info, info.Name);
                if (img != null)
                    imagesList.Add(img);
            }

            if (imagesList.Count == 0)
                return null;

            // Fit to size of picDefault.
            //
            Size imageSize = this.CalcDefaultComponentListImageSize(imagesList);
            int maxWidth = this.picDefault.Width;
            // Overflow handling: an ellipsis is appended, then the role image just before it is
            // dropped until the strip fits or only the ellipsis is left. With picDefault 120 wide
            // and eight 16-pixel images, the width is 8*16 + 7*2 = 142. If the ellipsis were also
            // 16 wide, the widths run 160, 142, 124, 106, leaving five role images plus the
            // ellipsis.
            if (maxWidth < imageSize.Width)
            {
                imagesList.Add(this.EllipsisImage);
                imageSize = this.CalcDefaultComponentListImageSize(imagesList);
                while (imageSize.Width > maxWidth && imagesList.Count > 1)
                {
                    imagesList.Remove(imagesList[imagesList.Count - 2]);
                    imageSize = this.CalcDefaultComponentListImageSize(imagesList);
                }
            }

            // Initialize.
            //
            Bitmap bitmap = new Bitmap(imageSize.Width, imageSize.Height);
            Graphics g = Graphics.FromImage(bitmap);

            // Draw Images.
            //
            int left = 0;
            foreach (Image img in imagesList)
            {
                Rectangle r = new Rectangle(left, 0, img.Width, img.Height);
                g.DrawImage(img, r, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel);
                // The step width plus padding mirrors CalcDefaultComponentListImageSize, so the
                // last image ends at the bitmap's right edge.
                left += img.Width + this.defaultComponentListImagePadding;
            }

            // Return the bitmap.
            //
            return bitmap;
        }

        private void ManageStyleSets()
        {
            // Manage and Add open the same dialog and differ only in the flag passed; Add passes
            // true.
            this.AppStylistSupport.ShowStyleSetManagerDialog(false);
        }

        private void NewStyleSet()
        {
            this.AppStylistSupport.ShowStyleSetManagerDialog(true);
        }

        private void PopulateStyleSets()
        {
            this.PopulateStyleSets(null);
        }

        /// <summary>
        /// Selection is cleared before the items are cleared, and the cached bold appearance is
        /// dropped so it is rebuilt for the new list.
        /// </summary>
        private void PopulateStyleSets(StyleSetSettings newSelectedStyleSet)
        {
            this.cboStyleSet.SelectedIndex = -1;
            this.cboStyleSet.Items.Clear();
            this.defaultStyleSetNodeAppearance = null;

            if (this.ApplicationStyleLibrary == null)
                return;

            foreach (StyleSetSettings styleSet in this.ApplicationStyleLibrary.StyleSets)
            {
                // Each item carries the StyleSetSettings as its data value and displays its key.
                // The library's default set gets " (Default)" appended and the bold appearance;
                // the others have their appearance reset.
                string text = styleSet.Key;
                bool isDefaultStyleSet = this.ApplicationStyleLibrary.DefaultStyleSet == styleSet.Key;
                if (isDefaultStyleSet)
                    text += " (Default)";

                ValueListItem item = this.cboStyleSet.Items.Add(styleSet, text);
                if (isDefaultStyleSet)
                    item.Appearance = this.DefaultStyleSetNodeAppearance;
                else
                    item.ResetAppearance();
            }

            // With no requested selection the first item is chosen, or the selection is set to
            // null for an empty library. Either assignment can raise ValueChanged and so the
            // committed event.
            if (newSelectedStyleSet == null)
            {
                // Set to default.
                if (this.cboStyleSet.Items.Count > 0)
                    this.cboStyleSet.SelectedIndex = 0;
                else
                    this.SelectedStyleSet = null;
            }
            else
                this.SelectedStyleSet = newSelectedStyleSet;
        }

        internal void RefreshStyleSetList(StyleSetSettings newSelectedStyleSet)
        {
            this.PopulateStyleSets(newSelectedStyleSet);
            // Refreshes the label and image explicitly, whether or not the repopulated selection
            // raised ValueChanged.
            this.UpdateStyleSetInfo();
        }

        private void UpdateDefaultComponentListImage()
        {
            this.picDefault.Image = this.GetDefaultComponentListImage();
        }

        internal void UpdateReferences()
        {
            // Detaching the handler stops the rebinding below from refreshing the UI and raising
            // StyleSetSelectionCommitted. The finally block reattaches it even if an exception
            // escapes.
            this.cboStyleSet.ValueChanged -= new EventHandler(this.cboStyleSet_ValueChanged);
            try
            {
                StyleSetSettings oldSelected = this.cboStyleSet.SelectedItem != null ? this.cboStyleSet.SelectedItem.DataValue as StyleSetSettings : null;
                string oldStyleSetKey = oldSelected != null ? oldSelected.Key : null;

                foreach (Infragistics.Win.ValueListItem item in this.cboStyleSet.Items)
                {
                    StyleSetSettings oldStyleSet = item.DataValue as StyleSetSettings;
                    if (oldStyleSet != null)
                    {
                        // Relies on the library holding a style set for each key already listed.
                        // Each item's data value is replaced by the library's object with the same
                        // key.
                        StyleSetSettings newStyleSet = this.ApplicationStyleLibrary.StyleSets[oldStyleSet.Key];
                        item.DataValue = newStyleSet;

                        if (newStyleSet.Key == oldStyleSetKey)
                        {
                            // Setting null first and then the new object makes the combo take up
                            // the new instance for the previously selected key.
                            this.cboStyleSet.Value = null;
                            this.cboStyleSet.Value = newStyleSet;
                        }
                    }
                }
            }
            finally
            {
                this.cboStyleSet.ValueChanged += new EventHandler(this.cboStyleSet_ValueChanged);
            }
        }

        /// <summary>
        /// A non-null BasedOn becomes an anchor whose href and text are both the base key; for
        /// example "Blue" becomes &lt;a href="Blue"&gt;Blue&lt;/a&gt;. lblBasedOn_LinkClicked reads
        /// that href back as LinkRef. With no selection or no base, the label is set to an empty
        /// string.
        /// </summary>
        internal void UpdateStyleSetInfo()
        {
            // The anchor link format.
            string styleSetLinkFormat = "<a href=\"{0}\">{0}</a>"; 
            
            // The text format.
            string styleSetStringFormat = "{0}";

            // Create the text.
            string basedOnValue = null;
            string basedOn = this.SelectedStyleSet == null ? null : this.SelectedStyleSet.BasedOn;
            if (basedOn == null)
                basedOnValue = string.Format(styleSetStringFormat, string.Empty);
            else
            {
                string basedOnLink = string.Format(styleSetLinkFormat, basedOn);
                basedOnValue = string.Format(styleSetStringFormat, basedOnLink);
            }
            this.lblBasedOn.Value = basedOnValue;

            this.UpdateDefaultComponentListImage();
        }
        #endregion //Methods

        #region Properties

        internal ApplicationStyleLibrary ApplicationStyleLibrary
        {
            get { return this.applicationStyleLibrary; }
            set
            {
                // The same instance is ignored so the combo is not rebuilt. A new library selects
                // its default style set, or the first item when Utils.GetDefaultStyleSet returns
                // null.
                if (this.applicationStyleLibrary == value)
                    return;

                this.applicationStyleLibrary = value;
                StyleSetSettings defaultStyleSet = Utils.GetDefaultStyleSet(this.applicationStyleLibrary);
                this.PopulateStyleSets(defaultStyleSet);
            }
        }

        internal Infragistics.Win.Appearance DefaultStyleSetNodeAppearance
        {
            get
            {
                // Created lazily as a bold font appearance and shared by the default item;
                // PopulateStyleSets nulls the field so each fill gets a fresh one.
                if (this.defaultStyleSetNodeAppearance == null)
                {
                    this.defaultStyleSetNodeAppearance = new Infragistics.Win.Appearance();
                    this.defaultStyleSetNodeAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True;
                }

                return this.defaultStyleSetNodeAppearance;
            }
        }

        private Image EllipsisImage
        {
            get
            {
                if (this.ellipsisImage == null)
                    this.ellipsisImage = Utils.GetImage(EnumImage.Ellipsis);

                return this.ellipsisImage;
            }
        }

        [Browsable(false)]
        internal StyleSetSettings SelectedStyleSet
        {
            get
            {
                // Returns null when the combo value is empty or is not a StyleSetSettings.
                return this.cboStyleSet.Value as StyleSetSettings;
            }
            set
            {
                // A reference comparison: assigning the object already selected is skipped, so no
                // ValueChanged follows.
                if (this.cboStyleSet.Value == value)
                    return;

                this.cboStyleSet.Value = value;
            }
        }
        #endregion //Properties

        #region Globalization

        internal override void LocalizeStrings()
        {
            // Runs after InitializeUI has set captions and replaces them and the label texts with
            // resource strings.
            base.LocalizeStrings();
            this.lblDefault.Text = Infragistics.Shared.SR.GetString("StyleSetListDropDown_DefaultForControls_Label");
            this.lblBasedOnLabel.Text = Infragistics.Shared.SR.GetString("StyleSetListDropDown_BasedOn_Label");
            this.lblActiveStyleSet.Text = Infragistics.Shared.SR.GetString("StyleSetListDropDown_ActiveStyleSet_Label");
            this.ultraToolbarsManager1.Tools["Add"].SharedProps.Caption = Infragistics.Shared.SR.GetString("StyleSetListDropDown_Button_Add");
            this.ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption = Infragistics.Shared.SR.GetString("StyleSetListDropDown_Button_Remove");
            this.ultraToolbarsManager1.Tools["Manage StyleSets"].SharedProps.Caption = Infragistics.Shared.SR.GetString("StyleSetListDropDown_Button_Manage");
        }
        #endregion //Globalization

        #region Events

        #region StyleSetSelectionCommittedEvent

        /// <summary>
        /// Informs subscribers that the style set selection has been committed.
        /// </summary>
        internal event StyleSetSelectionCommittedEventHandler StyleSetSelectionCommitted;

        /// <summary>
        /// Raises the <see cref="StyleSetSelectionCommitted"/> event.
        /// </summary>
        protected virtual void OnStyleSetSelectionCommitted(StyleSetSettings newSelectedStyleSet)
        {
            // The event args are built only when there is at least one subscriber.
            if (this.StyleSetSelectionCommitted != null)
            {
                StyleSetEventArgs e = new StyleSetEventArgs(newSelectedStyleSet);
                this.StyleSetSelectionCommitted(this, e);
            }
        }
        #endregion //StyleSetSelectionCommittedEvent

        #endregion //Events

        #region Event Handlers

        private void cboStyleSet_ValueChanged(object sender, EventArgs e)
        {
            // Any value change, whether from the user, the Based On link, PopulateStyleSets or
            // DeleteStyleSet, refreshes the display first and then raises the committed event.
            this.UpdateStyleSetInfo();
            this.OnStyleSetSelectionCommitted(this.SelectedStyleSet);
        }

        private void ultraToolbarsManager1_BeforeToolbarListDropdown(object sender, BeforeToolbarListDropdownEventArgs e)
        {
            // Always cancelled, so the toolbar list dropdown is never shown.
            e.Cancel = true;
        }

        private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            // The keys match the tool keys created in InitializeComponent; any other key is
            // ignored.
            switch (e.Tool.Key)
            {
                case "Manage StyleSets":
                    this.ManageStyleSets();
                    break;

                case "Add":
                    this.NewStyleSet();
                    break;

                case "Remove":
                    this.DeleteStyleSet();
                    break;
            }
        }

        private void lblBasedOn_LinkClicked(object sender, Infragistics.Win.FormattedLinkLabel.LinkClickedEventArgs e)
        {
            // Stops the label from treating the href as a real link. LinkRef holds the base style
            // set key written by UpdateStyleSetInfo, which is used to select that set.
            e.OpenLink = false;
            this.SelectedStyleSet = this.ApplicationStyleLibrary.StyleSets[e.LinkRef];
        }

        private void picDefault_Resize(object sender, EventArgs e)
        {
            // The strip's fit depends on picDefault.Width, so it is rebuilt on every resize.
            this.UpdateDefaultComponentListImage();
        }

        #endregion //Event Handlers
    }
	#endregion // StyleSetListDropDown Class
}
