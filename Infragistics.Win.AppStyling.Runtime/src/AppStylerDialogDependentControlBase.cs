using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using Infragistics.Win.AppStyling;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for AppStylerDialogDependentControlBase.
	/// </summary>
	public class AppStylerDialogDependentControlBase : AppStylingControlBase
	{
		// ===============================================================================
		// Members variables
		private AppStylistSupport appStylistSupport = null;

		// ===============================================================================
		// Controls
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Sole constructor.  Required for designer support.
		/// </summary>
		internal AppStylerDialogDependentControlBase()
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
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		/// <summary>
		/// Propagates the current AppStylistSupport object to all direct children, recursing as necessary.
		/// </summary>
		private void SetApplicationStyleLibraryDialogOnChildControls()
		{
			// Set AppStylistSupport on descendant controls and on the controls
			// returned by GetAppStylingControls().
			this.SetApplicationStyleLibraryDialogOnChildControls( this );
			// The "as" cast gives null unless the override returns an array actually created as
			// AppStylerDialogDependentControlBase[]. An array created as AppStylingControlBase[]
			// is skipped here even if every element is a dependent control.
			this.SetApplicationStyleLibraryDialogOnChildControls( this.GetAppStylingControls() as AppStylerDialogDependentControlBase[] );
		}

		/// <summary>
		/// Propagates the current AppStylistSupport object to all direct children, recursing as necessary.
		/// </summary>
		private void SetApplicationStyleLibraryDialogOnChildControls( Control containerControl )
		{
			// Set AppStylistSupport on all descendant controls of this type
			foreach ( Control childControl in containerControl.Controls )
			{
				// Set AppStylistSupport on any descendant controls of this type
				AppStylerDialogDependentControlBase dependentChildControl = childControl as AppStylerDialogDependentControlBase;
				if ( dependentChildControl != null )
				{
					// Assigning the property on a child makes that child propagate to its own
					// descendants, so the tree is covered more than once. The equality check in
					// the setter stops repeated work.
					dependentChildControl.AppStylistSupport = this.AppStylistSupport;
				}

				// Recurse to child control
				this.SetApplicationStyleLibraryDialogOnChildControls( childControl );
			}
		}

		/// <summary>
		/// Propagates the current AppStylistSupport object to all contained controls, recursing as necessary.
		/// </summary>
		/// <param name="controls">Controls on which set AppStylistSupport.</param>
		private void SetApplicationStyleLibraryDialogOnChildControls( AppStylerDialogDependentControlBase[] controls )
		{
			if ( controls == null )
			{
				return;
			}

			foreach ( AppStylerDialogDependentControlBase child in controls )
			{
				child.AppStylistSupport = this.AppStylistSupport;
			}
		}

		/// <summary>
		/// (read/write) Used by the AppStylerDialogDependentControlBase to encapsulate the appearance dialog behavior.
		/// </summary>
		internal AppStylistSupport AppStylistSupport 
		{
			get
			{
				return this.appStylistSupport;
			}
			// Null is accepted and propagated like any other value, clearing the support object
			// from the whole subtree.
			set
			{
				// Return if no change
				if ( this.appStylistSupport == value )
					return;

				// Remember value
				this.appStylistSupport = value;

				// Propagate to children
				this.SetApplicationStyleLibraryDialogOnChildControls();
			}
		}
	}
}
