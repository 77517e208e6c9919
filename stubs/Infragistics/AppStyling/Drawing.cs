// Plain stand-in for the Infragistics control library's element layer (namespace Infragistics.Win and
// the tab and group-box element types): a few UI elements that the stand-in's controls lay out for
// hit-testing and for draw filters, which they call while painting an element's image; and the
// editor data filter types.
using System;
using System.Collections.Generic;
using System.Drawing;
using Infragistics.Win.Layout;

namespace Infragistics.Win
{
	/// <summary>A rectangle of a control with child elements and the object it shows (its context).</summary>
	public partial class UIElement
	{
		private readonly List<UIElement> children = new List<UIElement>();

		public UIElement(UIElement parent, Rectangle rect, object context)
		{
			Rect = rect;
			Context = context;
			Parent = parent;
			if (parent != null)
				parent.children.Add(this);
		}

		public Rectangle Rect { get; set; }

		internal void ClearChildElements() { children.Clear(); }

		internal IEnumerable<UIElement> GetChildren() { return children; }

		internal object Context { get; private set; }

		/// <summary>Raised to have the owning control lay out and paint its elements again.</summary>
		internal event EventHandler Dirtied;

		public void DirtyChildElements(bool invalidate)
		{
			if (Dirtied != null)
				Dirtied(this, EventArgs.Empty);
		}

		/// <summary>The deepest element containing the point.</summary>
		public UIElement ElementFromPoint(Point point)
		{
			if (!Rect.Contains(point))
				return null;
			foreach (UIElement child in children)
			{
				UIElement found = child.ElementFromPoint(point);
				if (found != null)
					return found;
			}
			return this;
		}

		/// <summary>The context of the given type of this element or of the nearest one above it.</summary>
		public object GetContext(Type type)
		{
			for (UIElement element = this; element != null; element = element.Parent)
				if (element.Context != null && type.IsInstanceOfType(element.Context))
					return element.Context;
			return null;
		}

		internal UIElement Parent { get; private set; }

		/// <summary>The first element of the given type below this one.</summary>
		public UIElement GetDescendant(Type type)
		{
			foreach (UIElement child in children)
			{
				if (type.IsInstanceOfType(child))
					return child;
				UIElement found = child.GetDescendant(type);
				if (found != null)
					return found;
			}
			return null;
		}
	}

	/// <summary>An image of an item (its context gives the item).</summary>
	public partial class ImageUIElement : UIElement
	{
		public ImageUIElement(UIElement parent, Rectangle rect, object context) : base(parent, rect, context) { }
	}

	public partial class ColorBoxUIElement : UIElement
	{
		public ColorBoxUIElement(UIElement parent, Rectangle rect, object context) : base(parent, rect, context) { }
	}

	public partial class ImageAndTextUIElement : UIElement
	{
		public ImageAndTextUIElement(UIElement parent, Rectangle rect, object context) : base(parent, rect, context) { }

		/// <summary>The image part of a button's image and text.</summary>
		public partial class ImageAndTextDependentImageUIElement : UIElement
		{
			public ImageAndTextDependentImageUIElement(UIElement parent, Rectangle rect, object context) : base(parent, rect, context) { }
		}
	}

	/// <summary>What a draw filter gets: the element, where to draw and the colours.</summary>
	public struct UIElementDrawParams
	{
		public UIElementDrawParams(UIElement element, Graphics graphics, AppearanceData appearanceData)
			: this()
		{
			Element = element;
			Graphics = graphics;
			AppearanceData = appearanceData;
		}

		public UIElement Element { get; private set; }
		public Graphics Graphics { get; private set; }
		public AppearanceData AppearanceData { get; private set; }
	}

	[Flags]
	public enum DrawPhase
	{
		None = 0,
		BeforeDrawElement = 1,
		BeforeDrawImage = 2,
		AfterDrawImage = 4,
	}

	/// <summary>Lets code draw elements of a control in place of (or on top of) the control.</summary>
	public interface IUIElementDrawFilter
	{
		DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
		bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
	}

	/// <summary>Draws an element through a draw filter; true when the filter drew it in the phase.</summary>
	internal static class DrawFilterCaller
	{
		internal static bool Draw(IUIElementDrawFilter filter, DrawPhase phase, UIElement element, Graphics graphics, AppearanceData data)
		{
			if (filter == null)
				return false;
			UIElementDrawParams drawParams = new UIElementDrawParams(element, graphics, data ?? new AppearanceData());
			if ((filter.GetPhasesToFilter(ref drawParams) & phase) == 0)
				return false;
			return filter.DrawElement(phase, ref drawParams);
		}
	}

	public enum ConversionDirection { OwnerToEditor, EditorToOwner }

	public partial class EditorDataFilterConvertArgs : EventArgs
	{
		public EditorDataFilterConvertArgs(ConversionDirection direction, object value)
		{
			Direction = direction;
			Value = value;
		}

		public ConversionDirection Direction { get; private set; }
		public object Value { get; private set; }
		public bool Handled { get; set; }
	}

	/// <summary>Converts values between an editor and its owner.</summary>
	public interface IEditorDataFilter
	{
		object Convert(EditorDataFilterConvertArgs conversionArgs);
	}
}

namespace Infragistics.Win.UltraWinTabs
{
	/// <summary>The row of tab headers.</summary>
	public partial class TabHeaderAreaUIElement : UIElement
	{
		public TabHeaderAreaUIElement(UIElement parent, Rectangle rect) : base(parent, rect, null) { }
	}

	/// <summary>A scroll button in the tab header row (the stand-in's rows don't scroll).</summary>
	public partial class TabScrollButtonUIElement : UIElement
	{
		public TabScrollButtonUIElement(UIElement parent, Rectangle rect) : base(parent, rect, null) { }
	}
}

namespace Infragistics.Win.Layout
{
	/// <summary>Colours resolved for the element being drawn.</summary>
	public partial class AppearanceData
	{
		public Color BackColor { get; set; }
		public Color BackColor2 { get; set; }
		public Color BackColorDisabled { get; set; }
		public Color BackColorDisabled2 { get; set; }
		public Color BorderColor { get; set; }
		public Color BorderColor3DBase { get; set; }
		public Color ForeColor { get; set; }
		public Color ForeColorDisabled { get; set; }
	}
}
