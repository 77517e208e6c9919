using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using Infragistics.Win.AppStyling.Runtime;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for EditorSegmentBase.
	/// </summary>
	[Designer(typeof(Infragistics.Win.AppStyling.Runtime.StateEditorSegmentDesigner))]
	internal class EditorSegmentBase : AppStylerDialogDependentControlBase
	{
		// ===============================================================================
		// Member variables
		private object editObject = null;
		/// <summary>
		/// While this is false, RequestPropChange neither asks AppStylistSupport nor raises
		/// RolePropertyChanged, and always returns false.
		/// </summary>
		private bool sendPropChangeRequests = true;

		// ===============================================================================
		// Controls
		private System.ComponentModel.Container components = null;
		
		/// <summary>
		/// Sole constructor
		/// </summary>
		public EditorSegmentBase()
		{
			// This call is required by the Windows Forms Designer.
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
			// EditorSegmentBase
			// 
			this.Font = new System.Drawing.Font("Trebuchet MS", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, ((System.Byte)(0)));
			this.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(68)), ((System.Byte)(73)), ((System.Byte)(119)));
			this.Name = "EditorSegmentBase";
			this.Size = new System.Drawing.Size(336, 248);

		}
		#endregion

		/// <summary>
		/// (read\write) Gets the member variable representing the object being edited.
		/// </summary>
		internal object EditObject
		{
			get
			{
				return this.editObject;
			}
			set
			{
				// Assigning the same instance again does not reset or repopulate the UI.
				if ( this.editObject == value )
					return;

				// Store new value and inform
				this.editObject = value;
				this.OnEditObjectChanged();
			}
		}

		/// <summary>
		/// (read/write) Gets a value indicating if property-change requests should be sent.
		/// </summary>
		/// <remarks>
		/// All EditorSegmentBase instances have a SendPropChangeRequests property that should 
		/// be honored in implementations of property changes.  Do not early out of property changes 
		/// based upon this property, but be sure to honor its value in the RequestPropChange() function.
		/// </remarks>
		protected bool SendPropChangeRequests
		{
			get
			{
				return this.sendPropChangeRequests;
			}
			set
			{
				this.sendPropChangeRequests = value;
			}
		}

		/// <summary>
		/// Gets the default text for the segment.
		/// </summary>
		protected virtual string DefaultText
		{
			get
			{
				return "Editor Segment";
			}
		}

		/// <summary>
		/// Called when the member variable representing the object being edited has changed.
		/// Resets the UI and repopulates based on the current edit object.
		/// </summary>
		protected void OnEditObjectChanged()
		{
			// Disable requests
			bool oldSendPropChangeRequests = this.SendPropChangeRequests;
			// Suppresses change requests while PopulateUI writes values into the controls.
			// Otherwise their change handlers would send requests back for values that came from
			// the edit object.
			this.SendPropChangeRequests = false;

			try
			{
				// Reset & repopulate
				this.ResetUI();
				this.PopulateUI();
			}
			finally
			{
				// Restore SendPropChangeRequests
				this.sendPropChangeRequests = oldSendPropChangeRequests;
			}
		}

		/// <summary>
		/// Resets the UI.
		/// </summary>
		protected virtual void ResetUI()
		{
			// Subclasses can implement
		}

		/// <summary>
		/// Populates the UI using the current edit object.
		/// </summary>
		protected virtual void PopulateUI()
		{
			// Subclasses can implement
		}
		
		/// <summary>
		/// Request a PropertyChange using the current EditObject instance as the change target.
		/// </summary>
		/// <param name="propertyName">Name of the property being changed.</param>
		/// <param name="newValue">The value of the new property.</param>
		/// <returns>True if the property change succeeded and was not vetoed.</returns>
		protected bool RequestPropChange( string propertyName, object newValue )
		{
			return RequestPropChange( this.EditObject, propertyName, newValue );
		}

		/// <summary>
		/// Request a PropertyChange.
		/// </summary>
		/// <param name="target">Object being changed.</param>
		/// <param name="propertyName">Name of the property being changed.</param>
		/// <param name="newValue">The value of the new property.</param>
		/// <returns>True if the property change succeeded and was not vetoed.</returns>
		protected bool RequestPropChange( object target, string propertyName, object newValue )
		{
			bool propChangeSucceeded = false;

			if ( this.SendPropChangeRequests )
			{
				// Check with the AppStylistSupport object
				propChangeSucceeded = this.AppStylistSupport.RequestPropChange( target, propertyName, newValue );
			}

			// Raise RolePropertyChanged, if succeeded
			if ( propChangeSucceeded )
			{
				// Raised only for changes that were accepted, so vetoed or suppressed requests are
				// not reported.
				this.OnRolePropertyChanged( target, propertyName );
			}

			return propChangeSucceeded;
		}

		/// <summary>
		/// Text member.
		/// </summary>
		public override string Text
		{
			get
			{
				// An empty or null Text falls back to DefaultText, so segments show a caption
				// without one being set.
				if ( base.Text == null || base.Text.Length == 0 )
				{
					return this.DefaultText;
				}
				return base.Text;
			}
			set
			{
				base.Text = value;
			}
		}
        
		/// <summary>
		/// RolePropertyChanged event.
		/// </summary>
		internal event RolePropertyChangedEventHandler RolePropertyChanged;

		/// <summary>
		/// Raises RolePropertyChanged event.
		/// </summary>
		protected virtual void OnRolePropertyChanged( object target, string propertyName )
		{
			if( this.RolePropertyChanged != null )
				RolePropertyChanged( this, new RolePropertyChangedEventArgs( target, propertyName ) );
		}
	}
}
