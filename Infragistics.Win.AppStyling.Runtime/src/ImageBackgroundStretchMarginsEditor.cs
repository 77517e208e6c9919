/*
 * A user control for editing the four stretch margins of an appearance's background image. It
 * shows the image in a scrollable panel and draws highlight lines where the margins fall.
 * SetAppearance stores the appearance and loads its image, falling back to the disabled image. It
 * caps each numeric editor at the image width or height, clamps the current margins into those
 * ranges and then sizes the scroll bars. The scroll bars move the inner image panel by negative
 * offsets inside the outer panel. Editing any margin repaints the lines and raises MarginsChanged,
 * and Margins reads the editor values back.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using Infragistics.Shared;
using System.Drawing;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Represents a ImageBackgroundStretchMargins editor object.
	/// </summary>
	internal class ImageBackgroundStretchMarginsEditor : AppStylerDialogDependentControlBase
	{
		#region Constructor 
		
		/// <summary>
		/// Initializes a new instance of the <see cref="ImageBackgroundStretchMarginsEditor"/> class.
		/// </summary>
		public ImageBackgroundStretchMarginsEditor()
		{
			// Must run before InitializeUI, because SetAppearance reads and writes the panels and
			// editors created here.
			this.InitializeComponent();

			this.InitializeUI();
		}

		#endregion //Constructor 

		#region Member Variables 

		private Panel pnlContainer;
		private Panel pnlOuter;
		private Panel pnlInner;
		private Panel pnlScrollBarH;
		private Panel pnlScrollBarV;
		private Infragistics.Win.UltraWinScrollBar.UltraScrollBar usbHorizontal;
		private Infragistics.Win.UltraWinScrollBar.UltraScrollBar usbVertical;
		private Infragistics.Win.UltraWinEditors.UltraNumericEditor uneLeft;
		private Infragistics.Win.UltraWinEditors.UltraNumericEditor uneTop;
		private Infragistics.Win.UltraWinEditors.UltraNumericEditor uneRight;
		private Infragistics.Win.UltraWinEditors.UltraNumericEditor uneBottom;

		private Container components = null;
		/// <summary>
		/// The appearance whose image and margins are shown; when null the image area is empty and
		/// the editors keep their values.
		/// </summary>
		private AppearanceBase appearance = null;

		#endregion //Member Variables 

		#region Methods 

		#region Overrides

		/// <summary>
		/// Releases the unmanaged resources used by the <see cref="ImageBackgroundStretchMarginsEditor"/> and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing"><b>True</b> to release both managed and unmanaged resources; <b>false</b> to release only unmanaged resources.</param>
		protected override void Dispose( bool disposing )
		{
			if( disposing && this.components != null )
				this.components.Dispose();

			base.Dispose( disposing );
		}		

		#endregion //Overrides

		#region Component Designer generated code

		private void InitializeComponent()
		{
			this.pnlContainer = new Panel();
			this.pnlOuter = new Panel();
			this.pnlInner = new Panel();
			this.pnlScrollBarH = new Panel();
			this.usbHorizontal = new Infragistics.Win.UltraWinScrollBar.UltraScrollBar();
			this.pnlScrollBarV = new Panel();
			this.usbVertical = new Infragistics.Win.UltraWinScrollBar.UltraScrollBar();
			this.uneLeft = new Infragistics.Win.UltraWinEditors.UltraNumericEditor();
			this.uneTop = new Infragistics.Win.UltraWinEditors.UltraNumericEditor();
			this.uneRight = new Infragistics.Win.UltraWinEditors.UltraNumericEditor();
			this.uneBottom = new Infragistics.Win.UltraWinEditors.UltraNumericEditor();
			this.pnlContainer.SuspendLayout();
			this.pnlOuter.SuspendLayout();
			this.pnlScrollBarH.SuspendLayout();
			this.pnlScrollBarV.SuspendLayout();
			((ISupportInitialize)(this.uneLeft)).BeginInit();
			((ISupportInitialize)(this.uneTop)).BeginInit();
			((ISupportInitialize)(this.uneRight)).BeginInit();
			((ISupportInitialize)(this.uneBottom)).BeginInit();
			this.SuspendLayout();
			// 
			// pnlContainer
			// 
			this.pnlContainer.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) 
				| AnchorStyles.Left) 
				| AnchorStyles.Right)));
			this.pnlContainer.Controls.AddRange(new Control[] {
				this.pnlOuter,
				this.pnlScrollBarH,
				this.pnlScrollBarV});
			this.pnlContainer.Location = new Point(80, 40);
			this.pnlContainer.Name = "pnlContainer";
			this.pnlContainer.Size = new Size(248, 208);
			this.pnlContainer.TabIndex = 13;
			// 
			// pnlOuter
			// 
			this.pnlOuter.Controls.AddRange(new Control[] {
				this.pnlInner});
			this.pnlOuter.Dock = DockStyle.Fill;
			this.pnlOuter.Name = "pnlOuter";
			this.pnlOuter.Size = new Size(231, 187);
			this.pnlOuter.TabIndex = 5;
			this.pnlOuter.Resize += new EventHandler(this.pnlOuter_Resize);
			// 
			// pnlInner
			// 
			this.pnlInner.Name = "pnlInner";
			this.pnlInner.Size = new Size(1311, 948);
			this.pnlInner.TabIndex = 0;
			this.pnlInner.Paint += new PaintEventHandler(this.pnlInner_Paint);
			// 
			// pnlScrollBarH
			// 
			this.pnlScrollBarH.Controls.AddRange(new Control[] {
				this.usbHorizontal});
			this.pnlScrollBarH.Dock = DockStyle.Bottom;
			this.pnlScrollBarH.Location = new Point(0, 187);
			this.pnlScrollBarH.Name = "pnlScrollBarH";
			this.pnlScrollBarH.Size = new Size(231, 21);
			this.pnlScrollBarH.TabIndex = 7;
			// 
			// usbHorizontal
			// 
			this.usbHorizontal.AutoDisable = true;
			this.usbHorizontal.AutoSize = true;
			this.usbHorizontal.Dock = DockStyle.Fill;
			this.usbHorizontal.Name = "usbHorizontal";
			this.usbHorizontal.NonAutoSize = new Size(315, 21);
			this.usbHorizontal.ScrollBarInfo.AutoDisable = true;
			this.usbHorizontal.ScrollBarInfo.Enabled = true;
			this.usbHorizontal.ScrollBarInfo.SetFocusOnClick = true;
			this.usbHorizontal.Size = new Size(231, 21);
			this.usbHorizontal.TabIndex = 0;
			this.usbHorizontal.Scroll += new ScrollEventHandler(this.usbHorizontal_Scroll);
			// 
			// pnlScrollBarV
			// 
			this.pnlScrollBarV.Controls.AddRange(new Control[] {
				this.usbVertical});
			this.pnlScrollBarV.Dock = DockStyle.Right;
			this.pnlScrollBarV.Location = new Point(231, 0);
			this.pnlScrollBarV.Name = "pnlScrollBarV";
			this.pnlScrollBarV.Size = new Size(17, 208);
			this.pnlScrollBarV.TabIndex = 4;
			// 
			// usbVertical
			// 
			this.usbVertical.Anchor = ((AnchorStyles)(((AnchorStyles.Top | AnchorStyles.Bottom) 
				| AnchorStyles.Left)));
			this.usbVertical.AutoDisable = true;
			this.usbVertical.AutoSize = true;
			this.usbVertical.Name = "usbVertical";
			this.usbVertical.NonAutoSize = new Size(24, 219);
			this.usbVertical.ScrollBarInfo.AutoDisable = true;
			this.usbVertical.ScrollBarInfo.Enabled = true;
			this.usbVertical.ScrollBarInfo.Orientation = Orientation.Vertical;
			this.usbVertical.ScrollBarInfo.SetFocusOnClick = true;
			this.usbVertical.Size = new Size(17, 187);
			this.usbVertical.TabIndex = 0;
			this.usbVertical.Scroll += new ScrollEventHandler(this.usbVertical_Scroll);
			// 
			// uneLeft
			// 
			this.uneLeft.Anchor = AnchorStyles.Left;
			this.uneLeft.Location = new Point(8, 128);
			this.uneLeft.MaskInput = "nnnn";
			this.uneLeft.MinValue = 0;
			this.uneLeft.Name = "uneLeft";
			this.uneLeft.Size = new Size(64, 21);
			this.uneLeft.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always;
			this.uneLeft.TabIndex = 14;
			this.uneLeft.ValueChanged += new EventHandler(this.une_ValueChanged);
			this.uneLeft.Enter += new EventHandler(this.une_Enter);
			// 
			// uneTop
			// 
			this.uneTop.Anchor = AnchorStyles.Top;
			this.uneTop.Location = new Point(188, 8);
			this.uneTop.MaskInput = "nnnn";
			this.uneTop.MinValue = 0;
			this.uneTop.Name = "uneTop";
			this.uneTop.Size = new Size(64, 21);
			this.uneTop.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always;
			this.uneTop.TabIndex = 15;
			this.uneTop.ValueChanged += new EventHandler(this.une_ValueChanged);
			this.uneTop.Enter += new EventHandler(this.une_Enter);
			// 
			// uneRight
			// 
			this.uneRight.Anchor = AnchorStyles.Right;
			this.uneRight.Location = new Point(336, 120);
			this.uneRight.MaskInput = "nnnn";
			this.uneRight.MinValue = 0;
			this.uneRight.Name = "uneRight";
			this.uneRight.Size = new Size(64, 21);
			this.uneRight.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always;
			this.uneRight.TabIndex = 16;
			this.uneRight.ValueChanged += new EventHandler(this.une_ValueChanged);
			this.uneRight.Enter += new EventHandler(this.une_Enter);
			// 
			// uneBottom
			// 
			this.uneBottom.Anchor = AnchorStyles.Bottom;
			this.uneBottom.Location = new Point(180, 256);
			this.uneBottom.MaskInput = "nnnn";
			this.uneBottom.MinValue = 0;
			this.uneBottom.Name = "uneBottom";
			this.uneBottom.Size = new Size(64, 21);
			this.uneBottom.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always;
			this.uneBottom.TabIndex = 17;
			this.uneBottom.ValueChanged += new EventHandler(this.une_ValueChanged);
			this.uneBottom.Enter += new EventHandler(this.une_Enter);
			// 
			// ImageBackgroundStretchMarginsEditor
			// 
			this.BackColor = Color.FromArgb(((byte)(197)), ((byte)(199)), ((byte)(203)));
			this.Controls.AddRange(new Control[] {
				this.uneBottom,
				this.uneRight,
				this.uneTop,
				this.uneLeft,
				this.pnlContainer});
			this.Name = "ImageBackgroundStretchMarginsEditor";
			this.Size = new Size(408, 288);
			this.Load += new EventHandler(this.ImageBackgroundStretchMarginsEditor_Load);
			this.pnlContainer.ResumeLayout(false);
			this.pnlOuter.ResumeLayout(false);
			this.pnlScrollBarH.ResumeLayout(false);
			this.pnlScrollBarV.ResumeLayout(false);
			((ISupportInitialize)(this.uneLeft)).EndInit();
			((ISupportInitialize)(this.uneTop)).EndInit();
			((ISupportInitialize)(this.uneRight)).EndInit();
			((ISupportInitialize)(this.uneBottom)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion //Component Designer generated code

		#region Private

		#region InitializeUI

		/// <summary>
		/// Passing null sizes the inner panel to Size.Empty and sets every editor maximum to 0,
		/// while InitializeMargins returns early.
		/// </summary>
		private void InitializeUI()
		{
			// Initialize the control for the new appearance
			// 
			this.SetAppearance(null);

			// The design time infrastructure requires that app styling is disabled
			// on all the designtime UIElements and primitives that are created.
			// 
			AppStylingControlBase.DisableAllAppStyling( this );
		}

		#endregion //InitializeUI

		#region InitializeMargins

		private void InitializeMargins()
		{
			// With no appearance there are no margins to read, so the editors are left as they
			// are.
			if (appearance == null)
				return;

			// Initialize the desired values  
			// Bounded by the min and max values allowed 
			// 
			decimal desiredVal = this.NormalizeValue((int)this.uneLeft.MinValue, (int)this.uneLeft.MaxValue, this.appearance.ImageBackgroundStretchMargins.Left);
			// Relies on InitializeImage having set MaxValue first; for an image 40 pixels wide, a
			// stored Left of 60 shows as 40 and a Left of -3 shows as 0.
			this.uneLeft.Value = desiredVal;

			desiredVal = this.NormalizeValue((int)this.uneTop.MinValue, (int)this.uneTop.MaxValue, this.appearance.ImageBackgroundStretchMargins.Top);
			this.uneTop.Value = desiredVal;

			desiredVal = this.NormalizeValue((int)this.uneRight.MinValue, (int)this.uneRight.MaxValue, this.appearance.ImageBackgroundStretchMargins.Right);
			this.uneRight.Value = desiredVal;

			desiredVal = this.NormalizeValue((int)this.uneBottom.MinValue, (int)this.uneBottom.MaxValue, this.appearance.ImageBackgroundStretchMargins.Bottom);
			this.uneBottom.Value = desiredVal;
		}

		#endregion //InitializeMargins

		#region InitializeImage

		private void InitializeImage()
		{
			Image usableImage = null;
			if (this.appearance != null)
			{
				// The normal background image takes precedence; the disabled image, which may
				// itself be null, is the fallback.
				if (this.appearance.ImageBackground != null)
					usableImage = this.appearance.ImageBackground;
				else
					usableImage = this.appearance.ImageBackgroundDisabled;
			}

			Size imageSize = (usableImage == null) ? Size.Empty : usableImage.Size;
			this.pnlInner.BackgroundImage = usableImage;
			// The inner panel matches the image exactly, so the scroll ranges and painted lines
			// map one pixel to one margin unit.
			this.pnlInner.Size = imageSize;

			// Left and right are each capped at the full width, and top and bottom at the full
			// height, so two opposite margins together can exceed the image.
			this.uneLeft.MaxValue = imageSize.Width;
			this.uneTop.MaxValue = imageSize.Height;
			this.uneRight.MaxValue = imageSize.Width;
			this.uneBottom.MaxValue = imageSize.Height;
		}

		#endregion //InitializeImage

		#region NormalizeValue

		/// <summary>
		/// Clamps val into min..max, checking max first; with min 0 and max 50, a val of 72 gives
		/// 50 and a val of -5 gives 0.
		/// </summary>
		private decimal NormalizeValue( int min, int max, int val )
		{
			decimal normalizedVal = val;

			if ( normalizedVal > max )
				normalizedVal = max;
			else
				if ( normalizedVal < min )
					normalizedVal = min;

			return normalizedVal;
		}

		#endregion //NormalizeValue

		#region InitializeHorizontalScrollBar

		private void InitializeHorizontalScrollBar()
		{
			if ( this.usbHorizontal == null )
				return;

			int min = 0;
			// The range is how far the image overflows the visible area; an inner width of 300 and
			// an outer width of 231 give max 69, smallChange 1 and largeChange 231, while a
			// narrower image gives max 0.
			int max = this.pnlInner.Width - this.pnlOuter.Width;
			max = System.Math.Max(max, 0);

			int smallChange = System.Math.Max(max / 100, 1);
			int largeChange = this.pnlOuter.Width;
			this.usbHorizontal.Initialize( min, max, smallChange, largeChange );
			// Positions the image from whatever value the scroll bar holds after Initialize, so
			// panel and bar stay in step when the range changes.
			this.pnlInner.Left = -this.usbHorizontal.Value;
		}

		#endregion //InitializeHorizontalScrollBar

		#region InitializeVerticalScrollBar

		private void InitializeVerticalScrollBar()
		{
			if ( this.usbVertical == null )
				return;

			int min = 0;
			int max = this.pnlInner.Height - this.pnlOuter.Height;
			max = System.Math.Max( max, 0 );

			int smallChange = System.Math.Max( max / 100, 1 );
			int largeChange = this.pnlOuter.Height;
			this.usbVertical.Initialize( min, max, smallChange, largeChange );
			this.pnlInner.Top = -this.usbVertical.Value;
		}

		#endregion //InitializeVerticalScrollBar

		#region usbHorizontal_Scroll

		private void usbHorizontal_Scroll(object sender, ScrollEventArgs e)
		{
			// The negative offset shifts the image left, so the column at NewValue lines up with
			// the outer panel's left edge.
			this.pnlInner.Left = -e.NewValue;
			this.pnlInner.Invalidate();
		}

		#endregion //usbHorizontal_Scroll

		#region usbVertical_Scroll

		private void usbVertical_Scroll(object sender, ScrollEventArgs e)
		{
			this.pnlInner.Top = -e.NewValue;
			this.pnlInner.Invalidate();
		}

		#endregion //usbVertical_Scroll

		#region pnlOuter_Resize

		/// <summary>
		/// The outer panel fills the container, so any resize changes the visible area and both
		/// scroll ranges must be recomputed.
		/// </summary>
		private void pnlOuter_Resize(object sender, EventArgs e)
		{
			this.InitializeHorizontalScrollBar();
			this.InitializeVerticalScrollBar();
		}

		#endregion //pnlOuter_Resize

		#endregion //Private

		#region Internal

		#region SetAppearance

		/// <summary>
		/// The order matters: the image sets the editor maximums used to clamp the margins, and the
		/// inner panel size feeds the scroll bar ranges.
		/// </summary>
		internal void SetAppearance( AppearanceBase appearance )
		{
			this.appearance = appearance;

			this.InitializeImage();
			this.InitializeMargins();
			this.InitializeHorizontalScrollBar();
			this.InitializeVerticalScrollBar();
		}

		#endregion //SetAppearance

		#endregion //Internal

		#endregion //Methods 

		#region Properties

		internal ImageBackgroundStretchMargins Margins
		{
			get
			{
				// Builds a new value from the editors on each get, so changing the returned object
				// does not affect the editor.
				return new ImageBackgroundStretchMargins( Convert.ToInt32(this.uneLeft.Value), Convert.ToInt32(this.uneTop.Value), Convert.ToInt32(this.uneRight.Value), Convert.ToInt32(this.uneBottom.Value) );
			}
		}

		#endregion //Properties

		#region Events

		#region MarginsChanged
		
		internal event EventHandler MarginsChanged;

		protected virtual void OnMarginsChanged()
		{
			// Only raised when there are subscribers, which avoids a null delegate call.
			if (this.MarginsChanged != null)
				this.MarginsChanged(this, EventArgs.Empty);
		}

		#endregion //MarginsChanged

		#region pnlInner_Paint

		/// <summary>
		/// Draws the four margin lines over the image; the left and top lines sit on the last pixel
		/// inside the margin, and the right and bottom lines on the first pixel of their margin.
		/// </summary>
		private void pnlInner_Paint(object sender, PaintEventArgs e)
		{
			Panel panel = sender as Panel;
			Point pt1, pt2;

			// A Left of 10 draws at x = 9, the tenth column; a margin of 0 puts the line at -1,
			// just off the panel.
			int left = Convert.ToInt32(this.uneLeft.Value) - 1;
			int right = Convert.ToInt32(this.uneRight.Value);

			int top = Convert.ToInt32(this.uneTop.Value) - 1;
			int bottom = Convert.ToInt32(this.uneBottom.Value);

			pt1 = new Point(left, 0);
			pt2 = new Point(left, panel.Height);
			e.Graphics.DrawLine(SystemPens.Highlight, pt1, pt2);

			// With a panel width of 100 and a Right of 10, the line is at x = 90, the first of the
			// last ten columns.
			pt1 = new Point(panel.Width - right, 0);
			pt2 = new Point(panel.Width- right, panel.Height);
			e.Graphics.DrawLine(SystemPens.Highlight, pt1, pt2);

			pt1 = new Point(0, top);
			pt2 = new Point( panel.Width, top );
			e.Graphics.DrawLine( SystemPens.Highlight, pt1, pt2 );

			pt1 = new Point(0, panel.Height - bottom);
			pt2 = new Point(panel.Width, panel.Height - bottom);
			e.Graphics.DrawLine( SystemPens.Highlight, pt1, pt2 );
		}

		#endregion //pnlInner_Paint

		#region une_ValueChanged

		/// <summary>
		/// Repaints the lines for the new value and tells listeners, for each of the four editors,
		/// which share this handler.
		/// </summary>
		private void une_ValueChanged(object sender, EventArgs e)
		{
			this.pnlInner.Invalidate();
			this.OnMarginsChanged();
		}

		#endregion //une_ValueChanged

		#region une_Enter

		private void une_Enter(object sender, EventArgs e)
		{
			Infragistics.Win.UltraWinEditors.UltraNumericEditor une = sender as Infragistics.Win.UltraWinEditors.UltraNumericEditor;
			// Selecting the whole value on entry lets typed digits replace it rather than append
			// to it.
			une.SelectAll();
		}

		#endregion //une_Enter

		#region ImageBackgroundStretchMarginsEditor_Load

		private void ImageBackgroundStretchMarginsEditor_Load(object sender, EventArgs e)
		{
			// Sizes the scroll bar hosts from the system scroll bar metrics plus one pixel,
			// replacing the fixed designer sizes.
			this.pnlScrollBarV.Width = SystemInformation.VerticalScrollBarWidth + 1;
			this.pnlScrollBarH.Height = SystemInformation.HorizontalScrollBarHeight + 1;
		}

		#endregion //ImageBackgroundStretchMarginsEditor_Load

		#endregion //Events
	}
}
