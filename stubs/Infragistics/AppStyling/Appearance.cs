// Plain stand-in for the Infragistics control library (namespace Infragistics.Win): the appearance
// base class with every appearance property the styling editor edits, kept as name/value pairs so
// that "has been set", reset, copy and the style library file are generic. Appearance derives from it.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>Appearance values; a value equal to its default counts as not set.</summary>
	public abstract partial class AppearanceBase : ICloneable
	{
		private Dictionary<string, object> values = new Dictionary<string, object>();
		private FontData fontData;

		protected AppearanceBase() { }

		private T Get<T>(string name, T defaultValue)
		{
			object value;
			return values.TryGetValue(name, out value) ? (T)value : defaultValue;
		}

		private void Set<T>(string name, T value, T defaultValue)
		{
			if (object.Equals(value, defaultValue))
				values.Remove(name);
			else
				values[name] = value;
		}

		public Color BackColor { get { return Get("BackColor", Color.Empty); } set { Set("BackColor", value, Color.Empty); } }
		public Color BackColor2 { get { return Get("BackColor2", Color.Empty); } set { Set("BackColor2", value, Color.Empty); } }
		public Color BackColorDisabled { get { return Get("BackColorDisabled", Color.Empty); } set { Set("BackColorDisabled", value, Color.Empty); } }
		public Color BackColorDisabled2 { get { return Get("BackColorDisabled2", Color.Empty); } set { Set("BackColorDisabled2", value, Color.Empty); } }
		public Alpha BackColorAlpha { get { return Get("BackColorAlpha", Alpha.Default); } set { Set("BackColorAlpha", value, Alpha.Default); } }
		public GradientStyle BackGradientStyle { get { return Get("BackGradientStyle", GradientStyle.Default); } set { Set("BackGradientStyle", value, GradientStyle.Default); } }
		public BackHatchStyle BackHatchStyle { get { return Get("BackHatchStyle", BackHatchStyle.Default); } set { Set("BackHatchStyle", value, BackHatchStyle.Default); } }
		public Color BorderColor { get { return Get("BorderColor", Color.Empty); } set { Set("BorderColor", value, Color.Empty); } }
		public Color BorderColor3DBase { get { return Get("BorderColor3DBase", Color.Empty); } set { Set("BorderColor3DBase", value, Color.Empty); } }
		public Alpha BorderAlpha { get { return Get("BorderAlpha", Alpha.Default); } set { Set("BorderAlpha", value, Alpha.Default); } }
		public Color ForeColor { get { return Get("ForeColor", Color.Empty); } set { Set("ForeColor", value, Color.Empty); } }
		public Color ForeColorDisabled { get { return Get("ForeColorDisabled", Color.Empty); } set { Set("ForeColorDisabled", value, Color.Empty); } }
		/// <summary>An Image, or an index into the owner's image list.</summary>
		public object Image { get { return Get<object>("Image", null); } set { Set<object>("Image", value, null); } }
		public Alpha ImageAlpha { get { return Get("ImageAlpha", Alpha.Default); } set { Set("ImageAlpha", value, Alpha.Default); } }
		public HAlign ImageHAlign { get { return Get("ImageHAlign", HAlign.Default); } set { Set("ImageHAlign", value, HAlign.Default); } }
		public VAlign ImageVAlign { get { return Get("ImageVAlign", VAlign.Default); } set { Set("ImageVAlign", value, VAlign.Default); } }
		public Image ImageBackground { get { return Get<Image>("ImageBackground", null); } set { Set("ImageBackground", value, null); } }
		public Image ImageBackgroundDisabled { get { return Get<Image>("ImageBackgroundDisabled", null); } set { Set("ImageBackgroundDisabled", value, null); } }
		public Alpha ImageBackgroundAlpha { get { return Get("ImageBackgroundAlpha", Alpha.Default); } set { Set("ImageBackgroundAlpha", value, Alpha.Default); } }
		public ImageBackgroundOrigin ImageBackgroundOrigin { get { return Get("ImageBackgroundOrigin", ImageBackgroundOrigin.Default); } set { Set("ImageBackgroundOrigin", value, ImageBackgroundOrigin.Default); } }
		public ImageBackgroundStyle ImageBackgroundStyle { get { return Get("ImageBackgroundStyle", ImageBackgroundStyle.Default); } set { Set("ImageBackgroundStyle", value, ImageBackgroundStyle.Default); } }
		public ImageBackgroundStretchMargins ImageBackgroundStretchMargins
		{
			get { return Get("ImageBackgroundStretchMargins", ImageBackgroundStretchMargins.Empty); }
			set { Set("ImageBackgroundStretchMargins", value ?? ImageBackgroundStretchMargins.Empty, ImageBackgroundStretchMargins.Empty); }
		}
		public HAlign TextHAlign { get { return Get("TextHAlign", HAlign.Default); } set { Set("TextHAlign", value, HAlign.Default); } }
		public VAlign TextVAlign { get { return Get("TextVAlign", VAlign.Default); } set { Set("TextVAlign", value, VAlign.Default); } }
		public TextTrimming TextTrimming { get { return Get("TextTrimming", TextTrimming.Default); } set { Set("TextTrimming", value, TextTrimming.Default); } }
		public Cursor Cursor { get { return Get<Cursor>("Cursor", null); } set { Set("Cursor", value, null); } }
		public Alpha ThemedElementAlpha { get { return Get("ThemedElementAlpha", Alpha.Default); } set { Set("ThemedElementAlpha", value, Alpha.Default); } }

		public FontData FontData { get { return fontData ?? (fontData = new FontData()); } }

		/// <summary>Names of the properties that hold a value, FontData apart.</summary>
		internal IEnumerable<string> SetPropertyNames { get { return new List<string>(values.Keys); } }

		internal bool HasFontData { get { return fontData != null && !fontData.IsDefault; } }

		public bool HasPropertyBeenSet(AppearancePropFlags property)
		{
			foreach (AppearancePropFlags flag in Enum.GetValues(typeof(AppearancePropFlags)))
			{
				if (flag == AppearancePropFlags.All || (property & flag) == 0)
					continue;
				if (flag == AppearancePropFlags.FontData ? HasFontData : values.ContainsKey(flag.ToString()))
					return true;
			}
			return false;
		}

		public bool ShouldSerialize()
		{
			return values.Count > 0 || HasFontData;
		}

		public void Reset()
		{
			values.Clear();
			fontData = null;
		}

		/// <summary>Copies the values of the given properties that are set here onto target.</summary>
		internal void CopyTo(AppearanceBase target, AppearancePropFlags properties)
		{
			foreach (AppearancePropFlags flag in Enum.GetValues(typeof(AppearancePropFlags)))
			{
				if (flag == AppearancePropFlags.All || (properties & flag) == 0)
					continue;
				if (flag == AppearancePropFlags.FontData)
				{
					if (HasFontData)
						target.fontData = fontData.Clone();
				}
				else if (values.ContainsKey(flag.ToString()))
					target.values[flag.ToString()] = values[flag.ToString()];
			}
		}

		/// <summary>Clears the given properties.</summary>
		internal void ResetProperties(AppearancePropFlags properties)
		{
			foreach (AppearancePropFlags flag in Enum.GetValues(typeof(AppearancePropFlags)))
			{
				if (flag == AppearancePropFlags.All || (properties & flag) == 0)
					continue;
				if (flag == AppearancePropFlags.FontData)
					fontData = null;
				else
					values.Remove(flag.ToString());
			}
		}

		public virtual object Clone()
		{
			AppearanceBase copy = (AppearanceBase)MemberwiseClone();
			copy.values = new Dictionary<string, object>(values);
			copy.fontData = fontData == null ? null : fontData.Clone();
			return copy;
		}
	}

	public partial class Appearance : AppearanceBase
	{
	}

	public partial class FontData
	{
		public string Name { get; set; }
		public float SizeInPoints { get; set; }
		public DefaultableBoolean Italic { get; set; }
		public DefaultableBoolean Underline { get; set; }
		public DefaultableBoolean Strikeout { get; set; }

		public string BoldAsString
		{
			get { return Bold.ToString(); }
			set { Bold = (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true); }
		}

		internal bool IsDefault
		{
			get
			{
				return string.IsNullOrEmpty(Name) && SizeInPoints == 0 && Bold == DefaultableBoolean.Default
					&& Italic == DefaultableBoolean.Default && Underline == DefaultableBoolean.Default && Strikeout == DefaultableBoolean.Default;
			}
		}

		internal FontData Clone() { return (FontData)MemberwiseClone(); }
	}

	/// <summary>The part of a background image that is not stretched, per edge, in pixels.</summary>
	public partial class ImageBackgroundStretchMargins
	{
		public static readonly ImageBackgroundStretchMargins Empty = new ImageBackgroundStretchMargins(0, 0, 0, 0);

		public ImageBackgroundStretchMargins(int left, int top, int right, int bottom)
		{
			Left = left;
			Top = top;
			Right = right;
			Bottom = bottom;
		}

		public int Left { get; private set; }
		public int Top { get; private set; }
		public int Right { get; private set; }
		public int Bottom { get; private set; }

		public override bool Equals(object obj)
		{
			ImageBackgroundStretchMargins other = obj as ImageBackgroundStretchMargins;
			return other != null && other.Left == Left && other.Top == Top && other.Right == Right && other.Bottom == Bottom;
		}

		public override int GetHashCode() { return Left ^ (Top << 8) ^ (Right << 16) ^ (Bottom << 24); }

		public override string ToString() { return string.Format("{0}, {1}, {2}, {3}", Left, Top, Right, Bottom); }

		internal static ImageBackgroundStretchMargins Parse(string text)
		{
			string[] parts = text.Split(',');
			if (parts.Length != 4)
				throw new FormatException("Four margins expected: " + text);
			return new ImageBackgroundStretchMargins(int.Parse(parts[0].Trim()), int.Parse(parts[1].Trim()), int.Parse(parts[2].Trim()), int.Parse(parts[3].Trim()));
		}
	}

	/// <summary>One flag per appearance property, named as the property.</summary>
	[Flags]
	public enum AppearancePropFlags
	{
		BackColor = 1 << 0,
		BackColor2 = 1 << 1,
		BackColorDisabled = 1 << 2,
		BackColorDisabled2 = 1 << 3,
		BackColorAlpha = 1 << 4,
		BackGradientStyle = 1 << 5,
		BackHatchStyle = 1 << 6,
		BorderColor = 1 << 7,
		BorderColor3DBase = 1 << 8,
		BorderAlpha = 1 << 9,
		ForeColor = 1 << 10,
		ForeColorDisabled = 1 << 11,
		FontData = 1 << 12,
		Image = 1 << 13,
		ImageAlpha = 1 << 14,
		ImageHAlign = 1 << 15,
		ImageVAlign = 1 << 16,
		ImageBackground = 1 << 17,
		ImageBackgroundDisabled = 1 << 18,
		ImageBackgroundAlpha = 1 << 19,
		ImageBackgroundOrigin = 1 << 20,
		ImageBackgroundStyle = 1 << 21,
		ImageBackgroundStretchMargins = 1 << 22,
		TextHAlign = 1 << 23,
		TextVAlign = 1 << 24,
		TextTrimming = 1 << 25,
		Cursor = 1 << 26,
		ThemedElementAlpha = 1 << 27,
		All = (1 << 28) - 1,
	}

	/// <summary>
	/// Unlike Infragistics, this stub's Alpha has no UseAlphaLevel member and the appearance has no
	/// AlphaLevel property, so partial transparency can't be set here.
	/// </summary>
	public enum Alpha { Default, Opaque, Transparent }

	public enum BackHatchStyle { Default, None, Horizontal, Vertical, ForwardDiagonal, BackwardDiagonal, Cross, DiagonalCross }

	public enum ImageBackgroundOrigin { Default, Client, Container, Form }

	public enum ImageBackgroundStyle { Default, Centered, Stretched, Tiled }
}
