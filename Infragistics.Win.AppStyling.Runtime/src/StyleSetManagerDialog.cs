/*
 * A modal form for managing the style sets of an application style library. A StyleSetList sits in
 * the left panel, and editors on the right show the selected set's name, its base set and the
 * component roles it targets. ShowDialog(bool) attaches the library and fills the role list.
 * OnLoad then localizes the captions, picks or creates the selection and enables the editors. Each
 * later selection in the list raises StyleSetSelectionCommitted, which refills the editors. Edits
 * go to AppStylistSupport as requests and mark it dirty on success, while the isPopulating flag
 * mutes the change handlers during programmatic fills.
 */
namespace Infragistics.Win.AppStyling.Runtime
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;
	using System.ComponentModel.Design;
	using System.Drawing.Design;
	using System.Reflection;
	using System.Text;
	using Infragistics.Shared;
	using Infragistics.Win.UltraWinEditors;
	using Infragistics.Win.UltraWinListView;

	/// <summary>
	/// Keeps no style data of its own: the selection lives in the StyleSetList, and every library
	/// read or change goes through AppStylistSupport.
	/// </summary>
	internal class StyleSetManagerDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Panel StyleSetPropertiesDialog_Fill_Panel;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Top;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Bottom;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Left;
		private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _StyleSetListDropDown_Toolbars_Dock_Area_Right;
		private System.Windows.Forms.Panel pnlStyleSetList;
		private System.Windows.Forms.Splitter splitter1;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.Misc.UltraButton btnCancel;
		private Infragistics.Win.Misc.UltraGroupBox grpSelectedStyleSet;
		private Infragistics.Win.Misc.UltraLabel lblSelectedStyleSet;
		private Infragistics.Win.UltraWinListView.UltraListView lvComponentRoles;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor cboBasedOn;
		private Infragistics.Win.UltraWinEditors.UltraTextEditor txtStyleSetName;
		private Infragistics.Win.Misc.UltraGroupBox ultraGroupBox1;
		private Infragistics.Win.Misc.UltraLabel lblExistingStyleSets;
		private Infragistics.Win.Misc.UltraLabel lblBasedOn;
		private Infragistics.Win.Misc.UltraLabel lblStyleSetName;
		private Infragistics.Win.Misc.UltraLabel lblInstructions;
		private Infragistics.Win.Misc.UltraLabel lblControlDefaults;
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Set once in the constructor; every rename, property change, role change and default
		/// change is requested through it.
		/// </summary>
		private AppStylistSupport appStylistSupport = null;
		/// <summary>
		/// Created lazily by the StyleSetList property; read it through that property so the list
		/// exists and its selection event is wired.
		/// </summary>
		private StyleSetList styleSetList = null;
		/// <summary>
		/// Set by ShowDialog(bool) and consumed once in OnLoad, which resets it.
		/// </summary>
		private bool createNewStyleSet = false;
		/// <summary>
		/// True while code fills the editors; the ValueChanged, Validating and
		/// ItemCheckStateChanging handlers return early while it is set, so programmatic fills send
		/// no change requests.
		/// </summary>
		private bool isPopulating = false;
		internal StyleSetManagerDialog( AppStylistSupport appStylistSupport )
		{
			// This call is required by the Windows.Forms Designer.
			this.InitializeComponent();

			// Must be assigned before InitializeUI, because the first read of StyleSetList copies
			// AppStylistSupport into the new list.
			this.appStylistSupport = appStylistSupport;

			InitializeUI( );
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components holds the toolbars manager, which was constructed with it as its
			// container.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(StyleSetManagerDialog));
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("Main");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool9 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Make Default");
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
			Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
			Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool10 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Make Default");
			this.StyleSetPropertiesDialog_Fill_Panel = new System.Windows.Forms.Panel();
			this.lblExistingStyleSets = new Infragistics.Win.Misc.UltraLabel();
			this.grpSelectedStyleSet = new Infragistics.Win.Misc.UltraGroupBox();
			this.lblBasedOn = new Infragistics.Win.Misc.UltraLabel();
			this.lblStyleSetName = new Infragistics.Win.Misc.UltraLabel();
			this.ultraGroupBox1 = new Infragistics.Win.Misc.UltraGroupBox();
			this.lblInstructions = new Infragistics.Win.Misc.UltraLabel();
			this.lblControlDefaults = new Infragistics.Win.Misc.UltraLabel();
			this.lvComponentRoles = new Infragistics.Win.UltraWinListView.UltraListView();
			this.cboBasedOn = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
			this.txtStyleSetName = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
			this.lblSelectedStyleSet = new Infragistics.Win.Misc.UltraLabel();
			this.splitter1 = new System.Windows.Forms.Splitter();
			this.pnlStyleSetList = new System.Windows.Forms.Panel();
			this.btnCancel = new Infragistics.Win.Misc.UltraButton();
			this.btnOK = new Infragistics.Win.Misc.UltraButton();
			this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
			this.StyleSetPropertiesDialog_Fill_Panel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grpSelectedStyleSet)).BeginInit();
			this.grpSelectedStyleSet.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).BeginInit();
			this.ultraGroupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.lvComponentRoles)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cboBasedOn)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.txtStyleSetName)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
			this.SuspendLayout();
			// 
			// StyleSetPropertiesDialog_Fill_Panel
			// 
			this.StyleSetPropertiesDialog_Fill_Panel.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this.StyleSetPropertiesDialog_Fill_Panel.Controls.AddRange(new System.Windows.Forms.Control[] {
																											  this.lblExistingStyleSets,
																											  this.grpSelectedStyleSet,
																											  this.splitter1,
																											  this.pnlStyleSetList});
			this.StyleSetPropertiesDialog_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
			this.StyleSetPropertiesDialog_Fill_Panel.Location = new System.Drawing.Point(0, 45);
			this.StyleSetPropertiesDialog_Fill_Panel.Name = "StyleSetPropertiesDialog_Fill_Panel";
			this.StyleSetPropertiesDialog_Fill_Panel.Size = new System.Drawing.Size(514, 342);
			this.StyleSetPropertiesDialog_Fill_Panel.TabIndex = 0;
			// 
			// lblExistingStyleSets
			// 
			appearance1.BackColor = System.Drawing.Color.Transparent;
			appearance1.FontData.BoldAsString = "True";
			appearance1.FontData.Name = "Trebuchet MS";
			appearance1.FontData.SizeInPoints = 9F;
			appearance1.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			appearance1.TextHAlignAsString = "Left";
			this.lblExistingStyleSets.Appearance = appearance1;
			this.lblExistingStyleSets.Location = new System.Drawing.Point(6, 0);
			this.lblExistingStyleSets.Name = "lblExistingStyleSets";
			this.lblExistingStyleSets.Size = new System.Drawing.Size(109, 18);
			this.lblExistingStyleSets.TabIndex = 51;
			this.lblExistingStyleSets.Text = "Existing StyleSets";
			// 
			// grpSelectedStyleSet
			// 
			appearance2.BackColor = System.Drawing.Color.Transparent;
			appearance2.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance2.ImageBackground")));
			appearance2.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 21, 6, 6);
			appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.grpSelectedStyleSet.Appearance = appearance2;
			this.grpSelectedStyleSet.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rounded4Edge;
			this.grpSelectedStyleSet.Controls.AddRange(new System.Windows.Forms.Control[] {
																							  this.lblBasedOn,
																							  this.lblStyleSetName,
																							  this.ultraGroupBox1,
																							  this.lvComponentRoles,
																							  this.cboBasedOn,
																							  this.txtStyleSetName,
																							  this.lblSelectedStyleSet});
			this.grpSelectedStyleSet.Location = new System.Drawing.Point(205, 12);
			this.grpSelectedStyleSet.Name = "grpSelectedStyleSet";
			this.grpSelectedStyleSet.Size = new System.Drawing.Size(308, 323);
			this.grpSelectedStyleSet.TabIndex = 50;
			// 
			// lblBasedOn
			// 
			appearance3.BackColor = System.Drawing.Color.Transparent;
			appearance3.FontData.BoldAsString = "True";
			appearance3.FontData.Name = "Trebuchet MS";
			appearance3.FontData.SizeInPoints = 9F;
			appearance3.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			appearance3.TextHAlignAsString = "Right";
			this.lblBasedOn.Appearance = appearance3;
			this.lblBasedOn.Location = new System.Drawing.Point(15, 56);
			this.lblBasedOn.Name = "lblBasedOn";
			this.lblBasedOn.Size = new System.Drawing.Size(82, 18);
			this.lblBasedOn.TabIndex = 58;
			this.lblBasedOn.Text = "Based On:";
			// 
			// lblStyleSetName
			// 
			appearance4.BackColor = System.Drawing.Color.Transparent;
			appearance4.FontData.BoldAsString = "True";
			appearance4.FontData.Name = "Trebuchet MS";
			appearance4.FontData.SizeInPoints = 9F;
			appearance4.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			appearance4.TextHAlignAsString = "Right";
			this.lblStyleSetName.Appearance = appearance4;
			this.lblStyleSetName.Location = new System.Drawing.Point(4, 27);
			this.lblStyleSetName.Name = "lblStyleSetName";
			this.lblStyleSetName.Size = new System.Drawing.Size(93, 18);
			this.lblStyleSetName.TabIndex = 57;
			this.lblStyleSetName.Text = "StyleSet Name:";
			// 
			// ultraGroupBox1
			// 
			appearance5.BackColor = System.Drawing.Color.Transparent;
			appearance5.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance5.ImageBackground")));
			appearance5.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 21, 6, 6);
			appearance5.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ultraGroupBox1.Appearance = appearance5;
			this.ultraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rounded4Edge;
			this.ultraGroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
																						 this.lblInstructions,
																						 this.lblControlDefaults});
			this.ultraGroupBox1.Location = new System.Drawing.Point(9, 86);
			this.ultraGroupBox1.Name = "ultraGroupBox1";
			this.ultraGroupBox1.Size = new System.Drawing.Size(292, 86);
			this.ultraGroupBox1.TabIndex = 56;
			// 
			// lblInstructions
			// 
			appearance6.BackColor = System.Drawing.Color.Transparent;
			appearance6.FontData.BoldAsString = "True";
			appearance6.FontData.Name = "Trebuchet MS";
			appearance6.FontData.SizeInPoints = 9F;
			appearance6.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			appearance6.TextHAlignAsString = "Left";
			this.lblInstructions.Appearance = appearance6;
			this.lblInstructions.Location = new System.Drawing.Point(2, 21);
			this.lblInstructions.Name = "lblInstructions";
			this.lblInstructions.Size = new System.Drawing.Size(290, 77);
			this.lblInstructions.TabIndex = 50;
			this.lblInstructions.Text = @"When a style exists for a control, the Application default style is not applied to that control. Only one style may be specified as the default for any particular control.";
			// 
			// lblControlDefaults
			// 
			appearance7.BackColor = System.Drawing.Color.Transparent;
			appearance7.FontData.BoldAsString = "True";
			appearance7.FontData.Name = "Trebuchet MS";
			appearance7.FontData.SizeInPoints = 9F;
			appearance7.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			appearance7.TextHAlignAsString = "Left";
			this.lblControlDefaults.Appearance = appearance7;
			this.lblControlDefaults.Location = new System.Drawing.Point(0, 2);
			this.lblControlDefaults.Name = "lblControlDefaults";
			this.lblControlDefaults.Size = new System.Drawing.Size(109, 18);
			this.lblControlDefaults.TabIndex = 49;
			this.lblControlDefaults.Text = "Control Defaults";
			// 
			// lvComponentRoles
			// 
			this.lvComponentRoles.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lvComponentRoles.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.lvComponentRoles.Location = new System.Drawing.Point(11, 176);
			this.lvComponentRoles.Name = "lvComponentRoles";
			this.lvComponentRoles.Size = new System.Drawing.Size(287, 138);
			this.lvComponentRoles.TabIndex = 55;
			this.lvComponentRoles.Text = "ultraListView1";
			this.lvComponentRoles.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List;
			// 
			// lvComponentRoles.ViewSettingsList
			// 
			this.lvComponentRoles.ViewSettingsList.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox;
			this.lvComponentRoles.ViewSettingsList.MultiColumn = false;
			this.lvComponentRoles.ItemCheckStateChanging += new Infragistics.Win.UltraWinListView.ItemCheckStateChangingEventHandler(this.lvComponentRoles_ItemCheckStateChanging);
			// 
			// cboBasedOn
			// 
			this.cboBasedOn.AlwaysInEditMode = true;
			this.cboBasedOn.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
			this.cboBasedOn.Location = new System.Drawing.Point(100, 54);
			this.cboBasedOn.Name = "cboBasedOn";
			this.cboBasedOn.Size = new System.Drawing.Size(184, 22);
			this.cboBasedOn.TabIndex = 54;
			this.cboBasedOn.ValueChanged += new System.EventHandler(this.cboBasedOn_ValueChanged);
			// 
			// txtStyleSetName
			// 
			this.txtStyleSetName.AlwaysInEditMode = true;
			this.txtStyleSetName.Location = new System.Drawing.Point(100, 25);
			this.txtStyleSetName.Name = "txtStyleSetName";
			this.txtStyleSetName.Size = new System.Drawing.Size(184, 22);
			this.txtStyleSetName.TabIndex = 53;
			this.txtStyleSetName.Validating += new System.ComponentModel.CancelEventHandler(this.txtStyleSetName_Validating);
			// 
			// lblSelectedStyleSet
			// 
			appearance8.BackColor = System.Drawing.Color.Transparent;
			appearance8.FontData.BoldAsString = "True";
			appearance8.FontData.Name = "Trebuchet MS";
			appearance8.FontData.SizeInPoints = 9F;
			appearance8.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			appearance8.TextHAlignAsString = "Left";
			this.lblSelectedStyleSet.Appearance = appearance8;
			this.lblSelectedStyleSet.Location = new System.Drawing.Point(0, 2);
			this.lblSelectedStyleSet.Name = "lblSelectedStyleSet";
			this.lblSelectedStyleSet.Size = new System.Drawing.Size(109, 18);
			this.lblSelectedStyleSet.TabIndex = 49;
			this.lblSelectedStyleSet.Text = "Selected StyleSet";
			// 
			// splitter1
			// 
			this.splitter1.Name = "splitter1";
			this.splitter1.Size = new System.Drawing.Size(8, 342);
			this.splitter1.TabIndex = 1;
			this.splitter1.TabStop = false;
			// 
			// pnlStyleSetList
			// 
			this.pnlStyleSetList.Location = new System.Drawing.Point(8, 18);
			this.pnlStyleSetList.Name = "pnlStyleSetList";
			this.pnlStyleSetList.Size = new System.Drawing.Size(184, 317);
			this.pnlStyleSetList.TabIndex = 1;
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			appearance9.BorderColor = System.Drawing.Color.Transparent;
			appearance9.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance9.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance9.ImageBackground")));
			appearance9.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
			appearance9.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.btnCancel.Appearance = appearance9;
			this.btnCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista;
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			appearance10.BorderColor = System.Drawing.Color.Transparent;
			appearance10.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance10.ImageBackground")));
			appearance10.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
			appearance10.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.btnCancel.HotTrackAppearance = appearance10;
			this.btnCancel.Location = new System.Drawing.Point(443, 392);
			this.btnCancel.Name = "btnCancel";
			appearance12.BorderColor = System.Drawing.Color.Transparent;
			this.btnCancel.PressedAppearance = appearance12;
			this.btnCancel.ShowFocusRect = false;
			this.btnCancel.ShowOutline = false;
			this.btnCancel.Size = new System.Drawing.Size(72, 24);
			this.btnCancel.TabIndex = 11;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.btnCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.btnCancel.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// btnOK
			// 
			this.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			appearance13.BorderColor = System.Drawing.Color.Transparent;
			appearance13.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance13.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance12.ImageBackground")));
			appearance13.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
			appearance13.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.btnOK.Appearance = appearance13;
			this.btnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista;
			appearance11.BorderColor = System.Drawing.Color.Transparent;
			appearance11.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance13.ImageBackground")));
			appearance11.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
			appearance11.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.btnOK.HotTrackAppearance = appearance11;
			this.btnOK.Location = new System.Drawing.Point(377, 392);
			this.btnOK.Name = "btnOK";
			appearance16.BorderColor = System.Drawing.Color.Transparent;
			this.btnOK.PressedAppearance = appearance16;
			this.btnOK.ShowFocusRect = false;
			this.btnOK.ShowOutline = false;
			this.btnOK.Size = new System.Drawing.Size(64, 24);
			this.btnOK.TabIndex = 9;
			this.btnOK.Text = "OK";
			this.btnOK.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.btnOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.btnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// ultraToolbarsManager1
			// 
			appearance14.BackColor = System.Drawing.Color.Transparent;
			appearance14.ForeColor = System.Drawing.Color.White;
			this.ultraToolbarsManager1.Appearance = appearance14;
			this.ultraToolbarsManager1.DesignerFlags = 0;
			appearance15.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance16.ImageBackground")));
			appearance15.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(0, 0, 229, 33);
			appearance15.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ultraToolbarsManager1.DockAreaAppearance = appearance15;
			this.ultraToolbarsManager1.DockWithinContainer = this;
			this.ultraToolbarsManager1.ImageSizeSmall = new System.Drawing.Size(16, 40);
			this.ultraToolbarsManager1.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.ultraToolbarsManager1.LockToolbars = true;
			this.ultraToolbarsManager1.RuntimeCustomizationOptions = Infragistics.Win.UltraWinToolbars.RuntimeCustomizationOptions.None;
			this.ultraToolbarsManager1.ShowFullMenusDelay = 500;
			this.ultraToolbarsManager1.ShowMenuShadows = Infragistics.Win.DefaultableBoolean.False;
			this.ultraToolbarsManager1.ShowQuickCustomizeButton = false;
			ultraToolbar1.DockedColumn = 0;
			ultraToolbar1.DockedRow = 0;
			ultraToolbar1.Settings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText;
			ultraToolbar1.Text = "Main";
			ultraToolbar1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
																							  buttonTool1,
																							  buttonTool2,
																							  buttonTool9});
			this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
																												  ultraToolbar1});
			appearance17.BackColor = System.Drawing.Color.Transparent;
			appearance17.BackColor2 = System.Drawing.Color.Transparent;
			appearance17.BorderColor = System.Drawing.Color.Transparent;
			appearance17.Cursor = System.Windows.Forms.Cursors.Hand;
			this.ultraToolbarsManager1.ToolbarSettings.HotTrackAppearance = appearance17;
			appearance18.BackColor = System.Drawing.Color.Transparent;
			appearance18.BackColor2 = System.Drawing.Color.Transparent;
			appearance18.BorderColor = System.Drawing.Color.Transparent;
			this.ultraToolbarsManager1.ToolbarSettings.PressedAppearance = appearance18;
			appearance19.Image = ((object)(resources.GetObject("appearance19.Image")));
			buttonTool6.SharedProps.AppearancesSmall.Appearance = appearance19;
			buttonTool6.SharedProps.Caption = "Add New";
			appearance20.Image = ((object)(resources.GetObject("appearance20.Image")));
			buttonTool8.SharedProps.AppearancesSmall.Appearance = appearance20;
			buttonTool8.SharedProps.Caption = "Remove";
			buttonTool10.SharedProps.Caption = "Make Default";
			this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
																											buttonTool6,
																											buttonTool8,
																											buttonTool10});
			this.ultraToolbarsManager1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Top
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Top";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(522, 48);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Bottom
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 424);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Bottom";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(522, 0);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Left
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 48);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Left";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 376);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// _StyleSetListDropDown_Toolbars_Dock_Area_Right
			// 
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.Color.White;
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(522, 48);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Name = "_StyleSetListDropDown_Toolbars_Dock_Area_Right";
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 376);
			this._StyleSetListDropDown_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
			// 
			// StyleSetManagerDialog
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(200)), ((System.Byte)(202)), ((System.Byte)(206)));
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(522, 424);
			this.ControlBox = false;
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.StyleSetPropertiesDialog_Fill_Panel,
																		  this.btnOK,
																		  this.btnCancel,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Right,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Left,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Top,
																		  this._StyleSetListDropDown_Toolbars_Dock_Area_Bottom});
			this.Font = new System.Drawing.Font("Trebuchet MS", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "StyleSetManagerDialog";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "StyleSet Manager";
			this.StyleSetPropertiesDialog_Fill_Panel.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.grpSelectedStyleSet)).EndInit();
			this.grpSelectedStyleSet.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).EndInit();
			this.ultraGroupBox1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.lvComponentRoles)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cboBasedOn)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.txtStyleSetName)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The captions set here are replaced by LocalizeStrings when the form loads.
		/// </summary>
		private void InitializeUI( )
		{
			ultraToolbarsManager1.Tools["Add"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Add;
			ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption = LocalizedStrings.ToolbarButton_StyleSet_Remove;

			// This first read of StyleSetList creates the list and wires its selection event, so
			// the dialog receives list selections from then on.
			this.pnlStyleSetList.Controls.Add( StyleSetList );
			StyleSetList.Dock = DockStyle.Fill;

			// Keeps the dialog's own look independent of the styles being edited.
			AppStylingControlBase.DisableAllAppStyling( this );
		}

		private void ClearProperties( )
		{
			// The previous flag is restored rather than cleared, because PopulateProperties calls
			// this method while the flag is already set. Clearing it here would re-enable the
			// handlers halfway through populating.
			bool origIsPopulating = isPopulating;
			isPopulating = true;
			try
			{
				txtStyleSetName.Text = string.Empty;
				cboBasedOn.Items.Clear( );
				cboBasedOn.Value = null;
				foreach ( UltraListViewItem item in lvComponentRoles.Items )
					item.CheckState = CheckState.Unchecked;
			}
			finally
			{
				isPopulating = origIsPopulating;
			}
		}

		private void DeleteStyleSet( )
		{
			StyleSetList.DeleteStyleSet( );
		}

		/// <summary>
		/// The editors are usable only while a style set is selected.
		/// </summary>
		private void EnableControls( )
		{
			// Drives all three editors and the Make Default tool from one check.
			bool enabled = null != SelectedStyleSet;

			txtStyleSetName.Enabled = enabled;
			cboBasedOn.Enabled = enabled;
			lvComponentRoles.Enabled = enabled;

			// Enable of Make Default button...
			//
			bool enableMakeDefault = enabled && ApplicationStyleLibrary.DefaultStyleSet != SelectedStyleSet.Key;
			// The && short-circuits, so SelectedStyleSet.Key is read only when a set is selected;
			// the tool stays disabled for the set that is already the library default.
			ultraToolbarsManager1.Tools["Make Default"].SharedProps.Enabled = enableMakeDefault;
		}

		private void LocalizeStrings( )
		{
			this.lblExistingStyleSets.Text  = SR.GetString( "StyleSetManager_ExistingStyleSets_Label" );
			this.lblBasedOn.Text            = SR.GetString( "StyleSetManager_BasedOn_Label" );
			this.lblStyleSetName.Text       = SR.GetString( "StyleSetManager_StyleSetName_Label" );
			this.lblInstructions.Text       = SR.GetString( "StyleSetManager_ControlDefaultInfo_Label" );
			this.lblControlDefaults.Text    = SR.GetString( "StyleSetManager_ControlDefaults_Label" );
			this.lblSelectedStyleSet.Text       = SR.GetString( "StyleSetManager_SelectedStyleSet_Label" );

			this.btnCancel.Text             = SR.GetString( "StyleSetManager_Button_Cancel" );
			this.btnOK.Text                 = SR.GetString( "StyleSetManager_Button_OK" );

			ultraToolbarsManager1.Tools["Add"].SharedProps.Caption = SR.GetString( "StyleSetManager_Button_Add" );
			ultraToolbarsManager1.Tools["Remove"].SharedProps.Caption = SR.GetString( "StyleSetManager_Button_Remove" );
			ultraToolbarsManager1.Tools["Make Default"].SharedProps.Caption = SR.GetString( "StyleSetManager_Button_MakeDefault" );

			this.Text = SR.GetString( "StyleSetManager_Dialog_Title" );
		}

		/// <summary>
		/// Reads SelectedStyleSet.Key, so a selection is needed; EnableControls keeps the tool
		/// disabled otherwise.
		/// </summary>
		private void MakeDefault( )
		{
			// The list and buttons are refreshed only when the library accepted the change.
			bool success = AppStylistSupport.SetDefaultStyleSet( SelectedStyleSet.Key );
			if ( success )
			{
				StyleSetList.RefreshList( );
				EnableControls( );
			}
		}

		/// <summary>
		/// The list is refreshed before selecting, so that the new set is already present among its
		/// items.
		/// </summary>
		private StyleSetSettings NewStyleSet( )
		{
			StyleSetSettings newStyleSet = AppStylistSupport.NewStyleSet( );
			StyleSetList.RefreshList( );
			StyleSetList.SelectedStyleSet = newStyleSet;
			return newStyleSet;
		}

		/// <summary>
		/// The first entry is "(None)", with a null value. The remaining entries are the BasedOn
		/// converter's standard values, with null and empty strings skipped.
		/// </summary>
		private void PopulateBasedOnList( )
		{
			// Cleared first, so the combo is left empty when nothing is selected.
			cboBasedOn.Items.Clear( );

			StyleSetSettings styleSet = SelectedStyleSet;

			if ( null == styleSet )
				return;

			// The null value is what the combo shows for a set with no base; PopulateProperties
			// relies on it when it assigns a null BasedOn.
			cboBasedOn.Items.Add( null, "(None)" );

			// The converter is looked up through the property descriptor, so the candidates come
			// from whatever TypeConverter the BasedOn property declares.
			PropertyDescriptor pd = TypeDescriptor.GetProperties( styleSet )[ "BasedOn" ];
			TypeConverter converter = pd.Converter;

			// The context hands the selected set to the converter as its Instance, so the
			// candidates are computed for that particular set.
			TypeConverter.StandardValuesCollection values = converter.GetStandardValues( new BasedOnTypeDescriptorContext( styleSet ) );

			foreach ( string str in values )
			{
				// Empty entries are skipped because "(None)" already stands for having no base.
				if ( null != str && str.Length > 0 )
					cboBasedOn.Items.Add( str );
			}
		}

		private void PopulateComponentsList( )
		{
			bool origIsPopulating = isPopulating;
			isPopulating = true;
			try
			{
				// Clearing drops all check states; PopulateProperties must run afterwards to
				// restore them for the selection.
				lvComponentRoles.Items.Clear( );

				foreach ( ComponentRoleInfo compInfo in ApplicationStyleLibrary.ComponentRoles )
				{
					// Key and text are both the role name, and Tag keeps the role info that
					// PopulateProperties and the check handler read back.
					UltraListViewItem item = lvComponentRoles.Items.Add( compInfo.Name, compInfo.Name );
					item.Tag = compInfo;

					// Get the image corresponding to the role
					// 
					item.Appearance.Image = Utils.GetRoleImage( compInfo, compInfo.Name );
				}
			}
			finally
			{
				isPopulating = origIsPopulating;
			}
		}

		/// <summary>
		/// Fills the editors from the selection, or clears them when nothing is selected. Handlers
		/// stay suppressed throughout.
		/// </summary>
		private void PopulateProperties( )
		{
			bool origIsPopulating = isPopulating;
			isPopulating = true;
			try
			{
				StyleSetSettings styleSet = SelectedStyleSet;

				if ( null == styleSet )
					ClearProperties( );
				else
				{
					// The Validating handler ignores this assignment because isPopulating is set.
					txtStyleSetName.Text = styleSet.Key;

					PopulateBasedOnList( );
					// Assigned only after the list is rebuilt, so the matching entry exists; a
					// null BasedOn selects the "(None)" entry.
					cboBasedOn.Value = styleSet.BasedOn;

					// A role is checked only when the library resolves that role's target style
					// set to the selected set. Every other role is shown unchecked.
					foreach ( UltraListViewItem item in lvComponentRoles.Items )
					{
						// Tag was filled by PopulateComponentsList, so this cast relies on the
						// role list being built first.
						ComponentRoleInfo compInfo = item.Tag as ComponentRoleInfo;

						StyleSetSettings relatedStyleSet = ApplicationStyleLibrary.GetTargetStyleSet( compInfo.Name );

						if ( SelectedStyleSet == relatedStyleSet )
							item.CheckState = CheckState.Checked;
						else
							item.CheckState = CheckState.Unchecked;
					}
				}
			}
			finally
			{
				isPopulating = origIsPopulating;
			}
		}

		/// <summary>
		/// The list is attached and refreshed before the roles are filled, so both are ready before
		/// the form shows.
		/// </summary>
		internal void SetApplicationStyleLibrary( )
		{
			StyleSetList.ApplicationStyleLibrary = AppStylistSupport.ApplicationStyleLibrary;
			StyleSetList.RefreshList( );

			PopulateComponentsList( );
		}

		/// <summary>
		/// The library is attached and the role list is filled before the form is shown, so OnLoad
		/// finds them ready.
		/// </summary>
		public DialogResult ShowDialog( bool createNewStyleSet )
		{
			SetApplicationStyleLibrary( );

			this.createNewStyleSet = createNewStyleSet;

			// Passes the owning window from AppStylistSupport as the dialog's owner.
			return ShowDialog( AppStylistSupport.OwningWindow );
		}

		private void VerifyHasSelectedStyleSet( )
		{
			StyleSetList.VerifyHasSelectedStyleSet( );
		}

		internal AppStylistSupport AppStylistSupport { get { return this.appStylistSupport; } }

		/// <summary>
		/// Not cached, so it always reflects the library currently held by AppStylistSupport.
		/// </summary>
		private ApplicationStyleLibrary ApplicationStyleLibrary 
		{
			get { return this.AppStylistSupport.ApplicationStyleLibrary; }
		}

		/// <summary>
		/// Delegates to the list, so the dialog and the list can never disagree about the
		/// selection.
		/// </summary>
		internal StyleSetSettings SelectedStyleSet 
		{
			get { return this.StyleSetList.SelectedStyleSet; }
			set { this.StyleSetList.SelectedStyleSet = value; }
		}

		/// <summary>
		/// The list is created on first use and its selection event is wired once, at the same
		/// time.
		/// </summary>
		private StyleSetList StyleSetList 
		{
			get
			{
				if ( null == this.styleSetList )
				{
					this.styleSetList = new StyleSetList( );
					this.styleSetList.AppStylistSupport = this.AppStylistSupport;

					// Wired here and nowhere else, so it happens exactly once, when the list is
					// created.
					this.styleSetList.StyleSetSelectionCommitted += new StyleSetSelectionCommittedEventHandler( StyleSetList_StyleSetSelectionCommitted );
				}

				return this.styleSetList;
			}
		}

		/// <summary>
		/// Captions are localized here, after construction.
		/// </summary>
		protected override void OnLoad( EventArgs e )
		{
			base.OnLoad( e );

			LocalizeStrings( );

			// Clear existing selection...
			//
			SelectedStyleSet = null;

			// In create mode the current selection from AppStylistSupport is ignored in favour of
			// a fresh set.
			if ( createNewStyleSet )
			{
				// The flag is reset so that a later load of the same form does not create another
				// set.
				createNewStyleSet = false;

				StyleSetSettings newStyleSet = NewStyleSet( );
				SelectedStyleSet = newStyleSet;

				// Focus and select-all let the user type a name for the new set at once.
				this.txtStyleSetName.Focus( );
				this.txtStyleSetName.SelectAll( );
			}
			else
				SelectedStyleSet = AppStylistSupport.SelectedStyleSet;

			// Runs last, after the selection has settled, so the enable states match the final
			// selection.
			EnableControls( );
		}

		private void ultraToolbarsManager1_BeforeToolbarListDropdown(object sender, Infragistics.Win.UltraWinToolbars.BeforeToolbarListDropdownEventArgs e)
		{
			e.Cancel = true;
		}

		#region Component Event Handlers

		/// <summary>
		/// Enable states are updated first, then the editors are refilled with handlers suppressed.
		/// </summary>
		private void StyleSetList_StyleSetSelectionCommitted( object sender, StyleSetEventArgs e )
		{
			EnableControls( );
			PopulateProperties( );
		}

		private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
		{
			// Validate runs the pending Validating handler first, so an edited name is committed
			// before Add, Remove or Make Default acts. If that rename was refused, the tool click
			// is dropped.
			bool valid = Validate( );
			if ( !valid )
				return;

			// The keys match the tool keys created in InitializeComponent; any other key falls
			// through and does nothing.
			switch ( e.Tool.Key )
			{
				case "Add":
				{
					NewStyleSet( );
					break;
				}
				case "Remove":
				{
					DeleteStyleSet( );
					break;
				}
				case "Make Default":
				{
					MakeDefault( );
					break;
				}
			}
		}

		private void btnOK_Click( object sender, System.EventArgs e )
		{
			// Setting DialogResult ends the modal loop. Hide leaves the form undisposed.
			DialogResult = DialogResult.OK;

			// The form is hidden rather than closed, so it stays undisposed.
			Hide( );
		}

		/// <summary>
		/// BasedOn is compared with the displayed text, so reselecting the current base sends no
		/// request and does not mark the document dirty.
		/// </summary>
		private void cboBasedOn_ValueChanged( object sender, System.EventArgs e )
		{
			// Returns early during programmatic fills, including the Value assignment in
			// PopulateProperties.
			if ( isPopulating )
				return;

			UltraComboEditor comboEditor = sender as UltraComboEditor;

			if ( SelectedStyleSet.BasedOn == comboEditor.Text )
				return;

			// Sends Value, not Text, so choosing "(None)" requests a null base.
			bool requestSuccess = AppStylistSupport.RequestPropChange( SelectedStyleSet, "BasedOn", comboEditor.Value );

			if ( requestSuccess )
				AppStylistSupport.SetIsDirty( true );
		}

		private void txtStyleSetName_Validating( object sender, CancelEventArgs e )
		{
			if ( isPopulating )
				return;

			UltraTextEditor textEditor = sender as UltraTextEditor;

			// An unchanged name is not sent as a rename. When a rename is refused, e.Cancel keeps
			// focus in the box so the user has to correct the name before leaving it.
			if ( SelectedStyleSet.Key == textEditor.Text )
				return;

			// The rename request can fail; its result decides both e.Cancel and whether the
			// document is marked dirty.
			bool success = AppStylistSupport.RenameStyleSet( SelectedStyleSet, textEditor.Text );

			e.Cancel = !success;
			if ( success )
			{
				AppStylistSupport.SetIsDirty( true );
				// The list is refreshed so it shows the new key.
				StyleSetList.RefreshList( );
			}
			else
				this.txtStyleSetName.Focus( );
		}

		/// <summary>
		/// A refused add or remove sets e.Cancel, which leaves the check box in its old state so
		/// the list matches the library.
		/// </summary>
		private void lvComponentRoles_ItemCheckStateChanging( object sender, ItemCheckStateChangingEventArgs e )
		{
			// Suppressed while PopulateProperties sets check states to match the library.
			if ( isPopulating )
				return;

			ComponentRoleInfo compInfo = e.Item.Tag as ComponentRoleInfo;

			bool requestSuccess = false;
			// NewValue is the state the box is about to take: checking requests that the role be
			// added as a target, and unchecking requests its removal.
			if ( e.NewValue == CheckState.Checked )
				requestSuccess = AppStylistSupport.AddTargetComponent( SelectedStyleSet, compInfo );
			else
				requestSuccess = AppStylistSupport.RemoveTargetComponent( SelectedStyleSet, compInfo );

			e.Cancel = !requestSuccess;

			if ( requestSuccess )
				AppStylistSupport.SetIsDirty( true );
		}
		#endregion Component Event Handlers
	
		#region BasedOnTypeDescriptorContext Class
	
		/// <summary>
		/// A minimal context that exposes only the instance; it provides no container, property or
		/// services. OnComponentChanging always returns true.
		/// </summary>
		private class BasedOnTypeDescriptorContext : ITypeDescriptorContext
		{
			/// <summary>
			/// Returned as Instance, which is what the BasedOn converter is given to work on.
			/// </summary>
			private StyleSetSettings styleSetSettings;

			internal BasedOnTypeDescriptorContext( StyleSetSettings styleSetSettings )
			{
				this.styleSetSettings = styleSetSettings;
			}

			#region ITypeDescriptorContext Members

			/// <summary>
			/// Nothing is edited through this context, so change notifications are ignored.
			/// </summary>
			public void OnComponentChanged()
			{
			}

			public bool OnComponentChanging()
			{                                       
				return true;
			}

			public IContainer Container
			{
				get{ return null; }
			}

			public object Instance
			{
				get{ return this.styleSetSettings; }
			}

			public PropertyDescriptor PropertyDescriptor
			{
				get{ return null; }
			}
			#endregion

			#region IServiceProvider Members

			public object GetService( Type serviceType )
			{
				return null;
			}

			#endregion

		}

		#endregion // BasedOnTypeDescriptorContext Class
	}
}
