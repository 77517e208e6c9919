using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// AppearanceEditorSegmentBase.
	/// </summary>
	internal class AppearanceEditorSegmentBase : EditorSegmentBase
	{
		// ===============================================================================
		// Member variables
		private AppearanceBase appearance = null;

		// ===============================================================================
		// Controls
		private System.ComponentModel.Container components = null;
		
		/// <summary>
		/// Sole constructor
		/// </summary>
		public AppearanceEditorSegmentBase()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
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
			// 
			// AppearanceEditorSegmentBase
			// 
			this.Name = "AppearanceEditorSegmentBase";
			this.Size = new System.Drawing.Size(336, 248);

		}
		#endregion

		/// <summary>
		/// (read/write) Gets the member variable representing the Appearance being edited.
		/// </summary>
		internal AppearanceBase Appearance
		{
			get
			{
				return this.appearance;
			}
			set
			{
				if ( this.appearance == value )
					return;

				// Store new value and inform
				this.appearance = value;
				// The typed appearance and EditObject are the same object. EditObject is what
				// triggers the reset and repopulate, and it is also the default target for
				// RequestPropChange.
				this.EditObject = this.appearance;
			}
		}
	}
}
