/*
 * Defines a base for segments that edit a StateSettings, a row-layout base for appearance
 * segments, three row-based segments (border, font and other), and a preview segment.
 * AppearanceSegmentRows stacks each AddRow call below the previous one, with a label on the left
 * and editors to its right, and pins the control to the size given to its constructor. Each
 * row-based segment builds its rows in its constructor and maps editor change events to
 * RequestPropChange under an appearance property name; font properties are sent against
 * Appearance.FontData instead. Each one clears its editors in ResetUI and reloads them from
 * Appearance in PopulateUI. The preview paints a sample from the current Appearance and repaints
 * whenever the enclosing AppearanceEditor raises RolePropertyChanged.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.AppStyling.Runtime
{
	/// <summary>
	/// Base of the state editor segments, which edit a role state (its resources) rather than only
	/// its appearance.
	/// </summary>
	internal class StateEditorSegmentBase : EditorSegmentBase
	{
		public StateEditorSegmentBase()
		{
		}

		/// <summary>(read/write) The state being edited.</summary>
		internal StateSettings State
		{
			// Yields null when EditObject is unset or is not a StateSettings.
			get { return this.EditObject as StateSettings; }
			set { this.EditObject = value; }
		}
	}

	/// <summary>Appearance segments laid out in rows of a label and its editors.</summary>
	internal class AppearanceSegmentRows : AppearanceEditorSegmentBase
	{
		/// <summary>
		/// Labels are 72 px wide, so the first editor of every row starts at x = 76.
		/// </summary>
		private const int LabelWidth = 72;
		private readonly Size fixedSize;
		/// <summary>
		/// Holds the y position of the next row, starting at 6 and growing with each AddRow call.
		/// </summary>
		private int nextTop = 6;

		internal AppearanceSegmentRows(Size size)
		{
			this.fixedSize = size;
			this.Size = size;
			this.BackColor = Color.FromArgb(234, 235, 236);
		}

		/// <summary>Adds a row: a label with the editors right of it.</summary>
		protected UltraLabel AddRow(params Control[] editors)
		{
			// The label is left without text; subclasses set it in LocalizeStrings. A row's height
			// is its tallest editor, but at least 20 px, plus a 6 px gap. For example, the first
			// row with a 21 px editor puts the label at (4, 10) and the editor at (76, 6), and the
			// next row starts at 6 + 21 + 6 = 33.
			UltraLabel label = new UltraLabel();
			label.Location = new Point(4, this.nextTop + 4);
			label.Size = new Size(LabelWidth, 18);
			label.BackColor = Color.Transparent;
			this.Controls.Add(label);
			int x = 4 + LabelWidth;
			int height = 20;
			foreach (Control editor in editors)
			{
				editor.Location = new Point(x, this.nextTop);
				this.Controls.Add(editor);
				// The next editor starts 4 px right of this one's right edge, so editor sizes must
				// be set before AddRow places them.
				x = editor.Right + 4;
				height = Math.Max(height, editor.Height);
			}
			this.nextTop += height + 6;
			return label;
		}

		/// <summary>
		/// Static so that derived classes' field initializers, which cannot use this, can call it.
		/// </summary>
		protected static EnumDropDown NewEnumDropDown(Enum defaultValue)
		{
			EnumDropDown dropDown = new EnumDropDown();
			dropDown.FillFromEnum(defaultValue);
			return dropDown;
		}

		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			// Like the image pane, this ignores the requested width and height and keeps the size
			// fixed at construction.
			base.SetBoundsCore(x, y, this.fixedSize.Width, this.fixedSize.Height, specified);
		}
	}

	/// <summary>The Border chunk: border colour, 3D base colour and alpha.</summary>
	internal class AppearanceSegmentBorder : AppearanceSegmentRows
	{
		private readonly TabbedColorSelectorDropDown tcsddColor = new TabbedColorSelectorDropDown();
		private readonly TabbedColorSelectorDropDown tcsdd3DBase = new TabbedColorSelectorDropDown();
		private readonly EnumDropDown eddAlpha = NewEnumDropDown(Alpha.Default);
		private readonly UltraLabel lblColor;
		private readonly UltraLabel lbl3DBase;
		private readonly UltraLabel lblAlpha;

		/// <summary>
		/// Field initializers run before this constructor body, so the editors exist when AddRow
		/// places them in order: colour, 3D base, then alpha.
		/// </summary>
		public AppearanceSegmentBorder() : base(new Size(140, 169))
		{
			this.lblColor = this.AddRow(this.tcsddColor);
			this.lbl3DBase = this.AddRow(this.tcsdd3DBase);
			this.lblAlpha = this.AddRow(this.eddAlpha);
			// Each handler reads the editor's current value rather than the event arguments.
			this.tcsddColor.ColorChanged += (s, e) => this.RequestPropChange("BorderColor", this.tcsddColor.Color);
			this.tcsdd3DBase.ColorChanged += (s, e) => this.RequestPropChange("BorderColor3DBase", this.tcsdd3DBase.Color);
			this.eddAlpha.ValueChanged += (s, e) => this.RequestPropChange("BorderAlpha", this.eddAlpha.Value);
		}

		protected override string DefaultText { get { return SR.GetString("PropertyEditor_BorderChunk_Title"); } }

		internal override void LocalizeStrings()
		{
			base.LocalizeStrings();
			this.lblColor.Text = SR.GetString("PropertyEditor_BorderChunk_Color_Label");
			this.lbl3DBase.Text = SR.GetString("PropertyEditor_BorderChunk_Color3DBase_Label");
			this.lblAlpha.Text = SR.GetString("PropertyEditor_BorderChunk_Alpha_Label");
		}

		protected override void ResetUI()
		{
			base.ResetUI();
			// Color.Empty serves as the unset value, matching what PopulateUI shows when the
			// appearance has no colour.
			this.tcsddColor.Color = Color.Empty;
			this.tcsdd3DBase.Color = Color.Empty;
			this.eddAlpha.Value = Alpha.Default;
		}

		protected override void PopulateUI()
		{
			base.PopulateUI();
			if (this.Appearance == null)
				return;
			this.tcsddColor.Color = this.Appearance.BorderColor;
			this.tcsdd3DBase.Color = this.Appearance.BorderColor3DBase;
			this.eddAlpha.Value = this.Appearance.BorderAlpha;
		}
	}

	/// <summary>The Font chunk: font name, size and styles, text colours and text alignment.</summary>
	internal class AppearanceSegmentFont : AppearanceSegmentRows
	{
		/// <summary>
		/// Display text for the first combo item, whose data value is null.
		/// </summary>
		private const string DefaultFontName = "(Default)";
		private readonly UltraComboEditor cboName = new UltraComboEditor();
		private readonly UltraNumericEditor uneSize = new UltraNumericEditor();
		/// <summary>
		/// One tri-state check per entry of styleProperties at the same index.
		/// </summary>
		private readonly UltraCheckEditor[] chkStyles = new UltraCheckEditor[4];
		private readonly string[] styleProperties = { "Bold", "Italic", "Underline", "Strikeout" };
		private readonly TabbedColorSelectorDropDown tcsddColor = new TabbedColorSelectorDropDown();
		private readonly TabbedColorSelectorDropDown tcsddDisabled = new TabbedColorSelectorDropDown();
		private readonly EnumDropDown eddHAlign = NewEnumDropDown(HAlign.Default);
		private readonly EnumDropDown eddVAlign = NewEnumDropDown(VAlign.Default);
		private readonly UltraLabel lblName;
		private readonly UltraLabel lblSize;
		private readonly UltraLabel lblColor;
		private readonly UltraLabel lblAlignment;

		/// <summary>The installed font families' names, read once for all the font segments.</summary>
		private static readonly string[] FontNames = Array.ConvertAll(FontFamily.Families, family => family.Name);

		public AppearanceSegmentFont() : base(new Size(240, 169))
		{
			this.cboName.DropDownStyle = DropDownStyle.DropDownList;
			this.cboName.Size = new Size(150, 21);
			// Item 0 carries a null value; ResetUI selects it by index, and choosing it sends a
			// null Name.
			this.cboName.Items.Add(null, DefaultFontName);
			foreach (string name in FontNames)
				this.cboName.Items.Add(name, name);
			this.uneSize.Size = new Size(50, 21);
			this.uneSize.DecimalPlaces = 1;
			// PopulateUI clamps larger font sizes to this maximum; for example, a 96 pt font shows
			// as 72.
			this.uneSize.MaxValue = 72;
			for (int i = 0; i < this.chkStyles.Length; i++)
			{
				this.chkStyles[i] = new UltraCheckEditor();
				// Indeterminate stands for Default, meaning the style is not set on the font.
				this.chkStyles[i].ThreeState = true;
				this.chkStyles[i].CheckState = CheckState.Indeterminate;
				// The caption is the property's first letter: B, I, U or S.
				this.chkStyles[i].Text = this.styleProperties[i].Substring(0, 1);
				this.chkStyles[i].Size = new Size(34, 21);
			}

			this.lblName = this.AddRow(this.cboName);
			this.lblSize = this.AddRow(this.uneSize);
			// The label for the style row is discarded, so that row's label stays blank.
			this.AddRow(this.chkStyles);
			this.lblColor = this.AddRow(this.tcsddColor, this.tcsddDisabled);
			this.lblAlignment = this.AddRow(this.eddHAlign, this.eddVAlign);

			// The as cast sends null for the "(Default)" item.
			this.cboName.ValueChanged += (s, e) => this.RequestFontChange("Name", this.cboName.Value as string);
			this.uneSize.ValueChanged += (s, e) => this.RequestFontChange("SizeInPoints", (float)this.uneSize.Value);
			for (int i = 0; i < this.chkStyles.Length; i++)
			{
				// A for loop shares one variable across iterations, so without this copy every
				// handler would see the final value 4 and index past the arrays.
				int index = i;
				this.chkStyles[i].CheckStateChanged += (s, e) => this.RequestFontChange(this.styleProperties[index], ToDefaultable(this.chkStyles[index].CheckState));
			}
			this.tcsddColor.ColorChanged += (s, e) => this.RequestPropChange("ForeColor", this.tcsddColor.Color);
			this.tcsddDisabled.ColorChanged += (s, e) => this.RequestPropChange("ForeColorDisabled", this.tcsddDisabled.Color);
			this.eddHAlign.ValueChanged += (s, e) => this.RequestPropChange("TextHAlign", this.eddHAlign.Value);
			this.eddVAlign.ValueChanged += (s, e) => this.RequestPropChange("TextVAlign", this.eddVAlign.Value);
		}

		private void RequestFontChange(string propertyName, object newValue)
		{
			// Font changes are dropped while no Appearance is attached, and they target the
			// FontData object rather than the appearance itself.
			if (this.Appearance != null)
				this.RequestPropChange(this.Appearance.FontData, propertyName, newValue);
		}

		private static DefaultableBoolean ToDefaultable(CheckState state)
		{
			// Checked maps to True, Unchecked to False and anything else to Default; ToCheckState
			// performs the reverse mapping.
			return state == CheckState.Checked ? DefaultableBoolean.True : state == CheckState.Unchecked ? DefaultableBoolean.False : DefaultableBoolean.Default;
		}

		private static CheckState ToCheckState(DefaultableBoolean value)
		{
			return value == DefaultableBoolean.True ? CheckState.Checked : value == DefaultableBoolean.False ? CheckState.Unchecked : CheckState.Indeterminate;
		}

		protected override string DefaultText { get { return SR.GetString("PropertyEditor_FontChunk_Title"); } }

		internal override void LocalizeStrings()
		{
			base.LocalizeStrings();
			this.lblName.Text = SR.GetString("PropertyEditor_FontChunk_Name_Label");
			this.lblSize.Text = SR.GetString("PropertyEditor_FontChunk_Size_Label");
			this.lblColor.Text = SR.GetString("PropertyEditor_FontChunk_Color_Label");
			this.lblAlignment.Text = SR.GetString("PropertyEditor_FontChunk_Alignment_Label");
		}

		protected override void ResetUI()
		{
			base.ResetUI();
			this.cboName.SelectedIndex = 0;
			this.uneSize.Value = 0;
			foreach (UltraCheckEditor check in this.chkStyles)
				check.CheckState = CheckState.Indeterminate;
			this.tcsddColor.Color = Color.Empty;
			this.tcsddDisabled.Color = Color.Empty;
			this.eddHAlign.Value = HAlign.Default;
			this.eddVAlign.Value = VAlign.Default;
		}

		protected override void PopulateUI()
		{
			base.PopulateUI();
			if (this.Appearance == null)
				return;
			FontData font = this.Appearance.FontData;
			this.cboName.Value = font.Name;
			this.uneSize.Value = (decimal)Math.Min(font.SizeInPoints, 72f);
			// This order must match styleProperties and chkStyles.
			DefaultableBoolean[] styles = { font.Bold, font.Italic, font.Underline, font.Strikeout };
			for (int i = 0; i < this.chkStyles.Length; i++)
				this.chkStyles[i].CheckState = ToCheckState(styles[i]);
			this.tcsddColor.Color = this.Appearance.ForeColor;
			this.tcsddDisabled.Color = this.Appearance.ForeColorDisabled;
			this.eddHAlign.Value = this.Appearance.TextHAlign;
			this.eddVAlign.Value = this.Appearance.TextVAlign;
		}
	}

	/// <summary>The Other chunk: cursor, themed element alpha and text trimming.</summary>
	internal class AppearanceSegmentOther : AppearanceSegmentRows
	{
		private readonly EnumDropDown eddCursor = NewEnumDropDown(CursorType.Default);
		private readonly EnumDropDown eddThemedAlpha = NewEnumDropDown(Alpha.Default);
		private readonly EnumDropDown eddTrimming = NewEnumDropDown(TextTrimming.Default);
		private readonly UltraLabel lblCursor;
		private readonly UltraLabel lblThemedAlpha;
		private readonly UltraLabel lblTrimming;

		public AppearanceSegmentOther() : base(new Size(140, 169))
		{
			this.lblCursor = this.AddRow(this.eddCursor);
			this.lblThemedAlpha = this.AddRow(this.eddThemedAlpha);
			this.lblTrimming = this.AddRow(this.eddTrimming);
			// Stores the Cursor object that Utils.GetCursor returns, not the enum value.
			this.eddCursor.ValueChanged += (s, e) => this.RequestPropChange("Cursor", Utils.GetCursor((CursorType)this.eddCursor.Value));
			this.eddThemedAlpha.ValueChanged += (s, e) => this.RequestPropChange("ThemedElementAlpha", this.eddThemedAlpha.Value);
			this.eddTrimming.ValueChanged += (s, e) => this.RequestPropChange("TextTrimming", this.eddTrimming.Value);
		}

		protected override string DefaultText { get { return SR.GetString("PropertyEditor_OtherChunk_Title"); } }

		internal override void LocalizeStrings()
		{
			base.LocalizeStrings();
			this.lblCursor.Text = SR.GetString("PropertyEditor_OtherChunk_Cursor_Label");
			this.lblThemedAlpha.Text = SR.GetString("PropertyEditor_OtherChunk_ThemedElementAlpha_Label");
			this.lblTrimming.Text = SR.GetString("PropertyEditor_OtherChunk_TextTrimming_Label");
		}

		protected override void ResetUI()
		{
			base.ResetUI();
			this.eddCursor.Value = CursorType.Default;
			this.eddThemedAlpha.Value = Alpha.Default;
			this.eddTrimming.Value = TextTrimming.Default;
		}

		protected override void PopulateUI()
		{
			base.PopulateUI();
			if (this.Appearance == null)
				return;
			// Reverse lookup: every CursorType is tried and compared with == against the
			// Appearance's Cursor. The last match in enum order wins, and a null or unmatched
			// cursor leaves Default.
			CursorType cursorType = CursorType.Default;
			foreach (CursorType type in Enum.GetValues(typeof(CursorType)))
				if (this.Appearance.Cursor != null && Utils.GetCursor(type) == this.Appearance.Cursor)
					cursorType = type;
			this.eddCursor.Value = cursorType;
			this.eddThemedAlpha.Value = this.Appearance.ThemedElementAlpha;
			this.eddTrimming.Value = this.Appearance.TextTrimming;
		}
	}

	/// <summary>The Preview chunk: a sample drawn with the appearance being edited.</summary>
	internal class AppearanceSegmentPreview : AppearanceEditorSegmentBase
	{
		/// <summary>
		/// The editor whose RolePropertyChanged is subscribed; it is found again each time a handle
		/// is created.
		/// </summary>
		private AppearanceEditor editor = null;

		public AppearanceSegmentPreview()
		{
			// The sample is sized from Width and Height, so it must be redrawn on resize.
			this.SetStyle(ControlStyles.ResizeRedraw, true);
			this.Size = new Size(150, 169);
		}

		protected override string DefaultText { get { return SR.GetString("PropertyEditor_PreviewChunk_Title"); } }

		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			base.SetBoundsCore(x, y, 150, 169, specified);
		}

		protected override void PopulateUI()
		{
			base.PopulateUI();
			this.Invalidate();
		}

		/// <summary>Repaints whenever a segment of the same editor changes the appearance. The editor
		/// is looked up once the handle exists: chunks get their controls before joining the editor.</summary>
		protected override void OnHandleCreated(EventArgs e)
		{
			base.OnHandleCreated(e);
			// Detaching from the previous editor first keeps a recreated handle or a new parent
			// from leaving duplicate subscriptions.
			if (this.editor != null)
				this.editor.RolePropertyChanged -= new RolePropertyChangedEventHandler(this.editor_RolePropertyChanged);
			this.editor = null;
			// Walks up the parent chain and stops at the first AppearanceEditor.
			for (Control parent = this.Parent; parent != null && this.editor == null; parent = parent.Parent)
				this.editor = parent as AppearanceEditor;
			if (this.editor != null)
				this.editor.RolePropertyChanged += new RolePropertyChangedEventHandler(this.editor_RolePropertyChanged);
		}

		private void editor_RolePropertyChanged(object sender, RolePropertyChangedEventArgs e)
		{
			this.Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			// The sample area is inset 10 px on each side, so 150×169 gives 130×149.
			Rectangle rect = new Rectangle(10, 10, this.Width - 20, this.Height - 20);
			AppearanceBase appearance = this.Appearance;
			if (appearance == null)
				return;
			Graphics g = e.Graphics;
			// Empty colours fall back to system colours: Control for the back colour, the back
			// colour itself for BackColor2 (a solid fill), ControlText for text and ControlDark
			// for the border.
			Color back = appearance.BackColor.IsEmpty ? SystemColors.Control : Utils.GetActualColor(appearance.BackColor);
			Color back2 = appearance.BackColor2.IsEmpty ? back : Utils.GetActualColor(appearance.BackColor2);
			Utils.FillBackground(g, rect, back, back2, appearance.BackGradientStyle);
			if (appearance.ImageBackground != null)
				g.DrawImage(appearance.ImageBackground, rect);
			Image image = appearance.Image as Image;
			if (image != null)
				g.DrawImage(image, rect.Left + 4, rect.Top + (rect.Height - image.Height) / 2);

			FontData fontData = appearance.FontData;
			// Only True sets a style; Default and False both leave it off.
			FontStyle style = (fontData.Bold == DefaultableBoolean.True ? FontStyle.Bold : 0) | (fontData.Italic == DefaultableBoolean.True ? FontStyle.Italic : 0)
				| (fontData.Underline == DefaultableBoolean.True ? FontStyle.Underline : 0) | (fontData.Strikeout == DefaultableBoolean.True ? FontStyle.Strikeout : 0);
			// An empty Name falls back to the control's font family, and a size of 0 or less falls
			// back to 9 pt; the using block disposes the font.
			using (Font font = new Font(string.IsNullOrEmpty(fontData.Name) ? this.Font.FontFamily.Name : fontData.Name, fontData.SizeInPoints > 0 ? fontData.SizeInPoints : 9f, style))
			{
				TextFormatFlags flags = TextFormatFlags.WordBreak;
				// Left and Right map directly, and any other value, Default included, centres the
				// text; the vertical mapping follows the same pattern.
				flags |= appearance.TextHAlign == HAlign.Left ? TextFormatFlags.Left : appearance.TextHAlign == HAlign.Right ? TextFormatFlags.Right : TextFormatFlags.HorizontalCenter;
				flags |= appearance.TextVAlign == VAlign.Top ? TextFormatFlags.Top : appearance.TextVAlign == VAlign.Bottom ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter;
				Color fore = appearance.ForeColor.IsEmpty ? SystemColors.ControlText : Utils.GetActualColor(appearance.ForeColor);
				TextRenderer.DrawText(g, SR.GetString("PropertyEditor_PreviewChunk_SampleText"), font, rect, fore, flags);
			}
			Color border = appearance.BorderColor.IsEmpty ? SystemColors.ControlDark : Utils.GetActualColor(appearance.BorderColor);
			using (Pen pen = new Pen(border))
				g.DrawRectangle(pen, rect);
		}
	}
}
