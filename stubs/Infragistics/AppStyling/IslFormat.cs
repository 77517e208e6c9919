// Plain stand-in for the Infragistics style library file: the stand-in's own plain XML .isl format.
//
// <styleLibrary defaultStyleSet="Default">
//   <resource name="Blue"><appearance BackColor="Blue" /></resource>
//   <styleSet name="Default" basedOn="..." UseOsThemes="False">
//     <target component="UltraGrid" />
//     <component name="UltraGrid" UseFlatMode="True" />
//     <role name="Button" buttonStyle="Flat" borderStyle="Solid">
//       <state name="Normal">
//         <appearance BackColor="255, 240, 240" ForeColor="Navy" FontData.Bold="True">
//           <ImageBackground>(PNG, base64)</ImageBackground>
//         </appearance>
//         <resourceRef name="Blue" />
//       </state>
//     </role>
//   </styleSet>
// </styleLibrary>
//
// Appearance attributes are named as the appearance properties (FontData.X for the font); values are
// written with the invariant type converters (colours as names or "r, g, b" / "a, r, g, b").
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Linq;

namespace Infragistics.Win.AppStyling
{
	/// <summary>
	/// Saves and loads a style library as one styleLibrary XML element. Write emits resources and
	/// style sets as the category flags ask, skipping settings left at their defaults, storing
	/// images as base64 PNG child elements and other values through invariant type converters, with
	/// cursors named by their Cursors property. Read rejects text that is not XML or has another
	/// root, clears the library, reads resources, then, when style sets are asked for, creates each
	/// named set before filling any, so resourceRef finds earlier resources and basedOn may name a
	/// later set. Through Reader, a strict read turns failed or unknown entries into
	/// FormatException; otherwise they are skipped.
	/// </summary>
	internal static class IslFormat
	{
		private const string Root = "styleLibrary";

		internal static void Write(ApplicationStyleLibrary library, Stream stream, StyleLibraryCategories categories)
		{
			XElement root = new XElement(Root);
			if ((categories & StyleLibraryCategories.StyleSets) != 0 && library.DefaultStyleSet != null)
				root.SetAttributeValue("defaultStyleSet", library.DefaultStyleSet);
			if ((categories & StyleLibraryCategories.Resources) != 0)
				foreach (ResourceSettings resource in library.Resources)
					root.Add(new XElement("resource", new XAttribute("name", resource.Name), WriteAppearance(resource.Appearance)));
			if ((categories & StyleLibraryCategories.StyleSets) != 0)
				foreach (StyleSetSettings styleSet in library.StyleSets)
					root.Add(WriteStyleSet(styleSet));

			XmlWriterSettings settings = new XmlWriterSettings { Indent = true, IndentChars = "\t", CloseOutput = false };
			using (XmlWriter writer = XmlWriter.Create(stream, settings))
				new XDocument(root).Save(writer);
		}

		private static XElement WriteStyleSet(StyleSetSettings styleSet)
		{
			XElement element = new XElement("styleSet", new XAttribute("name", styleSet.Key));
			if (styleSet.BasedOn != null)
				element.SetAttributeValue("basedOn", styleSet.BasedOn);
			WriteDefaultable(element, "UseOsThemes", styleSet.UseOsThemes);
			WriteDefaultable(element, "UseFlatMode", styleSet.UseFlatMode);
			WriteDefaultable(element, "UseHotTracking", styleSet.UseHotTracking);
			foreach (string component in styleSet.GetTargetComponents())
				element.Add(new XElement("target", new XAttribute("component", component)));
			foreach (ComponentStyleSettings component in styleSet.ComponentStyles)
			{
				if (!component.ShouldSerialize())
					continue;
				XElement c = new XElement("component", new XAttribute("name", component.Key));
				WriteDefaultable(c, "UseOsThemes", component.UseOsThemes);
				WriteDefaultable(c, "UseFlatMode", component.UseFlatMode);
				WriteDefaultable(c, "UseHotTracking", component.UseHotTracking);
				element.Add(c);
			}
			foreach (StyleSettings role in styleSet.RoleStyles)
			{
				if (!role.ShouldSerialize())
					continue;
				XElement r = new XElement("role", new XAttribute("name", role.Key));
				if (role.ButtonStyle != UIElementButtonStyle.Default)
					r.SetAttributeValue("buttonStyle", role.ButtonStyle);
				if (role.BorderStyle != UIElementBorderStyle.Default)
					r.SetAttributeValue("borderStyle", role.BorderStyle);
				foreach (StateSettings state in role.States)
				{
					if (!state.ShouldSerialize())
						continue;
					XElement s = new XElement("state", new XAttribute("name", state.State));
					if (state.Appearance.ShouldSerialize())
						s.Add(WriteAppearance(state.Appearance));
					foreach (ResourceSettings resource in state.Resources)
						s.Add(new XElement("resourceRef", new XAttribute("name", resource.Name)));
					r.Add(s);
				}
				element.Add(r);
			}
			return element;
		}

