using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinTree;
using Infragistics.Win.AppStyling;
using Infragistics.Win.AppStyling.Collections;
using Infragistics.Shared;

namespace Infragistics.Win.AppStyling.Runtime
{
#region AppStylistRuntime

	/// <summary>
	/// Component that shows the run-time application styling editor.
	/// </summary>


	[DesignerAttribute(typeof(UltraComponentDesigner), typeof(System.ComponentModel.Design.IDesigner))]
	[LocalizedDescription("LD_AppStylistRuntime")]
	[ToolboxBitmapAttribute(typeof(AppStylistSupport), "ToolboxBitmaps.CLR1.AppStylistRuntime.bmp")]
	[LicenseProvider( typeof( UltraLicenseProvider ) )]
	[UltraLicense( "AppStylistRuntime" )]
	[ToolboxItemFilter( "System.Windows.Forms" ) ]
    public class AppStylistRuntime : Infragistics.Win.UltraComponentBase, IUltraLicensedComponent
    {
        #region Private Variables
        /// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

        // Implemented license verification.
        // 
        private Infragistics.Shared.UltraLicense _license = null;

        #endregion // Private Variables

		#region Constructors
		/// <summary>
		/// Adding the component to the container lets that container dispose it along with
		/// everything else it holds.
		/// </summary>
		public AppStylistRuntime( System.ComponentModel.IContainer container ) : this()
		{
			// This constructor is needed to make the designer work.
			// 
			if ( null != container )
				container.Add( this );
		}

		/// <summary>
		/// Constructor of the AppStylistRuntime component.
		/// </summary>
		public AppStylistRuntime()
		{
            // Only a missing file during license validation is caught, and _license then stays
            // null. Any other validation failure propagates out of the constructor.
            try
            {
                // License should be validated in the constructors. 
                // 
                _license = System.ComponentModel.LicenseManager.Validate( typeof( AppStylistRuntime ), this ) as Infragistics.Shared.UltraLicense;
            }
            catch ( System.IO.FileNotFoundException )
            {
            }

			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
		}
		#endregion //Constructors

		#region About
		[LocalizedCategoryAttribute("LC_Design")]
		[Editor(typeof(AboutDialogEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [LocalizedDescription("LD_AppStylistRuntime_P_About")]
        [DesignOnly(true), EditorBrowsableAttribute(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), ParenthesizePropertyName(true)]
		public object About { get { return null; } }
		#endregion //About
		#region BaseCode
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
				// Disposing the component also disposes the editor window it created.
				if ( this._mainForm != null )
					this._mainForm.Dispose( );

                if( components != null )
                    components.Dispose();
                // Dispose the UltraLicense object.
                // 
                if ( null != this._license )
					this._license.Dispose( );
            }
            base.Dispose( disposing );
        }
		#endregion //BaseCode
		#region InitializeComponent
		private void InitializeComponent()
		{
            //
            // AppStylist
            //
            this.components = new System.ComponentModel.Container();
		}
		#endregion // InitializeComponent 

        #region Private Variables

        private MainForm _mainForm = null;
        #endregion //Private Variables	

		#region Internal Properties

		#region MainForm
		private MainForm MainForm
		{
			get
			{
				// The window is created once and positioned only at creation. Later calls reuse
				// the same instance, wherever it was last placed.
				if (_mainForm == null)
				{
					_mainForm = new MainForm();

					// position MainForm at the top right edge of the screen
					Utilities.PositionFormAtTopRightScreenEdge(_mainForm);
				}
				return _mainForm;
			}
		}
		#endregion //MainForm

		#endregion // Internal Properties
		
		// Implemented license verification.
		// 
		Infragistics.Shared.UltraLicense IUltraLicensedComponent.License
		{
			get
			{
				// Returns null when license validation hit a missing file.
				return this._license;
			}
		}

		#region Events

		#region METHODS


		#region ShowRuntimeApplicationStylingEditor

		/// <summary>
		/// This method shows the Run-Time AppStyling dialog. 
		/// </summary>
		/// <param name="owningForm">The Windows Forms main form 
		/// that will own the AppStylist dialog. </param>
        /// <param name="mainWindowCaption">string that represent the Caption of 
        /// your main window application. It is expected that the format 
        /// of this parameter is: "[App Name] ([Version Number])"<P>
        /// Example:<BR>
        /// mainWindowCaption = @"Sample3 (V2.0)";<P>
        /// RunTimeStyler.ShowRuntimeApplicationStylingEditor( 
        /// owningForm, mainWindowCaption );
        /// <p>If Empty this means that will not be 
        /// in use of UltraAppStylist instance caption.
        /// </p></param>
		public void ShowRuntimeApplicationStylingEditor( Form owningForm, string mainWindowCaption )
		{
			// set the Owner of the runTimeAppStylist form
			if (owningForm != null)
				this.MainForm.Owner = owningForm;

			// A null owningForm keeps the previous owner, and a null or empty caption keeps the
			// previous window text.
			if (!string.IsNullOrEmpty(mainWindowCaption))
				// set the text of the Runtime AppStylist form
				this.MainForm.SetFormInfo( mainWindowCaption );

			// The editor is reloaded from the style manager only when the window is hidden.
			// Calling this again while the window is open keeps its current state.
			if (this.MainForm.Visible == false) 
				this.MainForm.LoadFromStyleManager();

			// finally show the Runtime AppStylist form
			this.MainForm.Show();
		}
		

		#endregion //ShowRuntimeApplicationStylingEditor

		#endregion //METHODS	
		
		#endregion //Events
	}
#endregion // AppStylistRuntime
}
