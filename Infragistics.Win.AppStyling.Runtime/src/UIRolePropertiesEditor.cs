/*
 * Edits the border style and button style of one role inside a selected style set through two
 * combo boxes filled from the matching enums. SetSelectedObject records the style set and role
 * node and hands their StyleSettings to the base class as EditObject, while the ResetUI and
 * PopulateUI overrides clear or load the combos. Both load paths detach the ValueChanged handlers
 * while writing values and reattach them in finally, so these writes never issue change requests.
 * A user selection goes through RequestPropChange and is reported with OnRolePropertyChanged only
 * when that request says something changed.
 */
namespace Infragistics.Win.AppStyling.Runtime
{
    using System;
    using System.Drawing;
    using System.ComponentModel;
    using System.Windows.Forms;
    using Infragistics.Win;
    using Infragistics.Win.UltraWinListView;
    using Infragistics.Win.UltraWinEditors;
    using Infragistics.Win.Misc;
    using Infragistics.Win.UltraWinTabControl;
    using Infragistics.Win.AppStyling;
    using Infragistics.Win.AppStyling.Collections;

    /// <summary>
    /// Editor segment for the border style and button style of a role.
    /// </summary>
    internal class UIRolePropertiesEditor : Infragistics.Win.AppStyling.Runtime.EditorSegmentBase
    {
        #region Private Variables

        // Private Controls Members
        private Infragistics.Win.UltraWinEditors.UltraComboEditor cboBorderStyle;
		private Infragistics.Win.UltraWinEditors.UltraComboEditor cboButtonStyle;
		/// <summary>
		/// Image-only captions beside the combos, with their pictures taken from this control's
		/// resources.
		/// </summary>
		private System.Windows.Forms.PictureBox lblButtonStyle;
		private System.Windows.Forms.PictureBox lblBorderStyle;

		// Private Nonvisual Members
		private System.ComponentModel.Container components = null;

		// Member Variables
		private RoleNode roleNode = null;
		/// <summary>
		/// Paired with roleNode to resolve StyleSettings, and compared in SetSelectedObject to
		/// detect a new selection.
		/// </summary>
		private StyleSetSettings selectedStyleSet = null;
        #endregion //Private Variables
        #region Constructor
        public UIRolePropertiesEditor()
        {
            // This call is required by the Windows Form Designer.
            InitializeComponent();

            // Initialize the user interface
            InitializeUI();
        }
        #endregion // Constructor

        #region BaseCode
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }
        #endregion BaseCode

        #region InitializeComponent
        #region BaseCode

