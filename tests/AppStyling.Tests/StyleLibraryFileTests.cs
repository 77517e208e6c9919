using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.AppStyling;
using Xunit;

namespace AppStyling.Tests
{
	public class StyleLibraryFileTests
	{
		[Fact]
		public void LibraryRoundTripsThroughTheIslFile()
		{
			ApplicationStyleLibrary library = new ApplicationStyleLibrary();
			StyleSetSettings light = library.StyleSets.Add("Light");
			StyleSetSettings dark = library.StyleSets.Add("Dark");
			dark.BasedOn = "Light";
			dark.AddTargetComponent("UltraGrid");
			dark.ComponentStyles.GetComponentStyle("UltraTree", true).UseOsThemes = DefaultableBoolean.False;
			library.DefaultStyleSet = "Dark";
			ResourceSettings alert = library.Resources.Add("Alert");
			alert.Appearance.ForeColor = Color.Red;
			StyleSettings button = dark.RoleStyles.GetStyle("Button", true);
			button.ButtonStyle = UIElementButtonStyle.Flat;
			StateSettings state = button.States.GetState(RoleState.HotTracked, true);
			state.Resources.Add(alert);
			AppearanceBase appearance = state.Appearance;
			appearance.BackColor = Color.FromArgb(128, 10, 20, 30);
			appearance.BackColor2 = SystemColors.Highlight;
			appearance.BackGradientStyle = GradientStyle.Vertical;
			appearance.FontData.Bold = DefaultableBoolean.True;
			appearance.FontData.SizeInPoints = 9.5f;
			appearance.Cursor = Cursors.Hand;
			appearance.ImageBackground = new Bitmap(4, 3);
			appearance.ImageBackgroundStretchMargins = new ImageBackgroundStretchMargins(1, 2, 3, 4);

			MemoryStream stream = new MemoryStream();
			library.Save(stream);
			stream.Position = 0;
			ApplicationStyleLibrary loaded = new ApplicationStyleLibrary();
			loaded.Load(stream);

			Assert.Equal("Dark", loaded.DefaultStyleSet);
			Assert.Equal("Light", loaded.StyleSets["Dark"].BasedOn);
			Assert.Same(loaded.StyleSets["Dark"], loaded.GetTargetStyleSet("UltraGrid"));
			Assert.Equal(DefaultableBoolean.False, loaded.StyleSets["Dark"].ComponentStyles.GetComponentStyle("UltraTree", false).UseOsThemes);
			StyleSettings loadedButton = loaded.StyleSets["Dark"].RoleStyles.GetStyle("Button", false);
			Assert.Equal(UIElementButtonStyle.Flat, loadedButton.ButtonStyle);
			StateSettings loadedState = loadedButton.States.GetState(RoleState.HotTracked, false);
			Assert.Same(loaded.Resources["Alert"], loadedState.Resources["Alert"]);
			Assert.Equal(Color.Red, loaded.Resources["Alert"].Appearance.ForeColor);
			AppearanceBase a = loadedState.Appearance;
			Assert.Equal(Color.FromArgb(128, 10, 20, 30).ToArgb(), a.BackColor.ToArgb());
			Assert.Equal(SystemColors.Highlight, a.BackColor2);
			Assert.Equal(GradientStyle.Vertical, a.BackGradientStyle);
			Assert.Equal(DefaultableBoolean.True, a.FontData.Bold);
			Assert.Equal(9.5f, a.FontData.SizeInPoints);
			Assert.Same(Cursors.Hand, a.Cursor);
			Assert.Equal(new Size(4, 3), a.ImageBackground.Size);
			Assert.Equal(new ImageBackgroundStretchMargins(1, 2, 3, 4), a.ImageBackgroundStretchMargins);
			Assert.False(loaded.StyleSets["Light"].ShouldSerialize());
		}

		[Fact]
		public void StrictLoadRefusesWhatItDoesNotKnowAndLenientLoadSkipsIt()
		{
			string path = Files.Write("<styleLibrary defaultStyleSet=\"S\"><styleSet name=\"S\"><role name=\"NoSuchRole\" />"
				+ "<role name=\"Label\"><state name=\"Normal\"><appearance ForeColor=\"Red\" BackColor=\"not a colour\" /></state></role>"
				+ "</styleSet></styleLibrary>");

			Assert.Throws<FormatException>(() => new ApplicationStyleLibrary().Load(path, true));

			ApplicationStyleLibrary library = new ApplicationStyleLibrary();
			library.Load(path, false);
			AppearanceBase appearance = library.StyleSets["S"].RoleStyles.GetStyle("Label", false).States.GetState(RoleState.Normal, false).Appearance;
			Assert.Equal(Color.Red, appearance.ForeColor);
			Assert.False(appearance.HasPropertyBeenSet(AppearancePropFlags.BackColor));
			Assert.Null(library.StyleSets["S"].RoleStyles.GetStyle("NoSuchRole", false));
		}

		[Fact]
		public void RenamingOrRemovingAStyleSetKeepsTheLinksToItRight()
		{
			ApplicationStyleLibrary library = new ApplicationStyleLibrary();
			StyleSetSettings a = library.StyleSets.Add("A");
			StyleSetSettings b = library.StyleSets.Add("B");
			b.BasedOn = "A";
			library.DefaultStyleSet = "A";

			Assert.Throws<ArgumentException>(() => a.BasedOn = "B");
			Assert.Throws<ArgumentException>(() => a.Key = "B");
			a.Key = "Base";
			Assert.Equal("Base", b.BasedOn);
			Assert.Equal("Base", library.DefaultStyleSet);

			library.StyleSets.Remove(a);
			Assert.Null(b.BasedOn);
			Assert.Null(library.DefaultStyleSet);
		}
	}
}
