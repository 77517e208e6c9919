/*
 * Hosts a two-level tab editor for the selected role: a Properties tab holding a
 * UIRolePropertiesEditor, plus one tab per RoleStateCategory whose page holds a nested tab control
 * with one tab per RoleState. A single lazily created StateEditor is moved into the shared
 * controls page of whichever nested tab control is selected, then pointed at the StateSettings
 * resolved from the selected state tab. SetSelectedObject stores the style set and role node,
 * shows or hides state and category tabs by how the node's states apply, and refreshes the
 * editors. Property changes from either child editor are re-raised as RolePropertyChanged, and the
 * Reset States drop-down items call into AppStylistSupport.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.AppStyling;
using Infragistics.Win.AppStyling.Runtime;

using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinTabs;
using Infragistics.Win.UltraWinToolbars;

namespace Infragistics.Win.AppStyling.Runtime
{
	internal partial class RoleEditor : AppStylerDialogDependentControlBase 
	{ 	
		#region Member Variables

		/// <summary>
		/// Created on first read of the StateEditor property; one instance serves every state tab
		/// and is reparented when the selection changes.
		/// </summary>
		private StateEditor stateEditor     = null;
		/// <summary>
		/// Created on first read of UIRolePropertiesEditor and hosted on the Properties tab page.
		/// </summary>
		private UIRolePropertiesEditor uiRolePropertiesEditor = null;

		// The role state that currently has focus
		private RoleNode roleNode          = null;
		/// <summary>
		/// Together with roleNode this selects the StyleSettings being edited; SetSelectedObject
		/// compares both to decide whether anything needs refreshing.
		/// </summary>
		private StyleSetSettings selectedStyleSet = null;

		/// <summary>
		/// Starts empty, so until it is assigned GetPreferredSize returns exactly the state
		/// editor's preferred size.
		/// </summary>
		private Size tabNonClientSize       = Size.Empty;
		/// <summary>
		/// Cached here so a StateEditor created after this is set still receives the value.
		/// </summary>
		private bool previewChunkVisible    = true;
		#endregion //Member Variables
		#region Constructor
		/// <summary>
		/// InitializeComponent must run first so the designer controls exist before InitializeUI
		/// works on them.
		/// </summary>
		public RoleEditor()
		{
			InitializeComponent();
			this.InitializeUI();
		}
		#endregion //Constructor
		#region Base Class Overrides

		#region Dispose
		/// <summary>
		/// Handlers attached to the child editors are detached before disposal; components owns the
		/// toolbars manager created in InitializeComponent.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (this.stateEditor != null)
				{
					this.stateEditor.RolePropertyChanged -= new RolePropertyChangedEventHandler(this.stateEditor_RolePropertyChanged);
				}

				if (this.uiRolePropertiesEditor != null)
				{
					this.uiRolePropertiesEditor.RolePropertyChanged -= new RolePropertyChangedEventHandler(this.uiRoleProperties_RolePropertyChanged);
				}

				if (this.components != null)
				{
					this.components.Dispose();
				}
			}
			base.Dispose (disposing);
		}
		#endregion //Dispose
		#endregion Base Class Overrides

		#region Methods
		/// <summary>
		/// Replaces the designer's single placeholder tab with the real tab set. Category tab keys
		/// are the category enum names, which is how the final lookup of "Common" finds its tab.
		/// </summary>
		private void InitializeTabs()
		{
			this.tabCategories.Tabs.Clear();

			UltraTab tabProperties = this.tabCategories.Tabs.Add("Properties", LocalizedStrings.RoleEditor_Tab_Properties);
			// Reading UIRolePropertiesEditor creates the editor on first use.
			tabProperties.TabPage.Controls.Add(this.UIRolePropertiesEditor);

			RoleStateCategory[] categories = this.GetCategories();

			foreach (RoleStateCategory category in categories)
			{
				string categoryName = this.GetLocalizedCategoryName(category);
				// Key is the enum name and text is that name plus " States", e.g. Common gives key
				// "Common" and text "Common States".
				UltraTab categoryTab = this.tabCategories.Tabs.Add(category.ToString(), categoryName);
				categoryTab.Tag = category;

				// Wrap the state settings tabs in a control so we don't need 3 levels of tabbed interface...
				UltraTabControl wrappedStatesTab = new UltraTabControl();
				// Nested tab controls are created at runtime, so their styling is applied in code
				// rather than by the designer.
				this.InitializeStateTabAppearance(wrappedStatesTab);
				wrappedStatesTab.Tag = category;

				// Both tab levels share one handler, so changing either the category or the state
				// moves the StateEditor and reloads its settings.
				wrappedStatesTab.SelectedTabChanged += new SelectedTabChangedEventHandler(this.tab_SelectedTabChanged);

				this.PopulateStates(wrappedStatesTab, category);

				wrappedStatesTab.Dock = DockStyle.Fill;
				// GetStateTabControl relies on this nested control being the first control on the
				// category page.
				categoryTab.TabPage.Controls.Add(wrappedStatesTab);

				// Disable appStyling for all of the state controls
				this.DisableAppStyling(wrappedStatesTab);
			}

			this.tabCategories.SelectedTab = this.tabCategories.Tabs["Common"];
		}

		/// <summary>
		/// Reads the RoleStateCategoryAttribute on the enum field named by roleState, so roleState
		/// must be a single declared member. A member without the attribute falls into
		/// Miscellaneous.
		/// </summary>
		private RoleStateCategory GetCategory(RoleState roleState)
		{
			System.Reflection.FieldInfo field = typeof(RoleState).GetField(roleState.ToString());

			object[] attributes = field.GetCustomAttributes(typeof(RoleStateCategoryAttribute), true);

			if (attributes.Length == 0 ||
				attributes[0] as RoleStateCategoryAttribute == null)
			{
				return RoleStateCategory.Miscellaneous;
			}

			RoleStateCategory category = ((RoleStateCategoryAttribute)(attributes[0])).Category;

			return category;
		}
		
		/// <summary>
		/// Returns each category once, ordered by the first RoleState in Enum.GetValues order that
		/// maps to it.
		/// </summary>
		private RoleStateCategory[] GetCategories()
		{
			System.Collections.ArrayList categories = new System.Collections.ArrayList();
			RoleState[] roleStates = System.Enum.GetValues(typeof(RoleState)) as RoleState[];

			foreach (RoleState roleState in roleStates)
			{
				RoleStateCategory category = this.GetCategory(roleState);

				// Several role states may map to the same category.
				if ( categories.Contains( category ) )
					continue;

				categories.Add(category);
			}
			
			return (RoleStateCategory[])categories.ToArray(typeof(RoleStateCategory));
		}

		/// <summary>
		/// Builds the display text from the enum name, e.g. Miscellaneous gives "Miscellaneous
		/// States".
		/// </summary>
		private string GetLocalizedCategoryName(RoleStateCategory category)
		{
			string name = category.ToString() + " States";

			return name;
		}
		
		/// <summary>
		/// Example: a state editor preferring 400x300 with a tab non-client size of 2x21 gives
		/// 400+4 by 300+42, i.e. 404x342.
		/// </summary>
		public Size GetPreferredSize()
		{
			Size stateEditorPreferredSize = this.StateEditor.GetPreferredSize();

			// The nesting adds two tab borders, the category tabs and the state tabs around the
			// editor, so the non-client size is counted twice.
			Size preferredSize = new Size(
				stateEditorPreferredSize.Width + this.tabNonClientSize.Width * 2,
				stateEditorPreferredSize.Height + this.tabNonClientSize.Height * 2);

			return preferredSize;
		}

		/// <summary>
		/// Classifies each RoleState against the current node with bitwise tests. Common states
		/// take precedence over states present anywhere, and with no role node both masks are None,
		/// so every state maps to DoesNotApply.
		/// </summary>
		private Hashtable GetStateCommonalityTable()
		{
			RoleState commonStates = this.RoleNode != null ? this.RoleNode.GetCommonStates() : RoleState.None;
			RoleState allStates    = this.RoleNode != null ? this.RoleNode.GetAllStates() : RoleState.None;

			RoleState[] roleStates = (RoleState[])System.Enum.GetValues(typeof(RoleState));
			Hashtable commonalities = new Hashtable(roleStates.Length);

			foreach (RoleState roleState in roleStates)
			{					
				if ((roleState & commonStates) != RoleState.None)
				{
					commonalities[roleState] = StateCommonality.AppliesToRoleAndAllDescendants;
				}
				else if ((roleState & allStates) != RoleState.None)
				{
					commonalities[roleState] = StateCommonality.AppliesToRoleOrSomeDescandantsButNotAll;
				}
				else
				{
					commonalities[roleState] = StateCommonality.DoesNotApply;
				}
			}

			return commonalities;
		}

		/// <summary>
		/// Chooses between the plain and "with data" appearance for each applicable commonality;
		/// DoesNotApply and unknown values yield null.
		/// </summary>
		private Appearance GetStateAppearance(StateCommonality stateCommonality, bool hasData)
		{
			switch (stateCommonality)
			{
				case StateCommonality.AppliesToRoleAndAllDescendants:
					return hasData ? this.CommonStateAppearanceWithData : this.CommonStateAppearance;

				case StateCommonality.AppliesToRoleOrSomeDescandantsButNotAll:
					return hasData ? this.ExistingStateAppearanceWithData : this.ExistingStateAppearance;

				case StateCommonality.DoesNotApply:
				default:
					return null;
			}
		}

		/// <summary>
		/// Creates the state's settings if they do not exist yet.
		/// </summary>
		private StateSettings GetStateSettings(UltraTab statesTab)
		{
			return this.GetStateSettings(statesTab, true);
		}

		/// <summary>
		/// statesTab must be a nested state tab, since its Tag is cast to RoleState. A null tab or
		/// missing StyleSettings yields null.
		/// </summary>
		private StateSettings GetStateSettings(UltraTab statesTab, bool createIfNeeded)
		{
			StateSettings state = null;

			if (statesTab != null)
			{
				RoleState roleState = (RoleState)statesTab.Tag;

				// Find the state within the selected category
				if (this.StyleSettings != null)
				{
					// Passing false lets callers test whether settings exist without adding an
					// empty entry.
					state = this.StyleSettings.States.GetState(roleState, createIfNeeded);
				}
			}

			return state;
		}

		/// <summary>
		/// Collects the states whose category matches, in Enum.GetValues order; the Contains check
		/// keeps each value only once.
		/// </summary>
		private RoleState[] GetStates(RoleStateCategory category)
		{
			// Part 1: Assemble the set of available states
			System.Collections.ArrayList states = new System.Collections.ArrayList();
			RoleState[] roleStates = System.Enum.GetValues(typeof(RoleState)) as RoleState[];

			foreach (RoleState roleState in roleStates)
			{
				RoleStateCategory roleCategory = this.GetCategory(roleState);

				if (category == roleCategory &&
					states.Contains(roleState) == false)
				{
					states.Add(roleState);
				}
			}
			
			return (RoleState[])states.ToArray(typeof(RoleState));
		}

		/// <summary>
		/// The Properties tab's page holds the properties editor, so the "as" cast returns null
		/// there; callers use that null to tell the Properties tab apart from category tabs.
		/// </summary>
		private UltraTabControl GetStateTabControl(UltraTab categoryTabControl)
		{
			if (categoryTabControl == null)
				return null;

			if (categoryTabControl.TabPage.Controls.Count == 0)
				return null;

			return categoryTabControl.TabPage.Controls[0] as UltraTabControl;
		}

		private UltraTabControl GetSelectedStateTabControl()
		{
			UltraTab tab = this.tabCategories.SelectedTab;
			return this.GetStateTabControl(tab);
		}

		/// <summary>
		/// Marks each visible state tab that has non-default appearance values with the "with data"
		/// appearance, and marks a category tab the same way if any of its visible states
		/// qualifies. Lookups pass createIfNeeded false so this pass never adds settings. The
		/// Properties tab has no nested control and always gets the plain appearance.
		/// </summary>
		private void HighlightUsedRoles()
		{
			this.tabCategories.BeginUpdate();

			try
			{
				foreach (UltraTab categoryTab in this.tabCategories.Tabs)
				{
					bool isCategoryTabSettingDefined = false;

					UltraTabControl stateTabs = this.GetStateTabControl(categoryTab);

					if (stateTabs != null)
					{
						stateTabs.BeginUpdate();

						try
						{
							foreach (UltraTab stateTab in stateTabs.Tabs)
							{
								if (stateTab.Visible)
								{
									RoleState roleState = (RoleState)stateTab.Tag;

									StateSettings stateSettings = this.GetStateSettings(stateTab, false);
									// ShouldSerialize is true only when the appearance holds
									// values that differ from its defaults.
									bool hasSettings = stateSettings != null ? stateSettings.Appearance.ShouldSerialize() : false;

									if (hasSettings)
									{
										isCategoryTabSettingDefined = true;
										stateTab.Appearance = this.CommonStateAppearanceWithData;
									}
									else
									{
										stateTab.Appearance = this.CommonStateAppearance;
									}
								}
							}
						}
						finally
						{
							stateTabs.EndUpdate();
						}
					}

					if (isCategoryTabSettingDefined)
					{
						categoryTab.Appearance = this.CommonStateAppearanceWithData;
					}
					else
					{
						categoryTab.Appearance = this.CommonStateAppearance;
					}
				}
			}
			finally
			{
				this.tabCategories.EndUpdate();
			}
		}

		/// <summary>
		/// Reading StateEditor here creates the editor if it does not exist yet.
		/// </summary>
		internal void RefreshResources()
		{
			this.StateEditor.RefreshResources( );
		}

		
		/// <summary>
		/// Each state tab's Tag holds its RoleState; GetStateSettings, HighlightUsedRoles and
		/// UpdateStateTabs all read it back from there.
		/// </summary>
		private void PopulateStates(UltraTabControl tabControl, RoleStateCategory category)
		{
			tabControl.Tabs.Clear();

			RoleState[] states = this.GetStates(category);

			foreach (RoleState roleState in states)
			{
				UltraTab stateTab = tabControl.Tabs.Add(roleState.ToString(), roleState.ToString());
				stateTab.Tag = roleState;
			}
		}

		/// <summary>
		/// Right-aligns the drop-down button in the top row, just left of any tab scroll button.
		/// Example: width 584, button width 136 and no scroll button give x = 448.
		/// </summary>
		private void PositionResetStatesButton()
		{
			UIElement tabHeaderAreaUIElement = this.tabCategories.UIElement.GetDescendant(typeof(TabHeaderAreaUIElement));

			// Only reposition the button once the tabs have been initialized.
			if ( null == tabHeaderAreaUIElement )
				return;

            int scrollButtonDim = 0;

            if ( tabHeaderAreaUIElement != null )
            {
                UIElement scrollButtonElement = tabHeaderAreaUIElement.GetDescendant( typeof( TabScrollButtonUIElement ) );

                if ( scrollButtonElement != null )
                    scrollButtonDim = scrollButtonElement.Rect.Width;
            }

            ddbResetStates.SetBounds( this.Width - ( ddbResetStates.Width + scrollButtonDim )
                , 0, ddbResetStates.Width, ddbResetStates.Height );
		}

		/// <summary>
		/// Mirrors the designer styling of tabCategories with different colours, bold text and a
		/// nested selected-tab image.
		/// </summary>
		private void InitializeStateTabAppearance(UltraTabControl tabControl)
		{
			tabControl.UseFlatMode = DefaultableBoolean.True;
			tabControl.UseHotTracking = DefaultableBoolean.True;
			tabControl.Style = UltraTabControlStyle.VisualStudio2005;
			tabControl.UseOsThemes = DefaultableBoolean.False;

			tabControl.Appearance.BackColor = Color.Transparent;
			tabControl.Appearance.BorderColor = Color.Transparent;
			tabControl.Appearance.ForeColor = Color.FromArgb( 196, 198, 212 );
			tabControl.Appearance.TextVAlign = VAlign.Bottom;
			tabControl.Appearance.FontData.Bold = DefaultableBoolean.True;


			tabControl.ClientAreaAppearance.BackColor = Color.FromArgb( 197, 199, 203 );
			tabControl.ClientAreaAppearance.BorderColor = Color.Transparent;

			tabControl.HotTrackAppearance.Cursor = Cursors.Hand;

			tabControl.HotTrackAppearance.ForeColor = Color.White;


			tabControl.SelectedTabAppearance.ForeColor = Color.FromArgb(21, 28, 85);
			tabControl.SelectedTabAppearance.ImageBackground = Utils.GetImageFromEmbeddedResource("tab_nested_selected.png");
			tabControl.SelectedTabAppearance.ImageBackgroundStretchMargins = new ImageBackgroundStretchMargins(5, 14, 5, 0);
			tabControl.SelectedTabAppearance.ImageBackgroundStyle = ImageBackgroundStyle.Stretched;
			tabControl.SelectedTabAppearance.TextVAlign = VAlign.Bottom;

			tabControl.TabHeaderAreaAppearance.BackColor = Color.FromArgb( 21, 28, 85 );
		}

		internal void SetSelectedObject(StyleSetSettings styleSet, RoleNode roleNode)
		{
			this.SetSelectedObject(styleSet, roleNode, false);
		}

		/// <summary>
		/// The fields are assigned before the refresh because StyleSettings and StateSettings read
		/// them. Passing force refreshes even when the same style set and node are passed again.
		/// </summary>
		internal void SetSelectedObject(StyleSetSettings styleSet, RoleNode roleNode, bool force)
		{
			bool changed = force ||
				this.selectedStyleSet != styleSet ||
				this.roleNode != roleNode;

			this.roleNode = roleNode;
			this.selectedStyleSet = styleSet;

			if (changed)
			{
				this.UIRolePropertiesEditor.SetSelectedObject(this.SelectedStyleSet, this.RoleNode, force);
				this.UpdateStateTabs();
				this.UpdateStateInfo(force);
			}
		}

		private void UpdateStateInfo()
		{
			this.UpdateStateInfo(false);
		}

		/// <summary>
		/// With force, clearing first means the following assignment always goes from null to the
		/// resolved settings, even when that is the same object as before.
		/// </summary>
		private void UpdateStateInfo(bool force)
		{
			if (force)
				this.StateEditor.StateSettings = null;

			this.StateEditor.StateSettings = this.StateSettings;
		}

		/// <summary>
		/// Painting and events are suspended on every tab control so visibility changes do not fire
		/// tab_SelectedTabChanged repeatedly; for the same reason, Part 2 moves the StateEditor
		/// itself. A category tab stays visible only if at least one of its states applies, and the
		/// Properties tab, which has no nested control, is left untouched.
		/// </summary>
		private void UpdateStateTabs()
		{
			// Part 1: Show all the tabs that are used by at least one node
			bool callPerformActionOnCategoryTab = false;

			UltraTabControl selectedStateTabs = null;

			this.tabCategories.BeginUpdate();
			this.tabCategories.EventManager.AllEventsEnabled = false;

			foreach (UltraTab categoryTab in this.tabCategories.Tabs)
			{
				selectedStateTabs = this.GetStateTabControl(categoryTab);

				if (selectedStateTabs != null)
				{
					selectedStateTabs.BeginUpdate();
					selectedStateTabs.EventManager.AllEventsEnabled = false;
				}
			}

			// Find out whether the node has the corresponding role state
			Hashtable stateCommonalityTable = this.GetStateCommonalityTable();

			try
			{
				foreach (UltraTab categoryTab in this.tabCategories.Tabs)
				{
					bool isAtLeastOneStateTabVisible = false;

					selectedStateTabs = this.GetStateTabControl(categoryTab);

					if (selectedStateTabs != null)
					{
						foreach (UltraTab stateTab in selectedStateTabs.Tabs)
						{
							RoleState roleState = (RoleState)stateTab.Tag;
							StateCommonality stateCommonality = (StateCommonality)stateCommonalityTable[roleState];

							switch(stateCommonality)
							{
								case StateCommonality.AppliesToRoleAndAllDescendants:
								{
									stateTab.Visible = true;
									isAtLeastOneStateTabVisible = true;
									break;
								}                        
								case StateCommonality.AppliesToRoleOrSomeDescandantsButNotAll:
								{
									stateTab.Visible = true;
									isAtLeastOneStateTabVisible = true;
									break;
								}
								case StateCommonality.DoesNotApply:
								{
									// A reselection is needed only when the tab being hidden is
									// the state currently being edited.
									if (stateTab.Selected && categoryTab.Selected)
									{
										callPerformActionOnCategoryTab = true;
									}

									stateTab.Visible = false;
									break;
								}
							}
						}
				
						categoryTab.Visible = isAtLeastOneStateTabVisible;
					}
				}

				// Change the colors of tabs to indicate where state settings exist.
				// Also, only show tabs for states that exist anywhere in the hierarchy.
				this.HighlightUsedRoles();

				// Part 1-B
				// If the tab is visible, but the selected tab is no, select first visible
				if (callPerformActionOnCategoryTab)
				{
					// SelectFirstTab then SelectNextTab moves from the first tab to the one after
					// it, and the nested control then selects its own first tab.
					this.tabCategories.PerformAction(UltraTabControlAction.SelectFirstTab);
					this.tabCategories.PerformAction(UltraTabControlAction.SelectNextTab);

					selectedStateTabs = this.GetStateTabControl(this.tabCategories.SelectedTab);

					if (selectedStateTabs != null)
					{
						selectedStateTabs.PerformAction(UltraTabControlAction.SelectFirstTab);
					}
				}
			}
			finally
			{
				this.tabCategories.EndUpdate();
				// Re-enabled in finally so an exception cannot leave the tab controls without
				// events.
				this.tabCategories.EventManager.AllEventsEnabled = true;

				foreach (UltraTab categoryTab in this.tabCategories.Tabs)
				{
					selectedStateTabs = this.GetStateTabControl(categoryTab);

					if (selectedStateTabs != null)
					{
						selectedStateTabs.EndUpdate();
						selectedStateTabs.EventManager.AllEventsEnabled = true;
					}
				}
			}
			
			// Part 2: Put the state editor in the selected tab
			selectedStateTabs = this.GetSelectedStateTabControl();

			if (selectedStateTabs != null)
			{
				// A shared controls page is shown on every tab of its control, so one StateEditor
				// covers all states of the category.
				selectedStateTabs.SharedControlsPage.Controls.Add(this.StateEditor);
			}
		}
		#endregion Methods
		#region Properties
		/// <summary>
		/// These appearances come from the base class's AppStylistSupport, so every editor sharing
		/// it uses the same colours.
		/// </summary>
		private Appearance CommonStateAppearance
		{
			get { return this.AppStylistSupport.CommonStateAppearance; }
		}

		private Appearance CommonStateAppearanceWithData
		{
			get { return this.AppStylistSupport.CommonStateAppearanceWithData; }
		}

		private Appearance ExistingStateAppearance
		{
			get { return this.AppStylistSupport.ExistingStateAppearance; }
		}

		private Appearance ExistingStateAppearanceWithData
		{
			get { return this.AppStylistSupport.ExistingStateAppearanceWithData; }
		}

		/// <summary>
		/// Forwards only to an existing editor; a later-created editor picks up the value from the
		/// field.
		/// </summary>
		internal bool PreviewChunkVisible
		{
			get { return this.previewChunkVisible; }
			set
			{
				this.previewChunkVisible = value;

				if (this.stateEditor != null)
				{
					this.StateEditor.PreviewChunkVisible = value;
				}
			}

		}

		private RoleNode RoleNode
		{
			get { return this.roleNode; }
		}

		private StyleSetSettings SelectedStyleSet
		{
			get { return this.selectedStyleSet; }
		}

		/// <summary>
		/// Null unless both a style set and a role node are selected; otherwise looks the role's
		/// style up by the node name.
		/// </summary>
		private StyleSettings StyleSettings
		{
			get 
			{ 
				if (this.SelectedStyleSet == null)
					return null;

				if (this.RoleNode == null)
					return null;
				
				return this.SelectedStyleSet.RoleStyles.GetStyle(this.RoleNode.Name, true); 
			}
		}

		/// <summary>
		/// Lazily creates the shared editor, docked to fill and wired to re-raise its property
		/// changes.
		/// </summary>
		private StateEditor StateEditor
		{
			get
			{
				if (this.stateEditor == null)
				{
					this.stateEditor = new StateEditor();
					this.stateEditor.PreviewChunkVisible = this.PreviewChunkVisible;
					this.stateEditor.Dock = DockStyle.Fill;
					this.stateEditor.RolePropertyChanged += new RolePropertyChangedEventHandler(this.stateEditor_RolePropertyChanged);
				}

				return this.stateEditor;
			}
		}

		/// <summary>
		/// Resolves the selected state tab of the selected category, creating its settings if
		/// needed. Returns null while the Properties tab is selected or when nothing is selected.
		/// </summary>
		private StateSettings StateSettings
		{
			get
			{
				StateSettings state = null;

				// Find the current state
				UltraTabControl stateCategoryTabControl = this.GetSelectedStateTabControl();
				UltraTab activeStateTab = null;
				if ( stateCategoryTabControl != null )
					activeStateTab = stateCategoryTabControl.SelectedTab;

				state = this.GetStateSettings(activeStateTab);

				return state;
			}
		}

		/// <summary>
		/// Lazily creates the properties editor and seeds it with the current selection.
		/// </summary>
		private UIRolePropertiesEditor UIRolePropertiesEditor
		{
			get
			{
				if (this.uiRolePropertiesEditor == null)
				{
					this.uiRolePropertiesEditor = new UIRolePropertiesEditor();
					this.uiRolePropertiesEditor.Dock = DockStyle.Fill;
					this.uiRolePropertiesEditor.SetSelectedObject(this.SelectedStyleSet, this.RoleNode);
					this.uiRolePropertiesEditor.RolePropertyChanged += new RolePropertyChangedEventHandler(this.uiRoleProperties_RolePropertyChanged);
				}

				return this.uiRolePropertiesEditor;
			}
		}
		#endregion Properties

		#region Base Class Overrides

		#region GetAppStylingControls
		/// <summary>
		/// Reading both properties creates the child editors if they are missing.
		/// </summary>
		protected override AppStylingControlBase[] GetAppStylingControls()
		{
			return new AppStylerDialogDependentControlBase[2] {
				this.StateEditor, 
				this.UIRolePropertiesEditor 
			};
		}
		#endregion //GetAppStylingControls

		#region LocalizeStrings
		/// <summary>
		/// Applies the localized text to the controls.
		/// </summary>
		internal override void LocalizeStrings()
		{
			// Let the base do its work first
			base.LocalizeStrings();

			// Tools are looked up by the fixed keys set in InitializeComponent, so only their
			// captions change with localization.
			this.ddbResetStates.Text = SR.GetString( "RoleEditor_Button_ResetStates" );
			this.ultraToolbarsManager1.Tools["Reset Current State"].SharedProps.Caption = SR.GetString( "RoleEditor_Button_ResetCurrentState" );
			this.ultraToolbarsManager1.Tools["Reset Role"].SharedProps.Caption = SR.GetString( "RoleEditor_Button_ResetRole" );
		}
		#endregion // LocalizeStrings

		#endregion Base Class Overrides
		#region Events

		#region RolePropertyChanged (Event from StateEditor)
		/// <summary>
		/// Backing delegate for the event; OnRolePropertyChanged raises it with this control as the
		/// sender.
		/// </summary>
		private RolePropertyChangedEventHandler rolePropertyChanged;
		internal event RolePropertyChangedEventHandler RolePropertyChanged 
		{
			add 
			{
				this.rolePropertyChanged += value;
			}
			remove 
			{
				this.rolePropertyChanged -= value;
			}
		}

		protected virtual void OnRolePropertyChanged(object target, string propertyName)
		{
			if (this.rolePropertyChanged != null)
			{
				this.rolePropertyChanged(this, new RolePropertyChangedEventArgs(target, propertyName));
			}
		}
		#endregion //RolePropertyChanged (Event from StateEditor)
		
		#region tab_SelectedTabChanged (Event from tabCategories and any state category tabs)
		/// <summary>
		/// With the Properties tab selected there is no nested control, so the StateEditor is left
		/// where it is.
		/// </summary>
		private void tab_SelectedTabChanged(object sender, SelectedTabChangedEventArgs e)
		{
			UltraTabControl stateCategoryTabControl = this.GetSelectedStateTabControl();

			if (stateCategoryTabControl == null)
				return;

			stateCategoryTabControl.SharedControlsPage.Controls.Add(this.StateEditor);

			this.UpdateStateInfo();
		}
		#endregion //tab_SelectedTabChanged (Event from tabCategories and any state category tabs)
		
		#region stateEditor_RolePropertyChanged (Event from StateEditor)
		/// <summary>
		/// An edit may turn a state's appearance from default to set or back, so the tab colours
		/// are refreshed before the change is passed on.
		/// </summary>
		private void stateEditor_RolePropertyChanged(object sender, RolePropertyChangedEventArgs e)
		{
			this.HighlightUsedRoles();
			this.OnRolePropertyChanged(e.Target, e.PropertyName);
		}
		#endregion //stateEditor_RolePropertyChanged (Event from StateEditor)

		#region uiRoleProperties_RolePropertyChanged
		internal void uiRoleProperties_RolePropertyChanged(object sender, RolePropertyChangedEventArgs e)
		{
			this.OnRolePropertyChanged(e.Target, e.PropertyName);
		}
		#endregion //uiRoleProperties_RolePropertyChanged
		
		#region RoleEditor_Resize
		private void RoleEditor_Resize(object sender, System.EventArgs e)
		{
			this.PositionResetStatesButton();
		}
		#endregion //RoleEditor_Resize
		
		#region ultraToolbarsManager1_ToolClick
		/// <summary>
		/// "Reset Current State" resets the role's non-state properties when the Properties tab is
		/// selected, and otherwise resets the selected state. "Reset Role" resets the whole role.
		/// </summary>
		private void ultraToolbarsManager1_ToolClick(object sender, ToolClickEventArgs e)
		{
			string key = e.Tool.Key;

			if (key == "Reset Current State")
			{
				// Handle the case where the general tab is active
				if ( this.tabCategories.SelectedTab.Key == "Properties" )
				{
					this.AppStylistSupport.ResetNonStateRoleProperties(this.RoleNode);
					return;
				}

				// Null when no state tab is selected or there is no style set or node.
				if (this.StateSettings == null)
					return;

				this.AppStylistSupport.ResetState(this.RoleNode, this.StateSettings.State);
			}
			else if (key == "Reset Role")
			{
				this.AppStylistSupport.ResetUIRole(this.RoleNode, false);
			}
		}
		#endregion //ultraToolbarsManager1_ToolClick
		
		#region ultraToolbarsManager1_BeforeToolDropdown
		/// <summary>
		/// Relabels the reset item just before the menu opens so its caption matches what ToolClick
		/// will do: with no state selected, that item resets the properties.
		/// </summary>
		private void ultraToolbarsManager1_BeforeToolDropdown(object sender, BeforeToolDropdownEventArgs e)
		{
			string key = e.Tool.Key;

			if (key == "Reset States")
			{
				bool enable = this.StateSettings != null;

				if (enable)
				{
					this.ultraToolbarsManager1.Tools["Reset Current State"].SharedProps.Caption = SR.GetString( "RoleEditor_Button_ResetCurrentState" );
				}
				else
				{
					this.ultraToolbarsManager1.Tools["Reset Current State"].SharedProps.Caption = SR.GetString( "RoleEditor_Button_ResetProperties" );
				}
			}
		}
		#endregion //ultraToolbarsManager1_BeforeToolDropdown
		#endregion //Events
	}
}
