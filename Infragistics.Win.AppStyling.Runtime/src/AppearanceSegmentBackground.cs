/*
 * A fixed-size editor pane for the background settings of an appearance: the fill kind (solid,
 * gradient or hatch), the first and second colours for the normal and disabled states, the colour
 * alpha, and a background image with its disabled image, image alpha, layout mode, origin and
 * stretch margins. The constructor builds the designer layout and then InitializeUI swaps the
 * placeholder panels for enum dropdowns and colour selectors. The base class supplies Appearance
 * and the ResetUI and PopulateUI cycle that copies appearance values into the editors. Each
 * editor's change handler sends a property name and value through RequestPropChange instead of
 * writing to the appearance directly. The fill-kind combo sends nothing itself; it changes which
 * editors are visible and sets the gradient and hatch dropdowns, whose own handlers then request
 * the changes.
 */
using System;

using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win;

namespace Infragistics.Win.AppStyling.Runtime
{
	internal class AppearanceSegmentBackground : AppearanceEditorSegmentBase
	{
        /// <summary>
        /// Holds the fill kind as one of the strings "Solid", "Gradient" or "Hatch", added in
        /// InitializeUI. The handlers and PopulateUI compare and assign these as text, so the item
        /// strings and the switch cases must match exactly.
        /// </summary>
        private Infragistics.Win.UltraWinEditors.UltraComboEditor cboBackgroundStyle;
        /// <summary>
        /// The gradient and hatch placeholders both sit at 224,9. Only one of the two dropdowns
        /// that replace them is visible at a time, and cboBackgroundStyle_ValueChanged chooses
        /// which one.
        /// </summary>
        private System.Windows.Forms.Panel _eddGradientStylePlaceHolder;
        private System.Windows.Forms.Panel _eddHatchStylePlaceHolder;
        private System.Windows.Forms.Panel _tcsddColor1PlaceHolder;
        private System.Windows.Forms.Panel _tcsddColor2PlaceHolder;
        private System.Windows.Forms.Panel _tcsddDisabledColor2PlaceHolder;
        private System.Windows.Forms.Panel _tcsddDisabledColor1PlaceHolder;
        private System.Windows.Forms.Panel _eddBackColorAlphaPlaceholder;
        /// <summary>
        /// Both image handlers share this dialog. LocalizeStrings replaces the filter and title
        /// that the designer sets.
        /// </summary>
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private Infragistics.Win.Misc.UltraButton btnSwapColors;
        private Infragistics.Win.Misc.UltraButton btnSwapColorsDisabled;
        private Infragistics.Win.Misc.UltraGroupBox grpBackgroundImage;
        private Infragistics.Win.Misc.UltraButton btnImageBackgroundStretchMargins;
        private System.Windows.Forms.Panel _eddImageAlphaPlaceholder;
        private System.Windows.Forms.Panel _eddImagePlaceHolder;
        private System.Windows.Forms.Panel _eddImageDisabledPlaceHolder;
        private Infragistics.Win.Misc.UltraLabel lblOrigin;
        private System.Windows.Forms.Panel _eddBackgroundOriginPlaceHolder;
        private Infragistics.Win.Misc.UltraLabel lblLayoutMode;
        private System.Windows.Forms.Panel _eddBackgroundStylePlaceHolder;
        private Infragistics.Win.Misc.UltraLabel lblImage;
        private Infragistics.Win.Misc.UltraLabel lblDisabledImage;
        private Infragistics.Win.Misc.UltraLabel lblMargins;
        private Infragistics.Win.Misc.UltraLabel lblImageAlpha;
        private Infragistics.Win.Misc.UltraLabel lblBackgroundImage;
        private Infragistics.Win.Misc.UltraLabel lblAlpha;
        private Infragistics.Win.Misc.UltraLabel lblDisabled;
                
        /// <summary>
        /// The designer gives this a fixed help file name, and OnLoad replaces it with
        /// AppStylistSupport.HelpFileName.
        /// </summary>
        private System.Windows.Forms.HelpProvider helpProvider1;
        /// <summary>
        /// A white label 2 pixels high and 259 wide, with no text, placed at y 138 between the
        /// image group and the row of disabled colours.
        /// </summary>
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// These stay null until InitializeUI runs. HookEvents, UnHookEvents, ResetUI and
        /// PopulateUI all dereference them without checking.
        /// </summary>
        private EnumDropDown eddGradientStyle = null;
        private EnumDropDown eddHatchStyle = null;
        private EnumDropDown eddBackStyle = null;
        private EnumDropDown eddBackOrigin = null;
        private EnumDropDown eddBackAlpha = null;
        private EnumDropDown eddImageAlpha = null;
        private EnumDropDown eddImage = null;
        private EnumDropDown eddImageDisabled = null;

        /// <summary>
        /// Two colour pairs, one for the normal state and one for the disabled state. The second
        /// selector of each pair is hidden while the fill kind is Solid.
        /// </summary>
        private TabbedColorSelectorDropDown tcsddColor1 = null;
        private TabbedColorSelectorDropDown tcsddColor2 = null;
        private TabbedColorSelectorDropDown tcsddDisabledColor1 = null;
        private TabbedColorSelectorDropDown tcsddDisabledColor2 = null;


        /// <summary>
        /// Do not read this directly; the ImageBackgroundStretchMarginsEditorDialog property
        /// creates it on first use.
        /// </summary>
        private ImageBackgroundStretchMarginsEditorDialog imageBackgroundStretchMarginsEditorDialog = null;

		/// <summary>
		/// The order matters. InitializeComponent creates the placeholder panels, and InitializeUI
		/// then replaces them, so running InitializeUI first would hand it null placeholders.
		/// </summary>
		public AppearanceSegmentBackground()
		{
			// This call is required by the Windows.Forms designer.
			this.InitializeComponent();    
			
			
			this.InitializeUI();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// When disposing is false, no managed control is touched and only the base cleanup
			// runs.
			if ( disposing )
			{
                // Handlers are removed before the components are disposed; this assumes
                // InitializeUI has run, since the dropdowns it creates are dereferenced here.
                this.UnHookEvents();
				// InitializeComponent does not assign components, so this check decides whether
				// Dispose is called on it.
				if( components != null )
					components.Dispose();
			}
			// The base Dispose runs in both branches, after the handlers have been removed.
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(AppearanceSegmentBackground));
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

			this.cboBackgroundStyle = new Infragistics.Win.UltraWinEditors.UltraComboEditor();

			this._eddGradientStylePlaceHolder = new System.Windows.Forms.Panel();

			this._tcsddColor1PlaceHolder = new System.Windows.Forms.Panel();

			this._tcsddColor2PlaceHolder = new System.Windows.Forms.Panel();

			this._eddHatchStylePlaceHolder = new System.Windows.Forms.Panel();

			this._tcsddDisabledColor2PlaceHolder = new System.Windows.Forms.Panel();

			this._tcsddDisabledColor1PlaceHolder = new System.Windows.Forms.Panel();

			this._eddBackColorAlphaPlaceholder = new System.Windows.Forms.Panel();

			this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();

			this.btnSwapColors = new Infragistics.Win.Misc.UltraButton();

			this.btnSwapColorsDisabled = new Infragistics.Win.Misc.UltraButton();