		private static void WriteDefaultable(XElement element, string name, DefaultableBoolean value)
		{
			if (value != DefaultableBoolean.Default)
				element.SetAttributeValue(name, value);
		}

		private static XElement WriteAppearance(AppearanceBase appearance)
		{
			XElement element = new XElement("appearance");
			foreach (string name in appearance.SetPropertyNames)
			{
				object value = typeof(AppearanceBase).GetProperty(name).GetValue(appearance, null);
				if (value is Image)
				{
					using (MemoryStream png = new MemoryStream())
					{
						((Image)value).Save(png, ImageFormat.Png);
						element.Add(new XElement(name, Convert.ToBase64String(png.ToArray())));
					}
				}
				else
					element.SetAttributeValue(name, ToText(value));
			}
			if (appearance.HasFontData)
			{
				FontData font = appearance.FontData;
				foreach (PropertyInfo property in FontProperties)
				{
					object value = property.GetValue(font, null);
					if (!object.Equals(value, DefaultOf(property.PropertyType)))
						element.SetAttributeValue("FontData." + property.Name, ToText(value));
				}
			}
			return element;
		}

		private static string ToText(object value)
		{
			if (value is Cursor)
			{
				foreach (PropertyInfo property in typeof(Cursors).GetProperties(BindingFlags.Public | BindingFlags.Static))
					if (property.GetValue(null, null) == value)
						return property.Name;
				throw new InvalidOperationException("Only the standard cursors can be saved.");
			}
			return TypeDescriptor.GetConverter(value).ConvertToInvariantString(value);
		}

		private static readonly PropertyInfo[] FontProperties =
		{
			typeof(FontData).GetProperty("Bold"), typeof(FontData).GetProperty("Italic"), typeof(FontData).GetProperty("Underline"),
			typeof(FontData).GetProperty("Strikeout"), typeof(FontData).GetProperty("Name"), typeof(FontData).GetProperty("SizeInPoints"),
		};

		private static object DefaultOf(Type type) { return type.IsValueType ? Activator.CreateInstance(type) : null; }

