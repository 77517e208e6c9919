/*
 * Hosts a tab control with four keyed tabs. Three of them, UIRoles, ComponentRoles and Resources,
 * each hold an editor docked to fill. The fourth, Empty, shows "Nothing Selected".
 * SetSelectedObject chooses the tab and hands the edited object to that tab's editor. Each editor
 * is created on first access through its property getter and subscribed to
 * editor_RolePropertyChanged, which raises this control's own RolePropertyChanged with this
 * control as the sender. The role editor's preview-chunk visibility is stored here and passed on
 * to the role editor.
 */
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.AppStyling;


using System.Drawing.Design;
using System.Security.Permissions;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Summary description for PropertyEditor.
	/// </summary>
	public class PropertyEditor : AppStylerDialogDependentControlBase
	{
		private Infragistics.Win.UltraWinTabControl.UltraTabControl tabProperties;
		private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl3;


		private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl4;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;



		/// <summary>
		/// Each is created by its property getter. InitializeUI reads all three, so they already
		/// exist when the constructor returns.
		/// </summary>
		private RoleEditor				roleEditor = null;
		private ComponentRoleEditor		componentRoleEditor = null;
		private AppearanceEditor		appearanceEditor = null;

		/// <summary>
		/// Kept here so the value can be given to the role editor when it is created and forwarded
		/// whenever it changes.
		/// </summary>
		private bool previewChunkVisibleInRoleEditor = true;
    
    
    
    
		#region Constructor

		internal PropertyEditor()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			this.InitializeUI();
		}


		#endregion //Constructor

        
		#region Dispose

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only the designer container is disposed here. The editors are child controls inside
			// the tab pages and go through the base disposal.
			if ( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion //Dispose

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(PropertyEditor));
			Infragistics.Win.UltraWinTabControl.UltraTab uiRolesTab = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab emptyTab = new Infragistics.Win.UltraWinTabControl.UltraTab(true);
			this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.ultraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.tabProperties = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
			this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
			((System.ComponentModel.ISupportInitialize)(this.tabProperties)).BeginInit();
			this.tabProperties.SuspendLayout();
			this.SuspendLayout();
			// 
			// ultraTabPageControl1
			// 
			this.ultraTabPageControl1.Name = "ultraTabPageControl1";
			this.ultraTabPageControl1.Size = new System.Drawing.Size(760, 240);
			// 
			// ultraTabPageControl2
			// 
			this.ultraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabPageControl2.Name = "ultraTabPageControl2";
			this.ultraTabPageControl2.Size = new System.Drawing.Size(760, 240);
			// 
			// ultraTabPageControl3
			// 
			this.ultraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabPageControl3.Name = "ultraTabPageControl3";
			this.ultraTabPageControl3.Size = new System.Drawing.Size(760, 240);
			// 
			// ultraTabPageControl4
			// 
			this.ultraTabPageControl4.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabPageControl4.Name = "ultraTabPageControl4";
			this.ultraTabPageControl4.Size = new System.Drawing.Size(760, 240);
			// 
			// tabProperties
			// 
			appearance1.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance1.ImageBackground")));
			this.tabProperties.Appearance = appearance1;
			this.tabProperties.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this.ultraTabSharedControlsPage1,
																						this.ultraTabPageControl1,
																						this.ultraTabPageControl2,
																						this.ultraTabPageControl3,
																						this.ultraTabPageControl4});
			this.tabProperties.Location = new System.Drawing.Point(24, 32);
			this.tabProperties.Name = "tabProperties";
			this.tabProperties.SharedControlsPage = this.ultraTabSharedControlsPage1;
			this.tabProperties.Size = new System.Drawing.Size(760, 240);
			this.tabProperties.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.ButtonEvenWidth;
			this.tabProperties.TabIndex = 0;
			uiRolesTab.Key = "UIRoles";
			uiRolesTab.TabPage = this.ultraTabPageControl1;
			uiRolesTab.Text = "UIRoles";
			ultraTab1.Key = "ComponentRoles";
			ultraTab1.TabPage = this.ultraTabPageControl2;
			ultraTab1.Text = "ComponentRoles";
			ultraTab2.Key = "Resources";
			ultraTab2.TabPage = this.ultraTabPageControl3;
			ultraTab2.Text = "Resources";
			emptyTab.Key = "Empty";
			emptyTab.TabPage = this.ultraTabPageControl4;
			emptyTab.Text = "Nothing Selected";
			this.tabProperties.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
																								   uiRolesTab,
																								   ultraTab1,
																								   ultraTab2,
																								   emptyTab});
			// 
			// ultraTabSharedControlsPage1
			// 
			this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
			this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
			this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(760, 240);
			// 
			// PropertyEditor
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.tabProperties});
			this.Name = "PropertyEditor";
			this.Size = new System.Drawing.Size(824, 304);
			((System.ComponentModel.ISupportInitialize)(this.tabProperties)).EndInit();
			this.tabProperties.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		#region InitializeUI
		private void InitializeUI()
		{
			// The platform design default of DockStyle = Top
			// makes the Height/min size smaller than what 
			// would typically be the height and width 
			// of the elements within the tab container.
			// As such, set the dock style to fill.
			this.tabProperties.Dock = DockStyle.Fill;

			// Reading each editor property here creates that editor and subscribes to it before it
			// is added to its tab page.
			this.tabProperties.Tabs["UIRoles"].TabPage.Controls.Add(this.RoleEditor);
			this.RoleEditor.Dock = DockStyle.Fill;

			this.tabProperties.Tabs["ComponentRoles"].TabPage.Controls.Add(this.ComponentRoleEditor);
			this.ComponentRoleEditor.Dock = DockStyle.Fill;

			this.tabProperties.Tabs["Resources"].TabPage.Controls.Add(this.AppearanceEditor);
			this.AppearanceEditor.Dock = DockStyle.Fill;
		}
		#endregion //InitializeUI

		#region RefreshResources
		/// <summary>
		/// Only the role editor is refreshed. The other two editors are not told.
		/// </summary>
		internal void RefreshResources()
		{
			this.RoleEditor.RefreshResources();
		}
		#endregion //RefreshResources

		#region SetSelectedObject
		internal void SetSelectedObject(StyleSetSettings styleSet, object editObject, string newSelectedTabKey)
		{
			// Default the force parameter.
			//
			this.SetSelectedObject(styleSet, editObject, newSelectedTabKey, false);
		}
		internal void SetSelectedObject(StyleSetSettings styleSet, object editObject, string newSelectedTabKey, bool force)
		{
			// An existing key selects its tab. A null key selects Empty only when no tab is
			// selected yet. Any other key leaves the current selection unchanged.
			if (tabProperties.Tabs.Exists(newSelectedTabKey))
				this.tabProperties.SelectedTab = this.tabProperties.Tabs[newSelectedTabKey];
			else if (newSelectedTabKey == null && this.tabProperties.SelectedTab == null)
			{
				this.tabProperties.SelectedTab = this.tabProperties.Tabs["Empty"];
			}

			// We need to add an empty tab so that this 
			// scenario will work. 
			//
			if (this.tabProperties.SelectedTab == null)
				return;
            

			// The switch uses the tab that ends up selected, not the key that was passed in, so
			// with an unknown key the object goes to the current tab's editor. The Empty tab has
			// no case, so nothing is passed on.
			switch (this.tabProperties.SelectedTab.Key)
			{
				case "UIRoles":
					// A direct cast: null passes through, but an object that is not a RoleNode
					// throws InvalidCastException.
					this.RoleEditor.SetSelectedObject(styleSet, (RoleNode)editObject, force);
					break;
				case "ComponentRoles":
					// Checked in order. Objects of any type other than the four handled here are
					// silently ignored.
					if (editObject is ComponentRoleInfo)
						this.ComponentRoleEditor.SetSelectedObject(styleSet, (ComponentRoleInfo)editObject);
					else if (editObject is SharedObjectInfo)
						this.ComponentRoleEditor.SetSelectedObject(styleSet, (SharedObjectInfo)editObject);
					else if (editObject == null) // eg. no role family exists so we aren't selecting a particular component role
						this.ComponentRoleEditor.SetSelectedObject(styleSet, (ComponentRoleInfo)null);
					else if (editObject is string)
						this.ComponentRoleEditor.SetSelectedObject(styleSet, (string)editObject);
					break;
				case "Resources":
					// A direct cast as well. An object that is not a ResourceSettings throws, and
					// null is assigned as is.
					this.AppearanceEditor.AppearanceSettings = (ResourceSettings)editObject;
					break;
			}	
		}
		#endregion //SetSelectedObject

		#region GetPreferredSize
		/// <summary>
		/// Delegates only to the role editor. Because the getter creates it on demand, this call
		/// never sees a null editor.
		/// </summary>
		public Size GetPreferredSize()
		{
			// return the role editor pref size
			return this.RoleEditor.GetPreferredSize();
		}
		#endregion //GetPreferredSize	

		#region AppearanceEditor

		/// <summary>
		/// Created once, on first read, and subscribed at the same time, so every later read
		/// returns the same instance with exactly one handler.
		/// </summary>
		internal AppearanceEditor AppearanceEditor
		{
			get 
			{
				if (this.appearanceEditor == null)
				{
					this.appearanceEditor = new AppearanceEditor();

					this.appearanceEditor.RolePropertyChanged += new RolePropertyChangedEventHandler(editor_RolePropertyChanged);
				}

				return this.appearanceEditor;
			}
		}

		#endregion //AppearanceEditor

		#region ComponentRoleEditor
		internal ComponentRoleEditor ComponentRoleEditor
		{
			get
			{
				if (this.componentRoleEditor == null)
				{
					this.componentRoleEditor = new ComponentRoleEditor();

					this.componentRoleEditor.RolePropertyChanged += new RolePropertyChangedEventHandler(editor_RolePropertyChanged);
				}

				return this.componentRoleEditor;
			}
		}
		#endregion //ComponentRoleEditor

		#region RoleEditor
		internal RoleEditor RoleEditor
		{
			get 
			{
				if (this.roleEditor == null)
				{
					this.roleEditor = new RoleEditor();

					// Feed the preview chunk control visible property so 
					// it knows whether hide the preview control if there 
					// is space.
					//
					this.roleEditor.PreviewChunkVisible = this.PreviewChunkVisibleInRoleEditor;

					this.roleEditor.RolePropertyChanged += new RolePropertyChangedEventHandler(editor_RolePropertyChanged);
				}

				return this.roleEditor;
			}
		}
		#endregion //RoleEditor	

		#region PreviewChunkVisibleInRoleEditor
		/// <summary>
		/// Returns or sets a value that determines the visibility of the preview chunk.
		/// </summary>
		/// <seealso cref="RoleEditor.PreviewChunkVisible"/>
		public bool PreviewChunkVisibleInRoleEditor
		{
			get { return this.previewChunkVisibleInRoleEditor; }
			set
			{
				// Unchanged values return early, so the role editor is not touched.
				if (this.previewChunkVisibleInRoleEditor == value)
					return;

				this.previewChunkVisibleInRoleEditor = value;

				// The field is tested instead of the property so that setting this value never
				// creates the role editor just to update it.
				if (this.roleEditor != null)
					this.RoleEditor.PreviewChunkVisible = value;
			}
		}
		#endregion //PreviewChunkVisibleInRoleEditor

		#region RolePropertyChanged Event
		internal event RolePropertyChangedEventHandler RolePropertyChanged;

		protected virtual void OnRolePropertyChanged(object target, string propertyName)
		{
			// The null check skips raising the event when nothing has subscribed.
			if (this.RolePropertyChanged != null)
				this.RolePropertyChanged(this, new RolePropertyChangedEventArgs(target, propertyName));
		}
		#endregion //RolePropertyChanged Event

        private void editor_RolePropertyChanged(object sender, RolePropertyChangedEventArgs e)
		{
			// All three editors share this handler. Their target and property name are passed on,
			// but the sender becomes this control.
			this.OnRolePropertyChanged(e.Target, e.PropertyName);

		}
	}
}
