/*
 * Builds a colour picker with three tabs (a generated palette, the non-system named colours and
 * the system colours), each holding an UltraListView whose items carry their Color in Tag and show
 * a shared placeholder image. Clicking an item or pressing Enter copies the active item's colour
 * into Color and raises ColorSelectionCommitted, while Escape raises ColorSelectionCancelled and
 * leaves Color unchanged. SelectColorsOnTabs highlights a given colour on every tab that holds it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinListView;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// The colour picker that TabbedColorSelectorDropDown drops down: tabs of colours (a palette, the
	/// web colours and the system colours) drawn as colour boxes. Clicking a colour (or Enter)
	/// commits it; Escape cancels.
	/// </summary>
	internal class TabbedColorSelector : AppStylingControlBase
	{
		/// <summary>
		/// Static, so one lazily created bitmap is shared by every selector instance and every
		/// list.
		/// </summary>
		private static Image placeHolderImage = null;

		private readonly TabControl tabs = new TabControl();
		private readonly List<UltraListView> lists = new List<UltraListView>();
		private Color color = Color.Empty;

		internal TabbedColorSelector()
		{
			this.Size = new Size(200, 230);
			this.tabs.Dock = DockStyle.Fill;
			this.AddTab("Custom", PaletteColors());
			this.AddTab("Web", NamedColors(false));
			this.AddTab("System", NamedColors(true));
			this.Controls.Add(this.tabs);
		}

		/// <summary>A transparent image the size of a colour box; drop-downs show it and paint the colour over it.</summary>
		internal static Image PlaceHolderImage
		{
			get
			{
				if (placeHolderImage == null)
				{
					// The lists take their ImageSize from this bitmap, so its 16 by 16 size sets
					// the size of every item's image.
					Bitmap bitmap = new Bitmap(16, 16);
					using (Graphics g = Graphics.FromImage(bitmap))
						g.Clear(Color.Transparent);
					placeHolderImage = bitmap;
				}
				return placeHolderImage;
			}
		}

		/// <summary>The colour picked last; Empty stands for no colour.</summary>
		internal Color Color
		{
			get { return this.color; }
			set { this.color = value; }
		}

		internal event ColorSelectionCommittedEventHandler ColorSelectionCommitted;
		internal event ColorSelectionCancelledEventHandler ColorSelectionCancelled;

		/// <summary>Selects the colour on every tab that has it and shows the first such tab.</summary>
		internal void SelectColorsOnTabs(Color selectColor)
		{
			// Stays -1 until some tab contains the colour.
			int firstTab = -1;
			for (int i = 0; i < this.lists.Count; i++)
			{
				UltraListView list = this.lists[i];
				// Cleared first so a tab without the colour ends up with nothing selected.
				list.SelectedItems.Clear();
				foreach (UltraListViewItem item in list.Items)
				{
					Color itemColor = (Color)item.Tag;
					// A match is either plain equality or, for two non-empty colours, the same
					// ARGB with the same system flag; so FromArgb(255, 0, 0) selects the named
					// Red, but a system colour never selects a web colour with equal ARGB.
					if (itemColor == selectColor || (!selectColor.IsEmpty && !itemColor.IsEmpty && selectColor.ToArgb() == itemColor.ToArgb() && selectColor.IsSystemColor == itemColor.IsSystemColor))
					{
						list.SelectedItems.Add(item);
						list.ActiveItem = item;
						item.BringIntoView();
						if (firstTab < 0)
							firstTab = i;
						// Only the first matching item on each tab is selected.
						break;
					}
				}
			}
			// When no tab matches, the currently shown tab is left as it is.
			if (firstTab >= 0)
				this.tabs.SelectedIndex = firstTab;
		}

		private void AddTab(string text, List<KeyValuePair<string, Color>> colors)
		{
			UltraListView list = new UltraListView();
			list.Dock = DockStyle.Fill;
			list.View = UltraListViewStyle.List;
			list.ItemSettings.SelectionType = SelectionType.Single;
			list.ItemSettings.Appearance.Image = PlaceHolderImage;
			list.ViewSettingsList.ImageSize = PlaceHolderImage.Size;
			list.DrawFilter = new ListViewDrawFilter();
			foreach (KeyValuePair<string, Color> pair in colors)
			{
				UltraListViewItem item = list.Items.Add(pair.Key, pair.Key);
				item.Tag = pair.Value;
			}
			list.MouseClick += new MouseEventHandler(this.list_MouseClick);
			list.KeyDown += new KeyEventHandler(this.list_KeyDown);
			this.lists.Add(list);

			TabPage page = new TabPage(text);
			page.Controls.Add(list);
			this.tabs.TabPages.Add(page);
		}

		private static List<KeyValuePair<string, Color>> PaletteColors()
		{
			List<KeyValuePair<string, Color>> colors = new List<KeyValuePair<string, Color>>();
			// An Empty entry comes first so "(None)" can be picked.
			colors.Add(new KeyValuePair<string, Color>("(None)", Color.Empty));
			// Red and green take five levels and blue three, giving 5 × 5 × 3 = 75 colours plus
			// "(None)"; for example r=64, g=128, b=255 is labelled "64, 128, 255".
			int[] levels = { 0, 64, 128, 192, 255 };
			foreach (int r in levels)
				foreach (int g in levels)
					foreach (int b in new int[] { 0, 128, 255 })
					{
						Color c = Color.FromArgb(r, g, b);
						colors.Add(new KeyValuePair<string, Color>(string.Format("{0}, {1}, {2}", r, g, b), c));
					}
			return colors;
		}

		private static List<KeyValuePair<string, Color>> NamedColors(bool system)
		{
			List<KeyValuePair<string, Color>> colors = new List<KeyValuePair<string, Color>>();
			foreach (KnownColor known in Enum.GetValues(typeof(KnownColor)))
			{
				Color c = Color.FromKnownColor(known);
				// The flag splits KnownColor between the Web and System tabs, and Transparent is
				// left out of both.
				if (c.IsSystemColor == system && c != Color.Transparent)
					colors.Add(new KeyValuePair<string, Color>(c.Name, c));
			}
			return colors;
		}

		/// <summary>
		/// Uses the list's active item, not necessarily the one under the mouse; with no active
		/// item nothing is stored and no event is raised.
		/// </summary>
		private void Commit(UltraListView list)
		{
			UltraListViewItem item = list.ActiveItem;
			if (item == null)
				return;
			this.Color = (Color)item.Tag;
			if (this.ColorSelectionCommitted != null)
				this.ColorSelectionCommitted(this, new ColorSelectionCommittedEventArgs(this.Color));
		}

		private void list_MouseClick(object sender, MouseEventArgs e)
		{
			UltraListView list = (UltraListView)sender;
			// The hit test lets clicks on empty space or scrollbars pass without committing.
			UIElement element = list.UIElement.ElementFromPoint(e.Location);
			if (element != null && element.GetContext(typeof(UltraListViewItem)) != null)
				this.Commit(list);
		}

		private void list_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Enter)
				this.Commit((UltraListView)sender);
			else if (e.KeyCode == Keys.Escape && this.ColorSelectionCancelled != null)
				this.ColorSelectionCancelled(this, new ColorSelectionCancelledEventArgs());
		}
	}
}