		/// <summary>
		/// Replaces the library's contents (or, for Resources only, just its resources) with the file's.
		/// Anything unknown fails a strict read and is skipped otherwise; a file that is not a style
		/// library always fails.
		/// </summary>
		internal static void Read(ApplicationStyleLibrary library, Stream stream, bool strict, StyleLibraryCategories categories)
		{
			XDocument document;
			try
			{
				document = XDocument.Load(stream);
			}
			catch (XmlException ex)
			{
				throw new FormatException("The file is not a style library: " + ex.Message, ex);
			}
			XElement root = document.Root;
			if (root.Name.LocalName != Root)
				throw new FormatException("The file is not a style library.");

			library.Clear();
			Reader reader = new Reader(library, strict);
			foreach (XElement element in root.Elements())
				if (element.Name.LocalName == "resource")
					reader.Do(() => reader.ReadAppearance(element.Element("appearance"), library.Resources.Add((string)element.Attribute("name")).Appearance));
			if ((categories & StyleLibraryCategories.StyleSets) == 0)
				return;
			foreach (XElement element in root.Elements())
				if (element.Name.LocalName == "styleSet")
					reader.Do(() => library.StyleSets.Add((string)element.Attribute("name")));
			foreach (XElement element in root.Elements())
			{
				switch (element.Name.LocalName)
				{
					case "styleSet":
						StyleSetSettings styleSet = library.StyleSets[(string)element.Attribute("name") ?? ""];
						if (styleSet != null)
							reader.ReadStyleSet(element, styleSet);
						break;
					case "resource": break;
					default: reader.Unknown(element.Name.LocalName); break;
				}
			}
			foreach (XAttribute attribute in root.Attributes())
			{
				if (attribute.Name.LocalName == "defaultStyleSet")
					reader.Do(() => library.DefaultStyleSet = attribute.Value);
				else
					reader.Unknown(attribute.Name.LocalName);
			}
		}

		private sealed class Reader
		{
			private readonly bool strict;
			private readonly ApplicationStyleLibrary Library;

			internal Reader(ApplicationStyleLibrary library, bool strict)
			{
				Library = library;
				this.strict = strict;
			}

			internal void Unknown(string what)
			{
				if (strict)
					throw new FormatException("Unknown entry in the style library: " + what);
			}

			/// <summary>Runs the step; its failure fails a strict read and is skipped otherwise.</summary>
			internal void Do(Action step)
			{
				try
				{
					step();
				}
				catch (Exception ex)
				{
					if (strict)
						throw new FormatException(ex.Message, ex);
				}
			}

			internal void ReadStyleSet(XElement element, StyleSetSettings styleSet)
			{
				foreach (XAttribute attribute in element.Attributes())
				{
					switch (attribute.Name.LocalName)
					{
						case "name": break;
						case "basedOn": Do(() => styleSet.BasedOn = attribute.Value); break;
						case "UseOsThemes": Do(() => styleSet.UseOsThemes = Parse<DefaultableBoolean>(attribute.Value)); break;
						case "UseFlatMode": Do(() => styleSet.UseFlatMode = Parse<DefaultableBoolean>(attribute.Value)); break;
						case "UseHotTracking": Do(() => styleSet.UseHotTracking = Parse<DefaultableBoolean>(attribute.Value)); break;
						default: Unknown(attribute.Name.LocalName); break;
					}
				}
				foreach (XElement child in element.Elements())
				{
					string name = (string)child.Attribute(child.Name.LocalName == "target" ? "component" : "name");
					switch (child.Name.LocalName)
					{
						case "target":
							if (Library.ComponentRoles[name] == null)
								Unknown("component " + name);
							else
								styleSet.AddTargetComponent(name);
							break;
						case "component":
							if (Library.ComponentRoles[name] == null)
								Unknown("component " + name);
							else
								ReadComponent(child, styleSet.ComponentStyles.GetComponentStyle(name, true));
							break;
						case "role":
							if (FindRole(Library.RootRoles, name) == null)
								Unknown("role " + name);
							else
								ReadRole(child, styleSet.RoleStyles.GetStyle(name, true));
							break;
						default:
							Unknown(child.Name.LocalName);
							break;
					}
				}
			}

			private void ReadComponent(XElement element, ComponentStyleSettings component)
			{
				foreach (XAttribute attribute in element.Attributes())
				{
					switch (attribute.Name.LocalName)
					{
						case "name": break;
						case "UseOsThemes": Do(() => component.UseOsThemes = Parse<DefaultableBoolean>(attribute.Value)); break;
						case "UseFlatMode": Do(() => component.UseFlatMode = Parse<DefaultableBoolean>(attribute.Value)); break;
						case "UseHotTracking": Do(() => component.UseHotTracking = Parse<DefaultableBoolean>(attribute.Value)); break;
						default: Unknown(attribute.Name.LocalName); break;
					}
				}
			}

