/*
 * Shows a progress bar whose appearance paints a background image stretched with the chosen
 * stretch margins, and lets the user resize that bar by dragging three picture-box handles. The
 * handles sit on the bar's right edge (width), its bottom edge (height) and its bottom-right
 * corner (both). SetImage sizes the bar to the image, and SetMargins applies the margins. Each
 * resize, whether from a drag, SetImage or EnsurePreviewFits on Load and Resize, goes through
 * UpdateDisplay, which sizes the bar and realigns every handle not being dragged. The drag state
 * lives in pictureBoxBeingDragged and dragOffSet.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;


namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for ImageBackgroundStretchMarginsPreview.
	/// </summary>
	internal partial class ImageBackgroundStretchMarginsPreview : AppStylerDialogDependentControlBase
	{
		/// <summary>
		/// The bar is only a canvas: its Appearance carries the image, the Stretched style and the
		/// margins, and its size is what the handles change.
		/// </summary>
		private Infragistics.Win.UltraWinProgressBar.UltraProgressBar ultraProgressBar1;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox picDiagonal;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox picVertical;
		private Infragistics.Win.UltraWinEditors.UltraPictureBox picHorizontal;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public ImageBackgroundStretchMarginsPreview()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			InitializeUI();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing )
			{
				if ( components != null )
				{
					components.Dispose();				}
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
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ImageBackgroundStretchMarginsPreview));
			this.ultraProgressBar1 = new Infragistics.Win.UltraWinProgressBar.UltraProgressBar();
			this.picDiagonal = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			this.picVertical = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			this.picHorizontal = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
			this.SuspendLayout();
			// 
			// ultraProgressBar1
			// 
			appearance1.BackColor = System.Drawing.Color.Transparent;
			this.ultraProgressBar1.Appearance = appearance1;
			this.ultraProgressBar1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None;
			this.ultraProgressBar1.Location = new System.Drawing.Point(8, 8);
			this.ultraProgressBar1.Name = "ultraProgressBar1";
			this.ultraProgressBar1.Size = new System.Drawing.Size(104, 24);
			this.ultraProgressBar1.TabIndex = 0;
			this.ultraProgressBar1.Text = "[Formatted]";
			this.ultraProgressBar1.TextVisible = false;
			this.ultraProgressBar1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			// 
			// picDiagonal
			// 
			this.picDiagonal.AutoSize = true;
			this.picDiagonal.BorderShadowColor = System.Drawing.Color.Empty;
			this.picDiagonal.Image = ((System.Drawing.Bitmap)(resources.GetObject("picDiagonal.Image")));
			this.picDiagonal.Location = new System.Drawing.Point(184, 128);
			this.picDiagonal.Name = "picDiagonal";
			this.picDiagonal.Size = new System.Drawing.Size(16, 16);
			this.picDiagonal.TabIndex = 1;
			this.picDiagonal.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pic_MouseUp);
			this.picDiagonal.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pic_MouseMove);
			this.picDiagonal.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pic_MouseDown);
			// 
			// picVertical
			// 
			this.picVertical.BorderShadowColor = System.Drawing.Color.Empty;
			this.picVertical.Image = ((System.Drawing.Bitmap)(resources.GetObject("picVertical.Image")));
			this.picVertical.Location = new System.Drawing.Point(24, 96);
			this.picVertical.Name = "picVertical";
			this.picVertical.TabIndex = 2;
			this.picVertical.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pic_MouseUp);
			this.picVertical.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pic_MouseMove);
			this.picVertical.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pic_MouseDown);
			// 
			// picHorizontal
			// 
			this.picHorizontal.BorderShadowColor = System.Drawing.Color.Empty;
			this.picHorizontal.Image = ((System.Drawing.Bitmap)(resources.GetObject("picHorizontal.Image")));
			this.picHorizontal.Location = new System.Drawing.Point(168, 16);
			this.picHorizontal.Name = "picHorizontal";
			this.picHorizontal.Size = new System.Drawing.Size(40, 50);
			this.picHorizontal.TabIndex = 3;
			this.picHorizontal.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pic_MouseUp);
			this.picHorizontal.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pic_MouseMove);
			this.picHorizontal.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pic_MouseDown);
			// 
			// ImageBackgroundStretchMarginsPreview
			// 
            this.BackColor = System.Drawing.Color.FromArgb(200, 202, 206);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.picHorizontal,
																		  this.picVertical,
																		  this.picDiagonal,
																		  this.ultraProgressBar1});
			this.Name = "ImageBackgroundStretchMarginsPreview";
			this.Size = new System.Drawing.Size(384, 272);
			this.Resize += new System.EventHandler(this.ImageBackgroundStretchMarginsPreview_Resize);
			this.Load += new System.EventHandler(this.ImageBackgroundStretchMarginsPreview_Load);
			this.ResumeLayout(false);

		}
		#endregion



		/// <summary>
		/// The handle a left-button drag applies to. pic_MouseMove ignores any other sender, and
		/// pic_MouseUp sets this back to null.
		/// </summary>
		private Infragistics.Win.UltraWinEditors.UltraPictureBox pictureBoxBeingDragged = null;
		/// <summary>
		/// Added to the pointer position on every move so the handle keeps its offset from the
		/// pointer. It goes back to Point.Empty when the drag ends.
		/// </summary>
		private Point dragOffSet = Point.Empty;

		#region InitializeUI

		private void InitializeUI()
		{
			this.ultraProgressBar1.Appearance.ImageBackgroundStyle = ImageBackgroundStyle.Stretched;

			Image horizontalImage = this.picHorizontal.Image as Image;
			Image verticalImage = this.picVertical.Image as Image;

			// The horizontal handle takes its image's width and the vertical handle its image's
			// height. UpdateDisplay later overrides the first one's height and the second one's
			// width to match the bar.
			this.picHorizontal.Size = new Size(horizontalImage.Width, this.picHorizontal.Size.Height);
			this.picVertical.Size = new Size(this.picHorizontal.Size.Width, verticalImage.Height);

			this.picDiagonal.Appearance.Cursor = Cursors.SizeNWSE;
			this.picVertical.Appearance.Cursor = Cursors.SizeNS;
			this.picHorizontal.Appearance.Cursor = Cursors.SizeWE;

			AppStylingControlBase.DisableAllAppStyling(this);
		}
		#endregion //InitializeUI

		#region EnsurePreviewFits
		private void EnsurePreviewFits()
		{
			// Available room is the control size minus the corner handle, less the bar's offset.
			// Example: width 100, corner handle 16, Top 8 gives 76, so a 104-wide bar shrinks to
			// 76 and keeps its height of 24.
			int spaceAvailableWidth = this.Width - this.picDiagonal.Width - this.ultraProgressBar1.Top;
			int spaceAvailableHeight = this.Height - this.picDiagonal.Height - this.ultraProgressBar1.Left;

			Size newSize = Size.Empty;

			if (this.ultraProgressBar1.Width > spaceAvailableWidth)
				newSize.Width = spaceAvailableWidth;

			if (this.ultraProgressBar1.Height > spaceAvailableHeight)
				newSize.Height = spaceAvailableHeight;

			// Both dimensions still zero means the bar already fits, so nothing is resized.
			if (newSize.IsEmpty)
				return;

			// Only one dimension overflowed. The other keeps the bar's current value so
			// UpdateDisplay does not set it to zero.
			if (newSize.Height == 0)
				newSize.Height = this.ultraProgressBar1.Height;

			if (newSize.Width == 0)
				newSize.Width = this.ultraProgressBar1.Width;

			this.UpdateDisplay(newSize);
		}
		#endregion //EnsurePreviewFits
        
		#region SetImage
		internal void SetImage(Image image)
		{
			this.ultraProgressBar1.Appearance.ImageBackground = image;

			// A null image collapses the bar to zero size, which stacks all three handles at the
			// bar's top-left corner.
			Size newSize = image != null ? image.Size : Size.Empty;
			this.UpdateDisplay(newSize);
		}
		#endregion //SetImage

		#region SetMargins
		internal void SetMargins(ImageBackgroundStretchMargins margins)
		{
			// Only the appearance changes. The bar's size and the handles stay where they are.
			this.ultraProgressBar1.Appearance.ImageBackgroundStretchMargins = margins;
		}
		#endregion //SetMargins	
		#region UpdateDisplay
		private void UpdateDisplay(Size newSize)
		{
			this.ultraProgressBar1.Size = newSize;


			int x, y, width, height;

			width = ultraProgressBar1.Width;
			height = ultraProgressBar1.Height;

			// The dragged handle is skipped so the position the mouse gave it is not overwritten
			// in the middle of a drag.
			if (this.picHorizontal != this.pictureBoxBeingDragged)
			{
				x = ultraProgressBar1.Right;
				y = ultraProgressBar1.Top;

				// The width argument is ignored because only Location and Height are specified, so
				// this handle keeps its own width and spans the bar's height along its right edge.
				this.picHorizontal.SetBounds(x, y, width, height, BoundsSpecified.Location | BoundsSpecified.Height);
			}

			if (this.picVertical != this.pictureBoxBeingDragged)
			{
				x = ultraProgressBar1.Left;
				y = ultraProgressBar1.Bottom;

				// Likewise, this handle keeps its height and spans the bar's width under its
				// bottom edge.
				this.picVertical.SetBounds(x, y, width, height, BoundsSpecified.Location | BoundsSpecified.Width);
			}

			if (this.picDiagonal != this.pictureBoxBeingDragged)
			{
				// Should of course only be affected by the progress bar changing location.
				x = ultraProgressBar1.Right;
				y = ultraProgressBar1.Bottom;

				this.picDiagonal.Location = new Point(x, y);
			}
		}
		#endregion

		private void pic_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Moves count only while the left button is held, the sender is the handle being
			// dragged, and that handle still has mouse capture.
			if (e.Button != MouseButtons.Left)
				return;

			UltraPictureBox pictureBox = sender as UltraPictureBox;
			if (pictureBox != this.pictureBoxBeingDragged)
				return;

			if (!pictureBox.Capture)
				return;

			// e.X and e.Y are relative to the handle, so adding its Left and Top gives a point in
			// this control's coordinates.
			Point mouse = new Point(pictureBox.Left + e.X, pictureBox.Top + e.Y);

			mouse.Offset(dragOffSet.X, dragOffSet.Y);

			// Restrict movement to a specific direction
			// depending on the pb being moved.
			if (pictureBox == picVertical)
				mouse.X = pictureBox.Left;

			if (pictureBox == picHorizontal)
				mouse.Y = pictureBox.Top;

			pictureBox.Location = mouse;
			Size newSize = Size.Empty;

			// The new size is the distance from the bar's top-left corner to the handle. Example:
			// corner handle at (120, 40) with the bar at (8, 8) gives 112 x 32.
			if (this.pictureBoxBeingDragged == this.picDiagonal)
			{
				newSize.Height = this.pictureBoxBeingDragged.Top - this.ultraProgressBar1.Top;
				newSize.Width = this.pictureBoxBeingDragged.Left - this.ultraProgressBar1.Left;
			}
			else if (this.pictureBoxBeingDragged == this.picVertical)
			{
				newSize.Height = this.pictureBoxBeingDragged.Top - this.ultraProgressBar1.Top;
				newSize.Width = this.ultraProgressBar1.Width;
			}
			else if (this.pictureBoxBeingDragged == this.picHorizontal)
			{
				newSize.Height = this.ultraProgressBar1.Height;
				newSize.Width = this.pictureBoxBeingDragged.Left - this.ultraProgressBar1.Left;
			}

			this.UpdateDisplay(newSize);
		}

		private void pic_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return;

			// Lifts any confinement of the cursor to a rectangle, then clears the drag state so
			// later move events are ignored.
			Cursor.Clip = Rectangle.Empty;
			pictureBoxBeingDragged = null;
			dragOffSet = Point.Empty;
		}

		private void ImageBackgroundStretchMarginsPreview_Resize(object sender, System.EventArgs e)
		{
			EnsurePreviewFits();
		}

		/// <summary>
		/// Runs on both Load and Resize so the bar shrinks whenever the control becomes too small
		/// for it and its corner handle.
		/// </summary>
		private void ImageBackgroundStretchMarginsPreview_Load(object sender, System.EventArgs e)
		{
			EnsurePreviewFits();
		}
	}
}
