/*
 * Wraps one hosted control in a captioned expandable group box. When expanded, the box shows the
 * control inline. When collapsed, it shrinks to its header width and offers the control through a
 * drop-down button's popup. The Control, Expanded and Text setters bump a size version counter and
 * then call UpdateSize, which resizes and swaps visibility only when that counter differs from the
 * version last applied. Visibility set before the window handle exists is cached in fields and
 * applied in OnHandleCreated, and Hidden changes are raised through HiddenChanged so a container
 * can lay out again.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.AppStyling.Runtime
{
	internal class Chunk : Infragistics.Win.AppStyling.Runtime.AppStylingControlBase
	{
		private Infragistics.Win.Misc.UltraExpandableGroupBox ultraExpandableGroupBox1;
		private Infragistics.Win.Misc.UltraExpandableGroupBoxPanel ultraExpandableGroupBoxPanel1;
		private Infragistics.Win.Misc.UltraPopupControlContainer ultraPopupControlContainer1;
		private Infragistics.Win.Misc.UltraDropDownButton ultraDropDownButton1;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		/// <summary>
		/// The hosted control lives in the group box panel and is also the popup content shown from
		/// the drop-down button while collapsed.
		/// </summary>
		private System.Windows.Forms.Control control = null;
		private bool expanded = true;
		/// <summary>
		/// Header width filled by CalculateMinWidth; MinWidth recomputes it on each read while
		/// minWidthDirty is set, which the Text setter does whenever the caption changes.
		/// </summary>
		private int minWidth = 0;
		private bool minWidthDirty = true;
		/// <summary>
		/// Cached visibility for the hosted control, pushed to it in OnHandleCreated when it is set
		/// before the handle exists.
		/// </summary>
		private bool controlVisible = true;
		private bool hidden = false;

		// This is set to -2147483648 (int.MinValue) because when a chunk needs
		// resizing initially, we want it to be forced.
		private int chunkSizeVersion = int.MinValue;

		// This is set to -2147483648 (int.MinValue) because when a chunk needs
		// resizing initially, we want it to be forced.
		private int lastChunkSizeVersion = int.MinValue;

		public Chunk()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Runs after InitializeComponent because it rewires the designer-created controls: it
			// docks the group box and button to fill and links the button to the popup container.
			InitializeUI();
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if ( disposing && ( components != null ) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(Chunk));
			this.ultraExpandableGroupBox1 = new Infragistics.Win.Misc.UltraExpandableGroupBox();
			this.ultraExpandableGroupBoxPanel1 = new Infragistics.Win.Misc.UltraExpandableGroupBoxPanel();
			this.ultraDropDownButton1 = new Infragistics.Win.Misc.UltraDropDownButton();
			this.ultraPopupControlContainer1 = new Infragistics.Win.Misc.UltraPopupControlContainer(this.components);
			((System.ComponentModel.ISupportInitialize)(this.ultraExpandableGroupBox1)).BeginInit();
			this.ultraExpandableGroupBox1.SuspendLayout();
			this.ultraExpandableGroupBoxPanel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// ultraExpandableGroupBox1
			// 
			appearance1.BorderColor = System.Drawing.Color.FromArgb(((System.Byte)(197)), ((System.Byte)(199)), ((System.Byte)(203)));
			this.ultraExpandableGroupBox1.Appearance = appearance1;
			this.ultraExpandableGroupBox1.BackColorInternal = System.Drawing.Color.FromArgb(((System.Byte)(197)), ((System.Byte)(199)), ((System.Byte)(203)));
			this.ultraExpandableGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Heading2;
			this.ultraExpandableGroupBox1.CaptionAlignment = Infragistics.Win.Misc.GroupBoxCaptionAlignment.Far;
			appearance2.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(234)), ((System.Byte)(235)), ((System.Byte)(236)));
			appearance2.BorderColor = System.Drawing.Color.Silver;
			this.ultraExpandableGroupBox1.ContentAreaAppearance = appearance2;
			this.ultraExpandableGroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
						this.ultraExpandableGroupBoxPanel1});
			this.ultraExpandableGroupBox1.ExpandedSize = new System.Drawing.Size(304, 216);
			this.ultraExpandableGroupBox1.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.ControlEdge;
			appearance3.FontData.BoldAsString = "True";
			appearance3.FontData.Name = "Trebuchet MS";
			appearance3.FontData.SizeInPoints = 9F;
			appearance3.ForeColor = System.Drawing.Color.FromArgb(((System.Byte)(21)), ((System.Byte)(28)), ((System.Byte)(85)));
			appearance3.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance3.ImageBackground")));
			appearance3.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ultraExpandableGroupBox1.HeaderAppearance = appearance3;
			this.ultraExpandableGroupBox1.HeaderClickAction = Infragistics.Win.Misc.GroupBoxHeaderClickAction.ToggleExpansion;
			this.ultraExpandableGroupBox1.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.TopEdge;
			this.ultraExpandableGroupBox1.Name = "ultraExpandableGroupBox1";
			this.ultraExpandableGroupBox1.Size = new System.Drawing.Size(304, 216);
			this.ultraExpandableGroupBox1.TabIndex = 0;
			this.ultraExpandableGroupBox1.Text = "Chunk";
			this.ultraExpandableGroupBox1.ViewStyle = Infragistics.Win.Misc.GroupBoxViewStyle.Office2003;
			this.ultraExpandableGroupBox1.WrapText = false;
			this.ultraExpandableGroupBox1.ExpandedStateChanged += new System.EventHandler(this.ultraExpandableGroupBox1_ExpandedStateChanged);
			// 
			// ultraExpandableGroupBoxPanel1
			// 
			this.ultraExpandableGroupBoxPanel1.Controls.AddRange(new System.Windows.Forms.Control[] {
						this.ultraDropDownButton1});
			this.ultraExpandableGroupBoxPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraExpandableGroupBoxPanel1.Location = new System.Drawing.Point(2, 2);
			this.ultraExpandableGroupBoxPanel1.Name = "ultraExpandableGroupBoxPanel1";
			this.ultraExpandableGroupBoxPanel1.Size = new System.Drawing.Size(300, 194);
			this.ultraExpandableGroupBoxPanel1.TabIndex = 0;
			// 
			// ultraDropDownButton1
			// 
			this.ultraDropDownButton1.Location = new System.Drawing.Point(56, 56);
			this.ultraDropDownButton1.Name = "ultraDropDownButton1";
			this.ultraDropDownButton1.Size = new System.Drawing.Size(168, 48);
			this.ultraDropDownButton1.Style = Infragistics.Win.Misc.SplitButtonDisplayStyle.DropDownControl;
			this.ultraDropDownButton1.TabIndex = 0;
			this.ultraDropDownButton1.Text = "ultraDropDownButton1";
			// 
			// Chunk
			// 
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(234)), ((System.Byte)(235)), ((System.Byte)(236)));
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
						this.ultraExpandableGroupBox1});
			this.Name = "Chunk";
			this.Size = new System.Drawing.Size(320, 232);
			((System.ComponentModel.ISupportInitialize)(this.ultraExpandableGroupBox1)).EndInit();
			this.ultraExpandableGroupBox1.ResumeLayout(false);
			this.ultraExpandableGroupBoxPanel1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void InitializeUI()
		{
			// The button opens this popup container, whose PopupControl is set to the hosted
			// control by the Control setter.
			this.ultraDropDownButton1.PopupItem = this.ultraPopupControlContainer1;
			this.ultraExpandableGroupBox1.Dock = DockStyle.Fill;
			this.ultraDropDownButton1.Visible = false;
			this.ultraDropDownButton1.Dock = DockStyle.Fill;
			// Both size versions start equal, so this call returns without resizing; the first
			// resize happens after a setter bumps the version.
			this.UpdateSize();
		}

		private void BumpChunkSizeVersion()
		{
			// Wraps from int.MaxValue to int.MinValue instead of overflowing; only inequality with
			// lastChunkSizeVersion matters, so a wrapped value still marks the size dirty.
			if ( this.chunkSizeVersion < int.MaxValue )
				this.chunkSizeVersion++;
			else
				this.chunkSizeVersion = int.MinValue;
		}

		private void CalculateMinWidth()
		{
			// Pull up the ultrawingroupbox portion of the uielement instead of the
			// UltraExpandableGroupBoxUIElement.
			Infragistics.Win.Misc.UltraGroupBoxUIElement groupBoxElement = this.ultraExpandableGroupBox1.UIElement as Infragistics.Win.Misc.UltraGroupBoxUIElement;

			// If the element is not an UltraGroupBoxUIElement, minWidth keeps its previous value,
			// which is 0 before any successful calculation.
			if (groupBoxElement == null)
				return;

			// Child elements are verified first so the header element exists and its preferred
			// width reflects the current caption.
			groupBoxElement.VerifyChildElements();
			this.minWidth = groupBoxElement.GetPreferredHorizontalHeaderWidth();
		}

		internal void UpdateSize()
		{
			// Returns unless a setter has bumped chunkSizeVersion since the last applied resize.
			if ( this.IsChunkSizeDirty == false )
				return;

			// Expanded: size to the control, show it inline and hide the button. Collapsed: narrow
			// to the header width, hide the control and show the button so the control is reached
			// through its popup.
			if ( this.expanded )
			{
				this.Size = this.GetPreferredSizeExpanded();
				this.ultraDropDownButton1.Visible = false;
				if ( this.control != null )
					this.ControlVisible = true;
			}
			else
			{
				this.Size = this.GetPreferredSizeCollapsed();
				if ( this.control != null )
					this.ControlVisible = false;
				this.ultraDropDownButton1.Visible = true;
			}

			// Recording the applied version makes later calls no-ops until the next bump.
			this.lastChunkSizeVersion = this.chunkSizeVersion;
		}

		public System.Drawing.Size GetPreferredSizeExpanded()
		{
			// Width follows the hosted control, and height adds the header; with the designer's
			// 216-high box and 194-high panel the header is 22, so a 200x100 control gives
			// 200x122.
			int width = this.control != null ? this.control.Width : 0;
			int height = this.control != null ? control.Height : 0;

			int extent = height + this.HeaderExtent;

			return new System.Drawing.Size(width, extent);
		}

		public System.Drawing.Size GetPreferredSizeCollapsed()
		{
			// Collapsed width is the caption header's preferred width instead of the control's,
			// while height still includes the control's height.
			int width = this.MinWidth;
			int height = this.control != null ? this.control.Height : 0;

			int extent = height + this.HeaderExtent;

			// Return the size.
			return new System.Drawing.Size(width, extent);
		}

		public System.Drawing.Size GetPreferredSize()
		{
			if (this.Expanded)
				return this.GetPreferredSizeExpanded();

			return this.GetPreferredSizeCollapsed();
		}

		public System.Windows.Forms.Control Control
		{
			get
			{
				return this.control;
			}
			set
			{
				// Assigning the control already held does nothing, not even a resize.
				if (this.control == value)
					return;

				if (this.control != null)
				{
					// The outgoing control leaves the panel and is reparented onto the containing
					// form when the chunk is on one; otherwise it is left with no parent.
					this.ultraExpandableGroupBoxPanel1.Controls.Remove(this.control);
					System.Windows.Forms.Form f = this.FindForm();
					if (f != null)
						f.Controls.Add(this.control);
				}

				this.control = value;

				if (this.control != null)
				{
					// The new control sits at the panel's origin and also becomes the popup
					// content used by the drop-down button while collapsed.
					this.control.Location = new Point(0,0);
					ultraExpandableGroupBoxPanel1.Controls.Add(this.control);
					this.ultraPopupControlContainer1.PopupControl = control;
				}

				this.BumpChunkSizeVersion();
				this.UpdateSize();
			}
		}

		internal bool Expanded
		{
			get
			{
				return this.expanded;
			}
			set
			{
				if ( this.expanded == value )
					return;

				this.expanded = value;

				// Hides the control as soon as the chunk collapses, before the resize below runs.
				if (this.expanded == false && this.control != null)
					this.ControlVisible = false;
				
				this.BumpChunkSizeVersion();
				this.UpdateSize();
			}
		}

		public bool Hidden
		{
			get
			{
				return this.hidden;
			}
			set
			{
				if (this.Hidden == value)
					return;

				this.hidden = value;

				// Before the handle exists only the field changes, and OnHandleCreated applies it
				// later.
				if (this.IsHandleCreated)
					this.Visible = value == false;

				// Raised on every real change so ChunkContainer runs its layout again.
				this.OnHiddenChanged();
			}
		}

		[
		Browsable(true),
		DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)
		]
		public override string Text
		{
			get
			{
				return this.ultraExpandableGroupBox1.Text;
			}
			set
			{
				if (this.ultraExpandableGroupBox1.Text == value)
					return;

				// The caption is copied to the drop-down button so a collapsed chunk shows the
				// same text, and the header width is marked for recalculation because it depends
				// on the caption.
				this.ultraExpandableGroupBox1.Text = value;
				this.ultraDropDownButton1.Text = value;

				this.minWidthDirty = true;
				
				this.BumpChunkSizeVersion();
				this.UpdateSize();
			}
		}

		private bool ControlVisible
		{
			get
			{
				return this.controlVisible;
			}
			set
			{
				if (this.controlVisible == value)
					return;

				this.controlVisible = value;

				// The control field is dereferenced here, so every caller in this class sets this
				// only after checking that a control is assigned.
				if (this.IsHandleCreated)
					this.control.Visible = value;
			}
		}

		/// <summary>
		/// Gets the total extent of the chunk header in pixels.
		/// </summary>
		private int HeaderExtent
		{
			get
			{
				// TopEdge gives the header height as the group box height minus the filling
				// panel's height, RightEdge, the collapsed layout, returns the whole group box
				// width, and other positions count as 0.
				switch (this.ultraExpandableGroupBox1.HeaderPosition)
				{
					case Infragistics.Win.Misc.GroupBoxHeaderPosition.TopEdge:
						return this.ultraExpandableGroupBox1.Height - this.ultraExpandableGroupBoxPanel1.Height;
					case Infragistics.Win.Misc.GroupBoxHeaderPosition.RightEdge:
						return this.ultraExpandableGroupBox1.Width;
					default:
						return 0;
				}
			}
		}

		private bool IsChunkSizeDirty
		{
			get
			{
				return !(this.chunkSizeVersion == this.lastChunkSizeVersion);
			}
		}

		/// <summary>
		/// Gets the minimum width in pixels.
		/// </summary>
		private int MinWidth
		{
			get
			{
				if (this.minWidthDirty)
					this.CalculateMinWidth();

				return this.minWidth;
			}
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			// Applies the Hidden state that the Hidden setter could not push before the handle
			// existed.
			this.Visible = this.Hidden == false;

			// Applies the cached visibility when a control has been assigned.
			if (this.control != null)
				this.control.Visible = this.controlVisible;

			base.OnHandleCreated (e);
		}

		internal event System.EventHandler HiddenChanged;

		protected virtual void OnHiddenChanged()
		{
			if (this.HiddenChanged != null)
				this.HiddenChanged(this, EventArgs.Empty);
		}

		/// <summary>
		/// Runs when the user toggles the box from its header: an expanded box gets its header on
		/// the top edge with a check box indicator, and a collapsed one gets its header on the
		/// right edge with no indicator.
		/// </summary>
		private void ultraExpandableGroupBox1_ExpandedStateChanged(object sender, System.EventArgs e)
		{
			Infragistics.Win.Misc.UltraExpandableGroupBox g = sender as Infragistics.Win.Misc.UltraExpandableGroupBox;

			if ( g.Expanded )
			{
				g.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.TopEdge;
				g.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.CheckBoxAndControlEdge;
			}
			else
			{
				g.HeaderPosition = Infragistics.Win.Misc.GroupBoxHeaderPosition.RightEdge;
				g.ExpansionIndicator = Infragistics.Win.Misc.GroupBoxExpansionIndicator.None;
			}

			// The group box fills the chunk, so the chunk takes the width the box needs: its header
			// alone when collapsed. The container's SizeChanged handler then lays out again.
			this.Width = g.Expanded ? this.GetPreferredSize().Width : this.MinWidth;
		}
	}
}
