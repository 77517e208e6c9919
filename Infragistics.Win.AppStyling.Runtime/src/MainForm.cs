/*
 * Hosts the style-library editor as a tool window. A support component supplies the role explorer
 * and styleset drop-down that are docked into this form, and buttons let the user create, load,
 * save and refresh libraries. The support component's dirty, file-name and style events all go to
 * UpdateUI, as do the properties window's visibility changes. UpdateUI rebuilds button states, the
 * library label and the title from IsDirty, FileName and the auto-update checkbox. _stylesetOrigin
 * is shared state: UpdateUI and the load handler set it, and the closing handler uses it to choose
 * how unsaved changes are handled. Closing is always cancelled and the form is hidden instead, so
 * it can be shown again.
 */
using System;
using System.Resources;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Infragistics.Win;
using Infragistics.Win.AppStyling;
using Infragistics.Win.Misc;

using Infragistics.Shared;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// This is the main window of the application.
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
	{


        private static readonly string STYLESET_LABEL_PREFIX               = "Style Library: ";
        private static readonly string STYLESET_IN_MEMORY_LITERAL          = "In Memory";

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Panel pnlRoleExplorer;
		private System.Windows.Forms.Panel pnlOptions;
		private System.Windows.Forms.Splitter splitter1;

        /// <summary>
        /// Central editing component; every button delegates to it, and its DirtyChanged,
        /// FileNameChanged and StyleChanged events drive UpdateUI. It is created with the
        /// components container, so disposing that container disposes it.
        /// </summary>
        private AppStylistSupport			    appStylistSupport;
		private UltraCheckEditor	        chShowPropertiesWindow;
		private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
		private Infragistics.Win.Misc.UltraLabel lblStyleLibraryName;
		private System.Windows.Forms.ToolTip toolTip1;
		private Infragistics.Win.UltraWinTabControl.UltraTabControl tabMain;
		private Infragistics.Win.Misc.UltraGroupBox grpSLButtons;
		private Infragistics.Win.Misc.UltraGroupBox ultraGroupBox1;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chAutoUpdate;
        private Infragistics.Win.Misc.UltraButton cmdUpdateNow;
        private Infragistics.Win.Misc.UltraButton cmdNewStyleLibrary;
        private Infragistics.Win.Misc.UltraButton cmdSaveStyleLibrary;
        private Infragistics.Win.Misc.UltraButton cmdLoadStyleLibrary;
        private Infragistics.Win.Misc.UltraButton cmdSaveStyleLibraryAs;


		/// <summary>
		/// Created lazily by the PropertiesForm property and null until first read;
		/// OnQueryDisplayRoleUI reads this field directly so that it never forces creation.
		/// </summary>
		private PropertiesForm _propertiesForm          = null;
		/// <summary>
		/// FromFile when the support component has a non-empty FileName, otherwise FromMemory; it
		/// gates the Save button and selects the branch taken on close.
		/// </summary>
		private StylesetOrigin _stylesetOrigin          = StylesetOrigin.FromMemory;
		private string         _forminfoText            = "Infragistics App Styler";  // we cache the form title so that we can continue to append to it later (like for the styleset dirty flag)

		/// <summary>
		/// InitializeUI must run after InitializeComponent because it reparents the support
		/// component's controls and sets values on controls that only exist once the designer code
		/// has run.
		/// </summary>
		internal MainForm()
		{
			InitializeComponent();
			InitializeUI();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The support component and the tooltip were both created with the components
			// container, so disposing it releases them.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.grpSLButtons = new Infragistics.Win.Misc.UltraGroupBox();
            this.cmdSaveStyleLibraryAs = new Infragistics.Win.Misc.UltraButton();
            this.cmdLoadStyleLibrary = new Infragistics.Win.Misc.UltraButton();
            this.cmdSaveStyleLibrary = new Infragistics.Win.Misc.UltraButton();
            this.cmdNewStyleLibrary = new Infragistics.Win.Misc.UltraButton();
            this.lblStyleLibraryName = new Infragistics.Win.Misc.UltraLabel();
            this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraGroupBox1 = new Infragistics.Win.Misc.UltraGroupBox();
            this.cmdUpdateNow = new Infragistics.Win.Misc.UltraButton();
            this.chAutoUpdate = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.pnlRoleExplorer = new System.Windows.Forms.Panel();
            this.appStylistSupport = new Infragistics.Win.AppStyling.Runtime.AppStylistSupport(this.components);
            this.pnlOptions = new System.Windows.Forms.Panel();
            this.tabMain = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            this.chShowPropertiesWindow = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.ultraTabPageControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grpSLButtons)).BeginInit();
            this.grpSLButtons.SuspendLayout();
            this.ultraTabPageControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).BeginInit();
            this.ultraGroupBox1.SuspendLayout();
            this.pnlOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tabMain)).BeginInit();
            this.tabMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraTabPageControl2
            // 
            this.ultraTabPageControl2.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                               this.grpSLButtons,
                                                                                               this.lblStyleLibraryName});
            this.ultraTabPageControl2.Location = new System.Drawing.Point(1, 20);
            this.ultraTabPageControl2.Name = "ultraTabPageControl2";
            this.ultraTabPageControl2.Size = new System.Drawing.Size(262, 89);
            // 
            // grpSLButtons
            // 
            this.grpSLButtons.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rounded3;
            this.grpSLButtons.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                       this.cmdSaveStyleLibraryAs,
                                                                                       this.cmdLoadStyleLibrary,
                                                                                       this.cmdSaveStyleLibrary,
                                                                                       this.cmdNewStyleLibrary});
            this.grpSLButtons.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpSLButtons.Location = new System.Drawing.Point(0, 24);
            this.grpSLButtons.Name = "grpSLButtons";
            this.grpSLButtons.Size = new System.Drawing.Size(262, 65);
            this.grpSLButtons.TabIndex = 4;
            // 
            // cmdSaveStyleLibraryAs
            // 
            appearance1.BorderColor = System.Drawing.Color.Transparent;
            appearance1.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance1.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance1.ImageBackground")));
            appearance1.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdSaveStyleLibraryAs.Appearance = appearance1;
            this.cmdSaveStyleLibraryAs.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.cmdSaveStyleLibraryAs.Font = new System.Drawing.Font("Tahoma", 8F);
            appearance2.BorderColor = System.Drawing.Color.Transparent;
            appearance2.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance2.ImageBackground")));
            appearance2.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdSaveStyleLibraryAs.HotTrackAppearance = appearance2;
            this.cmdSaveStyleLibraryAs.Location = new System.Drawing.Point(139, 31);
            this.cmdSaveStyleLibraryAs.Name = "cmdSaveStyleLibraryAs";
            appearance3.BorderColor = System.Drawing.Color.Transparent;
            this.cmdSaveStyleLibraryAs.PressedAppearance = appearance3;
            this.cmdSaveStyleLibraryAs.ShowFocusRect = false;
            this.cmdSaveStyleLibraryAs.ShowOutline = false;
            this.cmdSaveStyleLibraryAs.Size = new System.Drawing.Size(72, 22);
            this.cmdSaveStyleLibraryAs.TabIndex = 26;
            this.cmdSaveStyleLibraryAs.Text = "Save As...";
            this.cmdSaveStyleLibraryAs.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdSaveStyleLibraryAs.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.cmdSaveStyleLibraryAs.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.cmdSaveStyleLibraryAs.Click += new System.EventHandler(this.cmdSaveStyleLibraryAs_Click);
            // 
            // cmdLoadStyleLibrary
            // 
            appearance4.BorderColor = System.Drawing.Color.Transparent;
            appearance4.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance4.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance4.ImageBackground")));
            appearance4.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance4.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdLoadStyleLibrary.Appearance = appearance4;
            this.cmdLoadStyleLibrary.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.cmdLoadStyleLibrary.Font = new System.Drawing.Font("Tahoma", 8F);
            appearance5.BorderColor = System.Drawing.Color.Transparent;
            appearance5.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance5.ImageBackground")));
            appearance5.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance5.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdLoadStyleLibrary.HotTrackAppearance = appearance5;
            this.cmdLoadStyleLibrary.Location = new System.Drawing.Point(139, 3);
            this.cmdLoadStyleLibrary.Name = "cmdLoadStyleLibrary";
            appearance6.BorderColor = System.Drawing.Color.Transparent;
            this.cmdLoadStyleLibrary.PressedAppearance = appearance6;
            this.cmdLoadStyleLibrary.ShowFocusRect = false;
            this.cmdLoadStyleLibrary.ShowOutline = false;
            this.cmdLoadStyleLibrary.Size = new System.Drawing.Size(72, 22);
            this.cmdLoadStyleLibrary.TabIndex = 25;
            this.cmdLoadStyleLibrary.Text = "Load...";
            this.cmdLoadStyleLibrary.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdLoadStyleLibrary.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.cmdLoadStyleLibrary.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.cmdLoadStyleLibrary.Click += new System.EventHandler(this.cmdLoadStyleLibrary_Click);
            // 
            // cmdSaveStyleLibrary
            // 
            appearance7.BorderColor = System.Drawing.Color.Transparent;
            appearance7.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance7.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance7.ImageBackground")));
            appearance7.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance7.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdSaveStyleLibrary.Appearance = appearance7;
            this.cmdSaveStyleLibrary.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.cmdSaveStyleLibrary.Font = new System.Drawing.Font("Tahoma", 8F);
            appearance8.BorderColor = System.Drawing.Color.Transparent;
            appearance8.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance8.ImageBackground")));
            appearance8.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance8.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdSaveStyleLibrary.HotTrackAppearance = appearance8;
            this.cmdSaveStyleLibrary.Location = new System.Drawing.Point(60, 31);
            this.cmdSaveStyleLibrary.Name = "cmdSaveStyleLibrary";
            appearance9.BorderColor = System.Drawing.Color.Transparent;
            this.cmdSaveStyleLibrary.PressedAppearance = appearance9;
            this.cmdSaveStyleLibrary.ShowFocusRect = false;
            this.cmdSaveStyleLibrary.ShowOutline = false;
            this.cmdSaveStyleLibrary.Size = new System.Drawing.Size(72, 22);
            this.cmdSaveStyleLibrary.TabIndex = 24;
            this.cmdSaveStyleLibrary.Text = "Save...";
            this.cmdSaveStyleLibrary.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdSaveStyleLibrary.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.cmdSaveStyleLibrary.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.cmdSaveStyleLibrary.Click += new System.EventHandler(this.cmdSaveStyleLibrary_Click);
            // 
            // cmdNewStyleLibrary
            // 
            appearance10.BorderColor = System.Drawing.Color.Transparent;
            appearance10.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance10.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance10.ImageBackground")));
            appearance10.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance10.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdNewStyleLibrary.Appearance = appearance10;
            this.cmdNewStyleLibrary.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.cmdNewStyleLibrary.Font = new System.Drawing.Font("Tahoma", 8F);
            appearance11.BorderColor = System.Drawing.Color.Transparent;
            appearance11.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance11.ImageBackground")));
            appearance11.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance11.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdNewStyleLibrary.HotTrackAppearance = appearance11;
            this.cmdNewStyleLibrary.Location = new System.Drawing.Point(60, 3);
            this.cmdNewStyleLibrary.Name = "cmdNewStyleLibrary";
            appearance12.BorderColor = System.Drawing.Color.Transparent;
            this.cmdNewStyleLibrary.PressedAppearance = appearance12;
            this.cmdNewStyleLibrary.ShowFocusRect = false;
            this.cmdNewStyleLibrary.ShowOutline = false;
            this.cmdNewStyleLibrary.Size = new System.Drawing.Size(72, 22);
            this.cmdNewStyleLibrary.TabIndex = 23;
            this.cmdNewStyleLibrary.Text = "New...";
            this.cmdNewStyleLibrary.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdNewStyleLibrary.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.cmdNewStyleLibrary.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.cmdNewStyleLibrary.Click += new System.EventHandler(this.cmdNewStyleLibrary_Click);
            // 
            // lblStyleLibraryName
            // 
            appearance13.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(197)), ((System.Byte)(199)), ((System.Byte)(203)));
            appearance13.ForeColor = System.Drawing.Color.White;
            appearance13.TextVAlignAsString = "Middle";
            this.lblStyleLibraryName.Appearance = appearance13;
            this.lblStyleLibraryName.BackColorInternal = System.Drawing.Color.Transparent;
            this.lblStyleLibraryName.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblStyleLibraryName.Name = "lblStyleLibraryName";
            this.lblStyleLibraryName.Size = new System.Drawing.Size(262, 24);
            this.lblStyleLibraryName.TabIndex = 1;
            this.lblStyleLibraryName.Text = "Current Library: [From Memory]";
            // 
            // ultraTabPageControl1
            // 
            this.ultraTabPageControl1.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                               this.ultraGroupBox1});
            this.ultraTabPageControl1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl1.Name = "ultraTabPageControl1";
            this.ultraTabPageControl1.Size = new System.Drawing.Size(262, 89);
            // 
            // ultraGroupBox1
            // 
            this.ultraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rounded3;
            this.ultraGroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                         this.cmdUpdateNow,
                                                                                         this.chAutoUpdate});
            this.ultraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ultraGroupBox1.Name = "ultraGroupBox1";
            this.ultraGroupBox1.Size = new System.Drawing.Size(262, 89);
            this.ultraGroupBox1.TabIndex = 5;
            // 
            // cmdUpdateNow
            // 
            appearance14.BorderColor = System.Drawing.Color.Transparent;
            appearance14.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance14.Image = ((object)(resources.GetObject("appearance14.Image")));
            appearance14.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance14.ImageBackground")));
            appearance14.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance14.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance14.TextHAlignAsString = "Left";
            this.cmdUpdateNow.Appearance = appearance14;
            this.cmdUpdateNow.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            this.cmdUpdateNow.Font = new System.Drawing.Font("Tahoma", 8F);
            appearance15.BorderColor = System.Drawing.Color.Transparent;
            appearance15.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance15.ImageBackground")));
            appearance15.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance15.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.cmdUpdateNow.HotTrackAppearance = appearance15;
            this.cmdUpdateNow.ImageSize = new System.Drawing.Size(20, 16);
            this.cmdUpdateNow.Location = new System.Drawing.Point(60, 55);
            this.cmdUpdateNow.Name = "cmdUpdateNow";
            appearance16.BorderColor = System.Drawing.Color.Transparent;
            this.cmdUpdateNow.PressedAppearance = appearance16;
            this.cmdUpdateNow.ShowFocusRect = false;
            this.cmdUpdateNow.ShowOutline = false;
            this.cmdUpdateNow.Size = new System.Drawing.Size(151, 23);
            this.cmdUpdateNow.TabIndex = 23;
            this.cmdUpdateNow.Text = "&Refresh Application UI";
            this.cmdUpdateNow.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.cmdUpdateNow.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.cmdUpdateNow.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.cmdUpdateNow.Click += new System.EventHandler(this.cmdUpdateNow_Click);
            // 
            // chAutoUpdate
            // 
            appearance17.ForeColor = System.Drawing.Color.White;
            this.chAutoUpdate.Appearance = appearance17;
            this.chAutoUpdate.BackColor = System.Drawing.Color.Transparent;
            appearance18.Cursor = System.Windows.Forms.Cursors.Hand;
            this.chAutoUpdate.HotTrackingAppearance = appearance18;
            this.chAutoUpdate.Location = new System.Drawing.Point(61, 27);
            this.chAutoUpdate.Name = "chAutoUpdate";
            this.chAutoUpdate.Size = new System.Drawing.Size(190, 17);
            this.chAutoUpdate.TabIndex = 2;
            this.chAutoUpdate.Text = "Auto-Refresh Application UI";
            this.chAutoUpdate.UseMnemonics = true;
            this.chAutoUpdate.CheckedChanged += new System.EventHandler(this.chAutoUpdate_CheckStateChanged);
            // 
            // pnlRoleExplorer
            // 
            this.pnlRoleExplorer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlRoleExplorer.Location = new System.Drawing.Point(0, 140);
            this.pnlRoleExplorer.Name = "pnlRoleExplorer";
            this.pnlRoleExplorer.Size = new System.Drawing.Size(264, 514);
            this.pnlRoleExplorer.TabIndex = 8;
            // 
            // appStylistSupport
            // 
            this.appStylistSupport.OwningWindow = null;
            this.appStylistSupport.StyleChanged += new System.EventHandler(this.appStylistSupport_StyleChanged);
            this.appStylistSupport.SelectedObjectNameChanged += new System.EventHandler(this.appStylistSupport_SelectedObjectNameChanged);
            this.appStylistSupport.DirtyChanged += new System.EventHandler(this.appStylistSupport_DirtyChanged);
            this.appStylistSupport.FileNameChanged += new System.EventHandler(this.appStylistSupport_FileNameChanged);
            // 
            // pnlOptions
            // 
            this.pnlOptions.BackColor = System.Drawing.SystemColors.ControlDark;
            this.pnlOptions.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                     this.tabMain,
                                                                                     this.chShowPropertiesWindow});
            this.pnlOptions.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlOptions.Name = "pnlOptions";
            this.pnlOptions.Size = new System.Drawing.Size(264, 134);
            this.pnlOptions.TabIndex = 14;
            // 
            // tabMain
            // 
            appearance19.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance19.BorderColor = System.Drawing.Color.Transparent;
            appearance19.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(196)), ((System.Byte)(198)), ((System.Byte)(212)));
            appearance19.TextVAlignAsString = "Bottom";
            this.tabMain.Appearance = appearance19;
            appearance20.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(197)), ((System.Byte)(199)), ((System.Byte)(203)));
            this.tabMain.ClientAreaAppearance = appearance20;
            this.tabMain.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                   this.ultraTabSharedControlsPage1,
                                                                                   this.ultraTabPageControl1,
                                                                                   this.ultraTabPageControl2});
            this.tabMain.Dock = System.Windows.Forms.DockStyle.Fill;
            appearance21.Cursor = System.Windows.Forms.Cursors.Hand;
            appearance21.ForeColor = System.Drawing.Color.White;
            this.tabMain.HotTrackAppearance = appearance21;
            this.tabMain.Name = "tabMain";
            appearance22.FontData.BoldAsString = "True";
            appearance22.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance22.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance22.ImageBackground")));
            appearance22.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(5, 14, 5, 0);
            appearance22.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.tabMain.SelectedTabAppearance = appearance22;
            this.tabMain.SharedControlsPage = this.ultraTabSharedControlsPage1;
            this.tabMain.Size = new System.Drawing.Size(264, 110);
            this.tabMain.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Flat;
            this.tabMain.TabIndex = 0;
            ultraTab1.TabPage = this.ultraTabPageControl2;
            ultraTab1.Text = "Style Library";
            ultraTab2.TabPage = this.ultraTabPageControl1;
            ultraTab2.Text = "Update Mode";
            this.tabMain.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
                                                                                              ultraTab1,
                                                                                              ultraTab2});
            this.tabMain.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.tabMain.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.tabMain.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // ultraTabSharedControlsPage1
            // 
            this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(262, 89);
            // 
            // chShowPropertiesWindow
            // 
            appearance23.BackColor = System.Drawing.Color.Transparent;
            appearance23.BorderColor = System.Drawing.Color.Transparent;
            appearance23.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
            appearance23.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance23.ImageBackground")));
            appearance23.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance23.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance23.TextHAlignAsString = "Center";
            this.chShowPropertiesWindow.Appearance = appearance23;
            this.chShowPropertiesWindow.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless;
            appearance24.BorderColor = System.Drawing.Color.Transparent;
            this.chShowPropertiesWindow.CheckedAppearance = appearance24;
            this.chShowPropertiesWindow.Dock = System.Windows.Forms.DockStyle.Bottom;
            appearance25.BorderColor = System.Drawing.Color.Transparent;
            appearance25.Cursor = System.Windows.Forms.Cursors.Hand;
            appearance25.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance25.ImageBackground")));
            appearance25.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance25.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.chShowPropertiesWindow.HotTrackingAppearance = appearance25;
            this.chShowPropertiesWindow.Location = new System.Drawing.Point(0, 110);
            this.chShowPropertiesWindow.Name = "chShowPropertiesWindow";
            this.chShowPropertiesWindow.Size = new System.Drawing.Size(264, 24);
            this.chShowPropertiesWindow.Style = Infragistics.Win.EditCheckStyle.Button;
            this.chShowPropertiesWindow.TabIndex = 1;
            this.chShowPropertiesWindow.Text = "&Show/Hide Property Panel";
            this.toolTip1.SetToolTip(this.chShowPropertiesWindow, "Show the Property editing window");
            this.chShowPropertiesWindow.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.chShowPropertiesWindow.UseMnemonics = true;
            this.chShowPropertiesWindow.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.chShowPropertiesWindow.CheckedChanged += new System.EventHandler(this.chShowPropertiesWindow_CheckedChanged);
            // 
            // splitter1
            // 
            this.splitter1.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(197)), ((System.Byte)(199)), ((System.Byte)(203)));
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Top;
            this.splitter1.Location = new System.Drawing.Point(0, 134);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(264, 6);
            this.splitter1.TabIndex = 15;
            this.splitter1.TabStop = false;
            // 
            // MainForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(264, 654);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.pnlRoleExplorer,
                                                                          this.splitter1,
                                                                          this.pnlOptions});
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "MainForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "NetAdvantage AppStylist";
            this.Closing += new System.ComponentModel.CancelEventHandler(this.MainForm_Closing);
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.ultraTabPageControl2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grpSLButtons)).EndInit();
            this.grpSLButtons.ResumeLayout(false);
            this.ultraTabPageControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).EndInit();
            this.ultraGroupBox1.ResumeLayout(false);
            this.pnlOptions.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tabMain)).EndInit();
            this.tabMain.ResumeLayout(false);
            this.ResumeLayout(false);

        }
		#endregion

        /// <summary>
        /// Loads whatever the style manager yields, then guarantees a library exists by creating a
        /// new one when HasStyleInfo is false.
        /// </summary>
        internal void LoadFromStyleManager()
		{
			if ( this.appStylistSupport != null )
			{
				// load the style set from disk if the StyleSetPath was specified
				// if not, then the styleset from memory is loaded.
				this.appStylistSupport.LoadFromStyleManager();
				
				// if there was no styleset (none from disk or memory), we still need
				// one to work with. 
				if ( ! this.appStylistSupport.HasStyleInfo )
				{
					this.appStylistSupport.NewStyleLibrary();
				}
			}
        }

        /// <summary>
        /// Only stores the text; the title picks it up the next time UpdateUI runs, as the prefix
        /// passed to the title format.
        /// </summary>
        internal void SetFormInfo( string text )
        {
            _forminfoText = text;
        }

        /// <summary>
		/// Initialize the UI elements and associated settings
		/// </summary>
		private void InitializeUI( )
		{
            // Tells the support component which window owns its dialogs before any of its UI is
            // hosted here.
            appStylistSupport.OwningWindow = this;

            StyleUtilities.SynchronizeComponentRoleSettingsOnChildren( this, false, null, true );

			// The drop-down is docked Top and the explorer Fill; BringToFront puts the explorer
			// first in z-order, so it is docked last and takes the space left below the drop-down.
			this.pnlRoleExplorer.Controls.Add( this.appStylistSupport.StyleSetListDropDown );
			this.appStylistSupport.StyleSetListDropDown.Dock = DockStyle.Top;

			this.pnlRoleExplorer.Controls.Add( this.appStylistSupport.RoleExplorer );
			this.appStylistSupport.RoleExplorer.Dock = DockStyle.Fill;
			this.appStylistSupport.RoleExplorer.BringToFront( );

			// set some control/editor settings
			this.chAutoUpdate.Checked               = true;
			// Auto-refresh starts on, matching the checkbox set on the previous line.
			this.appStylistSupport.AutoRefreshEnabled = true;
			RoleSelectionUI.Enabled			= true;

			// Subscribes to a static event so that role selection can be vetoed for this tool's
			// own windows.
			RoleSelectionUI.QueryDisplayRoleUI	+= new QueryDisplayRoleUIEventHandler(OnQueryDisplayRoleUI);

			// Localized Strings:           
			this.tabMain.Tabs[0].Text           = SR.GetString("LD_RuntimeShellMainForm_Tab1Text");
            this.tabMain.Tabs[1].Text           = SR.GetString("LD_RuntimeShellMainForm_Tab2Text");
            this.chShowPropertiesWindow.Text    = SR.GetString("LD_RuntimeShellMainForm_ShowPropertiesWindow");
			this.cmdLoadStyleLibrary.Text		= SR.GetString("LD_RuntimeShellMainForm_LoadStyleLibrary");
			this.cmdSaveStyleLibrary.Text		= SR.GetString("LD_RuntimeShellMainForm_SaveStyleLibrary");
            this.cmdSaveStyleLibraryAs.Text     = SR.GetString("LD_RuntimeShellMainForm_SaveStyleLibraryAs");
            this.cmdNewStyleLibrary.Text		= SR.GetString("LD_RuntimeShellMainForm_NewStyleLibrary");
			this.chAutoUpdate.Text				= SR.GetString("LD_RuntimeShellMainForm_AutoUpdate");
            this.cmdUpdateNow.Text              = SR.GetString("LD_RuntimeShellMainForm_UpdateNow");

			this.toolTip1.SetToolTip( this.chShowPropertiesWindow,	SR.GetString("LD_RuntimeShellMainForm_Tooltip_ShowPropertiesWindow")	);        
			this.toolTip1.SetToolTip( this.cmdLoadStyleLibrary,		SR.GetString("LD_RuntimeShellMainForm_Tooltip_LoadStyleLibrary")		);
			this.toolTip1.SetToolTip( this.cmdSaveStyleLibrary,		SR.GetString("LD_RuntimeShellMainForm_Tooltip_SaveStyleLibrary")		);
			this.toolTip1.SetToolTip( this.cmdSaveStyleLibraryAs,	SR.GetString("LD_RuntimeShellMainForm_Tooltip_SaveStyleLibraryAs")		);
			this.toolTip1.SetToolTip( this.cmdNewStyleLibrary,		SR.GetString("LD_RuntimeShellMainForm_Tooltip_NewStyleLibrary")		    );
            
            // Brings the buttons, label and title in line with the support component's state at
            // startup.
            this.UpdateUI( );
		}

		private void OnNewStyleset()
		{
		
		}

		/// <summary>
		/// With auto-update checked, the refresh button stays disabled because changes are already
		/// applied; otherwise it is enabled only while there are unapplied edits.
		/// </summary>
		private void UpdateUI()
		{
			if ( this.chAutoUpdate.CheckState == CheckState.Checked )
			{
				this.cmdUpdateNow.Enabled = false;
			}
			else 
			{
				this.cmdUpdateNow.Enabled = this.appStylistSupport.IsDirty;
			}

			// Reading PropertiesForm creates the properties window on the first call. The checkbox
			// is set from that window's actual visibility, so its handler only shows or hides the
			// window to match its current state.
			this.chShowPropertiesWindow.Checked          = this.PropertiesForm.Visible;
			// Uses the origin computed by the previous UpdateUI call or by the load handler, since
			// it is only recomputed further down.
			this.cmdSaveStyleLibrary.Enabled			= this.appStylistSupport.IsDirty && _stylesetOrigin == StylesetOrigin.FromFile;
            this.cmdSaveStyleLibraryAs.Enabled          = true;
            this.cmdNewStyleLibrary.Enabled = true;
			
			// update the styleset label
			if ( this.appStylistSupport.FileName != null && this.appStylistSupport.FileName.Length > 0 )
			{
				string slFileName		= Utilities.FileNameFromFullPath( this.appStylistSupport.FileName );
				
				_stylesetOrigin			= StylesetOrigin.FromFile; 

                this.lblStyleLibraryName.Text = SR.GetString("LD_RuntimeShellMainForm_StyleLibraryName_FileMode", IsDirtyLiteral, slFileName );

                this.Text = SR.GetString("LD_RuntimeShellMainForm_Title_FileMode", this._forminfoText, IsDirtyLiteral, slFileName );
			}
			else 
			{				
				_stylesetOrigin			= StylesetOrigin.FromMemory;

                this.lblStyleLibraryName.Text = STYLESET_LABEL_PREFIX  + "[" + IsDirtyLiteral + STYLESET_IN_MEMORY_LITERAL + "]";

                this.lblStyleLibraryName.Text = SR.GetString("LD_RuntimeShellMainForm_StyleLibraryName_InMemoryMode", IsDirtyLiteral );

                this.Text = SR.GetString("LD_RuntimeShellMainForm_Title_InMemoryMode", this._forminfoText, IsDirtyLiteral );
			}
		}

        /// <summary>
        /// Returns "*" when there are unapplied or unsaved edits and an empty string otherwise; it
        /// is inserted into the label and the title as a marker.
        /// </summary>
        private string IsDirtyLiteral
        {
            get
            {
                if ( this.appStylistSupport.IsDirty )
                    return "*";
                
                return "";
            }
        }

		/// <summary>
		/// Builds the window once: it is owned by this form, placed at the bottom-right screen edge
		/// and starts hidden. Its VisibleChanged event is hooked so that closing it also updates
		/// the toggle checkbox.
		/// </summary>
		private PropertiesForm PropertiesForm
		{
			get
			{
				if ( _propertiesForm == null )
				{
					_propertiesForm						= new PropertiesForm( this.appStylistSupport, this );
					_propertiesForm.Owner				= this;
					
					Utilities.PositionFormAtBottomRightScreenEdge( _propertiesForm );

					_propertiesForm.Visible             = false;

					_propertiesForm.VisibleChanged		+= new EventHandler( OnPropertiesFormVisibilityChanged );
				}

				return _propertiesForm;
			}
		}

        #region App Stylist Custom Event Handlers

        /// <summary>
        /// Dirty state, file name and style changes all feed the label, the title and the button
        /// enablement, so each one triggers a full UpdateUI.
        /// </summary>
        private void appStylistSupport_DirtyChanged(object sender, System.EventArgs e)
        {
			this.UpdateUI();
        }

        private void appStylistSupport_SelectedObjectNameChanged(object sender, System.EventArgs e)
        {
        }

        private void appStylistSupport_FileNameChanged(object sender, System.EventArgs e)
        {
			this.UpdateUI();
        }

        private void appStylistSupport_StyleChanged(object sender, System.EventArgs e)
        {
			this.UpdateUI();
        }
        #endregion //App Stylist Custom Event Handlers

        #region UI Event Handlers

		#region Control Events
		/// <summary>
		/// Keeps the support component's auto-refresh in step with the checkbox; UpdateUI then
		/// enables the refresh button if it was turned off while edits are pending.
		/// </summary>
		private void chAutoUpdate_CheckStateChanged(object sender, System.EventArgs e)
		{
			this.appStylistSupport.AutoRefreshEnabled = this.chAutoUpdate.Checked;
			this.UpdateUI();
		}

		private void chShowPropertiesWindow_CheckedChanged(object sender, System.EventArgs e)
		{
			if ( this.chShowPropertiesWindow.Checked )
			{
				this.PropertiesForm.Show();
			}
			else 
			{
				this.PropertiesForm.Hide();
			}
		}

        /// <summary>
        /// Pushes to the style manager only if the new library differs from the old one in dirty
        /// flag or file name. For example, a clean in-memory library replaced by another clean
        /// in-memory library causes no update.
        /// </summary>
        private void cmdNewStyleLibrary_Click(object sender, System.EventArgs e)
        {
			bool origIsDirty					= this.appStylistSupport.IsDirty;
			string origFileName					= this.appStylistSupport.FileName;

			this.appStylistSupport.NewStyleLibrary();

			// If the dirty or filename state changed, then 
			// apply the changes
			if ( origIsDirty != this.appStylistSupport.IsDirty ||
				 origFileName != this.appStylistSupport.FileName )
			{
				this.appStylistSupport.UpdateStyleManager();
			}

			this.UpdateUI();
        }

        /// <summary>
        /// If OpenStyleLibrary returns false, nothing is changed. Otherwise the origin is set from
        /// the loaded file name before the style manager is updated and the UI is refreshed.
        /// </summary>
        private void cmdLoadStyleLibrary_Click(object sender, System.EventArgs e)
        {
			bool result = this.appStylistSupport.OpenStyleLibrary();

			if ( ! result )
				return;

			if ( this.appStylistSupport.FileName == null || this.appStylistSupport.FileName.Length < 1)
			{
				_stylesetOrigin = StylesetOrigin.FromMemory;
			}
			else
			{
				_stylesetOrigin = StylesetOrigin.FromFile;
			}
			
			this.appStylistSupport.UpdateStyleManager();

			this.UpdateUI();
        }

        private void cmdSaveStyleLibrary_Click(object sender, System.EventArgs e)
        {
			this.appStylistSupport.SaveStyleLibrary();
        }

        private void cmdSaveStyleLibraryAs_Click(object sender, System.EventArgs e)
        {
			this.appStylistSupport.SaveStyleLibraryAs();
        }

        /// <summary>
        /// Does nothing when there are no pending edits.
        /// </summary>
        private void cmdUpdateNow_Click(object sender, System.EventArgs e)
        {
			if ( this.appStylistSupport.IsDirty )
				this.appStylistSupport.UpdateStyleManager();
        }

        /// <summary>
        /// Every return in this handler leaves the form open, because Cancel is already set.
        /// Reaching the end hides the form and the properties window instead of closing them.
        /// </summary>
        private void MainForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
			// cancel the closing operation 
			e.Cancel = true;

			// if the styleset is dirty, currently autoupdate can not be on
			// but to be safe we'll check
			if ( this.appStylistSupport.IsDirty )
			{
				// A file-backed library prompts first. Cancelled aborts the close, Saved writes
				// the file and aborts if writing fails, and any other result closes without
				// saving.
				switch( _stylesetOrigin )
				{
					case StylesetOrigin.FromFile:
					{
						PromptToSaveResult result = this.appStylistSupport.PromptToSave();
						
						if ( result == PromptToSaveResult.Cancelled )
						{
							// return without closing the form
							return;
						}
						else 
						{
							switch (result)
							{
								case PromptToSaveResult.Saved: 
								{
                                        bool res = this.appStylistSupport.SaveStyleLibrary( );
                                        if ( ! res )
                                        {
                                            return;
                                        }
									break;
								}
							}
						}
					}
						break;

					// An in-memory library prompts only when auto-update is off. Yes applies the
					// edits to the style manager, No hides the form without applying them, and
					// Cancel keeps the form open.
					case StylesetOrigin.FromMemory:
					{
						if ( this.chAutoUpdate.Checked == false )
						{
							DialogResult result = MessageBox.Show( this,
                                LocalizedStrings.PromptToSaveDialogText,
                                LocalizedStrings.PromptToSaveDialogTitle,
                                MessageBoxButtons.YesNoCancel,
                                MessageBoxIcon.Question,
                                MessageBoxDefaultButton.Button1);
							
							if ( result == DialogResult.Cancel )
								return ;
							else if ( result == DialogResult.Yes )
							{
								this.appStylistSupport.UpdateStyleManager();
							}
						}
					}
						break;
				}
			}

            // This is a little hack to make sure that if the 
			// Application Styling Utility is deactivated when we
			// close it will still get activated.
			if ( this == Form.ActiveForm && this.Owner != null && this.Owner.IsHandleCreated )
			{
				this.Owner.Activate( );	
			}
			
			// close the properties form as well if its open
			this.PropertiesForm.Hide();

			// hide the main form.
			this.Hide();
        }

        private void MainForm_Load(object sender, System.EventArgs e)
        {

        }

        private void OnPropertiesFormVisibilityChanged(object sender, EventArgs e)
        {
            this.UpdateUI();
        }

 		#endregion

		/// <summary>
		/// While this form is hidden, role selection UI is vetoed everywhere. Otherwise it is
		/// vetoed only for controls inside this form or the properties window, and for all other
		/// controls CanDisplaySelectionUI is left as the caller set it.
		/// </summary>
		private void OnQueryDisplayRoleUI(object sender, QueryDisplayRoleUIEventArgs e)
		{
            if (!this.Visible)
            {
                e.CanDisplaySelectionUI = false;
                return;
            }
			// If the control belongs to this window or to the properties
			// window, no role selection UI is displayed.
			Control toplevelControl			= e.Control.TopLevelControl;
			
			if ( toplevelControl == this ||
				 ( this._propertiesForm != null && toplevelControl == this._propertiesForm ) )
			{
				e.CanDisplaySelectionUI	= false;
				return;
			}
		}

		#endregion //UI Event Handlers
	}
}
