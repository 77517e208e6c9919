using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Helpers shared by the editor's controls: what a role explorer object is, the images the editor
	/// draws, placing the editor controls, and the boxes the draw filters paint.
	/// </summary>
	internal static class Utils
	{
		private static readonly Hashtable images = new Hashtable();

		/// <summary>What kind of object of the role explorer this is.</summary>
		internal static RoleExplorerContext GetRoleContext(object role)
		{
			if (role == null)
				return RoleExplorerContext.None;
			if (role is RoleNode)
				return RoleExplorerContext.UIRole;
			if (role is ComponentRoleInfo)
				return RoleExplorerContext.ComponentRole;
			if (role is SharedObjectInfo)
				return RoleExplorerContext.SharedObjectRole;
			if (role is ResourceSettings)
				return RoleExplorerContext.Resource;
			if (role is StyleSetSettings)
				return RoleExplorerContext.StyleSet;
			// The "All Components" node stands for the settings of the whole style set; the other
			// grouping nodes stand for nothing.
			if (role is string)
				return (string)role == RoleTree.AllComponentsNodeKey ? RoleExplorerContext.StyleSet : RoleExplorerContext.None;
			return RoleExplorerContext.Unknown;
		}

		/// <summary>The icon of a component role or shared object (its initial in a box); null for others.</summary>
		internal static Image GetRoleImage(object role, string key)
		{
			string name = role is ComponentRoleInfo ? ((ComponentRoleInfo)role).Name : role is SharedObjectInfo ? ((SharedObjectInfo)role).Name : null;
			if (name == null)
				return null;
			string letter = name.StartsWith("Ultra") && name.Length > 5 ? name.Substring(5, 1) : name.Substring(0, 1);
			string cacheKey = "role:" + letter + (role is SharedObjectInfo ? "*" : "");
			Image image = (Image)images[cacheKey];
			if (image == null)
			{
				Bitmap bitmap = new Bitmap(16, 16);
				using (Graphics g = Graphics.FromImage(bitmap))
				using (Font font = new Font(FontFamily.GenericSansSerif, 7.5f, FontStyle.Bold))
				{
					g.Clear(Color.Transparent);
					g.FillRectangle(role is SharedObjectInfo ? Brushes.SeaGreen : Brushes.SteelBlue, 1, 1, 14, 14);
					TextRenderer.DrawText(g, letter, font, new Rectangle(0, 0, 16, 16), Color.White, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
				}
				images[cacheKey] = image = bitmap;
			}
			return image;
		}

		/// <summary>The editor's own small images.</summary>
		internal static Image GetImage(EnumImage enumImage)
		{
			string cacheKey = "image:" + enumImage;
			Image image = (Image)images[cacheKey];
			if (image != null)
				return image;
			Bitmap bitmap = new Bitmap(16, 16);
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				g.Clear(Color.Transparent);
				if (enumImage == EnumImage.Ellipsis)
				{
					for (int x = 2; x < 16; x += 5)
						g.FillRectangle(Brushes.DimGray, x, 11, 2, 2);
				}
				else
				{
					g.FillRectangle(Brushes.LightSteelBlue, 3, 3, 10, 10);
					g.DrawRectangle(Pens.SteelBlue, 3, 3, 9, 9);
				}
			}
			images[cacheKey] = bitmap;
			return bitmap;
		}

		/// <summary>The library's default style set, else its first one; null when it has none.</summary>
		internal static StyleSetSettings GetDefaultStyleSet(ApplicationStyleLibrary library)
		{
			if (library == null)
				return null;
			if (library.DefaultStyleSet != null && library.StyleSets.Exists(library.DefaultStyleSet))
				return library.StyleSets[library.DefaultStyleSet];
			foreach (StyleSetSettings styleSet in library.StyleSets)
				return styleSet;
			return null;
		}

		/// <summary>Puts the control where the designer's placeholder panel is, in its place.</summary>
		internal static void ReplacePlaceHolderControl(Panel placeHolder, Control control)
		{
			Control parent = placeHolder.Parent;
			control.Location = placeHolder.Location;
			control.Anchor = placeHolder.Anchor;
			control.TabIndex = placeHolder.TabIndex;
			control.Visible = placeHolder.Visible;
			if (parent != null)
			{
				int index = parent.Controls.GetChildIndex(placeHolder);
				parent.Controls.Add(control);
				parent.Controls.SetChildIndex(control, index);
				parent.Controls.Remove(placeHolder);
			}
			placeHolder.Dispose();
		}

		/// <summary>Lists the values of the default value's enum in the combo and selects the default.</summary>
		internal static void FillComboFromEnum(UltraComboEditor combo, Enum defaultValue)
		{
			combo.Items.Clear();
			foreach (Enum value in Enum.GetValues(defaultValue.GetType()))
				combo.Items.Add(value, value.ToString());
			combo.Value = defaultValue;
		}

		internal static Form FindForm(Control control)
		{
			return control.FindForm();
		}

		/// <summary>The colour with system colours resolved to their current value.</summary>
		internal static Color GetActualColor(Color color)
		{
			return color.IsSystemColor ? Color.FromArgb(color.ToArgb()) : color;
		}

		/// <summary>An image embedded in the editor's assembly under its namespace.</summary>
		internal static Image GetImageFromEmbeddedResource(string name)
		{
			Stream stream = typeof(Utils).Assembly.GetManifestResourceStream(typeof(Utils), name);
			return stream == null ? null : Image.FromStream(stream);
		}

		private static Rectangle BoxRect(UIElementDrawParams drawParams)
		{
			Rectangle rect = drawParams.Element.Rect;
			rect.Inflate(-1, -1);
			return rect;
		}

		/// <summary>Fills the element with the colour; an empty colour shows as a crossed-out box.</summary>
		internal static void DrawColorBox(UIElementDrawParams drawParams, Color color)
		{
			Rectangle rect = BoxRect(drawParams);
			Graphics g = drawParams.Graphics;
			if (color.IsEmpty)
			{
				g.FillRectangle(Brushes.White, rect);
				g.DrawLine(Pens.Red, rect.Left, rect.Bottom, rect.Right, rect.Top);
			}
			else
				using (SolidBrush brush = new SolidBrush(GetActualColor(color)))
					g.FillRectangle(brush, rect);
			g.DrawRectangle(Pens.DimGray, rect);
		}

		internal static void DrawGradientBox(UIElementDrawParams drawParams, Color color1, Color color2, GradientStyle style)
		{
			Rectangle rect = BoxRect(drawParams);
			Color first = color1.IsEmpty ? Color.White : GetActualColor(color1);
			Color second = color2.IsEmpty ? Color.DimGray : GetActualColor(color2);
			if (rect.Width > 0 && rect.Height > 0)
				FillBackground(drawParams.Graphics, rect, first, second, style);
			drawParams.Graphics.DrawRectangle(Pens.DimGray, rect);
		}

		/// <summary>Fills the rectangle with the first colour, or with a gradient to the second one.</summary>
		internal static void FillBackground(Graphics g, Rectangle rect, Color first, Color second, GradientStyle style)
		{
			if (style == GradientStyle.Default || style == GradientStyle.None)
				using (SolidBrush brush = new SolidBrush(first))
					g.FillRectangle(brush, rect);
			else
			{
				LinearGradientMode mode = style == GradientStyle.Horizontal ? LinearGradientMode.Horizontal : LinearGradientMode.Vertical;
				using (LinearGradientBrush brush = new LinearGradientBrush(rect, first, second, mode))
				{
					if (style == GradientStyle.VerticalBump)
						brush.SetBlendTriangularShape(0.5f);
					g.FillRectangle(brush, rect);
				}
			}
		}

		internal static void DrawHatchBox(UIElementDrawParams drawParams, Color color1, Color color2, BackHatchStyle style)
		{
			Rectangle rect = BoxRect(drawParams);
			Color fore = color2.IsEmpty ? Color.DimGray : GetActualColor(color2);
			Color back = color1.IsEmpty ? Color.White : GetActualColor(color1);
			HatchStyle hatch;
			switch (style)
			{
				case BackHatchStyle.Horizontal: hatch = HatchStyle.Horizontal; break;
				case BackHatchStyle.Vertical: hatch = HatchStyle.Vertical; break;
				case BackHatchStyle.ForwardDiagonal: hatch = HatchStyle.ForwardDiagonal; break;
				case BackHatchStyle.BackwardDiagonal: hatch = HatchStyle.BackwardDiagonal; break;
				case BackHatchStyle.Cross: hatch = HatchStyle.Cross; break;
				case BackHatchStyle.DiagonalCross: hatch = HatchStyle.DiagonalCross; break;
				default:
					using (SolidBrush brush = new SolidBrush(back))
						drawParams.Graphics.FillRectangle(brush, rect);
					drawParams.Graphics.DrawRectangle(Pens.DimGray, rect);
					return;
			}
			using (HatchBrush brush = new HatchBrush(hatch, fore, back))
				drawParams.Graphics.FillRectangle(brush, rect);
			drawParams.Graphics.DrawRectangle(Pens.DimGray, rect);
		}

		/// <summary>Draws the start of the value's name as its picture.</summary>
		internal static void DrawEnumImage(UIElementDrawParams drawParams, Enum value, EnumImageContext context)
		{
			Rectangle rect = BoxRect(drawParams);
			string name = value.ToString();
			TextRenderer.DrawText(drawParams.Graphics, name.Length > 3 ? name.Substring(0, 3) : name, enumImageFont, rect, Color.DimGray,
				TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
		}

		private static readonly Font enumImageFont = new Font(FontFamily.GenericSansSerif, 6.5f);

		/// <summary>Draws the cursor; Default draws nothing.</summary>
		internal static void DrawCursor(UIElementDrawParams drawParams, CursorType cursorType)
		{
			Cursor cursor = GetCursor(cursorType);
			if (cursor == null)
				return;
			Rectangle rect = BoxRect(drawParams);
			try
			{
				cursor.DrawStretched(drawParams.Graphics, rect);
			}
			catch (Exception)
			{
				DrawEnumImage(drawParams, cursorType, EnumImageContext.Generic);
			}
		}

		/// <summary>The cursor of the type; null for Default.</summary>
		internal static Cursor GetCursor(CursorType cursorType)
		{
			switch (cursorType)
			{
				case CursorType.Arrow: return Cursors.Arrow;
				case CursorType.Hand: return Cursors.Hand;
				case CursorType.IBeam: return Cursors.IBeam;
				case CursorType.Cross: return Cursors.Cross;
				case CursorType.SizeAll: return Cursors.SizeAll;
				case CursorType.SizeNS: return Cursors.SizeNS;
				case CursorType.SizeWE: return Cursors.SizeWE;
				case CursorType.No: return Cursors.No;
				case CursorType.Help: return Cursors.Help;
				case CursorType.WaitCursor: return Cursors.WaitCursor;
				default: return null;
			}
		}
	}
}