			private void ReadRole(XElement element, StyleSettings role)
			{
				foreach (XAttribute attribute in element.Attributes())
				{
					switch (attribute.Name.LocalName)
					{
						case "name": break;
						case "buttonStyle": Do(() => role.ButtonStyle = Parse<UIElementButtonStyle>(attribute.Value)); break;
						case "borderStyle": Do(() => role.BorderStyle = Parse<UIElementBorderStyle>(attribute.Value)); break;
						default: Unknown(attribute.Name.LocalName); break;
					}
				}
				foreach (XElement child in element.Elements())
				{
					RoleState state;
					if (child.Name.LocalName != "state" || !Enum.TryParse((string)child.Attribute("name"), out state) || !Enum.IsDefined(typeof(RoleState), state) || state == RoleState.None)
					{
						Unknown(child.Name.LocalName + " " + (string)child.Attribute("name"));
						continue;
					}
					StateSettings settings = role.States.GetState(state, true);
					foreach (XElement part in child.Elements())
					{
						switch (part.Name.LocalName)
						{
							case "appearance":
								ReadAppearance(part, settings.Appearance);
								break;
							case "resourceRef":
								ResourceSettings resource = Library.Resources[(string)part.Attribute("name")];
								if (resource == null)
									Unknown("resource " + (string)part.Attribute("name"));
								else
									settings.Resources.Add(resource);
								break;
							default:
								Unknown(part.Name.LocalName);
								break;
						}
					}
				}
			}

			internal void ReadAppearance(XElement element, AppearanceBase appearance)
			{
				if (element == null)
					return;
				foreach (XAttribute attribute in element.Attributes())
				{
					string name = attribute.Name.LocalName;
					PropertyInfo property = name.StartsWith("FontData.")
						? typeof(FontData).GetProperty(name.Substring(9))
						: typeof(AppearanceBase).GetProperty(name);
					object target = name.StartsWith("FontData.") ? (object)appearance.FontData : appearance;
					if (property == null || !property.CanWrite || property.PropertyType == typeof(FontData))
						Unknown(name);
					else
						Do(() => property.SetValue(target, FromText(attribute.Value, property.PropertyType), null));
				}
				foreach (XElement child in element.Elements())
				{
					PropertyInfo property = typeof(AppearanceBase).GetProperty(child.Name.LocalName);
					if (property == null || !typeof(object).Equals(property.PropertyType) && !typeof(Image).Equals(property.PropertyType))
						Unknown(child.Name.LocalName);
					else
						Do(() => property.SetValue(appearance, Image.FromStream(new MemoryStream(Convert.FromBase64String(child.Value))), null));
				}
			}

			private static object FromText(string text, Type type)
			{
				if (type == typeof(Cursor))
				{
					PropertyInfo cursor = typeof(Cursors).GetProperty(text, BindingFlags.Public | BindingFlags.Static);
					if (cursor == null)
						throw new FormatException("Unknown cursor " + text);
					return cursor.GetValue(null, null);
				}
				if (type == typeof(ImageBackgroundStretchMargins))
					return ImageBackgroundStretchMargins.Parse(text);
				if (type == typeof(object))
					return int.Parse(text, CultureInfo.InvariantCulture);
				if (type.IsEnum)
				{
					object value = Enum.Parse(type, text);
					if (!Enum.IsDefined(type, value))
						throw new FormatException(string.Format("{0} is not a {1}.", text, type.Name));
					return value;
				}
				return TypeDescriptor.GetConverter(type).ConvertFromInvariantString(text);
			}

			private static T Parse<T>(string text) { return (T)FromText(text, typeof(T)); }

			private static RoleNode FindRole(RoleNodeCollection roles, string name)
			{
				foreach (RoleNode role in roles)
				{
					if (role.Name == name)
						return role;
					RoleNode found = FindRole(role.Nodes, name);
					if (found != null)
						return found;
				}
				return null;
			}
		}
	}
}