			this.grpBackgroundImage = new Infragistics.Win.Misc.UltraGroupBox();
			this._eddImageDisabledPlaceHolder = new System.Windows.Forms.Panel();
			this._eddImagePlaceHolder = new System.Windows.Forms.Panel();
			this.lblOrigin = new Infragistics.Win.Misc.UltraLabel();
			this.lblLayoutMode = new Infragistics.Win.Misc.UltraLabel();
			this.lblImage = new Infragistics.Win.Misc.UltraLabel();
			this.btnImageBackgroundStretchMargins = new Infragistics.Win.Misc.UltraButton();
			this._eddImageAlphaPlaceholder = new System.Windows.Forms.Panel();
			this._eddBackgroundOriginPlaceHolder = new System.Windows.Forms.Panel();
			this._eddBackgroundStylePlaceHolder = new System.Windows.Forms.Panel();
			this.lblDisabledImage = new Infragistics.Win.Misc.UltraLabel();
			this.lblMargins = new Infragistics.Win.Misc.UltraLabel();
			this.lblImageAlpha = new Infragistics.Win.Misc.UltraLabel();
			this.lblBackgroundImage = new Infragistics.Win.Misc.UltraLabel();

			this.lblAlpha = new Infragistics.Win.Misc.UltraLabel();

			this.lblDisabled = new Infragistics.Win.Misc.UltraLabel();

			this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();

			this.helpProvider1 = new System.Windows.Forms.HelpProvider();