        /// <summary>
        /// Both combos are drop-down lists, so only the listed enum values can be picked, which the
        /// casts in the ValueChanged handlers rely on.
        /// </summary>
        private void InitializeComponent()
        {
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(UIRolePropertiesEditor));
			this.cboBorderStyle = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
			this.cboButtonStyle = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
			this.lblButtonStyle = new System.Windows.Forms.PictureBox();
			this.lblBorderStyle = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)(this.cboBorderStyle)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cboButtonStyle)).BeginInit();
			this.SuspendLayout();
			// 
			// cboBorderStyle
			// 
			this.cboBorderStyle.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
			this.cboBorderStyle.Location = new System.Drawing.Point(104, 9);
			this.cboBorderStyle.Name = "cboBorderStyle";
			this.cboBorderStyle.TabIndex = 1;
			// 
			// cboButtonStyle
			// 
			this.cboButtonStyle.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
			this.cboButtonStyle.Location = new System.Drawing.Point(104, 35);
			this.cboButtonStyle.Name = "cboButtonStyle";
			this.cboButtonStyle.TabIndex = 3;
			// 
			// lblButtonStyle
			// 
			this.lblButtonStyle.BackColor = System.Drawing.Color.Transparent;
			this.lblButtonStyle.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblButtonStyle.BackgroundImage")));
			this.lblButtonStyle.Location = new System.Drawing.Point(24, 42);
			this.lblButtonStyle.Name = "lblButtonStyle";
			this.lblButtonStyle.Size = new System.Drawing.Size(62, 12);
			this.lblButtonStyle.TabIndex = 4;
			this.lblButtonStyle.TabStop = false;
			// 
			// lblBorderStyle
			// 
			this.lblBorderStyle.BackColor = System.Drawing.Color.Transparent;
			this.lblBorderStyle.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("lblBorderStyle.BackgroundImage")));
			this.lblBorderStyle.Location = new System.Drawing.Point(24, 16);
			this.lblBorderStyle.Name = "lblBorderStyle";
			this.lblBorderStyle.Size = new System.Drawing.Size(62, 12);
			this.lblBorderStyle.TabIndex = 5;
			this.lblBorderStyle.TabStop = false;
			// 
			// UIRolePropertiesEditor
			// 
			this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.lblBorderStyle,
                                                                          this.lblButtonStyle,
                                                                          this.cboButtonStyle,
                                                                          this.cboBorderStyle});
			this.Name = "UIRolePropertiesEditor";
			this.Size = new System.Drawing.Size(528, 224);
			((System.ComponentModel.ISupportInitialize)(this.cboBorderStyle)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cboButtonStyle)).EndInit();
			this.ResumeLayout(false);
        }
        #endregion BaseCode
        #endregion // InitializeComponent

		#region InitializeUI
		/// <summary>
		/// Runs once from the constructor and attaches no handlers, so the combos stay unhooked
		/// until the first ResetUI or PopulateUI.
		/// </summary>
		private void InitializeUI()
		{
			// Populate the combo contents
			Utils.FillComboFromEnum(this.cboBorderStyle, Infragistics.Win.UIElementBorderStyle.Default);
			Utils.FillComboFromEnum(this.cboButtonStyle, Infragistics.Win.UIElementButtonStyle.Default);
		}
		#endregion // InitializeUI

		#region Event Handling

		#region Hook/Unhook User Interface controls

		private void HookEvents() 
		{
			this.cboBorderStyle.ValueChanged  += new System.EventHandler(this.cboBorderStyle_ValueChanged);
			this.cboButtonStyle.ValueChanged  += new System.EventHandler(this.cboButtonStyle_ValueChanged);
		}
	
		/// <summary>
		/// Removing a delegate that is not attached does nothing, so unhooking before the first
		/// hook is harmless, and each unhook followed by a hook leaves one subscription per combo.
		/// </summary>
		private void UnHookEvents() 
		{
			this.cboBorderStyle.ValueChanged  -= new System.EventHandler(this.cboBorderStyle_ValueChanged);
			this.cboButtonStyle.ValueChanged  -= new System.EventHandler(this.cboButtonStyle_ValueChanged);
		}
		#endregion // Hook/Unhook User Interface controls

		#endregion // Event Handling

		#region UI Methods
		#region ResetUI
		protected override void ResetUI()
		{
			base.ResetUI();
			
			// Unhook events since we are just loading the form.

			UnHookEvents();

			try
			{
				// Reset the user interface.
				this.cboBorderStyle.Value = UIElementBorderStyle.Default;
				// Written while unhooked, so showing Default does not send a change request.
				this.cboButtonStyle.Value = UIElementButtonStyle.Default;
				this.cboBorderStyle.Enabled = false;
				this.cboButtonStyle.Enabled = false;
			}
			finally
			{
				HookEvents();
			}
		}
		#endregion // ResetUI

		#region PopulateUI
		protected override void PopulateUI()
		{
			base.PopulateUI();
			UnHookEvents();

			try
			{
				if (this.StyleSettings != null)
				{
					this.cboBorderStyle.Value = this.StyleSettings.BorderStyle;
					this.cboButtonStyle.Value = this.StyleSettings.ButtonStyle;
					// Each combo is enabled only if the role supports that property; a non-null
					// StyleSettings means roleNode is set. When StyleSettings is null, the combos
					// keep their earlier values and enabled state.
					this.cboBorderStyle.Enabled = this.roleNode.IsPropertySupported(Definitions.SupportedRoleProperties.BorderStyle);
					this.cboButtonStyle.Enabled = this.roleNode.IsPropertySupported(Definitions.SupportedRoleProperties.ButtonStyle);
				}
			}
			finally
			{
				HookEvents();
			}
		}
		#endregion // PopulateUI
		#endregion // UI Methods

		#region Public Methods

		internal void SetSelectedObject( StyleSetSettings styleSet, RoleNode roleNode ) 
		{
			this.SetSelectedObject( styleSet, roleNode, false );
		}

		internal void SetSelectedObject( StyleSetSettings styleSet, RoleNode roleNode, bool force ) 
		{
			// Example: the same style set and role with force false give propsChanged false and
			// nothing is pushed; a different role, or force true, reassigns EditObject.
			bool propsChanged = force ||
				this.selectedStyleSet != styleSet ||
				this.roleNode != roleNode;
			this.roleNode = roleNode;
			this.selectedStyleSet = styleSet;

			if ( propsChanged ) 
			{
				this.EditObject = this.StyleSettings;

				// force also calls OnEditObjectChanged directly, so the notification runs even
				// when EditObject gets back the object it already held.
				if ( force )
					this.OnEditObjectChanged();
			}
		}
		#endregion

		#region Properties

		#region RoleNode
		private RoleNode RoleNode 
		{
			get { return this.roleNode; }
		}
		#endregion  //RoleNode

		#region SelectedStyleSet
		private StyleSetSettings SelectedStyleSet 
		{
			get { return this.selectedStyleSet; }
		}
		#endregion // SelectedStyleSet
		#region StyleSettings
		private StyleSettings StyleSettings 
		{
			get 
			{ 
				if ( this.SelectedStyleSet == null )
					return null;

				if ( this.RoleNode == null )
					return null;

				// Resolved on every access, so the handlers always act on the current style set
				// and role.
				return this.SelectedStyleSet.RoleStyles.GetStyle( this.RoleNode.Name, true );
			}
		}
		#endregion //StyleSettings
		#endregion //Properties

		#region Event Handling

		private void cboBorderStyle_ValueChanged(object sender, System.EventArgs e) 
		{
			UltraComboEditor cbo = sender as UltraComboEditor;
			UIElementBorderStyle value = (UIElementBorderStyle) cbo.Value;

			bool changed = false;

			// With SendPropChangeRequests false nothing is requested, changed stays false and no
			// role change is reported.
			if (this.SendPropChangeRequests) 
				changed = this.AppStylistSupport.RequestPropChange(this.StyleSettings, "BorderStyle", value);
			
			if (changed)
				OnRolePropertyChanged(this.StyleSettings, "BorderStyle");
			
		}

		private void cboButtonStyle_ValueChanged(object sender, System.EventArgs e) 
		{
			UltraComboEditor cbo = sender as UltraComboEditor;
			UIElementButtonStyle value = (UIElementButtonStyle) cbo.Value;

			bool changed = false;

			// Same flow as the border style handler, using the ButtonStyle property name.
			if (this.SendPropChangeRequests) 
				changed = this.AppStylistSupport.RequestPropChange(this.StyleSettings, "ButtonStyle", value);
			
			if (changed)
				OnRolePropertyChanged(this.StyleSettings, "ButtonStyle");
			
		}
		#endregion // Event Handling
    }
}
