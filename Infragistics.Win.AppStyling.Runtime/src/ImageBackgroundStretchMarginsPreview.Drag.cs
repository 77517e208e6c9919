using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.AppStyling.Runtime
{
	internal partial class ImageBackgroundStretchMarginsPreview
	{
		/// <summary>
		/// Starts dragging the handle: it keeps the grip point under the mouse, holds the mouse
		/// capture, and the cursor stays inside this control until pic_MouseUp.
		/// </summary>
		private void pic_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if (e.Button != MouseButtons.Left)
				return;

			UltraPictureBox pictureBox = sender as UltraPictureBox;
			this.pictureBoxBeingDragged = pictureBox;
			this.dragOffSet = new Point(-e.X, -e.Y);
			pictureBox.Capture = true;
			Cursor.Clip = this.RectangleToScreen(this.ClientRectangle);
		}
	}
}
