/*
 * Tests of the styling editor, each opened on a style library that StyleManager has loaded. A test
 * writes a temporary .isl file (or uses ib.isl), opens the editor through Editor, works its
 * controls and dialogs, and then checks the selected style set, the role states, the dirty flag
 * and what reaches disk or the style manager. Editor holds the opening steps and the teardown;
 * Files gives every library a unique temporary path and reads a saved file back into a fresh
 * ApplicationStyleLibrary, independent of the editor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Win.AppStyling;
using Infragistics.Win.AppStyling.Runtime;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinTree;
using Xunit;

namespace AppStyling.Tests
{
	/// <summary>The styling editor as the program opens it, over a style library loaded into the style manager.</summary>
	internal sealed class Editor : IDisposable
	{
		/// <summary>
		/// A library with one style set, Blue, which is also the default; its Button role sets only
		/// the Normal state's back colour, so the tests can overwrite that colour and read it back.
		/// </summary>
		internal const string BlueLibrary = "<styleLibrary defaultStyleSet=\"Blue\"><styleSet name=\"Blue\"><role name=\"Button\">"
			+ "<state name=\"Normal\"><appearance BackColor=\"Blue\" /></state></role></styleSet></styleLibrary>";

		/// <summary>
		/// The editor is opened on this form, so it is shown before the editor opens and is
		/// disposed only after the runtime.
		/// </summary>
		private readonly Form owner = new Form();

		/// <summary>Opens the editor after the style manager loaded the style library file.</summary>
		internal Editor(string islPath)
		{
			// The library is loaded into StyleManager before the editor opens, so the editor
			// starts on it; the tests expect its default set, such as Blue, to be selected.
			StyleManager.Load(islPath);
			owner.Show();
			Runtime = new AppStylistRuntime(new Container());
			Runtime.ShowRuntimeApplicationStylingEditor(owner, "Test (V1.0)");
			Ui.Pump(100);
			Form = Ui.Get<MainForm>(Runtime, "_mainForm");
			Support = Ui.Get<AppStylistSupport>(Form, "appStylistSupport");
		}

		internal AppStylistRuntime Runtime { get; private set; }
		internal MainForm Form { get; private set; }
		internal AppStylistSupport Support { get; private set; }

		/// <summary>
		/// Both lookups pass false, so a missing role style or state gives null and adds nothing to
		/// the library; the test that starts a new library relies on that null for Button.
		/// </summary>
		internal StateSettings State(string role, RoleState state)
		{
			StyleSettings style = Support.SelectedStyleSet.RoleStyles.GetStyle(role, false);
			return style == null ? null : style.States.GetState(state, false);
		}

		/// <summary>
		/// Neither editor is stored: both are fetched again on every access, so they always come
		/// from the current property editor.
		/// </summary>
		internal RoleEditor RoleEditor { get { return Ui.Get<RoleEditor>(Support.PropertyEditor, "roleEditor"); } }
		internal StateEditor StateEditor { get { return Ui.Get<StateEditor>(RoleEditor, "stateEditor"); } }

		/// <summary>Picks the UI role and sets the back colour of its Normal state in the Background chunk.</summary>
		internal void SetBackColor(string role, Color color)
		{
			// The role is selected first so that the state editor shows it; the colour set
			// afterwards is read back by the tests from that role's Normal state.
			Support.RoleExplorer.SelectUIRole(role);
			Ui.Get<TabbedColorSelectorDropDown>(StateEditor.SegmentBackground, "tcsddColor1").Color = color;
		}

		/// <summary>
		/// Any object with an ultraToolbarsManager1 field will do: the tests pass the role editor,
		/// a dialog and the style set drop-down.
		/// </summary>
		internal static void ClickTool(object owner, string key)
		{
			UltraToolbarsManager manager = Ui.Get<UltraToolbarsManager>(owner, "ultraToolbarsManager1");
			manager.PerformToolClick(manager.Tools[key]);
		}

		public void Dispose()
		{
			Runtime.Dispose();
			owner.Dispose();
		}
	}

	internal static class Files
	{
		internal static string Write(string text)
		{
			// A fresh GUID name keeps files from separate tests and runs from colliding; the files
			// are not deleted.
			string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".isl");
			File.WriteAllText(path, text);
			return path;
		}

		internal static ApplicationStyleLibrary Read(string path)
		{
			ApplicationStyleLibrary library = new ApplicationStyleLibrary();
			library.Load(path, true);
			return library;
		}
	}

	public class EditorTests
	{
		[Fact]
		public void EditorOpensOnTheLibraryTheProgramLoadsWithoutGrantingALicence()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ib.isl")))
				{
					Assert.True(e.Form.Visible);
					// Opening the editor leaves the runtime's License null.
					Assert.Null(((IUltraLicensedComponent)e.Runtime).License);
					Assert.Equal("Default", e.Support.SelectedStyleSetName);
					Assert.Equal(Color.Navy, e.State("GridHeader", RoleState.Normal).Appearance.ForeColor);
					Assert.False(e.Support.IsDirty);
				}
			});
		}

		[Fact]
		public void StateAppearanceIsEditedAndReset()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					e.SetBackColor("Button", Color.Red);
					Assert.Equal(Color.Red, e.State("Button", RoleState.Normal).Appearance.BackColor);
					Assert.True(e.Support.IsDirty);

					// The Yes answer is arranged before the click because the reset asks for
					// confirmation.
					Ui.AnswerMessageBox(DialogResult.Yes);
					Editor.ClickTool(e.RoleEditor, "Reset Current State");
					// Once the reset has run, the state's appearance has no values left to
					// serialize.
					Assert.False(e.State("Button", RoleState.Normal).Appearance.ShouldSerialize());
				}
			});
		}

		[Fact]
		public void LibraryIsSavedAsNewedOpenedAndSaved()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".isl");
					e.SetBackColor("Button", Color.Red);
					Assert.True(e.Support.SaveStyleLibraryAs(path));
					// Save-as clears the dirty flag and gives the library a file name, which
					// SaveStyleLibrary uses further down.
					Assert.False(e.Support.IsDirty);

					Ui.Get<UltraButton>(e.Form, "cmdNewStyleLibrary").PerformClick();
					Assert.Null(e.Support.FileName);
					Assert.Equal("Default", e.Support.SelectedStyleSetName);
					// A new library has only the Default set and no Button state, so State returns
					// null.
					Assert.Null(e.State("Button", RoleState.Normal));

					Assert.True(e.Support.OpenStyleLibrary(path, false));
					Assert.Equal(Color.Red, e.State("Button", RoleState.Normal).Appearance.BackColor);

					e.SetBackColor("Button", Color.Green);
					Assert.True(e.Support.SaveStyleLibrary());
					// The saved file is read back independently, so this shows that
					// SaveStyleLibrary wrote to the file that was opened again.
					Assert.Equal(Color.Green, Files.Read(path).StyleSets["Blue"].RoleStyles.GetStyle("Button", false).States.GetState(RoleState.Normal, false).Appearance.BackColor);
				}
			});
		}

		[Fact]
		public void StyleSetIsAddedRenamedBasedOnAnotherAndMadeDefault()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					// The dialog handler is set up before the Add tool that opens the dialog.
					// Setting Text from code does not raise Validating, so the handler is invoked
					// by reflection to apply the name.
					Ui.WhenDialog<StyleSetManagerDialog>(d =>
					{
						UltraTextEditor name = Ui.Get<UltraTextEditor>(d, "txtStyleSetName");
						name.Text = "Dark";
						typeof(StyleSetManagerDialog).GetMethod("txtStyleSetName_Validating", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
							.Invoke(d, new object[] { name, new CancelEventArgs() });
						Ui.Get<UltraComboEditor>(d, "cboBasedOn").Value = "Blue";
						Editor.ClickTool(d, "Make Default");
						Ui.Get<UltraButton>(d, "btnOK").PerformClick();
					});
					Editor.ClickTool(e.Support.StyleSetListDropDown, "Add");

					ApplicationStyleLibrary library = e.Support.ApplicationStyleLibrary;
					Assert.Equal("Blue", library.StyleSets["Dark"].BasedOn);
					Assert.Equal("Dark", library.DefaultStyleSet);
					Assert.Equal("Dark", e.Support.SelectedStyleSetName);
					Assert.True(e.Support.IsDirty);
				}
			});
		}

		[Fact]
		public void StyleSetIsRemovedFromTheLibraryWithTheDeleteKey()
		{
			Ui.Run(() =>
			{
				// A second, empty style set named Red is added, so the tree in the dialog has a
				// second node to delete.
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary.Replace("</styleLibrary>", "<styleSet name=\"Red\" /></styleLibrary>"))))
				{
					Ui.WhenDialog<StyleSetManagerDialog>(d =>
					{
						UltraTree tree = Ui.Get<UltraTree>(Ui.Get<StyleSetList>(d, "StyleSetList"), "treStyleSets");
						tree.Nodes[1].Selected = true;
						// The delete and the OK click are queued on the dialog, so they run after
						// this handler returns; the delete's confirmation gets the Yes answer
						// arranged below.
						d.BeginInvoke((Action)(() =>
						{
							tree.PerformAction(UltraTreeAction.DeleteSelectedNodes, false, false);
							Ui.Get<UltraButton>(d, "btnOK").PerformClick();
						}));
					});
					Ui.AnswerMessageBox(DialogResult.Yes);
					Editor.ClickTool(e.Support.StyleSetListDropDown, "Manage StyleSets");

					Assert.False(e.Support.ApplicationStyleLibrary.StyleSets.Exists("Red"));
					Assert.True(e.Support.IsDirty);
				}
			});
		}

		[Fact]
		public void RolesAreFilteredByComponent()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					RoleTree roleTree = e.Support.RoleExplorer.RoleTree;
					UltraTree tree = Ui.Get<UltraTree>(roleTree, "treRoles");
					// Filtering by UltraGrid keeps grid roles and the shared scroll bar roles
					// visible and hides the button roles; "(Show All)" shows them again.
					roleTree.FilterBy("UltraGrid");
					Assert.True(Find(tree.Nodes, "GridRow").Visible);
					Assert.True(Find(tree.Nodes, "ScrollBarThumb").Visible);
					Assert.False(Find(tree.Nodes, "Button").Visible);
					Assert.False(Find(tree.Nodes, "UltraButton").Visible);
					Assert.True(Find(tree.Nodes, "ScrollBar").Visible);

					roleTree.FilterBy("(Show All)");
					Assert.True(Find(tree.Nodes, "Button").Visible);
					Assert.True(Find(tree.Nodes, "UltraButton").Visible);
				}
			});
		}

		/// <summary>
		/// Depth-first search that returns the first node whose Text matches, or null if none does.
		/// </summary>
		private static UltraTreeNode Find(TreeNodesCollection nodes, string text)
		{
			foreach (UltraTreeNode node in nodes)
			{
				UltraTreeNode found = node.Text == text ? node : Find(node.Nodes, text);
				if (found != null)
					return found;
			}
			return null;
		}

		[Fact]
		public void StateIsTurnedIntoAResourceAppliedToIt()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					e.SetBackColor("Button", Color.Red);
					Assert.True(e.Support.SaveStyleLibraryAs(Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".isl")));
					StateEditorSegmentResources segment = e.StateEditor.SegmentResources;
					Ui.WhenDialog<CreateResourceFromStateDialog>(d =>
					{
						Ui.Get<UltraTextEditor>(d, "txtResourceName").Text = "Alert";
						Ui.Get<UltraButton>(d, "btnOK").PerformClick();
					});
					Ui.Get<UltraButton>(segment, "btnConvertToResource").PerformClick();

					ResourceSettings resource = e.Support.ApplicationStyleLibrary.Resources["Alert"];
					StateSettings state = e.State("Button", RoleState.Normal);
					Assert.Equal(Color.Red, resource.Appearance.BackColor);
					// After conversion the colour belongs to the new resource, the state refers to
					// it by name, and the state's own back colour is empty.
					Assert.Same(resource, state.Resources["Alert"]);
					Assert.True(state.Appearance.BackColor.IsEmpty);
					Assert.Equal(1, Ui.Get<UltraListView>(segment, "lvResources").Items.Count);
					Assert.True(e.Support.IsDirty);
				}
			});
		}

		[Fact]
		public void ChangesReachTheLibraryInUseAutomaticallyOrOnRequest()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".isl");
					// Saves the library that StyleManager is using to a temporary file and reads
					// Button's Normal back colour from it, so the check does not depend on the
					// editor's copy.
					Func<Color> inUse = () =>
					{
						StyleManager.Save(path);
						return Files.Read(path).StyleSets["Blue"].RoleStyles.GetStyle("Button", false).States.GetState(RoleState.Normal, false).Appearance.BackColor;
					};
					e.SetBackColor("Button", Color.Red);
					// The 800 ms wait lets the automatic update reach the style manager; with
					// chAutoUpdate unchecked, the same wait leaves Red in place.
					Ui.Pump(800);
					Assert.Equal(Color.Red, inUse());

					Ui.Get<UltraCheckEditor>(e.Form, "chAutoUpdate").Checked = false;
					e.SetBackColor("Button", Color.Green);
					Ui.Pump(800);
					Assert.Equal(Color.Red, inUse());
					// The second tab is selected before cmdUpdateNow is clicked.
					Ui.Get<UltraTabControl>(e.Form, "tabMain").Tabs[1].Selected = true;
					Ui.Get<UltraButton>(e.Form, "cmdUpdateNow").PerformClick();
					Assert.Equal(Color.Green, inUse());
				}
			});
		}

		[Fact]
		public void OpeningAFileThatIsNotAStyleLibraryReportsItsError()
		{
			Ui.Run(() =>
			{
				using (Editor e = new Editor(Files.Write(Editor.BlueLibrary)))
				{
					List<string> messages = new List<string>();
					// Two answers are arranged, and both message texts are collected; the second
					// one must be the open-failure text.
					Ui.AnswerMessageBox(DialogResult.Yes, messages.Add);
					Ui.AnswerMessageBox(DialogResult.OK, messages.Add);

					Assert.False(e.Support.OpenStyleLibrary(Files.Write("This is not a style library."), false));
					Assert.Equal(2, messages.Count);
					Assert.Equal(SR.GetString("OpenStyleLibrary_Failure_Dialog_Text"), messages[1]);
					// The failed open leaves the loaded Blue library selected; FileName stays null
					// because that library came through StyleManager and not from a file the
					// editor opened.
					Assert.Equal("Blue", e.Support.SelectedStyleSetName);
					Assert.Null(e.Support.FileName);
				}
			});
		}
	}
}
