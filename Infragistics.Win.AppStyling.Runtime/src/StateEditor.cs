using System.Resources;
using System.Collections;
using System.Windows.Forms;
using System.ComponentModel;


namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// StateEditor is a chunk control for editing the appearance properties for a state role.
	/// </summary>
	internal class StateEditor : AppearanceEditor
	{
		///<summary>
		/// Required designer variable.
		///</summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Field variable that stores an instance of StateEditorSegmentResources class.
		/// </summary>
		private Infragistics.Win.AppStyling.Runtime.StateEditorSegmentResources segmentResources = null;

		#region StateEditor

		public StateEditor()
		{			
			// This call is required by the Windows.Forms Designer.
			this.InitializeComponent();
		}
				
		#endregion StateEditor

		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Components are released only on an explicit Dispose, not during finalization.
			if( disposing )
			{
				// components is never assigned here, so it can still be null at this point.
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#endregion Dispose
		
		private void InitializeComponent()
		{
		}

		#region RefreshResources

		/// <summary>
		/// Method that updates the controls of the chunk control properly when it is shown.
		/// </summary>
		internal void RefreshResources()
		{
			// Since the Refresh calls do not refresh all the segments, refresh the
			// resources segment explicitly.
			//
			// ----------------------------------------------------------------------
			this.SegmentResources.RefreshResourceList( );
			// ----------------------------------------------------------------------
		}

		#endregion RefreshResources

		#region SegmentResources
		// ------------------------------------------------------------------------
		internal StateEditorSegmentResources SegmentResources
		{
			get
			{
				// Created on first access so the resources segment exists whether RefreshResources
				// or CreateChunkControls runs first, and every later access returns this same
				// instance with one handler attached.
				if ( null == this.segmentResources )
				{
					// The handler is attached only here, when the segment is created, so repeated
					// property reads never subscribe segment_RolePropertyChanged more than once.
					this.segmentResources = new Infragistics.Win.AppStyling.Runtime.StateEditorSegmentResources();

					// Hook up to the resources segment's role property changed event.
					//
					this.segmentResources.RolePropertyChanged +=
						new Infragistics.Win.AppStyling.Runtime.RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}

				return this.segmentResources;
			}
		}
		// ------------------------------------------------------------------------
		#endregion SegmentResources

		#region StateSettings
		// ---------------------------------------------------------------------------------
		/// <summary>
		/// Gets or sets the StateSettings that the control is currently editing
		/// </summary>
		internal StateSettings StateSettings
		{
			get
			{
				// Returns null when the current AppearanceSettings is not a StateSettings, so
				// callers must check for null before use.
				return this.AppearanceSettings as StateSettings;
			}

			set
			{
				this.AppearanceSettings = value;
			}
		}
		// ---------------------------------------------------------------------------------
		#endregion StateSettings

		#region CreateChunkControls
		
		/// <summary>
		/// Returns an array of controls to apply a chunk style to.  
		/// </summary>
		protected override Control[] CreateChunkControls()
		{
			// The capacity of 7 matches the seven segments added below.
			System.Collections.ArrayList controls = new System.Collections.ArrayList(7);

			//  Create the controls that are used to edit the role settings, and add them to our list that we'll return
			//
			controls.Add( this.SegmentBackground );
			controls.Add( this.SegmentBorder );
			controls.Add( this.SegmentFont );					
			controls.Add( this.SegmentImage );
			controls.Add( this.SegmentOther );
			// The same lazily created resources segment that RefreshResources updates is placed in
			// the chunk list, so refreshing it updates the visible control.
			controls.Add( this.SegmentResources );
			// Segments are added in display order, with the preview last after all the editing
			// segments.
			controls.Add( this.SegmentPreview );
			
			// ArrayList.ToArray with a type yields a typed array, so the cast to Control[]
			// succeeds.
			return ( Control[] )controls.ToArray( typeof( Control ) );
		}

		#endregion CreateChunkControls

		#region GetAppStylingControls
		
		/// <summary>
		/// Returns an array of the AppStylingControlBase controls in this control
		/// </summary>
		protected override AppStylingControlBase[] GetAppStylingControls()
		{
			// There is only one AppStylingControlBase control in the state editor, the ChunkContainer.
			return new AppStylingControlBase[] { this.ChunkContainer };
		}

		#endregion GetAppStylingControls
	}
}
