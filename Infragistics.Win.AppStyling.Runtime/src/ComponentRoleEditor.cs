/*
 * Shows the editable settings of one selection from a style set in two side-by-side property
 * grids: one for common properties and one for the object's custom properties. A caller picks a
 * selection through a SetSelectedObject overload, and the helper stores the style set and the
 * object. The display is rebuilt only when either value changed. UpdateDisplay chooses what each
 * grid edits from the runtime type of the selection, and hides any group, with its splitter, that
 * gets nothing to show. A value edited in either grid is passed on as a RolePropertyChanged event
 * carrying the current selection and the changed property's name.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;

using Infragistics.Win;
using Infragistics.Shared;
using Infragistics.Win.Misc;

namespace Infragistics.Win.AppStyling.Runtime
{
	#region ComponentRoleEditor class
	/// <summary>
	/// Summary description for ComponentRoleEditor.
	/// </summary>
	internal class ComponentRoleEditor : Infragistics.Win.AppStyling.Runtime.AppStylerDialogDependentControlBase
	{

		#region Vars

		private System.ComponentModel.Container components = null;
		private StyleSetSettings selectedStyleSet = null;
		/// <summary>
		/// Holds a ComponentRoleInfo, a SharedObjectInfo or a string key. Any other type, like
		/// null, leaves both grids empty and both groups hidden.
		/// </summary>
		private Object selectedObject = null;

		private Infragistics.Win.Misc.UltraExpandableGroupBox grpBasicProps;
		private Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ultraExpandableGroupBoxPanel1;

		/// <summary>
		/// Created in InitializeUI rather than by the designer code, which is why Dispose checks it
		/// for null before unhooking its handler.
		/// </summary>
		private Infragistics.Shared.UltraPropPagePropertyGrid pgdBasicProps = null;
		private System.Windows.Forms.Splitter splitter1;
		private Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ultraExpandableGroupBoxPanel2;
		private Infragistics.Win.Misc.UltraExpandableGroupBox grpControlSpecificProps;
		private Infragistics.Shared.UltraPropPagePropertyGrid pgdControlSpecificProps = null;
		private System.Windows.Forms.Splitter splitter2;
		#endregion
		#region Constructor

		internal ComponentRoleEditor( )
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Must follow InitializeComponent, because the grids are placed into the panels of the
			// group boxes that it creates.
			this.InitializeUI();

		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if ( this.pgdBasicProps != null )
				{
					// Removes the handler attached in CreateUltraPropertyGrid, one for each grid.
					this.pgdBasicProps.PropertyValueChanged -= new System.Windows.Forms.PropertyValueChangedEventHandler(this.propGrid_PropertyValueChanged);
				}
				if ( this.pgdControlSpecificProps != null )
				{
					this.pgdControlSpecificProps.PropertyValueChanged -= new System.Windows.Forms.PropertyValueChangedEventHandler(this.propGrid_PropertyValueChanged);
				}
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Methods

		#region InitializeComponent

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ComponentRoleEditor));
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			this.grpBasicProps = new Infragistics.Win.Misc.UltraExpandableGroupBox();
			this.ultraExpandableGroupBoxPanel1 = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
			this.splitter1 = new System.Windows.Forms.Splitter();
			this.grpControlSpecificProps = new Infragistics.Win.Misc.UltraExpandableGroupBox();
			this.ultraExpandableGroupBoxPanel2 = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
			this.splitter2 = new System.Windows.Forms.Splitter();
			((System.ComponentModel.ISupportInitialize)(this.grpBasicProps)).BeginInit();
			this.grpBasicProps.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.grpControlSpecificProps)).BeginInit();
			this.grpControlSpecificProps.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpBasicProps
			// 
			this.grpBasicProps.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.ExpandButtonRight;
			appearance2.BackColor = System.Drawing.SystemColors.Control;
			this.grpBasicProps.ContentAreaAppearance = appearance2;
			this.grpBasicProps.Controls.AddRange(new System.Windows.Forms.Control[] {
																						this.ultraExpandableGroupBoxPanel1});
			this.grpBasicProps.Dock = System.Windows.Forms.DockStyle.Left;
			// 
			// 
			// 
			this.grpBasicProps.ExpandedSize = new System.Drawing.Size(304, 216);
			this.grpBasicProps.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.Default;
			appearance3.FontData.BoldAsString = "True";
			appearance3.FontData.Name = "Trebuchet MS";
			appearance3.FontData.SizeInPoints = 9F;
			appearance3.ForeColor = System.Drawing.Color.FromArgb(21, 28, 85);
			appearance3.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance2.ImageBackground")));
			appearance3.TextHAlignAsString = "Left";
			this.grpBasicProps.HeaderAppearance = appearance3;
			this.grpBasicProps.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.Toggle;
			this.grpBasicProps.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.Top;
			this.grpBasicProps.Name = "grpBasicProps";
			this.grpBasicProps.Size = new System.Drawing.Size(312, 264);
			this.grpBasicProps.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.grpBasicProps.TabIndex = 2;
			this.grpBasicProps.Text = "Common Properties";
			this.grpBasicProps.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003;
			this.grpBasicProps.WrapText = false;
			// 
			// ultraExpandableGroupBoxPanel1
			// 
			this.ultraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraExpandableGroupBoxPanel1.Location = new System.Drawing.Point(2, 18);
			this.ultraExpandableGroupBoxPanel1.Name = "ultraExpandableGroupBoxPanel1";
			this.ultraExpandableGroupBoxPanel1.Size = new System.Drawing.Size(308, 244);
			this.ultraExpandableGroupBoxPanel1.TabIndex = 0;
			// 
			// splitter1
			// 
			this.splitter1.BackColor = System.Drawing.Color.FromArgb(197, 199, 203);
			this.splitter1.Location = new System.Drawing.Point(312, 0);
			this.splitter1.Name = "splitter1";
			this.splitter1.Size = new System.Drawing.Size(2, 264);
			this.splitter1.TabIndex = 3;
			this.splitter1.TabStop = false;
			// 
			// grpControlSpecificProps
			// 
			this.grpControlSpecificProps.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.ExpandButtonRight;
			appearance5.BackColor = System.Drawing.SystemColors.Control;
			this.grpControlSpecificProps.ContentAreaAppearance = appearance5;
			this.grpControlSpecificProps.Controls.AddRange(new System.Windows.Forms.Control[] {
																								  this.ultraExpandableGroupBoxPanel2});
			this.grpControlSpecificProps.Dock = System.Windows.Forms.DockStyle.Left;
			// 
			// 
			// 
			this.grpControlSpecificProps.ExpandedSize = new System.Drawing.Size(304, 216);
			this.grpControlSpecificProps.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.Default;
			appearance4.FontData.BoldAsString = "True";
			appearance4.FontData.Name = "Trebuchet MS";
			appearance4.FontData.SizeInPoints = 9F;
			appearance4.ForeColor = System.Drawing.Color.FromArgb(21, 28, 85);
			appearance4.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance4.ImageBackground")));
			this.grpControlSpecificProps.HeaderAppearance = appearance4;
			this.grpControlSpecificProps.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.Toggle;
			this.grpControlSpecificProps.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.Top;
			this.grpControlSpecificProps.Location = new System.Drawing.Point(314, 0);
			this.grpControlSpecificProps.Name = "grpControlSpecificProps";
			this.grpControlSpecificProps.Size = new System.Drawing.Size(312, 264);
			this.grpControlSpecificProps.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.grpControlSpecificProps.TabIndex = 4;
			this.grpControlSpecificProps.Text = "Object-Specific Properties";
			this.grpControlSpecificProps.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003;
			this.grpControlSpecificProps.WrapText = false;
			// 
			// ultraExpandableGroupBoxPanel2
			// 
			this.ultraExpandableGroupBoxPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraExpandableGroupBoxPanel2.Location = new System.Drawing.Point(2, 20);
			this.ultraExpandableGroupBoxPanel2.Name = "ultraExpandableGroupBoxPanel2";
			this.ultraExpandableGroupBoxPanel2.Size = new System.Drawing.Size(308, 242);
			this.ultraExpandableGroupBoxPanel2.TabIndex = 0;
			// 
			// splitter2
			// 
			this.splitter2.BackColor = System.Drawing.Color.FromArgb(197, 199, 203);
			this.splitter2.Location = new System.Drawing.Point(626, 0);
			this.splitter2.Name = "splitter2";
			this.splitter2.Size = new System.Drawing.Size(2, 264);
			this.splitter2.TabIndex = 5;
			this.splitter2.TabStop = false;
			// 
			// ComponentRoleEditor
			// 
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.splitter2,
																		  this.grpControlSpecificProps,
																		  this.splitter1,
																		  this.grpBasicProps});
			this.Name = "ComponentRoleEditor";
			this.Size = new System.Drawing.Size(784, 264);
			((System.ComponentModel.ISupportInitialize)(this.grpBasicProps)).EndInit();
			this.grpBasicProps.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.grpControlSpecificProps)).EndInit();
			this.grpControlSpecificProps.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		#region InitializeUI

		private void InitializeUI()
		{
			this.pgdBasicProps = this.CreateUltraPropertyGrid(this.grpBasicProps.Panel);
			this.pgdControlSpecificProps = this.CreateUltraPropertyGrid(this.grpControlSpecificProps.Panel);
		}

		/// <summary>
		/// Builds a grid that fills the given container and lists properties alphabetically with
		/// the commands pane hidden. Every value change is routed to propGrid_PropertyValueChanged.
		/// The grid is constructed with this control's AppStylistSupport, which must already be
		/// usable when InitializeUI runs.
		/// </summary>
		private Infragistics.Shared.UltraPropPagePropertyGrid CreateUltraPropertyGrid(System.Windows.Forms.Control container)
		{
			Infragistics.Shared.UltraPropPagePropertyGrid propGrid = new Infragistics.Shared.UltraPropPagePropertyGrid( this.AppStylistSupport );
			propGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			propGrid.PropertySort = System.Windows.Forms.PropertySort.Alphabetical;
			propGrid.CommandsVisibleIfAvailable=false;
			propGrid.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.propGrid_PropertyValueChanged);
			container.Controls.Add(propGrid);
			return propGrid;
		}
		#endregion

		#region SetSelectedObject
		internal void SetSelectedObject( StyleSetSettings styleSet, ComponentRoleInfo componentRoleInfo )
		{
			this.SetSelectedObjectHelper( styleSet, componentRoleInfo );
		}

		internal void SetSelectedObject( StyleSetSettings styleSet, SharedObjectInfo sharedObjectInfo )
		{
			this.SetSelectedObjectHelper( styleSet, sharedObjectInfo );
		}

		internal void SetSelectedObject( StyleSetSettings styleSet, string specialComponentRole )
		{
			this.SetSelectedObjectHelper( styleSet, specialComponentRole );
		}
		#endregion

		#region SetSelectedObjectHelper
		internal void SetSelectedObjectHelper( StyleSetSettings styleSet, Object editObject )
		{
			// The display is rebuilt only when the style set or the object differs (by !=) from
			// the stored one. Passing the same pair again leaves the grids as they are. The fields
			// are stored before UpdateDisplay runs because it reads them, not its arguments.
			bool needToUpdate = ( this.selectedStyleSet != styleSet || this.selectedObject != editObject );
			this.selectedObject = editObject;
			this.selectedStyleSet = styleSet;
			if ( needToUpdate )
				this.UpdateDisplay();
		}
		#endregion

		#region UpdateDisplay
		private void UpdateDisplay()
		{
			object basicPropertyObject = null;
			object controlSpecificPropertyObject = null;
			string basicPropertiesGroupText = null;
			string controlSpecificPropertyiesGroupText = null;

			// With no style set or no selection, every local keeps its null default, so both grids
			// are cleared and both groups hidden.
			if ( this.selectedStyleSet == null || this.selectedObject == null )
			{
				basicPropertyObject = null;
			}
			else if ( this.selectedObject is ComponentRoleInfo )
			{
				ComponentRoleInfo componentRoleInfo = (ComponentRoleInfo)this.selectedObject;
				ComponentStyleSettings componentStyleSettings = this.selectedStyleSet.ComponentStyles.GetComponentStyle( componentRoleInfo.Name, true );
				basicPropertiesGroupText = LocalizedStrings.RoleEditor_CommonComponentProperties;
				controlSpecificPropertyiesGroupText = string.Format( LocalizedStrings.RoleEditor_ComponentSpecificProperties, componentRoleInfo.Name );
				// The common grid edits a descriptor wrapping the component's style settings. The
				// object-specific grid edits those settings' CustomProperties directly.
				basicPropertyObject = new Infragistics.Win.AppStyling.Runtime.ComponentRoleCustomTypeDescriptor( componentStyleSettings, componentRoleInfo );
				controlSpecificPropertyObject = componentStyleSettings.CustomProperties;


			}
			else if ( this.selectedObject is SharedObjectInfo )
			{
				SharedObjectInfo sharedObjectInfo = (SharedObjectInfo)this.selectedObject;
				SharedObjectSettings sharedObjectSettings = this.selectedStyleSet.SharedObjects.GetSharedObject( sharedObjectInfo.Name, true );
				// A shared object gets only the object-specific grid; basicPropertyObject stays
				// null, so the common group and splitter1 are hidden.
				controlSpecificPropertyObject = sharedObjectSettings.CustomProperties;
				controlSpecificPropertyiesGroupText = string.Format( LocalizedStrings.RoleEditor_ComponentSpecificProperties, sharedObjectInfo.Name );
			}
			else if ( this.selectedObject is string )
			{
				
				// Only the all-components key shows anything: the common grid edits the whole
				// style set through StyleSetCustomTypeDescriptor. Any other string leaves both
				// groups hidden.
				if ( (string)this.selectedObject == RoleTree.AllComponentsNodeKey )
				{
					basicPropertyObject = new StyleSetCustomTypeDescriptor( this.SelectedStyleSet );
					basicPropertiesGroupText = string.Format( LocalizedStrings.RoleEditor_CommonComponentProperties );
				}
			}

			// Captions are overwritten with the texts chosen above, which remain null for a group
			// that has nothing to show.
			this.pgdBasicProps.SelectedObject = basicPropertyObject;
			this.grpBasicProps.Text = basicPropertiesGroupText;

			this.pgdControlSpecificProps.SelectedObject = controlSpecificPropertyObject;
			this.grpControlSpecificProps.Text = controlSpecificPropertyiesGroupText;


			// For example, a ComponentRoleInfo sets both objects and shows both groups and
			// splitters. A SharedObjectInfo shows only the object-specific group and splitter2.
			bool hasBasicProperties = (basicPropertyObject != null);
			bool hasControlSpecificProperties = (controlSpecificPropertyObject != null );

			this.grpBasicProps.Visible = hasBasicProperties;
			this.splitter1.Visible = hasBasicProperties;

			this.grpControlSpecificProps.Visible = hasControlSpecificProperties;
			this.splitter2.Visible = hasControlSpecificProperties;
		}
		#endregion

		#region SelectedObject
		/// <summary>
		/// Returns whatever was last passed to SetSelectedObjectHelper, including null.
		/// </summary>
		internal object SelectedObject
		{
			get{ return this.selectedObject; }
		}
		#endregion

		#region SelectedStyleSet
		private StyleSetSettings SelectedStyleSet
		{
			get{ return this.selectedStyleSet; }
		}
		#endregion

		#region LocalizeStrings
		internal override void LocalizeStrings()
		{
			base.LocalizeStrings();

			// These captions hold only until the next UpdateDisplay, which replaces them with
			// selection-specific texts.
			this.grpBasicProps.Text = Infragistics.Shared.SR.GetString( "ComponentRoleEditor_CommonProperties" );
			this.grpControlSpecificProps.Text = Infragistics.Shared.SR.GetString( "ComponentRoleEditor_ObjectSpecificProperties" );
		}
		#endregion

		#region RolePropertyChanged Event
		internal event RolePropertyChangedEventHandler RolePropertyChanged;

		protected virtual void OnRolePropertyChanged( object target, string propertyName )
		{
			// Does nothing when no handler is attached; otherwise this control is the sender.
			if ( this.RolePropertyChanged != null )
				this.RolePropertyChanged( this, new RolePropertyChangedEventArgs( target, propertyName ) );
		}
		#endregion

		#region PropGrid_PropertyValueChanged
		private void propGrid_PropertyValueChanged(object sender, System.Windows.Forms.PropertyValueChangedEventArgs e)
		{
			// Reports the control's selection, not the object the grid actually edits (a
			// descriptor wrapper or a CustomProperties object), together with the changed
			// property's name.
			this.OnRolePropertyChanged( this.SelectedObject, e.ChangedItem.PropertyDescriptor.Name );
		}
		#endregion

		#endregion

	}
	#endregion
}
