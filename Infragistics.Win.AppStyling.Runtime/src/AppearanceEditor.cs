using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// AppearanceEditorBase.
	/// </summary>
	internal class AppearanceEditor : AppStylerDialogDependentControlBase
	{
		// ===============================================================================
		// Member variables
		private AppearanceSettings appearanceSettings = null;
		/// <summary>
		/// The chunk order fixed in CreateChunkControls is the order in which they are handed to
		/// the ChunkContainer.
		/// </summary>
		private Control[] chunkControls = null;
		private ChunkContainer chunkContainer = null;
		private AppearanceSegmentBackground segmentBackground = null;
		private AppearanceSegmentBorder segmentBorder = null;
		private AppearanceSegmentFont segmentFont = null;
		private AppearanceSegmentImage segmentImage = null;
		private AppearanceSegmentOther segmentOther = null;
		private AppearanceSegmentPreview segmentPreview = null;
		/// <summary>
		/// Starts true, matching the preview chunk being added by CreateChunkControls. Only changes
		/// through the setter are pushed to the chunk.
		/// </summary>
		private bool previewChunkVisible = true;

		// ===============================================================================
		// Controls
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Sole constructor
		/// </summary>
		public AppearanceEditor()
		{
			//  This call is required by the Windows.Forms Designer.
			this.InitializeComponent();

			// Initialize the AppearanceEditorBase
			this.InitializeUI();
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

			// base.Dispose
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
			// AppearanceEditorBase
			// 
			this.Name = "AppearanceEditorBase";
			this.Size = new System.Drawing.Size(336, 248);

		}
		#endregion
		// ===============================================================================
		// Implementation
		// ===============================================================================

		/// <summary>
		/// Initializes and wires child editor segments on appearance editor.
		/// </summary>
		private void InitializeUI()
		{
			// Create the ChunkContainer; add the chunks to the UI
			this.ChunkContainer.AddChunks( this.ChunkControls );

			// Dock the ChunkContainer
			this.chunkContainer.Dock = System.Windows.Forms.DockStyle.Fill;

			// Add the ChunkContainer to the Controls collection
			this.Controls.Add( this.ChunkContainer );
		}

		/// <summary>
		/// Returns the preferred size to fit all chunk controls on one page.
		/// </summary>
		public Size GetPreferredSize()
		{
			// Get the preferred size of the ChunkContainer
			return this.ChunkContainer.GetPreferredSize();
		}

		/// <summary>
		/// Updates chunk controls with new instances of the current edit objects where necessary.
		/// </summary>
		protected void UpdateChunkControls()
		{
			// Iterate over chunk controls
			AppearanceBase newAppearance = this.AppearanceSettings != null ? this.AppearanceSettings.Appearance : null;
			foreach ( Control childControl in ChunkControls )
			{
				// Set appearance on all Appearance segment editors
				AppearanceEditorSegmentBase appearanceEditorSegment = childControl as AppearanceEditorSegmentBase;
				if ( appearanceEditorSegment != null )
				{
					appearanceEditorSegment.Appearance = newAppearance;
				}
				else
				{
					// Set state on all state segment editors
					StateEditorSegmentBase stateEditorSegment = childControl as StateEditorSegmentBase;
					if ( stateEditorSegment != null )
					{
						// The "as" cast leaves state segments with null whenever the settings are
						// not StateSettings.
						StateSettings newState = this.AppearanceSettings as StateSettings;
						stateEditorSegment.State = newState;
					}
				}
			}
		}

		// ===============================================================================
		// Properties
		// ===============================================================================

		/// <summary>
		/// (read/write) Root Appearance object to edit.
		/// </summary>
		internal AppearanceSettings AppearanceSettings
		{
			get
			{
				return this.appearanceSettings;
			}
			set
			{
				// Return if no change
				if ( this.appearanceSettings == value )
					return;

				// Store new value and update
				this.appearanceSettings = value;
				// Segments are pushed only on a real change; assigning the same instance again
				// does not refresh the segments.
				this.UpdateChunkControls();
			}
		}

		/// <summary>
		/// (read-only) Gets the ChunkContainer for the Chunks in this AppearanceEditor.
		/// </summary>
		internal ChunkContainer ChunkContainer
		{
			get
			{
				if ( this.chunkContainer == null )
				{
					this.chunkContainer = new ChunkContainer();
				}

				return this.chunkContainer;
			}
		}

		/// <summary>
		/// (read/write) Gets or sets whether the preview chunk is visible.
		/// </summary>
        internal bool PreviewChunkVisible
        {
            get
            {
                return this.previewChunkVisible;
            }
            set
            {
                if (this.previewChunkVisible != value)
                {
                    this.previewChunkVisible = value;

                    // The lookup may return null if the preview segment is not among the chunks,
                    // for example when CreateChunkControls is overridden. The flag is still stored
                    // in that case.
                    Chunk previewChunk = this.ChunkContainer.GetChunkFromControl(this.SegmentPreview);
                    if (previewChunk != null)
                    {
                        previewChunk.Hidden = !value;
                    }
                }
            }
        }

		/// <summary>
		/// (read-only) Gets the AppearanceSegmentBackground.
		/// </summary>
		internal AppearanceSegmentBackground SegmentBackground
		{
			get
			{
				// Lazy-load initialization
				if ( this.segmentBackground == null )
				{
					this.segmentBackground = new AppearanceSegmentBackground();
					// Subscribed only once, at creation, so the editor raises each segment change
					// a single time.
					this.SegmentBackground.RolePropertyChanged += new RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}
				return this.segmentBackground;
			}
		}

		/// <summary>
		/// (read-only) Gets the AppearanceSegmentBorder.
		/// </summary>
		internal AppearanceSegmentBorder SegmentBorder
		{
			get
			{
				// Lazy-load initialization
				if ( this.segmentBorder == null )
				{
					this.segmentBorder = new AppearanceSegmentBorder();
					segmentBorder.RolePropertyChanged += new RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}
				return this.segmentBorder;
			}
		}

		/// <summary>
		/// (read-only) Gets the AppearanceSegmentFont.
		/// </summary>
		internal AppearanceSegmentFont SegmentFont
		{
			get
			{
				// Lazy-load initialization
				if ( this.segmentFont == null )
				{
					this.segmentFont = new AppearanceSegmentFont();
					this.SegmentFont.RolePropertyChanged += new RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}
				return this.segmentFont;
			}
		}

		/// <summary>
		/// (read-only) Gets the AppearanceSegmentImage.
		/// </summary>
		internal AppearanceSegmentImage SegmentImage
		{
			get
			{
				// Lazy-load initialization
				if ( this.segmentImage == null )
				{
					this.segmentImage = new AppearanceSegmentImage();
					this.SegmentImage.RolePropertyChanged += new RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}
				return this.segmentImage;
			}
		}

		/// <summary>
		/// (read-only) Gets the AppearanceSegmentOther.
		/// </summary>
		internal AppearanceSegmentOther SegmentOther
		{
			get
			{
				// Lazy-load initialization
				if ( this.segmentOther == null )
				{
					this.segmentOther = new AppearanceSegmentOther();
					this.SegmentOther.RolePropertyChanged += new RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}
				return this.segmentOther;
			}
		}

		/// <summary>
		/// (read-only) Gets the AppearanceSegmentPreview.
		/// </summary>
		internal AppearanceSegmentPreview SegmentPreview
		{
			get
			{
				// Lazy-load initialization
				if ( this.segmentPreview == null )
				{
					this.segmentPreview = new AppearanceSegmentPreview();
					this.SegmentPreview.RolePropertyChanged += new RolePropertyChangedEventHandler( this.segment_RolePropertyChanged );
				}
				return this.segmentPreview;
			}
		}

		/// <summary>
		/// Gets chunk controls collection.
		/// </summary>
		internal Control[] ChunkControls
		{
			get
			{
				// Lazy-load initialization
				if ( this.chunkControls == null )
				{
					this.chunkControls = this.CreateChunkControls();
				}
				return this.chunkControls;
			}
		}

		/// <summary>
		/// (read-only) Gets a value indicating if the AppearanceSettings.Appearance has any data.
		/// </summary>
		internal bool HasData
		{
			get
			{
				if ( this.AppearanceSettings == null )
				{
					return false;
				}

				if ( this.AppearanceSettings.Appearance == null )
				{
					return false;
				}

				// There is data only when the appearance has something to serialize, so a default
				// appearance counts as empty.
				return this.AppearanceSettings.Appearance.ShouldSerialize();
			}
		}

		// ===============================================================================
		// Virtual functions/overrides
		// ===============================================================================
		
		/// <summary>
		/// CreateChunkControls.
		/// </summary>
		protected virtual Control[] CreateChunkControls()
		{
			// The capacity of 6 matches the five property segments plus the preview.
			System.Collections.ArrayList chunkControls = new System.Collections.ArrayList(6);
			chunkControls.Add( this.SegmentBackground );
            chunkControls.Add( this.SegmentBorder );
			chunkControls.Add( this.SegmentFont );
			chunkControls.Add( this.SegmentImage );
			chunkControls.Add( this.SegmentOther );

            chunkControls.Add(this.SegmentPreview);

			return (Control[])chunkControls.ToArray(typeof(Control));
		}

		// ===============================================================================
		// Events
		// ===============================================================================
        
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
			{
				RolePropertyChanged( this, new RolePropertyChangedEventArgs( target, propertyName ) );
			}
		}
		
		// ===============================================================================
		// Event handlers
		// ===============================================================================
        
		/// <summary>
		/// Event handler for role-based property changes in child segments.
		/// </summary>
		internal void segment_RolePropertyChanged( object sender, RolePropertyChangedEventArgs e )
		{
			// Notify private event subscribers of the pass thru
			this.OnRolePropertyChanged( e.Target, e.PropertyName );
		}
	}
}
