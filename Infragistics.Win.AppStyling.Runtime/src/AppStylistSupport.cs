#region Using directives

using System;
using System.IO;
using System.Collections;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

#endregion

using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.AppStyling.Runtime.Design;
using Infragistics.Win.AppStyling;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Provides Style Library related services from within a control.
	/// </summary>
	[ToolboxItemFilter("System.Windows.Forms")]
	[ToolboxBitmap(typeof(AppStylistSupport), "ToolboxBitmaps.CLR1.AppStylistSupport.bmp")]
	[Designer(typeof(AppStylistSupportDesigner), typeof(IDesigner))]
	[ToolboxItem(false)]
	[LicenseProvider(typeof(Infragistics.Shared.UltraLicenseProvider))]
	[Infragistics.Shared.UltraLicenseAttribute("AppStylistSupport")]
	public class AppStylistSupport : UltraComponentBase, IUltraLicensedComponent
	{
		#region Private Members
		
		/// <summary>
		/// Inherits from System.ComponentModel.Component
		/// </summary>
		private System.ComponentModel.Container components = null;
		private UltraLicense _license = null;

		// Appearances used in custom painting for the state items in the selected role node.
		private Appearance commonStateAppearance              = null;
		private Appearance existingStateAppearance            = null;
		private Appearance commonStateAppearanceWithData      = null;
		private Appearance existingStateAppearanceWithData    = null;

		private OpenFileDialog openFileDialog = null;
		private SaveFileDialog saveFileDialog = null;
		
		private StyleSetListDropDown styleSetListDropDown = null;
		private PropertyEditor propertyEditor = null;
		private RoleExplorer roleExplorer = null;
		private StyleSetManagerDialog styleSetManagerDialog = null;

		private IWin32Window owningWindow = null;

		private ApplicationStyleLibrary applicationStyleLibrary = null;
		private string fileName = null;
		private bool isDirty = false;
		/// <summary>
		/// Generation number for the resources list; starting at int.MinValue gives the full int
		/// range before wrapping.
		/// </summary>
		private int resourcesListVersion = int.MinValue;

		private MemoryStream undoStream = null;

		private Hashtable roleControlsTable = null;
		private Hashtable roleSharedObjectsTable = null;

		private const int DefaultAutoRefreshInterval = 500;
		private Timer refreshTimer = null;
		private bool autoRefreshEnabled = false;
		private int autoRefreshInterval = DefaultAutoRefreshInterval;

		private string helpFileName = null;

		#endregion // Private Members

        #region Constructors and Initializers

        /// <summary>
		/// Creates an instance of the AppStylistSupport object.
		/// </summary>
		public AppStylistSupport()
		{
			try
            {
                // A missing license file is swallowed, so the component still constructs and
                // _license stays null.
                _license = LicenseManager.Validate(typeof(AppStylistSupport), this) as UltraLicense;
            }
            catch (System.IO.FileNotFoundException) { }

            InitializeComponent();
			InitializeUI();
		}

		/// <summary>
		/// Creates an instance of the AppStylistSupport object.
		/// </summary>
		public AppStylistSupport(IContainer container) : this()
		{
			if (null != container)
				container.Add(this);
		}

		private void InitializeComponent()
		{
			// Required designer variable.
			//
			this.components = new System.ComponentModel.Container();
		}
	
		private void InitializeUI()
		{
			// Starting with no library disables the editor controls until a library is created or
			// opened.
			this.SetCurrentApplicationStyleLibrary(null, null, false);

			this.EnableControls();

			// The shared color selector is disposed only on application exit; Dispose removes this
			// handler again.
			Application.ApplicationExit += new EventHandler(this.Application_ApplicationExit);
		}

        #endregion // Constructors and Initializers

        #region Runtime Methods

        internal void AddResourceToState(StateSettings stateSettings, ResourceSettings resourceSettings)
		{
			stateSettings.Resources.Add(resourceSettings);
			this.SetIsDirty(true);
		}

		internal bool AddTargetComponent(StyleSetSettings styleSet, ComponentRoleInfo componentRole)
		{
			StyleSetSettings currentStyleSet;
			currentStyleSet = this.ApplicationStyleLibrary.GetTargetStyleSet(componentRole.Name);

			if (null != currentStyleSet)
			{
				string caption = LocalizedStrings.PromptToChangeDefaultComponentStyleSetTitle;
				string messageText = string.Format(
					LocalizedStrings.PromptToChangeDefaultComponentStyleSetText,
					componentRole.Name,
					currentStyleSet.Key);

				DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);

				if (result != DialogResult.Yes)
					return false;

				// A component role is targeted by at most one style set, so it is removed from its
				// current set before being added.
				currentStyleSet.RemoveTargetComponent(componentRole.Name);
			}

			styleSet.AddTargetComponent(componentRole.Name);
			this.SetIsDirty(true);

			return true;
		}

		private void BuildRoleControlsTable()
		{
			// Rebuilt from scratch each call; the cached table is only built lazily when
			// RoleControlsTable is first read while null.
			this.roleControlsTable = new Hashtable();

			ApplicationStyleLibrary asl = this.ApplicationStyleLibrary;

			ArrayList styledTargets;
            
            // This method runs down the list of component roles and walks up
			// the role hierarchy for each component, inserting/updating the
			// hashtable of key = role, value = control that uses this role.
			foreach (ComponentRoleInfo comp in asl.ComponentRoles)
			{
				foreach (RoleNode role in comp.RelatedRoles)
				{
					styledTargets = null;

					// Walk up the role hierarchy
					for (RoleNode tempRole = role; null != tempRole; tempRole = tempRole.Parent)
					{
						styledTargets = (ArrayList)this.roleControlsTable[tempRole.Name];

						if (null == styledTargets)
						{
							styledTargets = new ArrayList();
						}

						// A component reachable through several related roles sharing an ancestor
						// is listed once.
						if (!styledTargets.Contains(comp.Name))
							styledTargets.Add(comp.Name);

						this.roleControlsTable[tempRole.Name] = styledTargets;
					}
				}
			}
		}

        private void BuildRoleSharedObjectsTable()
		{
			this.roleSharedObjectsTable = new Hashtable();

			ApplicationStyleLibrary asl = this.ApplicationStyleLibrary;

			ArrayList styledTargets;

			// This method runs down the list of shared object roles and walks up
			// the role hierarchy for each component, inserting/updating the
			// hashtable of key = role, value = shared object that uses this role.
			foreach (SharedObjectInfo shared in asl.SharedObjects)
			{
				foreach (RoleNode role in shared.RelatedRoles)
				{
					styledTargets = null;

					// Walk up the role hierarchy
					for (RoleNode tempRole = role; null != tempRole; tempRole=tempRole.Parent)
					{
						styledTargets = (ArrayList)this.roleSharedObjectsTable[tempRole.Name];

						if (null == styledTargets)
						{
							styledTargets = new ArrayList();
						}

						if (!styledTargets.Contains(shared.Name))
							styledTargets.Add(shared.Name);

						this.roleSharedObjectsTable[tempRole.Name] = styledTargets;
					}
				}
			}
		}

		private void BumpResourcesListVersion()
		{
			// Wraps from int.MaxValue back to int.MinValue instead of overflowing; consumers only
			// compare for inequality, so wraparound is harmless.
			if (this.resourcesListVersion < int.MaxValue)
				this.resourcesListVersion++;
			else
				this.resourcesListVersion = int.MinValue;
		}

        private static bool CanDisplaySelectionUI(Control control)
        {
            // Walk up the owner/parent chain; with no reason found not to, assume we can.
            //
            if (control == null)
                return true;

            // The base class of all style editors and style selectors.
            //
            if (control is AppStylerDialogDependentControlBase)
                return false;

            // The check for Owner should come before the check for Parent.
            //
			if (control is Infragistics.Win.IOwnedForm)
				return CanDisplaySelectionUI(((Infragistics.Win.IOwnedForm)control).Owner);

			return CanDisplaySelectionUI(control.Parent);
        }

        private void ClearUndoStream()
		{
			if (null != this.undoStream)
			{
				this.undoStream.Close();
				this.undoStream = null;
			}
		}

		private void ComponentRoleSelected(string name)
		{
			this.RoleExplorer.SelectComponentRole(name);
			this.OnSelectedObjectNameChanged();
		}

		internal void CopyResource(ResourceSettings resourceSettings)
		{
			if (null == this.ApplicationStyleLibrary)
				return;

			this.ApplicationStyleLibrary.CopyResource(resourceSettings.Name);
			this.RoleExplorer.RefreshResources(true);
			this.BumpResourcesListVersion();
			this.SetIsDirty(true);
		}

		internal void CreateResourceFromState(StateSettings stateSettings)
		{
			string suggestedResourceName = this.GetNextResourceNameFromState(stateSettings);

			CreateResourceFromStateDialog resourceDialog = new CreateResourceFromStateDialog();
			DialogResult result = resourceDialog.ShowDialog(this.OwningWindow, suggestedResourceName, true);

			if (result != DialogResult.OK)
				return;

			suggestedResourceName = resourceDialog.ResourceName;
			bool promote = resourceDialog.Promote;

			// Creation errors such as an invalid or duplicate name are shown to the user and leave
			// nothing refreshed.
			try
			{
                stateSettings.CreateResource(suggestedResourceName, AppearancePropFlags.All, promote);
			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(this.OwningWindow, ex.Message, SR.GetString("Invalid_Resource_Name_Dialog_Title"));
				return;
			}

			this.RoleExplorer.RefreshResources();
			this.BumpResourcesListVersion();
			this.SetIsDirty(true);

			// Promoting changes the state's own values, so the property editor is refreshed by
			// force.
			if (promote)
			{
				this.RefreshPropertyEditor(true);
			}
		}

		internal void DeleteResource(ResourceSettings resourceSettings)
		{
			// Remove the resource from the Style Library's Resources collection
			this.ApplicationStyleLibrary.Resources.Remove(resourceSettings);

			this.PropertyEditor.RefreshResources();
	
			this.BumpResourcesListVersion();
			this.SetIsDirty(true);
		}

		internal bool DeleteStyleSet(StyleSetSettings styleSet)
		{
			return DeleteStyleSet(styleSet, this.OwningWindow);
		}

		internal bool DeleteStyleSet(StyleSetSettings styleSet, IWin32Window owningWindow)
		{
			if (null == owningWindow)
				owningWindow = this.OwningWindow;

			string caption = LocalizedStrings.PromptToDeleteStyleSetDialogTitle;
			string messageText = string.Format(
				LocalizedStrings.PromptToDeleteStyleSetDialogText,
				styleSet.Key);
			DialogResult result = System.Windows.Forms.MessageBox.Show(owningWindow, messageText, caption, MessageBoxButtons.YesNo);

			// Any answer other than No deletes the style set.
			if (result == DialogResult.No)
				return false;

			this.ApplicationStyleLibrary.StyleSets.Remove(styleSet);
			this.SetIsDirty(true);

			return true;
		}

		private string DeterminePropertyEditorNewSelectedTab()
		{
			string newSelectedTab = string.Empty;
			RoleExplorerContext context = RoleExplorer.GetCurrentContext();

			switch (context)
			{
				case RoleExplorerContext.UIRole:
					newSelectedTab = "UIRoles";
					break;
				case RoleExplorerContext.ComponentRole:
					newSelectedTab = "ComponentRoles";
					break;
				case RoleExplorerContext.SharedObjectRole:
					newSelectedTab = "ComponentRoles";
					break;
				case RoleExplorerContext.StyleSet:
					newSelectedTab = "ComponentRoles";
					break;
				case RoleExplorerContext.Resource:
					newSelectedTab = "Resources";
					break;
				case RoleExplorerContext.None:
					newSelectedTab = "Empty";
					break;
				// Unknown leaves the tab name as an empty string, with no assertion.
				case RoleExplorerContext.Unknown:
					break;
				default:
					Debug.Assert(false, string.Format("Invalid RoleExplorerContext: {0}", context));
					break;
			}

			return newSelectedTab;
		}

		private void EnableControls()
		{
			bool enable = this.HasApplicationStyle;

			this.StyleSetListDropDown.Enabled = enable;
			this.RoleExplorer.Enabled = enable;
			if (enable)
				this.RoleExplorer.EnableControls();

			// The property editor needs both a library and a selected style set.
			bool enableProperties = this.HasSelectedStyleSet;
			this.PropertyEditor.Enabled = enableProperties;
		}

		private string GetNextResourceName()
		{
			// Names count up from 0 until one is free; e.g. with "New Resource 0" and "New
			// Resource 1" taken this returns "New Resource 2".
			int count = 0;
			string suggestedName = "New Resource " + count.ToString();
			while (this.ApplicationStyleLibrary.Resources.Exists(suggestedName))
			{
				count++;
				suggestedName = "New Resource " + count.ToString();
			}
			return suggestedName;
		}

		private string GetNextResourceNameFromState(StateSettings stateSettings)
		{
			string setName = this.SelectedStyleSet.Key;
			string stateName = stateSettings.Owner.Key;
			string state = stateSettings.State.ToString();

			// The first candidate has no suffix and numbering starts at (1); e.g.
			// "Set_Role_Normal", then "Set_Role_Normal (1)".
			string suggestedName = string.Format("{0}_{1}_{2}", setName, stateName, state);
			int count = 1;
			while (this.ApplicationStyleLibrary.Resources.Exists(suggestedName))
			{
				suggestedName = string.Format("{0}_{1}_{2} ({3})", setName, stateName, state, count.ToString());
				count++;
			}
			return suggestedName;
		}

		internal string GetNextStyleSetName()
		{
			string suggestedStyleSetNameFormatString = SR.GetString("New_StyleSet_Default_Name");
			// The localized format string receives the count, starting from 1, until an unused
			// style set name is found.
			int count = 1;
			string suggestedStyleSetName = string.Format(suggestedStyleSetNameFormatString, count.ToString());
			while (this.ApplicationStyleLibrary.StyleSets.Exists(suggestedStyleSetName))
			{
				count++;
				suggestedStyleSetName = string.Format(suggestedStyleSetNameFormatString, count.ToString());
			}
			return suggestedStyleSetName;
		}

		private void HookRoleSelectionUIEvents()
		{
			RoleSelectionUI.QueryDisplayRoleUI += new QueryDisplayRoleUIEventHandler(this.RoleSelectionUI_QueryDisplayRoleUI);
			RoleSelectionUI.RoleSelected += new RoleSelectedEventHandler(this.RoleSelectionUI_RoleSelected);
		}

		internal void MoveResourceInState(StateSettings stateSettings, ResourceSettings resourceSettings,	bool up)
		{
			if (up)
			{
				stateSettings.Resources.MoveUp(resourceSettings.Name);
			}
			else
			{
				stateSettings.Resources.MoveDown(resourceSettings.Name);
			}
			this.SetIsDirty(true);
		}

		internal ResourceSettings NewResource()
		{
			string name = this.GetNextResourceName();
			ResourceSettings res = this.ApplicationStyleLibrary.Resources.Add(name);
			this.BumpResourcesListVersion();
			this.SetIsDirty(true);
			return res;
		}

		internal StyleSetSettings NewStyleSet()
		{
			return this.NewStyleSet(GetNextStyleSetName());
		}

		internal StyleSetSettings NewStyleSet(string name)
		{
			// Handlers may rename the new set and may clear UseThemes, so both are read back from
			// args after the event.
			NewStyleSetCreatedEventArgs args = new NewStyleSetCreatedEventArgs(name, true);
			this.OnNewStyleSetCreated(args);

			StyleSetSettings style = this.ApplicationStyleLibrary.StyleSets.Add(args.StyleSetName);

			// Without themes, the Base role's Normal state gets a transparent themed alpha, so
			// themed drawing is turned off for every role inheriting from Base.
			if (args.UseThemes == false)
			{
				StyleSettings activeRole;
				activeRole = style.RoleStyles.GetStyle("Base", true);
				StateSettings state = activeRole.States.GetState(RoleState.Normal, true);
				state.Appearance.ThemedElementAlpha = Alpha.Transparent;
				RoleExplorer.UpdateUsedStateOfAllRoles();
			}

			this.SetIsDirty(true);
			return style;
		}

		/// <summary>
		/// Displays a message asking the user if the available Style Library should be saved or not.
		/// </summary>
		/// <returns>Returns a <see cref="PromptToSaveResult"/> value indicating whether the Style Library was saved or was cancelled.</returns>
		public PromptToSaveResult PromptToSave()
		{
			if (!this.IsDirty)
				return PromptToSaveResult.NoPromptNeeded;

			string caption = LocalizedStrings.PromptToSaveDialogTitle;
			string messageText = LocalizedStrings.PromptToSaveDialogText;
			DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNoCancel);

			// Cancel
			if (result == DialogResult.Cancel)
				return PromptToSaveResult.Cancelled;

			// Yes
			if (result == DialogResult.Yes)
			{
				// A save that is cancelled in the Save As dialog reports Cancelled so the caller
				// aborts too.
				bool wasSaved = this.SaveStyleLibrary();

				if (wasSaved)
					return PromptToSaveResult.Saved;
				else
					return PromptToSaveResult.Cancelled;
			}

			// The user chose No, so changes are discarded.
			return PromptToSaveResult.NotSaved;
		}

		internal void RefreshPropertyEditor()
		{
			RefreshPropertyEditor(false);
		}

		internal void RefreshPropertyEditor(bool force)
		{
			string newSelectedTab = this.DeterminePropertyEditorNewSelectedTab();
			this.PropertyEditor.SetSelectedObject(this.SelectedStyleSet, this.RoleExplorer.SelectedObject, newSelectedTab, force);
		}

		internal void RemoveResourceFromState(StateSettings stateSettings, ResourceSettings resourceSettings)
		{
			stateSettings.Resources.Remove(resourceSettings);
			this.SetIsDirty(true);
		}

		internal bool RemoveTargetComponent(StyleSetSettings styleSet, ComponentRoleInfo componentRole)
		{
			styleSet.RemoveTargetComponent(componentRole.Name);
			this.SetIsDirty(true);
			return true;
		}

		internal bool RenameResource(ResourceSettings resource, string newName)
		{
			// An ordinal case-sensitive match means nothing to rename; a case-only change is still
			// applied.
			if (string.Compare(resource.Name, newName, false) == 0)
				return true;

			try
			{
				resource.Name = newName;
			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(this.OwningWindow, ex.Message, SR.GetString("Invalid_Resource_Name_Dialog_Title"));
				return false;
			}

			// Redraw everything that deals with resources
			this.PropertyEditor.RefreshResources();

			return true;
		}

		internal bool RenameStyleSet(StyleSetSettings styleSet, string newName)
		{
			if (styleSet.Key == newName)
				return true;

			try
			{
				styleSet.Key = newName;
			}
			catch (Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(this.OwningWindow, ex.Message, SR.GetString("Invalid_StyleSet_Name_Dialog_Title"));
				return false;
			}
			return true;
		}

		internal bool RequestPropChange(object target, string propertyName, object newValue)
		{
			// Find the property descriptor
			if (null == target || propertyName == null || propertyName.Length == 0)
				return false;

			PropertyDescriptorCollection descriptors = TypeDescriptor.GetProperties(target);
			PropertyDescriptor propertyDescriptor = descriptors.Find(propertyName, true);

			if (propertyDescriptor == null)
				return false;

			// Type check the values
			bool typesAreCompatible = true;

			// Null is accepted only for reference-type properties.
			if (newValue == null)
				typesAreCompatible = !propertyDescriptor.PropertyType.IsValueType;
			else
				typesAreCompatible = propertyDescriptor.PropertyType.IsAssignableFrom(newValue.GetType());

			if (!typesAreCompatible)
				return false;

			// Try it - only return false if an exception is thrown
			try
			{
				// Refuse to set a duplicate value
				object currentValue = propertyDescriptor.GetValue(target);
				// Reference comparison: boxed value types with equal values are not the same
				// object, so they are still set.
				if (currentValue == newValue)
					return false;

				propertyDescriptor.SetValue(target, newValue);
			}
			catch(Exception)
			{
				return false;
			}

			// The property was successfully set

			// Update the cached geneation number if the target was a ResourceSettings 
			// object because any resource could have been deleted, added, or renamed
			if (target is ResourceSettings)
			{
				this.BumpResourcesListVersion();
				if (propertyName == "Name")
				{
					this.PropertyEditor.RefreshResources();
				}
			}

			return true;
		}

		internal void ResetNonStateRoleProperties(RoleNode roleNode)
		{
			string caption = SR.GetString("Reset_Role_NonState_Properties_Dialog_Title");
			string messageText = SR.GetString("Reset_Role_NonState_Properties_Dialog_Text",
				roleNode.Name);
			DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);

			if (result != DialogResult.Yes)
				return;

			// Only the current style set's own entry for the role is reset; a role with no entry
			// is left untouched and not marked dirty.
			StyleSettings	role =	this.SelectedStyleSet.RoleStyles.GetStyle(roleNode.Name, false);

			if (null == role)
				return;

			role.ButtonStyle = UIElementButtonStyle.Default;
			role.BorderStyle = UIElementBorderStyle.Default;

			this.RefreshPropertyEditor(true);
			this.RoleExplorer.UpdateUsedStateOfAllRoles();
			this.SetIsDirty(true);
		}

		internal void ResetState(RoleNode roleNode, RoleState roleState)
		{
			string caption = SR.GetString("Reset_State_Dialog_Title");
			string messageText = SR.GetString("Reset_State_Dialog_Text",
				roleState.ToString(),
				roleNode.Name);
			DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);

			if (result != DialogResult.Yes)
				return;

			StyleSettings roleStyle =	this.SelectedStyleSet.RoleStyles.GetStyle(roleNode.Name, false);

			if (null == roleStyle)
				return;

			StateSettings roleStateSettings = roleStyle.States.GetState(roleState, false);

			// Removing the state entry returns it to inherited values; the editor is still
			// refreshed and marked dirty even if none existed.
			if (null != roleStateSettings)
				roleStyle.States.Remove(roleStateSettings);

			this.RefreshPropertyEditor(true);
			this.RoleExplorer.UpdateUsedStateOfAllRoles();
			this.SetIsDirty(true);
		}

		internal void ResetUIRole(RoleNode roleNode, bool recursive)
		{
			// Needs a selected style set because the helper reads SelectedStyleSet for every node.
			if (null == this.SelectedStyleSet)
				return;

			string caption = SR.GetString("Reset_UIRole_Dialog_Title");
			string messageText;

			if (!recursive)
				messageText = SR.GetString("Reset_UIRole_Dialog_Title", roleNode.Name);
			else
				messageText = SR.GetString("Reset_UIRole_WithDescendants_Dialog_Title", roleNode.Name);

			DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);

			if (result != DialogResult.Yes)
				return;

			this.ResetUIRoleHelper(roleNode, recursive);
			this.RefreshPropertyEditor(true);
			this.RoleExplorer.UpdateUsedStateOfAllRoles();

			this.SetIsDirty(true);
		}

		private void ResetUIRoleHelper(RoleNode roleNode, bool recursive)
		{
			// Remove any role derived from the current style set
			StyleSettings roleToBeDeleted = this.SelectedStyleSet.RoleStyles.GetStyle(roleNode.Name, false);

			if (null != roleToBeDeleted)
				roleToBeDeleted.Reset();

			if (recursive)
			{
				// Depth-first over all descendants when recursive; each node is reset only when
				// the style set holds an entry for it.
				foreach (RoleNode childNode in roleNode.Nodes)
					this.ResetUIRoleHelper(childNode, recursive);
			}
		}

		private void RestoreUndoStream()
		{
			// Reloads the snapshot taken before the dialog opened; references are then updated
			// because loading replaces the objects the controls hold.
			this.ApplicationStyleLibrary.Load(this.undoStream);
			this.UpdateReferences();
		}

		private void SaveUndoStream()
		{
			// Only one snapshot is kept; the previous one is closed first.
			this.ClearUndoStream();

			this.undoStream = new MemoryStream();
			this.ApplicationStyleLibrary.Save(this.undoStream);
			// Rewound so RestoreUndoStream reads from the start.
			this.undoStream.Position = 0;
		}

		private void SetCurrentApplicationStyleLibrary(ApplicationStyleLibrary newApplicationStyleLibrary, string fileName, bool shouldBeDirty)
		{
			this.fileName = fileName;
			this.applicationStyleLibrary = newApplicationStyleLibrary;

			this.StyleSetListDropDown.ApplicationStyleLibrary = this.applicationStyleLibrary;
			this.RoleExplorer.ApplicationStyleLibrary = applicationStyleLibrary;

			// Set up the available roles for controls and control behaviors.
			this.UnHookRoleSelectionUIEvents();
			if (null != this.ApplicationStyleLibrary)
				this.HookRoleSelectionUIEvents();

			// When the dirty flag already matches, SetIsDirty is skipped so no StyleChanged or
			// DirtyChanged is raised, but controls still need re-enabling for the new library.
			if (this.isDirty != shouldBeDirty)
				this.SetIsDirty(shouldBeDirty);
			else
				this.EnableControls();

			// Bumped on every library switch so cached resource lists compare as stale even when
			// the new library has the same count.
			this.BumpResourcesListVersion();
			this.UpdateStyleManager();
		}

		internal bool SetDefaultStyleSet(string styleSetKey)
		{
			return this.SetDefaultStyleSet(styleSetKey, true, false);
		}

		internal bool SetDefaultStyleSet(string styleSetKey, bool markDirty, bool updateStyleSetListDropDown)
		{
			bool changeValid = this.RequestPropChange(this.ApplicationStyleLibrary, "DefaultStyleSet", styleSetKey);

			if (changeValid == true)
			{
				// Refreshing the drop-down is optional because NewStyleLibrary needs it while a
				// plain default change from the property editor does not.
				if (updateStyleSetListDropDown)
					this.StyleSetListDropDown.RefreshStyleSetList(this.SelectedStyleSet);
				if (markDirty)
					this.SetIsDirty(true);
			}
			// Returns a bool whether or not the default StyleSetSettings property was set
			return changeValid;
		}

		internal void SetIsDirty(bool isDirty)
		{
            // XOR is true only when the flag actually flips, so DirtyChanged fires once per
            // transition while StyleChanged fires on every dirtying call.
            bool dirtyChanged = this.isDirty ^ isDirty;

			this.isDirty = isDirty;

			if (this.isDirty)
			{
				this.OnStyleChanged();
			}

			// Auto refresh never runs at design time, even when enabled.
			if (this.isDirty && this.AutoRefreshEnabled && !this.DesignMode)
			{
				// Stop then Start restarts the countdown, so a burst of edits pushes only one
				// StyleManager update after the last change settles.
				this.RefreshTimer.Stop();
				this.RefreshTimer.Start();
			}

			this.EnableControls();

			if (dirtyChanged)
			{
				this.OnDirtyChanged();
			}
		}

		private void UIRoleSelected(string name)
		{
			this.RoleExplorer.SelectUIRole(name);
			this.OnSelectedObjectNameChanged();
		}

		private void UnHookRoleSelectionUIEvents()
		{
			RoleSelectionUI.QueryDisplayRoleUI -= new QueryDisplayRoleUIEventHandler(this.RoleSelectionUI_QueryDisplayRoleUI);
			RoleSelectionUI.RoleSelected -= new RoleSelectedEventHandler(this.RoleSelectionUI_RoleSelected);
		}


		#endregion //Runtime Methods
		
		#region Public Methods

		/// <summary>
		/// Displays a dialog in which the user can specify the location and name of the file externally referenced resources will be exported to.
		/// </summary>
		/// <returns>Returns true if resources were exported; otheriwse, false.<seealso cref="ExportResourcesAs(string)"/>
		/// </returns>
		public bool ExportResources()
		{
			return this.ExportResourcesAs();
		}

		/// <summary>
		/// Displays a dialog in which the user can specify the file to store the externally referenced resourcess to.
		/// </summary>
		/// <returns>Returns true if resources were exported; otheriwse, false.<seealso cref="ExportResourcesAs(string)"/>
		/// </returns>
		public bool ExportResourcesAs()
		{
			string exportFileName = "Exported Resources.isl";
			this.SaveFileDialog.FileName = exportFileName;
			DialogResult result = this.SaveFileDialog.ShowDialog(this.OwningWindow);

			if (result == DialogResult.Cancel)
				return false;

			exportFileName = this.SaveFileDialog.FileName;

			return this.ExportResourcesAs(exportFileName);
		}

		/// <summary>
		/// Writes externally referenced resources to a specified file.
		/// </summary>
		/// <param name="fileName">The name of the file to write the externally referenced resources to</param>
		/// <returns>Returns true if resources were exported; otheriwse, false.<seealso cref="ExportResourcesAs(string)"/>
		/// </returns>
		public bool ExportResourcesAs(string fileName)
		{
			if (null == this.ApplicationStyleLibrary)
				throw new InvalidOperationException(SR.GetString("LE_Export_Resources_No_StyleLibrary"));

			// A read-only file the user will not unlock returns to the Save dialog; cancelling
			// there yields false.
			bool readOnly = VerifyFileIsNotReadOnly(fileName);
			if (readOnly)
				return this.ExportResourcesAs();

			this.ApplicationStyleLibrary.Save(fileName, StyleLibraryCategories.Resources);
			return true;
		}

		/// <summary>
		/// Displays a file open dialog detailing the last file being opened or saved.
		/// </summary>
		/// <returns>Returns true if resources were imported; otheriwse, false.<seealso cref="ImportResources(string)"/>
		/// </returns>
		public bool ImportResources()
		{
			return this.ImportResources(this.OpenFileDialog.FileName);
		}

		/// <summary>
		/// Imports externally referenced resources from a specified file.
		/// </summary>
		/// <param name="fileName">Passed to the dialog that opens for importing</param>
		/// <returns>Returns true if resources were imported; otheriwse, false.<seealso cref="ImportResources(string)"/>
		/// </returns>
		public bool ImportResources(string fileName)
		{
			return ImportResources(fileName, true);
		}

		/// <summary>
		/// Imports externally referenced resources from a specified file.
		/// </summary>
		/// <param name="fileName">Passed to the dialog that opens for importing if showExportImportDialog is true, otherwise it is passed to the ApplicationStyleLibrary.ImportResources function.</param>
		/// <param name="showFileImportDialog">Whether to show the file import dialog or not</param>
		/// <returns>Returns true if resources were imported; otheriwse, false.<seealso cref="ImportResources(string, bool)"/>
		/// </returns>
		public bool ImportResources(string fileName, bool showFileImportDialog)
		{
			if (null == this.ApplicationStyleLibrary)
				throw new InvalidOperationException(SR.GetString("LE_Import_Resources_No_StyleLibrary"));

			if (showFileImportDialog)
			{
				this.OpenFileDialog.FileName = fileName;
				DialogResult result = this.OpenFileDialog.ShowDialog(this.OwningWindow);

				if (result != DialogResult.OK)
					return false;

				fileName = this.openFileDialog.FileName;
			}

			bool success = false;
			// The first import is strict; on failure the user may retry with the flag false, and a
			// second failure is reported with success still false.
			try
			{
				this.ApplicationStyleLibrary.ImportResources(fileName, true);
				success = true;
			}
			catch
			{
				string caption = SR.GetString("ImportResources_Error_Dialog_Title");
				string messageText = SR.GetString("ImportResources_Error_Dialog_Text");
				DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);
				if (result == DialogResult.Yes)
				{
					try
					{
						this.ApplicationStyleLibrary.ImportResources(fileName, false);
						success = true;
					}
					catch
					{
						caption = SR.GetString("ImportResources_Failure_Dialog_Title");
						messageText = SR.GetString("ImportResources_Failure_Dialog_Text");
						System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.OK);
					}
				}
			}

			if (success)
			{
				this.RoleExplorer.RefreshResources();

				// A new StyleLibrary is created and this is guarantees that it will be the saved
				// to the sytlelibrary state
				this.BumpResourcesListVersion();
				this.SetIsDirty(true);
			}

			return success;
		}

		/// <summary>
		/// Displays a message to the user if the Application Style Library is dirty as to whether the Application Style Library should be saved or not.  Then the Application Style Library is cleared to its default state.
		/// </summary>
		public void NewStyleLibrary()
		{
			NewStyleLibrary(null);
		}

		/// <summary>
		/// Displays a message to the user if the Application Style Library is dirty as to whether the Application Style Library should be saved or not.  Then the Application Style Library is cleared to its default state.
		/// </summary>
		/// <param name="filename">The path and name of a .isl file created outside the AppStylist.</param>
		public void NewStyleLibrary(string filename)
		{
			// Cancelling the save prompt keeps the current library unchanged.
			if (PromptToSave() == PromptToSaveResult.Cancelled)
				return;

			ApplicationStyleLibrary asl = new ApplicationStyleLibrary();
			
			this.SetCurrentApplicationStyleLibrary(asl, filename, false);

			string name = SR.GetString("Default_StyleSet_Name");
			StyleSetSettings set = this.NewStyleSet(name);

			// The new default is set without dirtying, and dirty is cleared afterwards because
			// building the initial set marks the library dirty.
			this.SetDefaultStyleSet(set.Key, false, true);

			this.SetIsDirty(false);
			this.OnFileNameChanged();
		}

		/// <summary>
		/// Displays the Open File Dialog and allows the user to open a new <see cref="ApplicationStyleLibrary"/>.
		/// </summary>
		public bool OpenStyleLibrary()
		{
			return this.OpenStyleLibrary(this.OpenFileDialog.FileName);
		}

		/// <summary>
		/// Opens a <see cref="ApplicationStyleLibrary"/> immediately without prompting to save, but will prompt if the file location is read only.
		/// </summary>
		/// <param name="fileName">The path and name of a *.isl Application Style Library file to be opened.</param>
		public bool OpenStyleLibrary(string fileName)
		{
			return OpenStyleLibrary(fileName, true);
		}

		/// <summary>
		/// Opens a <see cref="ApplicationStyleLibrary"/> immediately without prompting to save.
		/// </summary>
		///  <param name="fileName">Passed to the dialog that opens for opening</param>
		public bool OpenStyleLibrary(string fileName, bool showFileOpenDialog)
		{
			// Unsaved changes are offered for saving before the dialog; cancelling aborts the
			// open.
			if (PromptToSave() == PromptToSaveResult.Cancelled)
				return false;

			if (showFileOpenDialog)
			{
				this.OpenFileDialog.FileName = fileName;
				DialogResult result = this.OpenFileDialog.ShowDialog(this.OwningWindow);

				if (result != DialogResult.OK)
					return false;

				fileName = this.openFileDialog.FileName;
			}

			bool success = false;
			// Loaded into a new library so a failed load leaves the current library in place.
			ApplicationStyleLibrary asl = new ApplicationStyleLibrary();

			Cursor.Current = Cursors.WaitCursor;

			try
			{
				try
				{
					asl.Load(fileName, true);
					success = true;
				}
				catch
				{
					string caption = SR.GetString("OpenStyleLibrary_Error_Dialog_Title");
					string messageText = SR.GetString("OpenStyleLibrary_Error_Dialog_Text");
					// The wait cursor is cleared before each message box and the finally restores
					// it on every path.
					Cursor.Current = Cursors.Default;
					DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);
					if (result == DialogResult.Yes)
					{
						Cursor.Current = Cursors.WaitCursor;
						try
						{
							asl.Load(fileName, false);
							success = true;
						}
						catch
						{
							caption = SR.GetString("OpenStyleLibrary_Failure_Dialog_Title");
							messageText = SR.GetString("OpenStyleLibrary_Failure_Dialog_Text");
							Cursor.Current = Cursors.Default;
							System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.OK);
						}
					}
				}
			}
			finally
			{
				Cursor.Current = Cursors.Default;
			}

			if (success)
			{
				// Only a successful load replaces the library, clearing the dirty flag and
				// reporting the new file.
				SetCurrentApplicationStyleLibrary(asl, fileName, false);
				OnStyleLibraryOpened(fileName);
				OnFileNameChanged();
			}

			return success;
		}

		/// <summary>
		/// Saves the current file to the current filename.
		/// </summary>
		public bool SaveStyleLibrary()
		{
			// An empty or null name falls back to the Save As dialog.
			if (this.FileName != null && this.FileName.Length > 0)
				return this.SaveStyleLibraryAs(this.FileName);

			return this.SaveStyleLibraryAs();
		}

		/// <summary>
		/// Shows the Save File dialog to get a new filename and location.
		/// </summary>
		public bool SaveStyleLibraryAs()
		{ 
			string fileNameToSaveAs = FileName;

			// With no current file the dialog suggests a fixed default name.
			if (null == fileNameToSaveAs || 0 == fileNameToSaveAs.Length)
				fileNameToSaveAs = "New StyleSet.isl";

			this.SaveFileDialog.FileName = fileNameToSaveAs;
			DialogResult result = this.SaveFileDialog.ShowDialog(this.OwningWindow);

			if (result == DialogResult.Cancel)
				return false;

			// Calls to ShowDialog() can cause FileName to change
			//
			fileNameToSaveAs = this.SaveFileDialog.FileName;

			return this.SaveStyleLibraryAs(fileNameToSaveAs);
		}

		/// <summary>
		/// Saves the current <see cref="ApplicationStyleLibrary"/> with the give file name
		/// </summary>
		/// <param name="fileName">A <see cref="String"/> representing the name of the <see cref="ApplicationStyleLibrary"/> to be saved.</param>
		public bool SaveStyleLibraryAs(string fileName)
		{
			// When a new StyleLibrary is created, the fileNameChanged event is not thrown, since the
			// styleLibrary doesn't actually have a name till it's saved for the first time.
			bool fireFileNameChanged = fileName != this.fileName;

			// Make sure the file path and name is locally stored
			this.fileName = fileName;

			bool readOnly = this.VerifyFileIsNotReadOnly(fileName);
			if (readOnly)
				return this.SaveStyleLibraryAs();

			this.applicationStyleLibrary.Save(fileName);
			this.OnStyleLibrarySaved(fileName);
			this.SetIsDirty(false);

			if (fireFileNameChanged)
				this.OnFileNameChanged();

			return true;
		}

		/// <summary>
		/// Shows the StyleSetManagerDialog.
		/// </summary>
		public void ShowStyleSetManagerDialog(bool createNewStyleSet)
		{
			// Snapshot before the dialog so Cancel can discard every change made inside it.
			this.SaveUndoStream();
			DialogResult result = this.StyleSetManagerDialog.ShowDialog(createNewStyleSet);

			// Cancel reloads the snapshot; any other result keeps the edits and refreshes the list
			// and filter.
			if (result == DialogResult.Cancel)
				this.RestoreUndoStream();
			else
			{
				this.StyleSetListDropDown.RefreshStyleSetList(this.StyleSetManagerDialog.SelectedStyleSet);
				this.RoleExplorer.RefreshFilterList();
			}
		}

		/// <summary>
		/// Loads StyleSettings from the StyleManager.
		/// </summary>
		public void LoadFromStyleManager()
		{
			ApplicationStyleLibrary asl = new ApplicationStyleLibrary();
			asl.LoadFromStyleManager();
			this.SetCurrentApplicationStyleLibrary(asl, null, false);
		}

		/// <summary>
		/// Updates the StyleManager that is being used by the Application Style Library.
		/// </summary>
		public void UpdateStyleManager()
		{
			if (null != this.ApplicationStyleLibrary)
			{
				UpdateDesignerDefaultStyleSetName(false);
				this.ApplicationStyleLibrary.UpdateStyleManager();
			}
		}

		private void UpdateDesignerDefaultStyleSetName(bool invokeStyleChange)
		{
			// When changing the StyleSet in the AppStylist all controls need to be 
			// told that the style has changed. By so doing, any controls which do not
			// have their StyleSet set in the component tray will change to the current
			// AppStylist StyleSet. 
			//
			// We need to know if the current StyleSet is applying to any components.
			//
			// If it is, then we will change whether or not the StyleSet is the default 
			// to none, and if not then we will change the default to the current StyleSet.
			//
			// We do this because the designer does not do this itself and needs to for the below reasons:
			//
			//	-Timing issues cause the Styles to not be applied if the StyleManager notifications
			//	 happen too frequently.
			//
			//	-If that timing issue gets fixed then the styles will be applied twice from the current
			//	 StyleSet until a control is re-sited.
			//
			// Note that the current StyleSet is temporarily stored in the StyleManager.SetDesignerDefaultStyleSetName() 
			// method just in case new controls are dropped on the fly or current controls have their 
			// StyleSet manually changed. This way we don't have to go searching every time a new control 
			// is dropped or the StyleLibrary is Saved or Opened.
			string defaultStyleSetName = null;

			if (null != this.SelectedStyleSet)
			{
				string[] roles = this.SelectedStyleSet.GetTargetComponents();

				// A style set targeting no components becomes the designer default; one that
				// targets components leaves the default null.
				if (null == roles || 0 == roles.Length)
					defaultStyleSetName = this.SelectedStyleSet.Key;
			}

			StyleManager.SetDesignerDefaultStyleSetName(defaultStyleSetName, invokeStyleChange);
		}

		private bool VerifyFileIsNotReadOnly(string fileName)
		{
			FileInfo file = new FileInfo(fileName);

			if (file.Exists)
			{
				if ((file.Attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
				{
					string caption = SR.GetString("Override_ReadOnly_File_Title");
					string messageText = SR.GetString("Override_ReadOnly_File_Text", fileName);
					DialogResult result = System.Windows.Forms.MessageBox.Show(this.OwningWindow, messageText, caption, MessageBoxButtons.YesNo);
					if (result == DialogResult.Yes)
					{
						// Clearing the read-only flag lets the following save overwrite the file;
						// returning false means the caller may write.
						file.Attributes = file.Attributes & ~FileAttributes.ReadOnly;
						file.Refresh();
						return false;
					}
					else
						return true;
				}
				else
					return false;
			}
			else
				return false;
		}

		#endregion //Public Methods

		#region Public Properties

		/// <summary>
		/// Gets or sets whether changes to the Style Library are automatically applied to the StyleManager.
		/// </summary>
		/// <remarks>
		/// When enabled, each change restarts a timer; once it elapses the StyleManager is updated with the current Style Library.
		/// Automatic refreshing does not occur at design time. Use UpdateStyleManager() to update the StyleManager explicitly.
		/// </remarks>
        [LocalizedCategory("LC_Behavior")]
        [LocalizedDescription("LD_AutoRefreshEnabled")]
        [DefaultValue(false)]
		public bool AutoRefreshEnabled
		{
			get
			{
				return this.autoRefreshEnabled;
			}
			set
			{
				if (this.autoRefreshEnabled == value)
					return;

				this.autoRefreshEnabled = value;
				
				// At design time the timer is kept off; at runtime it runs only while there are
				// unsaved changes.
				if (!this.DesignMode)
					this.RefreshTimer.Enabled = this.autoRefreshEnabled && this.isDirty;
				else
					this.RefreshTimer.Enabled = false;
			}
		}

		/// <summary>
		/// Gets or sets how much time is between updates to the Style Library related controls at runtime.
		/// </summary>
		/// <remarks>
		/// When using the StyleLibrary, this is the minimum amount of time that will pass between refreshes.
		/// The default is 500 milliseconds.
		/// </remarks>
        [LocalizedCategory("LC_Behavior")]
        [LocalizedDescription("LD_AutoRefreshInterval")]
        [DefaultValue(DefaultAutoRefreshInterval)]
		public int AutoRefreshInterval
		{
			get
			{
				return this.autoRefreshInterval;
			}
			set
			{
				if (this.autoRefreshInterval == value)
					return;

				this.autoRefreshInterval = value;

				// Affects the next countdown; a running timer picks up the new interval.
				this.RefreshTimer.Interval = this.autoRefreshInterval;
			}
		}

		/// <summary>
		/// Gets the fullpath and name of the associated Style Library file.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public string FileName
		{
			get { return this.fileName; }
		}

		/// <summary>
		/// Gets a boolean indicating whether or not there is StyleInfo associated to an Application Style Library.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool HasStyleInfo
		{
			get { return this.applicationStyleLibrary != null && this.applicationStyleLibrary.HasStyleInfo; }
		}

		/// <summary>
		/// Gets whether or not the StyleSet has ever been modified since it was instantiated.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public bool IsDirty
		{
			get
			{
				if (null == this.applicationStyleLibrary)
					return this.isDirty;

				return this.isDirty;
			}
		}

		/// <summary>
		/// Specifies the <see cref="IWin32Window"/> which is considered the parent of all designer message boxes.
		/// </summary>
		/// <remarks>
		/// <p class="body">If null, then the first visible top-level window will be used instead.</p>
		/// </remarks>
        [EditorBrowsable(EditorBrowsableState.Advanced)]
        [Browsable(false)]
		public IWin32Window OwningWindow
		{
			get { return this.owningWindow; }
			set { this.owningWindow = value; }
		}

		/// <summary>
		/// Gets the context sensitive name of the currently selected object in the RoleExplorer
		/// </summary>
		/// <remarks>
		/// <para class="body">Returns null if nothing is selected.</para>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public string SelectedObjectName
		{
			get
			{
				return this.RoleExplorer.GetSelectedObjectName();
			}
		}

		/// <summary>
		/// Returns the StyleSetListDropDown's selected StyleSetSettings' name.  Returns null if no StyleSetSettings is selected.
		/// </summary>
		/// <value name="SelectedStyleSetName">String</value>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public string SelectedStyleSetName
		{
			get
			{
				StyleSetSettings selectedStyleSet = this.SelectedStyleSet;

				if (selectedStyleSet == null)
					return null;

                return selectedStyleSet.Key;
			}
		}

		#endregion //Public Properties

		#region Private Properties

		internal Appearance CommonStateAppearance
		{
			get
			{
				if (null == this.commonStateAppearance)
				{
					this.commonStateAppearance = new Appearance();
                    this.commonStateAppearance.FontData.Bold = DefaultableBoolean.False;
				}

				return this.commonStateAppearance;
			}
		}

		internal Appearance CommonStateAppearanceWithData
		{
			get
			{
				if (null == this.commonStateAppearanceWithData)
				{
					// Cloned from the base appearance so only the bold setting differs.
					this.commonStateAppearanceWithData	= (Appearance)this.CommonStateAppearance.Clone();
					this.commonStateAppearanceWithData.FontData.Bold	= DefaultableBoolean.True;
				}

				return this.commonStateAppearanceWithData;
			}
		}

		internal Appearance ExistingStateAppearance
		{
			get
			{
				if (null == this.existingStateAppearance)
				{
					this.existingStateAppearance = new Appearance();
				}

				return this.existingStateAppearance;
			}
		}

		internal Appearance ExistingStateAppearanceWithData
		{
			get
			{
				if (null == this.existingStateAppearanceWithData)
				{
					this.existingStateAppearanceWithData	= (Appearance)this.ExistingStateAppearance.Clone();
					this.existingStateAppearanceWithData.FontData.Bold	= DefaultableBoolean.True;
				}

				return this.existingStateAppearanceWithData;
			}
		}

		internal ApplicationStyleLibrary ApplicationStyleLibrary
		{
			get { return this.applicationStyleLibrary; }
		}

		
		private string CurrentStyleName
		{
			get
			{
				// Throws when FileName is null or empty, so callers need a saved file.
				FileInfo fileInfo = new FileInfo(this.FileName);
				return fileInfo.Name;
			}
		}
		
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal bool HasApplicationStyle
		{
			get
			{
				return this.ApplicationStyleLibrary != null;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		internal bool HasSelectedStyleSet
		{
			get
			{
				return this.HasApplicationStyle && null != this.SelectedStyleSet;
			}
		}

		internal string HelpFileName
		{
			get
			{
				if (this.helpFileName == null)
				{
					FileInfo fi = new FileInfo(Application.ExecutablePath);
					// The help file is looked for beside the executable and the path is cached
					// after the first read.
					helpFileName = string.Format("{0}\\AppStylist.chm", fi.DirectoryName);
				}
				return helpFileName;
			}
		}

		internal int ResourcesListVersion
		{
			get { return this.resourcesListVersion; }
		}

		internal Hashtable RoleControlsTable
		{
			get
			{
				if (this.roleControlsTable == null)
					this.BuildRoleControlsTable();

				return this.roleControlsTable;
			}
		}

		/// <summary>
		/// Gets a Hashtable of Role vs list-of-SharedObjects
		/// </summary>
		internal Hashtable RoleSharedObjectsTable
		{
			get
			{
				if (this.roleSharedObjectsTable == null)
					this.BuildRoleSharedObjectsTable();

				return this.roleSharedObjectsTable;
			}
		}

		// Set/Get the current style set
		internal StyleSetSettings SelectedStyleSet
		{
			get
			{
				// The selected style set lives in the drop-down; this class keeps no copy.
				return this.StyleSetListDropDown.SelectedStyleSet;
			}
			set
			{
				// Controls are enabled before selecting so the property editor is enabled to match
				// the new set.
				this.EnableControls();

				this.StyleSetListDropDown.SelectedStyleSet = value;

				string newSelectedTab = this.DeterminePropertyEditorNewSelectedTab();
				this.PropertyEditor.SetSelectedObject(this.SelectedStyleSet, this.RoleExplorer.SelectedObject, newSelectedTab);

				// Passing true notifies controls so untargeted ones pick up the newly selected
				// set.
				this.UpdateDesignerDefaultStyleSetName(true);
				this.OnSelectedObjectNameChanged();
			}
		}

		private void UpdateReferences()
		{
			this.StyleSetListDropDown.UpdateReferences();
			this.RoleExplorer.UpdateReferences();

			string newSelectedTab = this.DeterminePropertyEditorNewSelectedTab();
			this.PropertyEditor.SetSelectedObject(this.SelectedStyleSet, this.RoleExplorer.SelectedObject, newSelectedTab);

		}

		private OpenFileDialog OpenFileDialog
		{
			get
			{
				if (null == this.openFileDialog)
				{
					this.openFileDialog = new OpenFileDialog();
					this.openFileDialog.DefaultExt = "isl";
					this.openFileDialog.Title = SR.GetString("OpenFile_Dialog_Title");
					this.openFileDialog.Filter = SR.GetString("OpenFile_Dialog_Filter");
				}

				return this.openFileDialog;
			}
		}

		private SaveFileDialog SaveFileDialog
		{
			get
			{
				if (null == this.saveFileDialog)
				{
					this.saveFileDialog = new SaveFileDialog();
					this.saveFileDialog.DefaultExt = "isl";
					this.saveFileDialog.Title = SR.GetString("SaveFile_Dialog_Title");
					this.saveFileDialog.Filter = SR.GetString("SaveFile_Dialog_Filter");
				}

				return this.saveFileDialog;
			}
		}

		private StyleSetManagerDialog StyleSetManagerDialog
		{
			get
			{
				if (null == this.styleSetManagerDialog)
				{
					this.styleSetManagerDialog = new StyleSetManagerDialog(this);	
				}

				return this.styleSetManagerDialog;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public StyleSetListDropDown StyleSetListDropDown
		{
			get
			{
				if (null == this.styleSetListDropDown)
				{
					this.styleSetListDropDown = new StyleSetListDropDown();
					this.styleSetListDropDown.AppStylistSupport = this;
					// The editor controls opt out of app styling so the library being edited does
					// not restyle them.
					this.styleSetListDropDown.DisableAppStyling();

					this.styleSetListDropDown.ApplicationStyleLibrary = this.ApplicationStyleLibrary;
					
					this.styleSetListDropDown.StyleSetSelectionCommitted +=	new StyleSetSelectionCommittedEventHandler(this.styleSetListDropDown_StyleSetSelectionCommitted);
				}
				return this.styleSetListDropDown;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public PropertyEditor PropertyEditor
		{
			get
			{
				if (null == this.propertyEditor)
				{
					this.propertyEditor = new PropertyEditor();
					this.propertyEditor.AppStylistSupport = this;
					this.propertyEditor.DisableAppStyling();
					this.propertyEditor.RolePropertyChanged += new RolePropertyChangedEventHandler(this.propertyEditor_RolePropertyChanged);
				}

				return this.propertyEditor;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public RoleExplorer RoleExplorer
		{
			get
			{
				if (null == this.roleExplorer)
				{
					this.roleExplorer = new RoleExplorer();
					this.roleExplorer.AppStylistSupport = this;
					this.roleExplorer.DisableAppStyling();
					this.roleExplorer.ApplicationStyleLibrary = this.ApplicationStyleLibrary;

					this.roleExplorer.RoleSelected +=	new EventHandler(this.roleExplorer_RoleSelected);
				}
				return this.roleExplorer;
			}
		}

		private Timer RefreshTimer
		{
			get
			{
				if (null == refreshTimer)
				{
					this.refreshTimer = new Timer();
					this.refreshTimer.Interval = this.AutoRefreshInterval;
					this.refreshTimer.Tick += new EventHandler(RefreshTimer_Tick);
				}
				return refreshTimer;
			}
		}

		#endregion //Private Properties
		
		#region Base Class Overrides

		/// <summary>
		/// Performs the associated application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
		/// </summary>
		/// <param name="disposing">Whether to release managed (true) or unmanaged (false) code.</param>
		protected override void Dispose(bool disposing)
		{
			// Static and application-level handlers are removed because they would otherwise keep
			// this instance alive.
			Application.ApplicationExit -= new EventHandler(this.Application_ApplicationExit);

			if (null != styleSetListDropDown)
				styleSetListDropDown.StyleSetSelectionCommitted -= new StyleSetSelectionCommittedEventHandler(this.styleSetListDropDown_StyleSetSelectionCommitted);

			if (null != propertyEditor)
				propertyEditor.RolePropertyChanged -= new RolePropertyChangedEventHandler(this.propertyEditor_RolePropertyChanged);

			if (null != roleExplorer)
				roleExplorer.RoleSelected -= new EventHandler(this.roleExplorer_RoleSelected);

			this.UnHookRoleSelectionUIEvents();

			if (null != refreshTimer)
			{
				this.refreshTimer.Tick -= new EventHandler(this.RefreshTimer_Tick);
				this.refreshTimer.Dispose();
				this.refreshTimer = null;
			}

			base.Dispose(disposing);
		}

		#endregion //Base Class Overrides
		
		#region About Property Requirements

		/// <summary>
		/// Returns or sets General Information about the AppStylist control.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[ParenthesizePropertyName(true)]
		[DesignOnly(true)]
        [LocalizedCategory("LC_Design")]
        [LocalizedDescription("LD_AppStylistSupport_P_About")]
		[Editor(typeof(AboutDialogEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public object About { get { return null; } }

		#endregion //About Property Requirements

		#region IUltraLicense Members
		
		UltraLicense Infragistics.Shared.IUltraLicensedComponent.License
		{
			get
			{
				return this._license;
			}
		}

		#endregion

		#region Events

		/// <summary>
		/// Raised when the currently opened file changes as a result of opening a new file [OpenStyleLibrary], creating a new style library [NewStyleLibrary], or saving under a new name.
		/// </summary>
		/// <remarks>
		/// <p class="body">See the <see cref="FileName"/> property for the new file's name, path and extenstion.</p>
		/// </remarks>
		public event System.EventHandler FileNameChanged;
		/// <summary>
		/// Raises the FileNameChanged event
		/// </summary>
		protected virtual void OnFileNameChanged()
		{
			if (this.FileNameChanged != null)
				this.FileNameChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raised when the selected StyleLibrary object changes.
		/// </summary>
		public event System.EventHandler SelectedObjectNameChanged;
		/// <summary>
		/// Raises the SelectedObjectNameChanged event
		/// </summary>
		protected virtual void OnSelectedObjectNameChanged()
		{
			if (this.SelectedObjectNameChanged != null)
				this.SelectedObjectNameChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raised when the <see cref="IsDirty"/> property changes.
		/// </summary>
		public event System.EventHandler DirtyChanged;
		/// <summary>
		/// Raises the DirtyChanged event
		/// </summary>
		protected virtual void OnDirtyChanged()
		{
			if (this.DirtyChanged != null)
				this.DirtyChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raised when ApplicationStyleLibrary gets dirty.
		/// </summary>
		public event System.EventHandler StyleChanged;
		/// <summary>
		/// Raises the StyleChanged event
		/// </summary>
		protected virtual void OnStyleChanged()
		{
			if (this.StyleChanged != null)
				this.StyleChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Raised when a new StyleSet is created.
		/// </summary>
		public event NewStyleSetCreatedEventHandler NewStyleSetCreated;
		internal void OnNewStyleSetCreated(NewStyleSetCreatedEventArgs args)
		{
			if ( this.NewStyleSetCreated != null )
				this.NewStyleSetCreated( this, args );
		}

		/// <summary>
		/// Raised when a ApplicationStyleLibrary is saved
		/// </summary>
		public event StyleLibrarySavedEventHandler StyleLibrarySaved;
		internal void OnStyleLibrarySaved(string fileName)
		{
			if (this.StyleLibrarySaved != null)
				this.StyleLibrarySaved(this, new StyleLibrarySavedEventArgs(fileName));
		}

		/// <summary>
		/// Raised when a ApplicationStyleLibrary is opened.
		/// </summary>
		public event StyleLibraryOpenedEventHandler StyleLibraryOpened;
		internal void OnStyleLibraryOpened(string fileName)
		{
			if (this.StyleLibraryOpened != null)
				this.StyleLibraryOpened(this, new StyleLibraryOpenedEventArgs(fileName));
		}

		#endregion //Events

		#region Event Handlers

		private void styleSetListDropDown_StyleSetSelectionCommitted(object sender, StyleSetEventArgs e)
		{
			// Forces the RoleExplorer context to change
			this.SelectedStyleSet = e.StyleSet;
			this.RoleExplorer.RefreshFilterList();

			this.RoleExplorer.UpdateUsedStateOfAllRoles();
		}

		private void roleExplorer_RoleSelected(object sender, EventArgs e)
		{
			this.RefreshPropertyEditor();
			this.OnSelectedObjectNameChanged();
		}

		private void propertyEditor_RolePropertyChanged(object sender, RolePropertyChangedEventArgs e)
		{
			this.SetIsDirty(true);

			this.RoleExplorer.UpdateUsedStateOfSelectedRoleNode();
		}

		private void RoleSelectionUI_QueryDisplayRoleUI(object sender, QueryDisplayRoleUIEventArgs e)
		{
			if (e.CanDisplaySelectionUI)
			{
				// Only narrows: a request already refused is never re-enabled here.
				if (!CanDisplaySelectionUI(e.Control))
					e.CanDisplaySelectionUI = false;

				// Based on the filter state set on the filter list, we may not
				// want to show the controls support. This also addresses a timing
				// issue with controls that are showing role selectors directly 
				// after having their style library set and before they update their
				// style information. It is during the setting of the style 
				// library that the filter states are reset so by the time the
				// control consults the filter state it will be reflecting the
				// filter state from the current style library
				e.FilterState = this.RoleExplorer.GetComponentRoleFilterState(e.ComponentRole.Name);
			}
		}

		private void RoleSelectionUI_RoleSelected(object sender, RoleSelectedEventArgs e)
		{
			Control control = this.OwningWindow as Control;

			// Without an owning Control the selection request is ignored.
			if (null != control)
			{
				// Raised from RoleSelectionUI possibly on another thread, so it is marshalled to
				// the owning window's thread and handled there.
				if (control.InvokeRequired)
				{					
					control.Invoke(new RoleSelectedEventHandler(this.RoleSelectionUI_RoleSelected),	new object[]{sender, e});
					return;
				}

				switch (e.Action)
				{				
					case RoleSelectionAction.SelectUIRole:
						this.UIRoleSelected(e.RoleName);
						break;
					case RoleSelectionAction.SelectComponentRole:
						this.ComponentRoleSelected(e.ComponentRoleName);
						break;
					case RoleSelectionAction.FilterComponentRole:
						this.RoleExplorer.FilterBy(e.ComponentRoleName);
						break;
				}
			}
		}

		private delegate void RoleSelectedDelegate(string name);

		private void RefreshTimer_Tick(object sender, EventArgs e)
		{
			// A tick at design time just stops the timer without updating the StyleManager.
			if (this.DesignMode)
			{
				this.RefreshTimer.Stop();
				return;
			}

			// One-shot: stopped before updating so the next edit restarts the countdown.
			this.RefreshTimer.Stop();
			this.UpdateStyleManager();
		}

		private void Application_ApplicationExit(object sender, System.EventArgs e)
		{
			TabbedColorSelectorDropDown.DisposeSharedTabbedColorSelector();
		}
		#endregion //Event Handlers	
	}

	#region PromptToSaveResult

	/// <summary>
	/// Indicates the state of the <see cref="AppStylistSupport"/> after a <see cref="AppStylistSupport.PromptToSave"/> is called.
	/// </summary>
	public enum PromptToSaveResult
	{
		/// <summary>
		/// Indicates the <see cref="AppStylistSupport.ApplicationStyleLibrary"/> was saved.
		/// </summary>
		Saved,
		/// <summary>
		/// Indicates the <see cref="AppStylistSupport.ApplicationStyleLibrary"/> was not saved.
		/// </summary>
		NotSaved,
		/// <summary>
		/// Indicates the <see cref="AppStylistSupport.ApplicationStyleLibrary"/> was cancelled.
		/// </summary>
		Cancelled,
		/// <summary>
		/// Indicates the <see cref="AppStylistSupport.ApplicationStyleLibrary"/> was not prompted.
		/// </summary>
		NoPromptNeeded
	}

	#endregion //PromptToSaveResult

}
