using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.AppStyling;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinToolbars;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// AppStylingControlBase
	/// </summary>
	[ToolboxItem(false)]
	public class AppStylingControlBase : System.Windows.Forms.UserControl
	{
		// ===============================================================================
		// Controls
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Default constructor
		/// </summary>
		internal AppStylingControlBase()
		{
			// Turn on some style bits (standard for user controls)
			this.SetStyle( ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true );
			// Double buffering together with AllPaintingInWmPaint and UserPaint keeps derived
			// editors from flickering as segments are resized or shown again.
			this.SetStyle( ControlStyles.DoubleBuffer, true );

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
			// AppStylingControlBase
			// 
			this.Name = "AppStylingControlBase";
		}
		#endregion

		/// <summary>
		/// Starts the walk at this control, so every Ultra control it hosts and every nested
		/// AppStylingControlBase gets UseAppStyling turned off.
		/// </summary>
		internal void DisableAppStyling()
		{
			this.DisableAppStyling( this );
		}

		internal void DisableAppStyling( Control containerControl )
		{
			// Disable AppStyling directly on Ultra controls
			Infragistics.Win.UltraControlBase ultraControl = containerControl as Infragistics.Win.UltraControlBase;
			if ( ultraControl != null )
			{
				ultraControl.UseAppStyling = false;
			}

			// Disable AppStyling directly on UltraToolbarsManager.  Note that a UI can only have
			// a single UltraToolbarsManager, so no recursion necessary.
			UltraToolbarsDockArea toolbarDock = containerControl as UltraToolbarsDockArea;
			if ( toolbarDock != null )
			{
				UltraToolbarsManager toolbarsManager = toolbarDock.ToolbarsManager;
				// The dock area only refers to the UltraToolbarsManager, which is a component
				// rather than a child control, so the recursion below could not reach it.
				toolbarsManager.UseAppStyling = false;
			}

			// Recurse to descendant controls
			foreach ( Control childControl in containerControl.Controls )
			{
				// Recursion is by instance method, so nested AppStylingControlBase children found
				// in the control tree are handled here as well as through GetAppStylingControls.
				this.DisableAppStyling( childControl );
			}

			// Disable AppStyling on any contained AppStylingControlBase's
			AppStylingControlBase[] childControls = this.GetAppStylingControls();
			if ( childControls != null )
			{
				foreach ( AppStylingControlBase childControl in childControls )
				{
					childControl.DisableAppStyling();
				}
			}
		}

		/// <summary>
		/// Disables AppStyling on any Ultra control contained in the 
		/// specified container control.
		/// </summary>
		/// <param name="containerControl">Container control</param>
		internal static void DisableAllAppStyling( System.Windows.Forms.Control containerControl )
		{
			// Disable AppStyling directly on Ultra controls
			Infragistics.Win.UltraControlBase ultraControl = containerControl as Infragistics.Win.UltraControlBase;
			if ( ultraControl != null )
			{
				ultraControl.UseAppStyling = false;
			}

			// Disable AppStyling directly on UltraToolbarsManager.  Note that a UI can only have
			// a single UltraToolbarsManager, so no recursion necessary.
			UltraToolbarsDockArea toolbarDock = containerControl as UltraToolbarsDockArea;
			if ( toolbarDock != null )
			{
				UltraToolbarsManager toolbarsManager = toolbarDock.ToolbarsManager;
				toolbarsManager.UseAppStyling = false;
			}

			// Recurse to descendant controls
			foreach ( Control childControl in containerControl.Controls )
			{
				AppStylingControlBase.DisableAllAppStyling( childControl );
			}
		}

		/// <summary>
		/// OnLoad override
		/// </summary>
		protected override void OnLoad( EventArgs e )
		{
			// Base OnLoad
			base.OnLoad( e );

			// Localize strings
			this.LocalizeStrings();
		}

		/// <summary>
		/// Returns the AppStylingControlBase controls used in this UserControl.
		/// </summary>
		/// <remarks>
		/// <p class="body">
		///	Subclasses of AppStylingControlBase should override this method to return
		///	the AppStylingControlBase controls they contain, so that those controls
		///	are included when AppStyling is disabled or the AppStylistSupport is propagated.
		///	</p>
		/// </remarks>
		protected virtual AppStylingControlBase[] GetAppStylingControls()
		{
			// Null means no extra controls, and callers check for null before iterating.
			return null;
		}

		/// <summary>
		/// Localizes strings.
		/// </summary>
		internal virtual void LocalizeStrings()
		{
		}
	}
}
