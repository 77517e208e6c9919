/*
 * Provides the fixed-size pane that edits an appearance's image settings: image alpha, horizontal
 * and vertical image alignment, and whether an image is loaded from a file. The designer layout
 * positions plain panels, and InitializeUI replaces each one with an EnumDropDown before
 * HookEvents wires their ValueChanged handlers, so the handlers exist only once all four dropdowns
 * do. ResetUI and PopulateUI copy values from the base class's Appearance into the dropdowns, and
 * each user change goes back through RequestPropChange under an appearance property name. The
 * image dropdown opens a file dialog to load a picture, then sets itself back to File or None
 * depending on whether the Appearance's Image property is set.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;
using System.ComponentModel;
using Infragistics.Shared;


namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// An appearance editor segment for editing the image
	/// related appearance properties.
	/// </summary>
	internal class AppearanceSegmentImage : AppearanceEditorSegmentBase
	{
		/// <summary>
		/// Designer-positioned panels that InitializeUI passes to Utils.ReplacePlaceHolderControl
		/// together with the matching EnumDropDown.
		/// </summary>
		private System.Windows.Forms.Panel _eddImagePlaceHolder;
		private System.Windows.Forms.Panel _eddImageAlphaPlaceholder;
		private System.Windows.Forms.OpenFileDialog openFileDialog1;
		private Infragistics.Win.Misc.UltraGroupBox grpAlignment;
		private Infragistics.Win.Misc.UltraLabel lblAlignment;
		private System.Windows.Forms.Panel _eddHAlignPlaceholder;
		private System.Windows.Forms.Panel _eddVAlignPlaceholder;
		private Infragistics.Win.Misc.UltraLabel lblAlpha;
		private Infragistics.Win.Misc.UltraLabel lblImage;
		private Infragistics.Win.Misc.UltraLabel ultraLabel1;
		private System.Windows.Forms.HelpProvider helpProvider1;
		private System.ComponentModel.IContainer components = null;


		/// <summary>
		/// These stay null until InitializeUI runs from the constructor, and HookEvents,
		/// UnHookEvents, ResetUI, PopulateUI and the handlers all dereference them.
		/// </summary>
		private EnumDropDown eddHAlign								= null;
		private EnumDropDown eddVAlign								= null;
		private EnumDropDown eddImage								= null;
		private EnumDropDown eddAlpha								= null;
	
		/// <summary>
		/// ctor
		/// </summary>
		public AppearanceSegmentImage()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// initialize the UI
			this.InitializeUI();

		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// Handlers are detached only on an explicit dispose, before the designer's
				// components are disposed.
				this.UnHookEvents();

				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code

		/// <summary>
		/// This method is required for Win Forms designer support.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(AppearanceSegmentImage));
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			this._eddImageAlphaPlaceholder = new System.Windows.Forms.Panel();
			this._eddImagePlaceHolder = new System.Windows.Forms.Panel();
			this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.grpAlignment = new Infragistics.Win.Misc.UltraGroupBox();
			this._eddHAlignPlaceholder = new System.Windows.Forms.Panel();
			this._eddVAlignPlaceholder = new System.Windows.Forms.Panel();
			this.lblAlignment = new Infragistics.Win.Misc.UltraLabel();
			this.lblAlpha = new Infragistics.Win.Misc.UltraLabel();
			this.lblImage = new Infragistics.Win.Misc.UltraLabel();
			this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
			this.helpProvider1 = new System.Windows.Forms.HelpProvider();
			((System.ComponentModel.ISupportInitialize)(this.grpAlignment)).BeginInit();
			this.grpAlignment.SuspendLayout();
			this.SuspendLayout();
			// 
			// _eddImageAlphaPlaceholder
			// 
			this._eddImageAlphaPlaceholder.Location = new System.Drawing.Point(59, 144);
			this._eddImageAlphaPlaceholder.Name = "_eddImageAlphaPlaceholder";
			this._eddImageAlphaPlaceholder.Size = new System.Drawing.Size(39, 26);
			this._eddImageAlphaPlaceholder.TabIndex = 20;
			// 
			// _eddImagePlaceHolder
			// 
			this._eddImagePlaceHolder.Location = new System.Drawing.Point(40, 9);
			this._eddImagePlaceHolder.Name = "_eddImagePlaceHolder";
			this._eddImagePlaceHolder.Size = new System.Drawing.Size(39, 26);
			this._eddImagePlaceHolder.TabIndex = 21;
			// 
			// openFileDialog1
			// 
			this.openFileDialog1.Filter = "All image files (*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico;*.emf;*.wmf)|*.bmp;*.gif;*.j" +
				"pg;*.jpeg;*.png;*.ico;*.emf;*.wmf|Bitmap files (*.bmp;*.gif;*.jpg;*.jpeg;*.png;*" +
				".ico)|*.bmp;*.gif;*.jpg;*.jpeg;*.png;*.ico|Metafiles (*.emf;*.wmf)|*.emf;*.wmf";
			this.openFileDialog1.Title = "Open";
			// 
			// grpAlignment
			// 
			appearance1.BackColor = System.Drawing.Color.Transparent;
			appearance1.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance1.ImageBackground")));
			appearance1.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 21, 6, 6);
			appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.grpAlignment.Appearance = appearance1;
			this.grpAlignment.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Office2003Ribbon;
			this.grpAlignment.Controls.AddRange(new System.Windows.Forms.Control[] {
																							 this._eddHAlignPlaceholder,
																							 this._eddVAlignPlaceholder,
																							 this.lblAlignment});
			this.grpAlignment.Location = new System.Drawing.Point(5, 71);
			this.grpAlignment.Name = "grpAlignment";
			this.grpAlignment.Size = new System.Drawing.Size(102, 62);
			this.grpAlignment.TabIndex = 50;
			// 
			// _eddHAlignPlaceholder
			// 
			this._eddHAlignPlaceholder.Location = new System.Drawing.Point(51, 27);
			this._eddHAlignPlaceholder.Name = "_eddHAlignPlaceholder";
			this._eddHAlignPlaceholder.Size = new System.Drawing.Size(39, 26);
			this._eddHAlignPlaceholder.TabIndex = 51;
			// 
			// _eddVAlignPlaceholder
			// 
			this._eddVAlignPlaceholder.Location = new System.Drawing.Point(17, 27);
			this._eddVAlignPlaceholder.Name = "_eddVAlignPlaceholder";
			this._eddVAlignPlaceholder.Size = new System.Drawing.Size(39, 26);
			this._eddVAlignPlaceholder.TabIndex = 50;
			// 
			// lblAlignment
			// 
			appearance2.BackColor = System.Drawing.Color.Transparent;
			appearance2.TextHAlignAsString = "Left";
			this.lblAlignment.Appearance = appearance2;
			this.lblAlignment.Location = new System.Drawing.Point(0, 2);
			this.lblAlignment.Name = "lblAlignment";
			this.lblAlignment.Size = new System.Drawing.Size(109, 18);
			this.lblAlignment.TabIndex = 49;
			this.lblAlignment.Text = "Alignment";
			// 
			// lblAlpha
			// 
			appearance3.BackColor = System.Drawing.Color.Transparent;
			appearance3.TextHAlignAsString = "Right";
			this.lblAlpha.Appearance = appearance3;
			this.lblAlpha.Location = new System.Drawing.Point(10, 146);
			this.lblAlpha.Name = "lblAlpha";
			this.lblAlpha.Size = new System.Drawing.Size(48, 28);
			this.lblAlpha.TabIndex = 51;
			this.lblAlpha.Text = "Alpha:";
			// 
			// lblImage
			// 
			appearance4.BackColor = System.Drawing.Color.Transparent;
			appearance4.TextHAlignAsString = "Center";
			this.lblImage.Appearance = appearance4;
			this.lblImage.Location = new System.Drawing.Point(32, 30);
			this.lblImage.Name = "lblImage";
			this.lblImage.Size = new System.Drawing.Size(48, 16);
			this.lblImage.TabIndex = 52;
			this.lblImage.Text = "Image";
			// 
			// ultraLabel1
			// 
			appearance5.BackColor = System.Drawing.Color.White;
			this.ultraLabel1.Appearance = appearance5;
			this.ultraLabel1.Location = new System.Drawing.Point(5, 138);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.Size = new System.Drawing.Size(103, 2);
			this.ultraLabel1.TabIndex = 53;
			// 
			// helpProvider1
			// 
			this.helpProvider1.HelpNamespace = "AppStylist.chm";
			// 
			// AppearanceSegmentImage
			// 
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.ultraLabel1,
																		  this.lblImage,
																		  this.lblAlpha,
																		  this.grpAlignment,
																		  this._eddImagePlaceHolder,
																		  this._eddImageAlphaPlaceholder});
			this.helpProvider1.SetHelpKeyword(this, "AppStyling_Image_Pane.html");
			this.helpProvider1.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);
			this.Name = "AppearanceSegmentImage";
			this.helpProvider1.SetShowHelp(this, true);
			this.Size = new System.Drawing.Size(113, 169);
			((System.ComponentModel.ISupportInitialize)(this.grpAlignment)).EndInit();
			this.grpAlignment.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Each dropdown is filled from its enum's default member and then takes its placeholder's
		/// spot; HookEvents comes last because it touches all four.
		/// </summary>
		private void InitializeUI()
		{
			this.eddAlpha = new EnumDropDown();
			this.eddAlpha.FillFromEnum(Infragistics.Win.Alpha.Default);
			Utils.ReplacePlaceHolderControl(_eddImageAlphaPlaceholder, this.eddAlpha);

			this.eddVAlign = new EnumDropDown();
			this.eddVAlign.FillFromEnum(Infragistics.Win.VAlign.Default);
			Utils.ReplacePlaceHolderControl(_eddVAlignPlaceholder, this.eddVAlign);

			this.eddHAlign = new EnumDropDown();
			this.eddHAlign.FillFromEnum(Infragistics.Win.HAlign.Default);
			Utils.ReplacePlaceHolderControl(_eddHAlignPlaceholder, this.eddHAlign);			

			this.eddImage = new EnumDropDown();
			// ImageType has only None and File, and None is the resting value.
			this.eddImage.FillFromEnum(ImageType.None);
			Utils.ReplacePlaceHolderControl(_eddImagePlaceHolder, this.eddImage);
			
			this.HookEvents();
		}

		/// <summary>
		/// Wires up the events associated with the editors embedded
		/// on this panel.
		/// </summary>
		private void HookEvents()
		{
			this.eddAlpha.ValueChanged +=new EventHandler(eddAlpha_ValueChanged);
			this.eddHAlign.ValueChanged +=new EventHandler(eddHAlign_ValueChanged);
			this.eddVAlign.ValueChanged +=new EventHandler(eddVAlign_ValueChanged);
			this.eddImage.ValueChanged +=new EventHandler(eddImage_ValueChanged);
		}

		/// <summary>
		/// Unwires up the events associated with the editors embedded
		/// on this panel.
		/// </summary>
		private void UnHookEvents()
		{
			// Removing a newly created delegate works because delegates compare equal when their
			// target and method match.
			this.eddAlpha.ValueChanged -=new EventHandler(eddAlpha_ValueChanged);		
			this.eddHAlign.ValueChanged -=new EventHandler(eddHAlign_ValueChanged);		
			this.eddVAlign.ValueChanged -=new EventHandler(eddVAlign_ValueChanged);		
			this.eddImage.ValueChanged -=new EventHandler(eddImage_ValueChanged);
		}

		internal override void LocalizeStrings()
		{
			base.LocalizeStrings();

			this.lblAlignment.Text = SR.GetString("PropertyEditor_ImageChunk_Alignment_Label");
			this.lblAlpha.Text = SR.GetString("PropertyEditor_ImageChunk_Alpha_Label");
			this.lblImage.Text = SR.GetString("PropertyEditor_ImageChunk_Image_Label");
			// The localized filter and title replace the designer's hard-coded strings.
			this.openFileDialog1.Filter = SR.GetString("PropertyEditor_ImageChunk_OpenFileDialog_Filter");
			this.openFileDialog1.Title = SR.GetString("PropertyEditor_ImageChunk_OpenFileDialog_Title");
		}

		/// <summary>
		/// Handles the OnLoad event
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			// The help file name from AppStylistSupport overrides the designer's value once the
			// control has loaded.
			this.helpProvider1.HelpNamespace = this.AppStylistSupport.HelpFileName;
		}

		#region PerformAutoSize

		/// <summary>
		/// Prevents the outer edge from being sized
		/// </summary>
		protected override void SetBoundsCore(int x, int y, int width, int height, System.Windows.Forms.BoundsSpecified specified)
		{
			// The requested width and height are ignored, which pins the pane to the designer's
			// 113×169 even when docked or anchored.
			base.SetBoundsCore(x, y, 113, 169, specified);
		}

		#endregion PerformAutoSize

		#region ResetUI

		/// <summary>
		/// Resets the appearance of the UI elements
		/// </summary>
		protected override void ResetUI()
		{
			base.ResetUI();

			this.eddHAlign.Value = HAlign.Default;
			this.eddVAlign.Value = VAlign.Default;
			this.eddImage.Value = ImageType.None;
			this.eddAlpha.Value = Alpha.Default;
		}

		#endregion ResetUI

		#region PopulateUI

		/// <summary>
		/// Popluates the UI elements from the associated appearance object
		/// </summary>
		protected override void PopulateUI()
		{
			base.PopulateUI();

			if (this.Appearance == null)
				return;
			
			this.eddHAlign.Value = this.Appearance.ImageHAlign;
			this.eddVAlign.Value = this.Appearance.ImageVAlign;
			// The dropdown only shows whether an image exists: any non-null Image shows as File,
			// because the file it came from is not kept.
			this.eddImage.Value = this.Appearance.Image == null ? 
				ImageType.None : ImageType.File;
			this.eddAlpha.Value = this.Appearance.ImageAlpha;
		}

		#endregion PopulateUI

		#region DefaultText

		/// <summary>
		/// Returns the default text for the embedded appearance editor.
		/// </summary>
		protected override string DefaultText
		{
			get {return LocalizedStrings.PropertyEditor_ImageChunk_Title;}
		}

		#endregion DefaultText

		#region Event Handlers

		private void eddAlpha_ValueChanged(object sender, EventArgs e)
		{
			EnumDropDown dropDown = sender as EnumDropDown;

			this.RequestPropChange("ImageAlpha",dropDown.Value);
		}

		private void eddHAlign_ValueChanged(object sender, EventArgs e)
		{
			EnumDropDown dropDown = sender as EnumDropDown;

			this.RequestPropChange("ImageHAlign",dropDown.Value);
		}

		private void eddVAlign_ValueChanged(object sender, EventArgs e)
		{
			EnumDropDown dropDown = sender as EnumDropDown;

			this.RequestPropChange("ImageVAlign",dropDown.Value);
		}

		private void eddImage_ValueChanged(object sender, EventArgs e)
		{
			Image image = null;
			bool changeImage = false;
			EnumDropDown dropDown = sender as EnumDropDown;
			
			// Assumes the dropdown's value is an ImageType, which holds because FillFromEnum was
			// given ImageType.None.
			ImageType imageType = (ImageType)dropDown.Value;
			switch (imageType)
			{
				// Picking None sends Image = null only when the Appearance currently has an image,
				// so choosing None on an empty appearance requests nothing.
				case ImageType.None:
					image = null;
					if (this.Appearance != null && this.Appearance.Image != null)
						changeImage = true;
					break;
				case ImageType.File :

					// The dialog opens only while the list is dropped down, that is, when the user
					// picks File from the list; setting the value in code opens nothing.
					if (dropDown.IsDroppedDown)
					{
						DialogResult result = this.openFileDialog1.ShowDialog(this);
						if (result == DialogResult.OK )
						{
							// A file that cannot be loaded as an image is ignored: changeImage
							// stays false and no change is requested.
							try
							{
								image = Image.FromFile(this.openFileDialog1.FileName);
								changeImage = true;
							}
							catch {}
						}
					}
					break;
			}
			if (changeImage)
				RequestPropChange("Image",image);

			// The handler detaches itself so that resetting the value cannot re-enter this method,
			// and the finally block re-attaches it even if the set throws. For example, if the
			// user picks File and then cancels, nothing is requested and the dropdown returns to
			// None unless an image was already set.
			this.eddImage.ValueChanged -=new EventHandler(eddImage_ValueChanged);
			try 
			{
				if (this.Appearance != null &&
					this.Appearance.HasPropertyBeenSet(Infragistics.Win.AppearancePropFlags.Image))
					eddImage.Value = ImageType.File;
				else
					eddImage.Value = ImageType.None;
			}
			finally 
			{
				this.eddImage.ValueChanged +=new EventHandler(eddImage_ValueChanged);
			}

		}
		#endregion Event Handlers
	}
}
