/*
 * A user control that puts a role tree and a resource tree on two keyed tabs, "Roles" and
 * "Resources", and routes selection, filtering, refresh and context queries to the tree that
 * applies. Each tree is created on first access to its property, which also gives it the current
 * style library and hooks its selection event. Selection changes in either tree, as well as tab
 * switches, are forwarded as one RoleSelected event. Most queries branch on the selected tab's Key
 * string, so the keys assigned in InitializeComponent must match the literals used throughout.
 */
using System;

using Infragistics.Win.UltraWinTabControl;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Control that hosts the role tree and the resource tree on separate tabs.
	/// </summary>
	public class RoleExplorer : AppStylerDialogDependentControlBase
	{
        #region Member Variables

        /// <summary>
        /// The designer binds ultraTabPageControl1 to the "Roles" tab and ultraTabPageControl3 to
        /// the "Resources" tab.
        /// </summary>
        private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
        private Infragistics.Win.UltraWinTabControl.UltraTabControl tabRoleExplorer;
        private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;

        /// <summary>
        /// Backing fields for the lazily created trees; reading the RoleTree and ResourceTree
        /// properties creates the tree and hooks its event, which these fields alone do not.
        /// </summary>
        private RoleTree roleTree = null;
        private ResourceTree resourceTree = null;
        private ApplicationStyleLibrary applicationStyleLibrary = null;

        #endregion // Member Variables

        #region Constructor

		/// <summary>
		/// InitializeComponent must run before InitializeUI, because InitializeUI looks up the tabs
		/// by key and adds the trees to their pages.
		/// </summary>
		internal RoleExplorer()
		{
			InitializeComponent();

			// Initialize UI
			InitializeUI();
		}

		#endregion // Constructor

		#region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )			
			{
				if ( roleTree != null )
				{
					// The handler is removed before the tree is disposed, so the tree no longer
					// holds a reference back to this control.
					roleTree.RoleSelected -= new EventHandler( roleTree_RoleSelected );
					roleTree.Dispose( );
				}

				if ( resourceTree != null )
					resourceTree.ResourceSelected -= new EventHandler( this.resourceTree_ResourceSelected );

				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#endregion // Dispose

		#region Component Designer generated code

		private System.ComponentModel.Container components = null;

		#region InitializeComponent

		/// <summary>
		/// The tab keys "Roles" and "Resources" set here are the strings that every tab lookup and
		/// switch statement in this class depends on.
		/// </summary>
		private void InitializeComponent()
		{
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(RoleExplorer));
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab(true);
            Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
            this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
            this.tabRoleExplorer = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
            this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
            ((System.ComponentModel.ISupportInitialize)(this.tabRoleExplorer)).BeginInit();
            this.tabRoleExplorer.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraTabPageControl1
            // 
            this.ultraTabPageControl1.Location = new System.Drawing.Point(1, 20);
            this.ultraTabPageControl1.Name = "ultraTabPageControl1";
            this.ultraTabPageControl1.Size = new System.Drawing.Size(278, 251);
            // 
            // ultraTabPageControl3
            // 
            this.ultraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabPageControl3.Name = "ultraTabPageControl3";
            this.ultraTabPageControl3.Size = new System.Drawing.Size(278, 251);
            // 
            // tabRoleExplorer
            // 
            appearance4.BackColor = System.Drawing.Color.Transparent;
            appearance4.BorderColor = System.Drawing.Color.Transparent;
            appearance4.ForeColor = System.Drawing.Color.White;
            appearance4.TextVAlignAsString = "Bottom";
            this.tabRoleExplorer.Appearance = appearance4;
            appearance3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(197)))), ((int)(((byte)(199)))), ((int)(((byte)(203)))));
            appearance3.BorderColor = System.Drawing.Color.Transparent;
            this.tabRoleExplorer.ClientAreaAppearance = appearance3;
            this.tabRoleExplorer.Controls.Add(this.ultraTabSharedControlsPage1);
            this.tabRoleExplorer.Controls.Add(this.ultraTabPageControl1);
            this.tabRoleExplorer.Controls.Add(this.ultraTabPageControl3);
            appearance5.Cursor = System.Windows.Forms.Cursors.Hand;
            appearance5.ForeColor = System.Drawing.Color.White;
            this.tabRoleExplorer.HotTrackAppearance = appearance5;
            this.tabRoleExplorer.Location = new System.Drawing.Point(8, 32);
            this.tabRoleExplorer.Name = "tabRoleExplorer";
            appearance2.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            appearance2.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance4.ImageBackground")));
            appearance2.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(5, 14, 5, 0);
            appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            appearance2.TextVAlignAsString = "Bottom";
            this.tabRoleExplorer.SelectedTabAppearance = appearance2;
            this.tabRoleExplorer.SharedControlsPage = this.ultraTabSharedControlsPage1;
            this.tabRoleExplorer.Size = new System.Drawing.Size(280, 272);
            this.tabRoleExplorer.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Excel2002;
            appearance1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            this.tabRoleExplorer.TabHeaderAreaAppearance = appearance1;
            this.tabRoleExplorer.TabIndex = 0;
            ultraTab1.Key = "Roles";
            ultraTab1.TabPage = this.ultraTabPageControl1;
            ultraTab1.Text = "Roles";
            ultraTab2.Key = "Resources";
            ultraTab2.TabPage = this.ultraTabPageControl3;
            ultraTab2.Text = "Resources";
            this.tabRoleExplorer.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2});
            this.tabRoleExplorer.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.tabRoleExplorer.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.tabRoleExplorer.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            this.tabRoleExplorer.SelectedTabChanged += new Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventHandler(this.tabRoleExplorer_SelectedTabChanged);
            // 
            // ultraTabSharedControlsPage1
            // 
            this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
            this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
            this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(278, 251);
            // 
            // RoleExplorer
            // 
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            this.Controls.Add(this.tabRoleExplorer);
            this.Name = "RoleExplorer";
            this.Size = new System.Drawing.Size(304, 312);
            ((System.ComponentModel.ISupportInitialize)(this.tabRoleExplorer)).EndInit();
            this.tabRoleExplorer.ResumeLayout(false);
            this.ResumeLayout(false);

		}
		#endregion

		#endregion // Component Designer generated code

        #region InitializeUI
        /// <summary>
        /// Reading RoleTree and ResourceTree here creates both trees, so both backing fields are
        /// non-null once the constructor returns.
        /// </summary>
        private void InitializeUI( )
        {
            this.tabRoleExplorer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabRoleExplorer.BringToFront( );

            this.tabRoleExplorer.Tabs[ "Roles" ].TabPage.Controls.Add( this.RoleTree );
            this.RoleTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.RoleTree.BringToFront( );

            this.tabRoleExplorer.Tabs[ "Resources" ].TabPage.Controls.Add( this.ResourceTree );
            this.ResourceTree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ResourceTree.BringToFront( );
        }
        #endregion // InitializeUI

        #region ClearSelectedObject
        /// <summary>
        /// Clears the selection only on the visible tab, and does nothing while no style library is
        /// loaded or when the tab key matches neither case.
        /// </summary>
        private void ClearSelectedObject( )
        {
            if ( this.ApplicationStyleLibrary != null )
            {
                switch ( this.tabRoleExplorer.SelectedTab.Key )
                {
                    case "Roles" :
                        this.SetSelectedRole( null );
                        break;
                    case "Resources":
                        this.SetSelectedResource( null );
                        break;
                }
            }
        }
        #endregion //ClearSelectedObject

        #region Tracking

        /// <summary>
        /// The role tree is enabled only while a style set is selected, but the resource tree only
        /// needs a loaded library, so resources stay usable with no style set.
        /// </summary>
        internal void EnableControls()
        {
            bool stylingEnabled = this.AppStylistSupport.HasSelectedStyleSet;
            this.RoleTree.Enabled = stylingEnabled;
            this.ResourceTree.Enabled = ( this.ApplicationStyleLibrary != null );            
        }

        #endregion // Tracking

        #region FilterBy

        internal void FilterBy( string componentRoleName )
        {
            this.RoleTree.FilterBy( componentRoleName );
        }

        #endregion // FilterBy

		#region GetComponentRoleFilterState

        internal ComponentRoleFilterState GetComponentRoleFilterState( string name )
	    {
	        return this.RoleTree.GetComponentRoleFilterState( name );
	    }

		#endregion // GetComponentRoleFilterState

        #region GetCurrentContext

        /// <summary>
        /// A missing tab gives Unknown, and the Resources tab gives Resource or None depending on
        /// whether a resource is selected. The Roles tab defers to the role tree, and any other key
        /// gives Unknown.
        /// </summary>
        internal RoleExplorerContext GetCurrentContext( )
        {
        
            if ( this.tabRoleExplorer.SelectedTab == null )
                return RoleExplorerContext.Unknown;

            if ( this.tabRoleExplorer.SelectedTab.Key == "Resources" )
            {
                if ( this.ResourceTree.SelectedResource != null )
                    return RoleExplorerContext.Resource;
                else
                    return RoleExplorerContext.None;
            }
            else if ( this.tabRoleExplorer.SelectedTab.Key == "Roles" )
                return this.RoleTree.GetCurrentContext( );
            else
                return RoleExplorerContext.Unknown;
        }

        #endregion // GetCurrentContext

        #region GetSelectedObjectName
        /// <summary>
        /// Returns null when nothing is selected on the visible tab; otherwise the visible tab's
        /// tree supplies the name.
        /// </summary>
        internal string GetSelectedObjectName()
        {
            if ( this.SelectedObject == null )
                return null;

            UltraTab selectedTab = tabRoleExplorer.SelectedTab;
            if ( selectedTab == null )
                return null;

            switch ( selectedTab.Key )
            {
                case "Roles": return this.RoleTree.GetSelectedObjectName();
                case "Resources": return this.ResourceTree.GetSelectedObjectName();			
            }
            return null;    
        }
        #endregion //GetSelectedObjectName

        #region RefreshFilterList

        internal void RefreshFilterList( )
        {
            this.RoleTree.RefreshFilterList( );
        }

        #endregion // RefreshFilterList

		#region RefreshResources
		/// <summary>
		/// This overload passes false, so a refresh through it does not keep the current resource
		/// selection.
		/// </summary>
		internal void RefreshResources()
		{
			this.RefreshResources( false );
		}

		internal void RefreshResources( bool retainSelection )
		{
			this.ResourceTree.RefreshResources( retainSelection );
		}
		#endregion //RefreshResources

		#region SelectComponentRole
		/// <summary>
		/// The tab switches only when the tree reports that it found and selected the role; an
		/// unknown name leaves the current tab unchanged.
		/// </summary>
		internal void SelectComponentRole( string name )
		{
			bool selected = this.RoleTree.SelectComponentRole( name );

			if ( selected )
				this.tabRoleExplorer.SelectedTab = this.tabRoleExplorer.Tabs[ "Roles" ];
		}
		#endregion //SelectComponentRole

		#region SelectResource
		internal void SelectResource( string name )
		{
			bool selected = this.ResourceTree.SelectResource( name );

			if ( selected )
				this.tabRoleExplorer.SelectedTab = this.tabRoleExplorer.Tabs[ "Resources" ];
		}
		#endregion //SelectResource

		#region SelectUIRole
		internal void SelectUIRole( string name )
		{
			bool selected = this.RoleTree.SelectUIRole( name );

			if ( selected )
				this.tabRoleExplorer.SelectedTab = this.tabRoleExplorer.Tabs[ "Roles" ];
		}
		#endregion //SelectUIRole

		#region SetSelectedObject
		/// <summary>
		/// Dispatches on runtime type: role-tree objects go to the Roles tab, ResourceSettings goes
		/// to the Resources tab, and null clears the visible tab's selection. Any other type is
		/// ignored.
		/// </summary>
		internal void SetSelectedObject( object newSelectedObject )
		{
			if ( newSelectedObject is RoleNode || newSelectedObject is ComponentRoleInfo || newSelectedObject is SharedObjectInfo )
				this.SetSelectedRole( newSelectedObject );
			else if ( newSelectedObject is ResourceSettings )
				this.SetSelectedResource( newSelectedObject as ResourceSettings );
			else if ( newSelectedObject == null )
				this.ClearSelectedObject( );
		}
		#endregion //SetSelectedObject

		#region SetSelectedRole
		private void SetSelectedRole( object roleNode )
		{
			// The tab is switched before the selection is assigned, so if the tab actually
			// changes, RoleSelected fires through SelectedTabChanged before the new object is set.
			this.tabRoleExplorer.SelectedTab = this.tabRoleExplorer.Tabs[ "Roles" ];
			this.RoleTree.SelectedObject = roleNode;
		}
		#endregion //SetSelectedRole

		#region SetSelectedResource
		private void SetSelectedResource( ResourceSettings resourceSettings )
		{
			this.tabRoleExplorer.SelectedTab = this.tabRoleExplorer.Tabs[ "Resources" ];
			this.ResourceTree.SelectedResource = resourceSettings;
		}
		#endregion //SetSelectedResource

		#region UpdateReferences
		internal void UpdateReferences()
		{
			this.RoleTree.UpdateReferences();
			this.ResourceTree.UpdateReferences();
		}
        #endregion //UpdateReferences

        #region UpdateUsedStateOfAllRoles
        internal void UpdateUsedStateOfAllRoles( )
        {
            this.RoleTree.HighlightUsedRoles( );
        }
        #endregion // UpdateUsedStateOfAllRoles

        #region UpdateUsedStateOfSelectedRoleNode
        /// <summary>
        /// Only role-tree contexts refresh the used state; Resource, None and Unknown contexts
        /// leave everything as it is.
        /// </summary>
        internal void UpdateUsedStateOfSelectedRoleNode( )
        {
            switch ( this.GetCurrentContext( ) )
            {
                case RoleExplorerContext.None:  
                case RoleExplorerContext.Unknown:
                case RoleExplorerContext.Resource:
                    break;

                case RoleExplorerContext.UIRole:
                case RoleExplorerContext.ComponentRole:
                case RoleExplorerContext.StyleSet:
                case RoleExplorerContext.SharedObjectRole:
                    this.RoleTree.UpdateUsedStateOfSelectedRoleNode( );
                    break;
            }
        }
        #endregion // UpdateUsedStateOfSelectedRoleNode

		#region Properties

		#region ApplicationStyleLibrary

        internal ApplicationStyleLibrary ApplicationStyleLibrary
	    {
	        get { return this.applicationStyleLibrary; }
	        set
	        {
                // Assigning the same reference again returns early, so the trees are not given the
                // library a second time.
                if ( this.applicationStyleLibrary == value )
                    return;

                this.applicationStyleLibrary = value;
                this.RoleTree.ApplicationStyleLibrary = this.applicationStyleLibrary;
                this.ResourceTree.ApplicationStyleLibrary = this.applicationStyleLibrary;
	        }
	    }

		#endregion // ApplicationStyleLibrary

		#region SelectedObject

        /// <summary>
        /// Reports only the selection on the visible tab; anything selected on the hidden tab is
        /// not returned.
        /// </summary>
        internal object SelectedObject
        {
            get
            {
                UltraTab selectedTab = this.tabRoleExplorer.SelectedTab;
                if ( selectedTab == null )
                    return null;

                switch ( selectedTab.Key )
                {
                    case "Roles" : return this.roleTree.SelectedObject;
                    case "Resources" : return this.ResourceTree.SelectedResource;
                }
                return null;
            }
        }

		#endregion // SelectedObject

        #region RoleTree

        /// <summary>
        /// On first access the tree is built, given the current library (which may still be null)
        /// and has its event hooked exactly once; later accesses return the same instance.
        /// </summary>
        internal RoleTree RoleTree
        {
            get
            {
                if ( this.roleTree == null )
                {
                    this.roleTree = new RoleTree( );
                    this.roleTree.ApplicationStyleLibrary = this.ApplicationStyleLibrary;
                    this.roleTree.RoleSelected += new EventHandler( this.roleTree_RoleSelected );
                }
                return this.roleTree;
            }
        }

        #endregion // RoleTree
        
        #region ResourceTree

        internal ResourceTree ResourceTree
        {
            get
            {
                if ( this.resourceTree == null )
                {
                    this.resourceTree = new ResourceTree( );
                    this.resourceTree.ApplicationStyleLibrary = this.ApplicationStyleLibrary;
                    this.resourceTree.ResourceSelected += new EventHandler( this.resourceTree_ResourceSelected );
                }
                return this.resourceTree;
            }
        }

        #endregion // ResourceTree

        #endregion // Properties

        #region Events

        #region ResourceTree Events

        /// <summary>
        /// Resource selection, role selection and tab switches all funnel into OnRoleSelected, so
        /// RoleSelected is raised for all three.
        /// </summary>
        private void resourceTree_ResourceSelected( object sender, EventArgs e )
        {
            this.OnRoleSelected( );
        }

        #endregion // ResourcTree Events

        #region RoleTree Events

        private void roleTree_RoleSelected( object sender, EventArgs e )
        {
            this.OnRoleSelected( );
        }

        #endregion // RoleTree Events

        #region tabRoleExplorer Events

        private void tabRoleExplorer_SelectedTabChanged( object sender, SelectedTabChangedEventArgs e )
        {
            this.OnRoleSelected( );
        }

        #endregion // tabRoleExplorer Events

		#region RoleChanged

        /// <summary>
        /// Despite its name, this event fires for resource selections and tab changes as well as
        /// role selections, with this control as sender.
        /// </summary>
        internal event EventHandler RoleSelected;

        protected virtual void OnRoleSelected( )
        {
            // The null check is needed because the delegate is null when there are no subscribers,
            // and invoking it would throw.
            if ( this.RoleSelected != null )
                this.RoleSelected( this, EventArgs.Empty  );
        }

		#endregion // RoleChanged

        #endregion // Events

        #region Base Class Overrides

        #region LocalizeStrings
        /// <summary>
        /// Only the captions change; the keys stay fixed, so key-based lookups elsewhere keep
        /// working after localization.
        /// </summary>
        internal override void LocalizeStrings( )
        {
            base.LocalizeStrings( );

            this.tabRoleExplorer.Tabs[ "Roles" ].Text = Infragistics.Shared.SR.GetString( "RoleExplorer_Tab_Roles" );
            this.tabRoleExplorer.Tabs[ "Resources" ].Text = Infragistics.Shared.SR.GetString( "RoleExplorer_Tab_Resources" );
        }
        #endregion //LocalizeStrings

        #endregion // Base Class Overrides
    }
}
