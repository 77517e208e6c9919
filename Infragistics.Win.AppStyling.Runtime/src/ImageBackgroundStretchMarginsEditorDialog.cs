/*
 * Lets the user set an appearance's background-image stretch margins, using an editor control and
 * a preview laid out side by side above OK and Cancel buttons. Both child controls get the same
 * AppStylistSupport that the dialog was built with. ShowDialog(appearance) loads the appearance
 * into the editor, gives the preview the image and the editor's margins, and then shows the form
 * modally over the stylist's owning window. While the dialog is open, each MarginsChanged from the
 * editor is copied to the preview. Afterwards, Margins reads the result straight from the editor.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Asks for the stretch margins of an appearance's background image: the margins editor beside a
	/// preview of the image stretched with them.
	/// </summary>
	internal class ImageBackgroundStretchMarginsEditorDialog : System.Windows.Forms.Form
	{
		private readonly AppStylistSupport appStylistSupport;
		private readonly ImageBackgroundStretchMarginsEditor editor = new ImageBackgroundStretchMarginsEditor();
		private readonly ImageBackgroundStretchMarginsPreview preview = new ImageBackgroundStretchMarginsPreview();
		private readonly UltraButton btnOK = new UltraButton();
		private readonly UltraButton btnCancel = new UltraButton();

		internal ImageBackgroundStretchMarginsEditorDialog(AppStylistSupport appStylistSupport)
		{
			this.appStylistSupport = appStylistSupport;
			this.editor.AppStylistSupport = appStylistSupport;
			this.preview.AppStylistSupport = appStylistSupport;

			this.Text = "Image Background Stretch Margins";
			this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
			this.StartPosition = FormStartPosition.CenterParent;
			this.ShowInTaskbar = false;
			// The width leaves 8 px to the left of the editor, 8 px between the two controls and 8
			// px on the right. The extra 52 px of height holds the 8 px top gap and the button
			// row. For an editor of 200x150 and a preview of 180x160, this gives a client size of
			// 404x212.
			this.ClientSize = new Size(this.editor.Width + this.preview.Width + 24, Math.Max(this.editor.Height, this.preview.Height) + 52);

			this.editor.Location = new Point(8, 8);
			this.preview.Location = new Point(this.editor.Right + 8, 8);
			this.btnOK.Text = "OK";
			this.btnOK.DialogResult = DialogResult.OK;
			// Both buttons sit 32 px above the bottom edge, with OK 168 px and Cancel 84 px left
			// of the right edge. In the 404x212 example they land at (236, 180) and (320, 180).
			this.btnOK.Location = new Point(this.ClientSize.Width - 168, this.ClientSize.Height - 32);
			this.btnCancel.Text = "Cancel";
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point(this.ClientSize.Width - 84, this.ClientSize.Height - 32);
			this.Controls.AddRange(new Control[] { this.editor, this.preview, this.btnOK, this.btnCancel });
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;

			this.editor.MarginsChanged += new EventHandler(this.editor_MarginsChanged);
			AppStylingControlBase.DisableAllAppStyling(this);
		}

		/// <summary>The margins as last set in the dialog.</summary>
		internal ImageBackgroundStretchMargins Margins
		{
			get { return this.editor.Margins; }
		}

		/// <summary>Shows the appearance's background image (or disabled one) and its margins.</summary>
		internal DialogResult ShowDialog(AppearanceBase appearance)
		{
			this.editor.SetAppearance(appearance);
			// Falls back to the disabled image when there is no normal one; when neither is set,
			// the preview is given null.
			this.preview.SetImage(appearance.ImageBackground ?? appearance.ImageBackgroundDisabled);
			// The preview is synced here once because the MarginsChanged handler only follows
			// later edits.
			this.preview.SetMargins(this.editor.Margins);
			return this.ShowDialog(this.appStylistSupport.OwningWindow);
		}

		private void editor_MarginsChanged(object sender, EventArgs e)
		{
			this.preview.SetMargins(this.editor.Margins);
		}
	}
}