			((System.ComponentModel.ISupportInitialize)(this.cboBackgroundStyle)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.grpBackgroundImage)).BeginInit();
			this.grpBackgroundImage.SuspendLayout();
			this.SuspendLayout();
			// 
			// cboBackgroundStyle
			// 
			this.cboBackgroundStyle.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
			this.cboBackgroundStyle.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(0)));
			this.cboBackgroundStyle.Location = new System.Drawing.Point(6, 8);
			this.cboBackgroundStyle.Name = "cboBackgroundStyle";
			this.cboBackgroundStyle.Size = new System.Drawing.Size(96, 22);
			this.cboBackgroundStyle.TabIndex = 1;
			this.cboBackgroundStyle.ValueChanged += new System.EventHandler(this.cboBackgroundStyle_ValueChanged);
			// 
			// _eddGradientStylePlaceHolder
			// 
			this._eddGradientStylePlaceHolder.Location = new System.Drawing.Point(224, 9);
			this._eddGradientStylePlaceHolder.Name = "_eddGradientStylePlaceHolder";
			this._eddGradientStylePlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._eddGradientStylePlaceHolder.TabIndex = 2;
			// 
			// _tcsddColor1PlaceHolder
			// 
			this._tcsddColor1PlaceHolder.Location = new System.Drawing.Point(106, 9);
			this._tcsddColor1PlaceHolder.Name = "_tcsddColor1PlaceHolder";
			this._tcsddColor1PlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._tcsddColor1PlaceHolder.TabIndex = 3;
			// 
			// _tcsddColor2PlaceHolder
			// 
			this._tcsddColor2PlaceHolder.Location = new System.Drawing.Point(140, 9);
			this._tcsddColor2PlaceHolder.Name = "_tcsddColor2PlaceHolder";
			this._tcsddColor2PlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._tcsddColor2PlaceHolder.TabIndex = 4;
			// 
			// _eddHatchStylePlaceHolder
			// 
			this._eddHatchStylePlaceHolder.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			this._eddHatchStylePlaceHolder.Location = new System.Drawing.Point(224, 9);
			this._eddHatchStylePlaceHolder.Name = "_eddHatchStylePlaceHolder";
			this._eddHatchStylePlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._eddHatchStylePlaceHolder.TabIndex = 5;
			// 
			// _tcsddDisabledColor2PlaceHolder
			// 
			this._tcsddDisabledColor2PlaceHolder.Location = new System.Drawing.Point(98, 144);
			this._tcsddDisabledColor2PlaceHolder.Name = "_tcsddDisabledColor2PlaceHolder";
			this._tcsddDisabledColor2PlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._tcsddDisabledColor2PlaceHolder.TabIndex = 18;
			// 
			// _tcsddDisabledColor1PlaceHolder
			// 
			this._tcsddDisabledColor1PlaceHolder.Location = new System.Drawing.Point(64, 144);
			this._tcsddDisabledColor1PlaceHolder.Name = "_tcsddDisabledColor1PlaceHolder";
			this._tcsddDisabledColor1PlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._tcsddDisabledColor1PlaceHolder.TabIndex = 17;
			// 
			// _eddBackColorAlphaPlaceholder
			// 
			this._eddBackColorAlphaPlaceholder.Location = new System.Drawing.Point(224, 144);
			this._eddBackColorAlphaPlaceholder.Name = "_eddBackColorAlphaPlaceholder";
			this._eddBackColorAlphaPlaceholder.Size = new System.Drawing.Size(39, 26);
			this._eddBackColorAlphaPlaceholder.TabIndex = 20;
			// 
			// openFileDialog1
			// 
			this.openFileDialog1.Filter = "All image files (*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico;*.emf;*.wmf)|*.bmp;*.gif;*.j" +
				"pg;*.jpeg;*.png;*.ico;*.emf;*.wmf|Bitmap files (*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.i" +
				"co)|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico|Metafiles (*.emf;*.wmf)|*.emf;*.wmf";
			this.openFileDialog1.Title = "Open";

			// 
			// appearance1
			// 
			appearance1.BackColor = System.Drawing.Color.Transparent;
			appearance1.BorderColor = System.Drawing.Color.Transparent;
			appearance1.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance1.ImageBackground")));
			appearance1.ImageHAlign = Infragistics.Win.HAlign.Center;
			appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle;
			this.btnSwapColors.Appearance = appearance1;
			this.btnSwapColors.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			// 
			// appearance2
			// 
			appearance2.BorderColor = System.Drawing.Color.Transparent;
			appearance2.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnSwapColors.HotTrackAppearance = appearance2;
			this.btnSwapColors.Location = new System.Drawing.Point(176, 12);
			this.btnSwapColors.Name = "btnSwapColors";
			// 
			// appearance3
			// 
			appearance3.BorderColor = System.Drawing.Color.Transparent;
			this.btnSwapColors.PressedAppearance = appearance3;
			this.btnSwapColors.ShowFocusRect = false;
			this.btnSwapColors.ShowOutline = false;
			this.btnSwapColors.Size = new System.Drawing.Size(16, 16);
			this.btnSwapColors.TabIndex = 29;
			this.btnSwapColors.UseAppStyling = false;
			this.btnSwapColors.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.btnSwapColors.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.btnSwapColors.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.btnSwapColors.Click += new System.EventHandler(this.btnSwapColors_Click);
			// 
			// appearance4
			// 
			appearance4.BackColor = System.Drawing.Color.Transparent;
			appearance4.BorderColor = System.Drawing.Color.Transparent;
			appearance4.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance4.ImageBackground")));
			appearance4.ImageHAlign = Infragistics.Win.HAlign.Center;
			appearance4.ImageVAlign = Infragistics.Win.VAlign.Middle;
			this.btnSwapColorsDisabled.Appearance = appearance4;
			this.btnSwapColorsDisabled.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			// 
			// appearance5
			// 
			appearance5.BorderColor = System.Drawing.Color.Transparent;
			appearance5.Cursor = System.Windows.Forms.Cursors.Hand;
			this.btnSwapColorsDisabled.HotTrackAppearance = appearance5;
			this.btnSwapColorsDisabled.Location = new System.Drawing.Point(134, 147);
			this.btnSwapColorsDisabled.Name = "btnSwapColorsDisabled";
			// 
			// appearance6
			// 
			appearance6.BorderColor = System.Drawing.Color.Transparent;
			this.btnSwapColorsDisabled.PressedAppearance = appearance6;
			this.btnSwapColorsDisabled.ShowFocusRect = false;
			this.btnSwapColorsDisabled.ShowOutline = false;
			this.btnSwapColorsDisabled.Size = new System.Drawing.Size(16, 16);
			this.btnSwapColorsDisabled.TabIndex = 30;
			this.btnSwapColorsDisabled.UseAppStyling = false;
			this.btnSwapColorsDisabled.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.btnSwapColorsDisabled.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.btnSwapColorsDisabled.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.btnSwapColorsDisabled.Click += new System.EventHandler(this.btnSwapColorsDisabled_Click);
			//
			// appearance7
			// 
			appearance7.BackColor = System.Drawing.Color.Transparent;
			appearance7.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance7.ImageBackground")));
			appearance7.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 21, 6, 6);
			appearance7.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.grpBackgroundImage.Appearance = appearance7;
			this.grpBackgroundImage.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.RoundedSolid;
			this.grpBackgroundImage.Controls.AddRange(new System.Windows.Forms.Control[] {
																						 this._eddImageDisabledPlaceHolder,
																						 this._eddImagePlaceHolder,
																						 this.lblOrigin,
																						 this.lblLayoutMode,
																						 this.lblImage,
																						 this.btnImageBackgroundStretchMargins,
																						 this._eddImageAlphaPlaceholder,
																						 this._eddBackgroundOriginPlaceHolder,
																						 this._eddBackgroundStylePlaceHolder,
																						 this.lblDisabledImage,
																						 this.lblMargins,
																						 this.lblImageAlpha,
																						 this.lblBackgroundImage});
			this.grpBackgroundImage.Location = new System.Drawing.Point(5, 29);
			this.grpBackgroundImage.Name = "grpBackgroundImage";
			this.grpBackgroundImage.Size = new System.Drawing.Size(259, 104);
			this.grpBackgroundImage.TabIndex = 32;
			// 
			// _eddImageDisabledPlaceHolder
			// 
			this._eddImageDisabledPlaceHolder.Location = new System.Drawing.Point(83, 21);
			this._eddImageDisabledPlaceHolder.Name = "_eddImageDisabledPlaceHolder";
			this._eddImageDisabledPlaceHolder.Size = new System.Drawing.Size(34, 26);
			this._eddImageDisabledPlaceHolder.TabIndex = 36;
			// 
			// _eddImagePlaceHolder
			// 
			this._eddImagePlaceHolder.Location = new System.Drawing.Point(15, 21);
			this._eddImagePlaceHolder.Name = "_eddImagePlaceHolder";
			this._eddImagePlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._eddImagePlaceHolder.TabIndex = 31;
			// 
			// lblOrigin
			// 
			appearance8.BackColor = System.Drawing.Color.Transparent;
			appearance8.TextHAlignAsString = "Right";
			this.lblOrigin.Appearance = appearance8;
			this.lblOrigin.Location = new System.Drawing.Point(132, 79);
			this.lblOrigin.Name = "lblOrigin";
			this.lblOrigin.Size = new System.Drawing.Size(80, 22);
			this.lblOrigin.TabIndex = 44;
			this.lblOrigin.Text = "Origin:";
			// 
			// lblLayoutMode
			// 
			appearance9.BackColor = System.Drawing.Color.Transparent;
			appearance9.TextHAlignAsString = "Right";
			this.lblLayoutMode.Appearance = appearance9;
			this.lblLayoutMode.Location = new System.Drawing.Point(124, 22);
			this.lblLayoutMode.Name = "lblLayoutMode";
			this.lblLayoutMode.Size = new System.Drawing.Size(88, 23);
			this.lblLayoutMode.TabIndex = 42;
			this.lblLayoutMode.Text = "Layout Mode:";
			// 
			// lblImage
			// 
			appearance10.BackColor = System.Drawing.Color.Transparent;
			this.lblImage.Appearance = appearance10;
			this.lblImage.Location = new System.Drawing.Point(14, 42);
			this.lblImage.Name = "lblImage";
			this.lblImage.Size = new System.Drawing.Size(40, 16);
			this.lblImage.TabIndex = 37;
			this.lblImage.Text = "Image";
			// 
			// appearance11
			// 
			appearance11.BorderColor = System.Drawing.Color.Transparent;
			appearance11.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance11.ImageBackground")));
			appearance11.ImageHAlign = Infragistics.Win.HAlign.Center;
			appearance11.ImageVAlign = Infragistics.Win.VAlign.Middle;
			this.btnImageBackgroundStretchMargins.Appearance = appearance11;
			this.btnImageBackgroundStretchMargins.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
			// 
			// appearance12
			// 
			appearance12.BorderColor = System.Drawing.Color.Transparent;
			appearance12.Cursor = System.Windows.Forms.Cursors.Hand;
			appearance12.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance12.ImageBackground")));
			this.btnImageBackgroundStretchMargins.HotTrackAppearance = appearance12;
			this.btnImageBackgroundStretchMargins.Location = new System.Drawing.Point(219, 50);
			this.btnImageBackgroundStretchMargins.Name = "btnImageBackgroundStretchMargins";
			// 
			// appearance13
			// 
			appearance13.BorderColor = System.Drawing.Color.Transparent;
			this.btnImageBackgroundStretchMargins.PressedAppearance = appearance13;
			this.btnImageBackgroundStretchMargins.ShowFocusRect = false;
			this.btnImageBackgroundStretchMargins.ShowOutline = false;
			this.btnImageBackgroundStretchMargins.Size = new System.Drawing.Size(35, 20);
			this.btnImageBackgroundStretchMargins.TabIndex = 33;
			this.btnImageBackgroundStretchMargins.UseAppStyling = false;
			this.btnImageBackgroundStretchMargins.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.btnImageBackgroundStretchMargins.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.btnImageBackgroundStretchMargins.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.btnImageBackgroundStretchMargins.Click += new System.EventHandler(this.btnImageBackgroundStretchMargins_Click);
			// 
			// _eddImageAlphaPlaceholder
			// 
			this._eddImageAlphaPlaceholder.Location = new System.Drawing.Point(83, 78);
			this._eddImageAlphaPlaceholder.Name = "_eddImageAlphaPlaceholder";
			this._eddImageAlphaPlaceholder.Size = new System.Drawing.Size(34, 23);
			this._eddImageAlphaPlaceholder.TabIndex = 32;
			// 
			// _eddBackgroundOriginPlaceHolder
			// 
			this._eddBackgroundOriginPlaceHolder.Location = new System.Drawing.Point(219, 78);
			this._eddBackgroundOriginPlaceHolder.Name = "_eddBackgroundOriginPlaceHolder";
			this._eddBackgroundOriginPlaceHolder.Size = new System.Drawing.Size(39, 23);
			this._eddBackgroundOriginPlaceHolder.TabIndex = 30;
			// 
			// _eddBackgroundStylePlaceHolder
			// 
			this._eddBackgroundStylePlaceHolder.Location = new System.Drawing.Point(219, 21);
			this._eddBackgroundStylePlaceHolder.Name = "_eddBackgroundStylePlaceHolder";
			this._eddBackgroundStylePlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._eddBackgroundStylePlaceHolder.TabIndex = 29;
			// 
			// lblDisabledImage
			// 
			appearance14.BackColor = System.Drawing.Color.Transparent;
			appearance14.TextHAlignAsString = "Center";
			this.lblDisabledImage.Appearance = appearance14;
			this.lblDisabledImage.Location = new System.Drawing.Point(71, 42);
			this.lblDisabledImage.Name = "lblDisabledImage";
			this.lblDisabledImage.Size = new System.Drawing.Size(58, 30);
			this.lblDisabledImage.TabIndex = 45;
			this.lblDisabledImage.Text = "Disabled Image";
			// 
			// lblMargins
			// 
			appearance15.BackColor = System.Drawing.Color.Transparent;
			appearance15.TextHAlignAsString = "Right";
			this.lblMargins.Appearance = appearance15;
			this.lblMargins.Location = new System.Drawing.Point(132, 51);
			this.lblMargins.Name = "lblMargins";
			this.lblMargins.Size = new System.Drawing.Size(80, 23);
			this.lblMargins.TabIndex = 43;
			this.lblMargins.Text = "Margins:";
			// 
			// lblImageAlpha
			// 
			appearance16.BackColor = System.Drawing.Color.Transparent;
			appearance16.TextHAlignAsString = "Right";
			this.lblImageAlpha.Appearance = appearance16;
			this.lblImageAlpha.Location = new System.Drawing.Point(-5, 80);
			this.lblImageAlpha.Name = "lblImageAlpha";
			this.lblImageAlpha.Size = new System.Drawing.Size(86, 21);
			this.lblImageAlpha.TabIndex = 40;
			this.lblImageAlpha.Text = "Image Alpha:";
			// 
			// lblBackgroundImage
			// 
			appearance17.BackColor = System.Drawing.Color.Transparent;
			appearance17.TextHAlignAsString = "Left";
			this.lblBackgroundImage.Appearance = appearance17;
			this.lblBackgroundImage.Location = new System.Drawing.Point(0, 2);
			this.lblBackgroundImage.Name = "lblBackgroundImage";
			this.lblBackgroundImage.Size = new System.Drawing.Size(109, 18);
			this.lblBackgroundImage.TabIndex = 49;
			this.lblBackgroundImage.Text = "Background Image";
			// 
			// lblAlpha
			// 
			appearance18.BackColor = System.Drawing.Color.Transparent;
			appearance18.TextHAlignAsString = "Right";
			this.lblAlpha.Appearance = appearance18;
			this.lblAlpha.Location = new System.Drawing.Point(168, 146);
			this.lblAlpha.Name = "lblAlpha";
			this.lblAlpha.Size = new System.Drawing.Size(48, 28);
			this.lblAlpha.TabIndex = 45;
			this.lblAlpha.Text = "Alpha:";
			// 
			// lblDisabled
			// 
			appearance19.BackColor = System.Drawing.Color.Transparent;
			appearance19.TextHAlignAsString = "Right";
			this.lblDisabled.Appearance = appearance19;
			this.lblDisabled.Location = new System.Drawing.Point(5, 146);
			this.lblDisabled.Name = "lblDisabled";
			this.lblDisabled.Size = new System.Drawing.Size(58, 18);
			this.lblDisabled.TabIndex = 46;
			this.lblDisabled.Text = "Disabled:";
			// 
			// ultraLabel1
			// 
			appearance20.BackColor = System.Drawing.Color.White;
			this.ultraLabel1.Appearance = appearance20;
			this.ultraLabel1.Location = new System.Drawing.Point(5, 138);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.TabIndex = 55;
			this.ultraLabel1.Size = new System.Drawing.Size(259, 2);
			// 
			// helpProvider1
			// 
			this.helpProvider1.HelpNamespace = "AppStylist.chm";


			// 
			// AppearanceSegmentBackground
			// 
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
                 																   ultraLabel1,lblDisabled,lblAlpha,btnSwapColorsDisabled,
																				 this.btnSwapColors,
																				 this._eddBackColorAlphaPlaceholder,
																				 this._tcsddDisabledColor2PlaceHolder,
																				 this._tcsddDisabledColor1PlaceHolder,
																				 this._eddHatchStylePlaceHolder,
																				 this._tcsddColor2PlaceHolder,
																				 this._tcsddColor1PlaceHolder,
																				 this._eddGradientStylePlaceHolder,
																				 this.cboBackgroundStyle,
																				 this.grpBackgroundImage});
			helpProvider1.SetHelpKeyword(this, "AppStyling_Background_Pane.html");
			helpProvider1.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);
			this.Name = "AppearanceSegmentBackground";
			helpProvider1.SetShowHelp(this, true);
			this.Size = new System.Drawing.Size(269, 169);
			((System.ComponentModel.ISupportInitialize)(this.cboBackgroundStyle)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.grpBackgroundImage)).EndInit();
			this.grpBackgroundImage.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

        /// <summary>
        /// Each placeholder panel from the designer is swapped for the real dropdown at its
        /// position. Events are hooked last so that filling the lists and selecting Solid here do
        /// not request property changes.
        /// </summary>
        private void InitializeUI()
        {
            this.eddGradientStyle = new EnumDropDown();
            this.eddGradientStyle.FillFromEnum(GradientStyle.Default);
            Utils.ReplacePlaceHolderControl(this._eddGradientStylePlaceHolder, this.eddGradientStyle);

            this.eddHatchStyle = new EnumDropDown();
            this.eddHatchStyle.FillFromEnum(BackHatchStyle.Default);
            Utils.ReplacePlaceHolderControl(this._eddHatchStylePlaceHolder, this.eddHatchStyle);

            this.eddBackStyle = new EnumDropDown();
            // Only the layout-mode and origin dropdowns get a 20 by 20 image size. The other
            // dropdowns keep the EnumDropDown default.
            this.eddBackStyle.ImageSize = new Size(20,20);
            this.eddBackStyle.FillFromEnum(ImageBackgroundStyle.Default);
            Utils.ReplacePlaceHolderControl(this._eddBackgroundStylePlaceHolder, this.eddBackStyle);

            // Both image dropdowns are filled from ImageType. The handlers act only on None and
            // File; any other member reaches the default case and sends nothing.
            this.eddImage = new EnumDropDown();
            this.eddImage.FillFromEnum(ImageType.None);
            Utils.ReplacePlaceHolderControl(this._eddImagePlaceHolder, this.eddImage);

            this.eddImageDisabled = new EnumDropDown();
            this.eddImageDisabled.FillFromEnum(ImageType.None);
            Utils.ReplacePlaceHolderControl(this._eddImageDisabledPlaceHolder, this.eddImageDisabled);

            this.eddBackOrigin = new EnumDropDown();
            this.eddBackOrigin.ImageSize = new Size(20, 20);
            this.eddBackOrigin.FillFromEnum(ImageBackgroundOrigin.Default);
            Utils.ReplacePlaceHolderControl(this._eddBackgroundOriginPlaceHolder, this.eddBackOrigin);

            // The two alpha dropdowns share the Alpha enum but send different properties:
            // BackColorAlpha and ImageBackgroundAlpha.
            this.eddBackAlpha = new EnumDropDown();
            this.eddBackAlpha.FillFromEnum(Alpha.Default);
            Utils.ReplacePlaceHolderControl(this._eddBackColorAlphaPlaceholder, this.eddBackAlpha);

            this.eddImageAlpha = new EnumDropDown();
            this.eddImageAlpha.FillFromEnum(Alpha.Default);
            Utils.ReplacePlaceHolderControl(this._eddImageAlphaPlaceholder, this.eddImageAlpha);

            // The colour selectors need no fill step. Their colours are whatever
            // TabbedColorSelectorDropDown starts with until ResetUI or PopulateUI assigns them.
            this.tcsddColor1 = new TabbedColorSelectorDropDown(); 
            Utils.ReplacePlaceHolderControl(this._tcsddColor1PlaceHolder, this.tcsddColor1);

            this.tcsddColor2 = new TabbedColorSelectorDropDown();   
            Utils.ReplacePlaceHolderControl(this._tcsddColor2PlaceHolder, this.tcsddColor2);

            this.tcsddDisabledColor1 = new TabbedColorSelectorDropDown(); 
            Utils.ReplacePlaceHolderControl(this._tcsddDisabledColor1PlaceHolder, this.tcsddDisabledColor1);              

            this.tcsddDisabledColor2 = new TabbedColorSelectorDropDown();   
            Utils.ReplacePlaceHolderControl(this._tcsddDisabledColor2PlaceHolder, this.tcsddDisabledColor2); 
   
            
            // The list is cleared first so that it holds exactly three entries in this order.
            // Index 0, set below, is therefore Solid.
            this.cboBackgroundStyle.Items.Clear();
            this.cboBackgroundStyle.Items.Add("Solid");
            this.cboBackgroundStyle.Items.Add("Gradient");
            this.cboBackgroundStyle.Items.Add("Hatch");
            // Selecting Solid runs cboBackgroundStyle_ValueChanged, which hides the second colour
            // and swap buttons before any appearance is loaded.
            this.cboBackgroundStyle.SelectedIndex = 0;

            // Both visibility checks run against whatever Appearance exists at construction. With
            // none, the image alpha, the margins label and the margins button all start hidden.
            this.UpdateImageAlphaVisibility();
            this.UpdateStretchMarginsVisibility();
            this.HookEvents();
        }

        #region Event Hooking

        /// <summary>
        /// The twelve handlers hooked here, four ColorChanged and eight ValueChanged, must match
        /// UnHookEvents one for one. cboBackgroundStyle is hooked in InitializeComponent instead,
        /// which is why its handler already runs during InitializeUI and is never unhooked.
        /// </summary>
        private void HookEvents()
        {
            
            this.tcsddColor1.ColorChanged += new ColorChangedEventHandler(this.tcsddColor1_ColorChanged);
            this.tcsddColor2.ColorChanged += new ColorChangedEventHandler(this.tcsddColor2_ColorChanged);
            this.tcsddDisabledColor1.ColorChanged += new ColorChangedEventHandler(this.tcsddDisabledColor1_ColorChanged);
            this.tcsddDisabledColor2.ColorChanged += new ColorChangedEventHandler(this.tcsddDisabledColor2_ColorChanged);

            this.eddBackAlpha.ValueChanged += new EventHandler(this.eddBackAlpha_ValueChanged);
            this.eddImageAlpha.ValueChanged += new EventHandler(this.eddImageAlpha_ValueChanged);
            this.eddBackOrigin.ValueChanged += new EventHandler(this.eddBackOrigin_ValueChanged);
            this.eddBackStyle.ValueChanged += new EventHandler(this.eddBackStyle_ValueChanged);
            this.eddGradientStyle.ValueChanged += new EventHandler(this.eddGradientStyle_ValueChanged);
            this.eddHatchStyle.ValueChanged += new EventHandler(this.eddHatchStyle_ValueChanged);
            this.eddImage.ValueChanged += new EventHandler(this.eddImage_ValueChanged);
            this.eddImageDisabled.ValueChanged += new EventHandler(this.eddImageDisabled_ValueChanged);
        }

        /// <summary>
        /// The dialog is opened on the current appearance, and its Margins are compared field by
        /// field with the appearance's ImageBackgroundStretchMargins. For example, margins 6,21,6,6
        /// edited to 6,21,6,8 differ only in Bottom, and that sends one
        /// ImageBackgroundStretchMargins change. Cancelling returns before any comparison is made.
        /// </summary>
        public void ShowImageBackgroundStretchMarginsDialog()
        {
            DialogResult mbResult = this.ImageBackgroundStretchMarginsEditorDialog.ShowDialog(this.Appearance);
            if (mbResult != DialogResult.OK)
                return;

            // A change is requested only when at least one of the four margins differs, so
            // confirming the dialog without edits sends no property change.
            if (this.ImageBackgroundStretchMarginsEditorDialog.Margins.Left != this.Appearance.ImageBackgroundStretchMargins.Left
                || this.ImageBackgroundStretchMarginsEditorDialog.Margins.Right != this.Appearance.ImageBackgroundStretchMargins.Right
                || this.ImageBackgroundStretchMarginsEditorDialog.Margins.Top != this.Appearance.ImageBackgroundStretchMargins.Top
                || this.ImageBackgroundStretchMarginsEditorDialog.Margins.Bottom != this.Appearance.ImageBackgroundStretchMargins.Bottom)
            {
                this.RequestPropChange("ImageBackgroundStretchMargins", this.ImageBackgroundStretchMarginsEditorDialog.Margins);
            }
        }

        /// <summary>
        /// Each removal builds a new delegate. Delegate removal matches on target and method, so it
        /// detaches the handler that HookEvents added. Dispose is the only caller here.
        /// </summary>
        private void UnHookEvents()
        {
            
            this.tcsddColor1.ColorChanged -= new ColorChangedEventHandler(this.tcsddColor1_ColorChanged);
            this.tcsddColor2.ColorChanged -= new ColorChangedEventHandler(this.tcsddColor2_ColorChanged);
            this.tcsddDisabledColor1.ColorChanged -= new ColorChangedEventHandler(this.tcsddDisabledColor1_ColorChanged);
            this.tcsddDisabledColor2.ColorChanged -= new ColorChangedEventHandler(this.tcsddDisabledColor2_ColorChanged);

            this.eddBackAlpha.ValueChanged -= new EventHandler(this.eddBackAlpha_ValueChanged);
            this.eddImageAlpha.ValueChanged -= new EventHandler(this.eddImageAlpha_ValueChanged);
            this.eddBackOrigin.ValueChanged -= new EventHandler(this.eddBackOrigin_ValueChanged);
            this.eddBackStyle.ValueChanged -= new EventHandler(this.eddBackStyle_ValueChanged);
            this.eddGradientStyle.ValueChanged -= new EventHandler(this.eddGradientStyle_ValueChanged);
            this.eddHatchStyle.ValueChanged -= new EventHandler(this.eddHatchStyle_ValueChanged);
            this.eddImage.ValueChanged -= new EventHandler(this.eddImage_ValueChanged);
            this.eddImageDisabled.ValueChanged -= new EventHandler(this.eddImageDisabled_ValueChanged);
        }
        #endregion //Event Hooking

        /// <summary>
        /// This is called from InitializeUI, at the end of PopulateUI, and after either image
        /// handler sends a change. The label and the dropdown are always shown or hidden together.
        /// </summary>
        private void UpdateImageAlphaVisibility()
        {
            // Image alpha is shown whenever either the enabled or disabled image is set; a null
            // Appearance hides it.
            bool enabledImage = this.Appearance != null && this.Appearance.ImageBackground != null;
            bool disabledImage = this.Appearance != null && this.Appearance.ImageBackgroundDisabled != null;
            this.lblImageAlpha.Visible = enabledImage || disabledImage;
            this.eddImageAlpha.Visible = enabledImage || disabledImage;
        }

        private void UpdateStretchMarginsVisibility()
        {
            // With a null Appearance both flags are false, and the && below short-circuits before
            // Appearance.ImageBackgroundStyle is read. Appearance is therefore never dereferenced
            // when it is null.
            bool enabledImage = this.Appearance != null && this.Appearance.ImageBackground != null;
            bool disabledImage = this.Appearance != null && this.Appearance.ImageBackgroundDisabled != null;

            // Stretch margins apply only to the Stretched layout, and only once an enabled or
            // disabled image exists.
            bool visibilty = (enabledImage || disabledImage) && this.Appearance.ImageBackgroundStyle == ImageBackgroundStyle.Stretched;

            // For example, with an image set and the layout mode Stretched, the label and button
            // show. With the same image and the layout mode Default, both are hidden.
            this.lblMargins.Visible = visibilty;
            this.btnImageBackgroundStretchMargins.Visible = visibilty;
        }

        

        /// <summary>
        /// The margins dialog is created on first use and then reused for the lifetime of this
        /// pane.
        /// </summary>
        private ImageBackgroundStretchMarginsEditorDialog ImageBackgroundStretchMarginsEditorDialog
        {
            // The dialog is built once with the AppStylistSupport current at that moment and then
            // reused, so it keeps that object even if AppStylistSupport changes later.
            get
            {
                if (this.imageBackgroundStretchMarginsEditorDialog == null)
                {
                    this.imageBackgroundStretchMarginsEditorDialog = new ImageBackgroundStretchMarginsEditorDialog(this.AppStylistSupport);
                }

                return this.imageBackgroundStretchMarginsEditorDialog;
            }
        }

        /// <summary>
        /// The base strings are localized first, and then every label text in this pane is
        /// replaced. The file dialog's filter and title are replaced as well, so the designer
        /// values apply only until this runs.
        /// </summary>
        internal override void LocalizeStrings()
        {
            base.LocalizeStrings();
            this.lblOrigin.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_Origin_Label");
            this.lblLayoutMode.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_LayoutMode_Label");
            this.lblImage.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_Image_Label");
            this.lblDisabledImage.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_DisabledImage_Label");
            this.lblMargins.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_Margins_Label");
            this.lblImageAlpha.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_ImageAlpha_Label");
            this.lblBackgroundImage.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_BackgroundImage_Label");
            this.lblAlpha.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_Alpha_Label");
            this.lblDisabled.Text = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_Disabled_Label");
            this.openFileDialog1.Filter = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_OpenFileDialog_Filter");
            this.openFileDialog1.Title = Infragistics.Shared.SR.GetString("PropertyEditor_BackgroundChunk_OpenFileDialog_Title");
        }

		protected override void OnLoad(System.EventArgs e)
		{
			// base.OnLoad raises Load before the help file name is replaced.
			base.OnLoad (e);
			// The help file name is read on load rather than in the constructor, since
			// AppStylistSupport is used only once the pane loads.
			this.helpProvider1.HelpNamespace = this.AppStylistSupport.HelpFileName;
		}


		/// <summary>
		/// The pane keeps a fixed size of 269 by 169, matching the designer size, whatever bounds
		/// the container asks for.
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, System.Windows.Forms.BoundsSpecified specified)
		{
			// The width and height requested are ignored, while x, y and specified pass through. A
			// container asking for 300 by 200 at 10,10 still gets a pane of 269 by 169 at 10,10.
			base.SetBoundsCore (x, y, 269, 169,specified);
		}

        /// <summary>
        /// Returns every editor to its unset state; this is the inverse of PopulateUI.
        /// </summary>
        protected override void ResetUI()
        {
            // The base reset runs first. cboBackgroundStyle is not reset here; it keeps its last
            // choice until PopulateUI sets it again.
            base.ResetUI();

            this.eddGradientStyle.Value = GradientStyle.Default;
            this.eddHatchStyle.Value = BackHatchStyle.Default;
            this.eddBackStyle.Value = ImageBackgroundStyle.Default;
            this.eddImage.Value = ImageType.None;
            this.eddImageDisabled.Value = ImageType.None;
            this.eddBackOrigin.Value = ImageBackgroundOrigin.Default;
            this.eddBackAlpha.Value = Alpha.Default;
            this.eddImageAlpha.Value = Alpha.Default;
            // Color.Empty marks each colour as unset. The Solid branch of
            // cboBackgroundStyle_ValueChanged checks for this state with IsEmpty.
            this.tcsddColor1.Color = Color.Empty;
            this.tcsddColor2.Color = Color.Empty;
            this.tcsddDisabledColor1.Color = Color.Empty;
            this.tcsddDisabledColor2.Color = Color.Empty;
        }

        protected override void PopulateUI()
        {
            base.PopulateUI();

            // With no appearance the editors keep the values left by ResetUI.
            if (this.Appearance == null)
                return;
            
            // The fill kind is inferred from the appearance: a gradient other than None or Default
            // wins over a hatch, and anything else shows as Solid.
            if(this.Appearance.BackGradientStyle != GradientStyle.None 
                && this.Appearance.BackGradientStyle != GradientStyle.Default)
            {
                // Setting the combo can run cboBackgroundStyle_ValueChanged, which rewrites the
                // gradient and hatch dropdowns. For example, gradient None with hatch None gives
                // Solid, while gradient Default with a hatch other than None or Default gives
                // Hatch.
                this.cboBackgroundStyle.Value = "Gradient";
            }
            else if(this.Appearance.BackHatchStyle != BackHatchStyle.None 
                && this.Appearance.BackHatchStyle != BackHatchStyle.Default)
            {
                this.cboBackgroundStyle.Value = "Hatch";
            }
            else
                this.cboBackgroundStyle.Value = "Solid";

            // These assignments come after the combo on purpose, so the values that the combo
            // handler just wrote to the style dropdowns are replaced by the appearance's own
            // styles.
            this.eddGradientStyle.Value = this.Appearance.BackGradientStyle;
            this.eddHatchStyle.Value = this.Appearance.BackHatchStyle;
            this.eddBackStyle.Value = this.Appearance.ImageBackgroundStyle;
            // The image dropdowns only show whether an image is present; the image itself lives on
            // the appearance.
            this.eddImage.Value = this.Appearance.ImageBackground == null ? ImageType.None : ImageType.File;
            this.eddImageDisabled.Value = this.Appearance.ImageBackgroundDisabled == null ? ImageType.None : ImageType.File;
            this.eddBackOrigin.Value = this.Appearance.ImageBackgroundOrigin;
            this.eddBackAlpha.Value = this.Appearance.BackColorAlpha;
            this.eddImageAlpha.Value = this.Appearance.ImageBackgroundAlpha;
            // Colours are copied as they are, so an unset colour on the appearance shows as
            // Color.Empty in its selector.
            this.tcsddColor1.Color = this.Appearance.BackColor;
            this.tcsddColor2.Color = this.Appearance.BackColor2;
            this.tcsddDisabledColor1.Color = this.Appearance.BackColorDisabled;
            this.tcsddDisabledColor2.Color = this.Appearance.BackColorDisabled2;
            // Visibility is recomputed last because the image presence and the layout mode may
            // differ from those of the previous appearance.
            this.UpdateImageAlphaVisibility();
            this.UpdateStretchMarginsVisibility();
        }
    


		/// <summary>
		/// The pane title comes from LocalizedStrings, not from a designer string.
		/// </summary>
		protected override string DefaultText
		{
			get
			{
				return LocalizedStrings.PropertyEditor_BackgroundChunk_Title;
			}
		}

        #region Event Handlers

        /// <summary>
        /// Shows or hides the second colour, style pickers and swap buttons for the chosen fill
        /// kind, and adjusts the gradient and hatch styles, whose own handlers then request the
        /// property changes.
        /// </summary>
        private void cboBackgroundStyle_ValueChanged(object sender, EventArgs e)
        {
            // The value is compared as text against the three item strings. Any other value falls
            // into the default case and changes nothing.
            Infragistics.Win.UltraWinEditors.UltraComboEditor comboEditor = sender as Infragistics.Win.UltraWinEditors.UltraComboEditor;
            switch (comboEditor.Value.ToString())
            {
                case "Solid":
                    this.eddGradientStyle.Visible = false;
                    this.eddHatchStyle.Visible = false;
                    this.tcsddColor2.Visible = false;
                    this.tcsddDisabledColor2.Visible = false;
                    this.btnSwapColors.Visible = false;
                    this.btnSwapColorsDisabled.Visible = false;
                    // A solid fill has no second colour, so it is cleared when Solid is chosen.
                    this.tcsddColor2.Color = Color.Empty;
                    // A solid fill with no first colour puts both styles back to Default, leaving
                    // them unset; with a colour, both become None so a gradient or hatch inherited
                    // from elsewhere is switched off explicitly.
                    if (this.tcsddColor1.Color.IsEmpty)
                    {
                        this.eddGradientStyle.Value = GradientStyle.Default;
                        this.eddHatchStyle.Value = BackHatchStyle.Default;
                    }
                    else
                    {
                        this.eddGradientStyle.Value = GradientStyle.None;
                        this.eddHatchStyle.Value = BackHatchStyle.None;
                    }
                    break;
                // Gradient and Hatch both show the second colour of each pair and both swap
                // buttons. They differ only in which style dropdown is visible.
                case "Gradient":
                    this.eddGradientStyle.Visible = true;
                    this.eddHatchStyle.Visible = false;
                    this.tcsddColor2.Visible = true;
                    this.tcsddDisabledColor2.Visible = true;
                    this.btnSwapColors.Visible = true;
                    this.btnSwapColorsDisabled.Visible = true;
                    // Switching to Gradient turns an explicit None into Default so the gradient is
                    // not left switched off; any other style already chosen is kept. The hatch
                    // style is reset so the two fills do not both apply.
                    if ((GradientStyle)this.eddGradientStyle.Value == GradientStyle.None)
                        this.eddGradientStyle.Value = GradientStyle.Default;
                    this.eddHatchStyle.Value = BackHatchStyle.Default;
                    break;
                case "Hatch":
                    this.eddGradientStyle.Visible = false;
                    this.eddHatchStyle.Visible = true;
                    this.tcsddColor2.Visible = true;
                    this.tcsddDisabledColor2.Visible = true;
                    this.btnSwapColors.Visible = true;
                    this.btnSwapColorsDisabled.Visible = true;
                    // Switching to Hatch resets the gradient style, since PopulateUI gives a
                    // gradient precedence over a hatch when both are set.
                    this.eddGradientStyle.Value = GradientStyle.Default;
                    break;
                default:
                    break;
            }

        }
        /// <summary>
        /// The style dropdowns are given the colour so their items can preview with the current
        /// colours.
        /// </summary>
        private void tcsddColor1_ColorChanged(object sender, ColorSelectionCommittedEventArgs e)
        {
            // This handler is hooked only on tcsddColor1, so tcsdd is that selector and
            // tcsdd.Color equals tcsddColor1.Color.
            TabbedColorSelectorDropDown tcsdd = sender as TabbedColorSelectorDropDown;
            this.eddGradientStyle.Color1 = tcsdd.Color;
            this.eddHatchStyle.Color1 = tcsdd.Color;
            // BackColor is requested before the style dropdowns are adjusted. Under Solid, the
            // BackColor change is therefore sent before the gradient and hatch changes that their
            // handlers send.
            this.RequestPropChange("BackColor", tcsdd.Color);
            // The same Default-or-None rule as the Solid branch of cboBackgroundStyle_ValueChanged
            // must be kept in step here, because picking or clearing the first colour changes
            // which one applies.
            if (cboBackgroundStyle.Value.ToString() == "Solid")
            {
                // For example, under Solid, picking a colour sets both styles to None, and
                // clearing the colour back to Empty returns both styles to Default.
                if (this.tcsddColor1.Color.IsEmpty)
                {
                    this.eddGradientStyle.Value = GradientStyle.Default;
                    this.eddHatchStyle.Value = BackHatchStyle.Default;
                }
                else
                {
                    this.eddGradientStyle.Value = GradientStyle.None;
                    this.eddHatchStyle.Value = BackHatchStyle.None;
                }
            }
        }

        /// <summary>
        /// This does the same as tcsddColor1_ColorChanged for the second colour but has no Solid
        /// step, since this selector is hidden while Solid is chosen.
        /// </summary>
        private void tcsddColor2_ColorChanged(object sender, ColorSelectionCommittedEventArgs e)
        {
            TabbedColorSelectorDropDown tcsdd = sender as TabbedColorSelectorDropDown;
            this.eddGradientStyle.Color2 = tcsdd.Color;
            this.eddHatchStyle.Color2 = tcsdd.Color;
            this.RequestPropChange("BackColor2", tcsdd.Color);
        }

        /// <summary>
        /// The disabled colours are only forwarded. Unlike the normal pair, they are not passed to
        /// the style dropdowns for preview.
        /// </summary>
        private void tcsddDisabledColor1_ColorChanged(object sender, ColorSelectionCommittedEventArgs e)
        {
            TabbedColorSelectorDropDown tcsddDisabled = sender as TabbedColorSelectorDropDown;
            this.RequestPropChange("BackColorDisabled", tcsddDisabled.Color);
        }

        private void tcsddDisabledColor2_ColorChanged(object sender, ColorSelectionCommittedEventArgs e)
        {
            TabbedColorSelectorDropDown tcsddDisabled = sender as TabbedColorSelectorDropDown;
            this.RequestPropChange("BackColorDisabled2", tcsddDisabled.Color);
        }

        /// <summary>
        /// Like the other simple ValueChanged handlers below, this casts sender back to its
        /// dropdown and sends its Value, as the enum value, under a fixed property name.
        /// </summary>
        private void eddBackAlpha_ValueChanged(object sender, EventArgs e)
        {
            EnumDropDown eddAlpha = sender as EnumDropDown;
            this.RequestPropChange("BackColorAlpha", eddAlpha.Value);
        }


        private void eddImageAlpha_ValueChanged(object sender, EventArgs e)
        {
            EnumDropDown eddAlpha = sender as EnumDropDown;
            this.RequestPropChange("ImageBackgroundAlpha", eddAlpha.Value);
        }

        private void eddBackOrigin_ValueChanged(object sender, EventArgs e)
        {
            EnumDropDown eddBackOrigin = sender as EnumDropDown;
            this.RequestPropChange("ImageBackgroundOrigin", eddBackOrigin.Value);
        }

        private void eddBackStyle_ValueChanged(object sender, EventArgs e)
        {
            EnumDropDown eddBackStyle = sender as EnumDropDown;

            this.RequestPropChange("ImageBackgroundStyle", eddBackStyle.Value);

            // The layout mode decides whether the stretch margins apply. For example, switching to
            // Stretched while an image is set makes the margins label and button appear.
            this.UpdateStretchMarginsVisibility();
        }

        private void eddGradientStyle_ValueChanged(object sender, EventArgs e)
        {
            EnumDropDown eddGradientStyle = sender as EnumDropDown;
            this.RequestPropChange("BackGradientStyle", eddGradientStyle.Value);
        }

        private void eddHatchStyle_ValueChanged(object sender, EventArgs e)
        {
            EnumDropDown eddHatchStyle = sender as EnumDropDown;
            this.RequestPropChange("BackHatchStyle", eddHatchStyle.Value);
        }

        private void eddImage_ValueChanged(object sender, EventArgs e)
        {
            // image starts as null, so choosing None sends a null ImageBackground, which clears
            // the image.
            Image image = null;
            bool commitChanges = false;

            EnumDropDown eddImage = sender as EnumDropDown;

            // The value is cast straight to ImageType. This handler is hooked only on eddImage,
            // which InitializeUI fills from that enum.
            ImageType imageType = (ImageType)eddImage.Value;

            DialogResult mbResult;

            switch (imageType)
            {
                case ImageType.None:
                    image = null;
                    // Selecting None only requests a change when an image is actually set, so
                    // clearing an already empty image sends no property change.
                    if (this.Appearance != null && this.Appearance.ImageBackground != null)
                    {
                        commitChanges = true;
                    }
                    break;

                case ImageType.File:
                    // Choosing File only opens the file dialog while the list is dropped down; a
                    // value set from code, such as in PopulateUI, leaves the image unchanged.
                    if (eddImage.IsDroppedDown)
                    {
                        // if we are in the dropdown, than we want to run the open dialog
                        // so the user gets to pick the image they want
                        mbResult = openFileDialog1.ShowDialog(this);

                        // if the user did not cancel out, than set the image to the file
                        // they picked
                        if (mbResult == DialogResult.OK)
                        {
                            // A file that cannot be loaded as an image is ignored: commitChanges
                            // stays false and the appearance keeps its current image.
                            try
                            {
                                image = System.Drawing.Image.FromFile(this.openFileDialog1.FileName);
                                commitChanges = true;
                            }
                            catch { }
                        }
                    }
                    break;

                default:
                    break;
            }

            // Visibility is updated only when a change was sent. A cancelled dialog or a file that
            // fails to load leaves the pane as it was.
            if (commitChanges)
            {
                this.RequestPropChange("ImageBackground", image);
                this.UpdateImageAlphaVisibility();
                this.UpdateStretchMarginsVisibility();
            }

            // The handler is detached while the dropdown is reset to match the appearance, so the
            // reset does not re-enter this method and run the file dialog or request another
            // change; the finally block reattaches it even if the reset throws.
            eddImage.ValueChanged -= new EventHandler(eddImage_ValueChanged);
            try
            {
                // set it back to its actual state of the image, so they can cancel out without
                // effecting the actual image value
                if (this.Appearance != null && this.Appearance.HasPropertyBeenSet(AppearancePropFlags.ImageBackground))
                {
                    eddImage.Value = ImageType.File;
                }
                else
                {
                    eddImage.Value = ImageType.None;
                }
            }
            finally
            {
                eddImage.ValueChanged += new EventHandler(eddImage_ValueChanged);
            }
        }

        /// <summary>
        /// The same flow as eddImage_ValueChanged applies to ImageBackgroundDisabled: act on the
        /// choice, send a change only if needed, then reset the dropdown to match the appearance.
        /// </summary>
        private void eddImageDisabled_ValueChanged(object sender, EventArgs e)
        {
            Image image = null;
            bool commitChanges = false;

            EnumDropDown eddImageDisabled = sender as EnumDropDown;

            ImageType imageType = (ImageType)eddImageDisabled.Value;

            DialogResult mbResult;

            switch (imageType)
            {
                case ImageType.None:
                    image = null;
                    // Selecting None only requests a change when a disabled image is actually set.
                    if (this.Appearance != null && this.Appearance.ImageBackgroundDisabled != null)
                    {
                        commitChanges = true;
                    }
                    break;

                case ImageType.File:
                    // Choosing File only opens the file dialog while the list is dropped down; a
                    // value set from code leaves the disabled image unchanged.
                    if (eddImageDisabled.IsDroppedDown)
                    {
                        // if we are in the dropdown, than we want to run the open dialog
                        // so the user gets to pick the image they want
                        mbResult = openFileDialog1.ShowDialog(this);

                        // if the user did not cancel out, than set the image to the file
                        // they picked
                        if (mbResult == DialogResult.OK)
                        {
                            // As in eddImage_ValueChanged, a file that fails to load leaves
                            // commitChanges false, and the disabled image keeps its current value.
                            try
                            {
                                image = System.Drawing.Image.FromFile(this.openFileDialog1.FileName);
                                commitChanges = true;
                            }
                            catch { }
                        }
                    }
                    break;

                default:
                    break;
            }

            if (commitChanges)
            {
                this.RequestPropChange("ImageBackgroundDisabled", image);
                this.UpdateImageAlphaVisibility();
                this.UpdateStretchMarginsVisibility();
            }

            // The handler is detached while the dropdown is reset to match the appearance, so the
            // reset does not re-enter this method; the finally block reattaches it even if the
            // reset throws.
            eddImageDisabled.ValueChanged -= new EventHandler(eddImageDisabled_ValueChanged);
            try
            {
                // set it back to its actual state of the image, so they can cancel out without
                // effecting the actual image value
                if (this.Appearance != null && this.Appearance.HasPropertyBeenSet(AppearancePropFlags.ImageBackgroundDisabled))
                {
                    eddImageDisabled.Value = ImageType.File;
                }
                else
                {
                    eddImageDisabled.Value = ImageType.None;
                }
            }
            finally
            {
                eddImageDisabled.ValueChanged += new EventHandler(eddImageDisabled_ValueChanged);
            }
        }

        /// <summary>
        /// The button only calls the public ShowImageBackgroundStretchMarginsDialog, which other
        /// code can also call directly.
        /// </summary>
        private void btnImageBackgroundStretchMargins_Click(object sender, EventArgs e)
        {
            this.ShowImageBackgroundStretchMarginsDialog();
        }

        /// <summary>
        /// Setting Color from code is followed by no RequestPropChange here; the swap reaches the
        /// appearance only if the selector raises ColorChanged for it.
        /// </summary>
        private void btnSwapColors_Click(object sender, System.EventArgs e)
        {
            // A three-step swap through a temporary value. For example, Red and Blue become Blue
            // and Red; two empty colours stay empty.
            Color tempColor = this.tcsddColor1.Color;
            this.tcsddColor1.Color = this.tcsddColor2.Color;
            this.tcsddColor2.Color = tempColor;
        }

        private void btnSwapColorsDisabled_Click(object sender, System.EventArgs e)
        {
            // The same swap for the disabled pair. Like the normal swap, it only sets Color on the
            // selectors.
            Color tempColor = this.tcsddDisabledColor1.Color;
            this.tcsddDisabledColor1.Color = this.tcsddDisabledColor2.Color;
            this.tcsddDisabledColor2.Color = tempColor;
        }

        private void ultraLabel3_Click(object sender, System.EventArgs e)
        {
        }

        #endregion //Event Handlers


    }


}
