/*
 * Shows the current value of an enum as an image on a drop-down button and lets the user pick
 * another value from a popup list of the enum's values. FillFromEnum fills the list with one item
 * per distinct value name, optionally sorted by SortComparer, then assigns Value. Assigning Value
 * dirties the button's elements for repainting and raises ValueChanged. One
 * EnumDropDownDrawFilter, shared by the button and the list, paints the value images into the
 * space held by a transparent placeholder image sized by ImageSize, using EnumImageContext and
 * Color1/Color2. The popup is sized and pre-selected as it opens, and a click or Enter commits a
 * value and closes it.
 */
#region Using directives

using System;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinListView;
using Infragistics.Shared;
using System.Collections;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win.AppStyling;



#endregion // Using directives

namespace Infragistics.Win.AppStyling.Runtime
{
	[Designer(typeof(Infragistics.Win.AppStyling.Runtime.EnumDropDownDesigner))]
	internal class EnumDropDown : AppStylingControlBase
	{
        #region Constructor
		internal EnumDropDown()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// do this after InitializeComponent because some properties that the behavior of InitializeUI is 
			// dependant upon are set withing InitializeComponent
			//
			InitializeUI();
		}
        #endregion Constructor

        #region Member Variables

		private Infragistics.Win.Misc.UltraDropDownButton ultraDropDownButton1;
		private Infragistics.Win.UltraWinListView.UltraListView ultraListView;
		private Infragistics.Win.Misc.UltraPopupControlContainer ultraPopupControlContainer1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		private System.Enum m_value;
		/// <summary>
		/// Fallback that the Value getter copies into m_value while m_value is null; SortComparer
		/// refills the list from it when it is non-null.
		/// </summary>
		private System.Enum defaultValue = null;
		#endregion Member Variables

        #region ValueChanged Event
        /// <summary>
        /// Raised on every assignment to Value, even when the new value equals the old one.
        /// </summary>
        internal event EventHandler ValueChanged;

        protected virtual void OnValueChanged()
        {
            if (this.ValueChanged != null)
                this.ValueChanged(this, EventArgs.Empty);
        }
        #endregion ValueChanged Event

        #region Dispose

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
        #endregion Dispose

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(EnumDropDown));
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            this.ultraDropDownButton1 = new Infragistics.Win.Misc.UltraDropDownButton();
            this.ultraPopupControlContainer1 = new Infragistics.Win.Misc.UltraPopupControlContainer(this.components);
            this.ultraListView = new Infragistics.Win.UltraWinListView.UltraListView();
            ((System.ComponentModel.ISupportInitialize)(this.ultraListView)).BeginInit();
            this.SuspendLayout();
            // 
            // ultraDropDownButton1
            // 
            appearance1.BorderColor = System.Drawing.Color.Transparent;
            appearance1.ForeColor = System.Drawing.Color.Black;
            appearance1.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance1.ImageBackground")));
            appearance1.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.ultraDropDownButton1.Appearance = appearance1;
            this.ultraDropDownButton1.BackColorInternal = System.Drawing.Color.Transparent;
            this.ultraDropDownButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat;
            appearance4.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance2.ImageBackground")));
            appearance4.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance4.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.ultraDropDownButton1.HotTrackAppearance = appearance4;
            this.ultraDropDownButton1.ImageSize = new System.Drawing.Size(18, 18);
            this.ultraDropDownButton1.Name = "ultraDropDownButton1";
            this.ultraDropDownButton1.PopupItemKey = "ultraListView";
            this.ultraDropDownButton1.PopupItemProvider = this.ultraPopupControlContainer1;
            appearance2.ImageBackground = ((System.Drawing.Image)(resources.GetObject("appearance3.ImageBackground")));
            appearance2.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);
            appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
            this.ultraDropDownButton1.PressedAppearance = appearance2;
            this.ultraDropDownButton1.ShowFocusRect = false;
            this.ultraDropDownButton1.ShowOutline = false;
            this.ultraDropDownButton1.Size = new System.Drawing.Size(88, 56);
            this.ultraDropDownButton1.Style = Infragistics.Win.Misc.SplitButtonDisplayStyle.DropDownButtonOnRight;
            this.ultraDropDownButton1.TabIndex = 1;
            this.ultraDropDownButton1.UseAppStyling = false;
            this.ultraDropDownButton1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
            this.ultraDropDownButton1.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
            this.ultraDropDownButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // ultraPopupControlContainer1
            // 
            this.ultraPopupControlContainer1.PopupControl = this.ultraListView;
            this.ultraPopupControlContainer1.Opening += new System.ComponentModel.CancelEventHandler(this.ultraPopupControlContainer1_Opening);
            this.ultraPopupControlContainer1.Opened += new System.EventHandler(this.ultraPopupControlContainer1_Opened);
            // 
            // ultraListView
            // 
            this.ultraListView.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance6.ForeColor = System.Drawing.Color.FromArgb(21,28,85);
            this.ultraListView.ItemSettings.Appearance = appearance6;
            appearance8.BackColor = System.Drawing.Color.FromArgb(235,235,235);
            appearance8.ForeColor = System.Drawing.Color.FromArgb(21,28,85);
            this.ultraListView.ItemSettings.SelectedAppearance = appearance8;
            this.ultraListView.Location = new System.Drawing.Point(40, 80);
            this.ultraListView.Name = "ultraListView";
            this.ultraListView.Size = new System.Drawing.Size(160, 136);
            this.ultraListView.TabIndex = 2;
            this.ultraListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.Tile;
            this.ultraListView.ViewSettingsList.ImageSize = new System.Drawing.Size(20, 16);
            this.ultraListView.ViewSettingsList.MultiColumn = false;
            this.ultraListView.Visible = false;
            this.ultraListView.KeyDown += new System.Windows.Forms.KeyEventHandler(this.listView_KeyDown);
            this.ultraListView.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.listView_KeyPress);
            this.ultraListView.MouseDown += new System.Windows.Forms.MouseEventHandler(this.listView_MouseDown);
            // 
            // EnumDropDown
            // 
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.ultraDropDownButton1,
                                                                          this.ultraListView});
            this.Name = "EnumDropDown";
            this.Size = new System.Drawing.Size(216, 232);
            ((System.ComponentModel.ISupportInitialize)(this.ultraListView)).EndInit();
            this.ResumeLayout(false);

        }

		#endregion

		#region InitializeUI
		/// <summary>
		/// Runs from the constructor and again whenever ImageSize changes. Each run installs the
		/// current placeholder as the button and item image and attaches a new draw filter to both
		/// the button and the list, replacing the previous one.
		/// </summary>
		private void InitializeUI( )
		{
			this.ultraDropDownButton1.AutoSize = true;
			this.ultraDropDownButton1.Appearance.Image = this.PlaceHolderImage;
			this.ultraDropDownButton1.ImageSize = this.PlaceHolderImage.Size;
			// The button sizes to its content, and SetBoundsCore then forces the whole control to
			// the button's size.
			this.ultraDropDownButton1.Size = this.ultraDropDownButton1.PreferredSize;

			this.ultraListView.ViewSettingsList.ImageSize = this.PlaceHolderImage.Size;
			this.ultraListView.ItemSettings.Appearance.Image = this.PlaceHolderImage;
			this.ultraListView.ItemSettings.SelectionType = Infragistics.Win.UltraWinListView.SelectionType.Extended;

			EnumDropDownDrawFilter drawFilter = new EnumDropDownDrawFilter( this );
			this.ultraDropDownButton1.DrawFilter = drawFilter;
			this.ultraListView.DrawFilter = drawFilter;
		}
        #endregion InitializeUI

		#region DirtyChildElements
		/// <summary>
		/// Before the handle exists no elements are built, so there is nothing to invalidate.
		/// Afterwards, dirtying the button's elements makes the draw filter paint the new Value.
		/// </summary>
		private void DirtyChildElements()
		{
            // If the control's handle has not been created
            // return and don't create any ui elements
            //
            if ( this.IsHandleCreated == false )
                return;

			Infragistics.Win.UIElement mainUIElement = this.ultraDropDownButton1.MainUIElement;

			if ( mainUIElement != null )
				mainUIElement.DirtyChildElements( true );
		}
        #endregion DirtyChildElements

		#region FillFromEnum
		/// <summary>
		/// defaultValue must be non-null, because GetType is called on it. Items are keyed by value
		/// name, so enum members that share an underlying number collapse into one item. For
		/// example, with A = 1 and B = 1, GetName returns the same name for both and only the first
		/// is added.
		/// </summary>
		internal void FillFromEnum( System.Enum defaultValue )
		{
			this.ultraListView.Items.Clear();

			System.Type enumType = defaultValue.GetType( );

			// Enums other than gradient and hatch styles leave the current context unchanged; it
			// starts as Generic.
			if ( defaultValue is Infragistics.Win.GradientStyle )
				this.enumImageContext = Infragistics.Win.AppStyling.Runtime.EnumImageContext.Gradient;
			else if ( defaultValue is Infragistics.Win.BackHatchStyle )
				this.enumImageContext = Infragistics.Win.AppStyling.Runtime.EnumImageContext.Hatch;

			System.Array values = System.Enum.GetValues( enumType );

			// The comparer receives the boxed enum values, not their names.
			if ( null != this.SortComparer )
				System.Array.Sort( values, this.SortComparer );

			foreach ( System.Enum enumValue in values )
			{
				string valueName = GetValueName( enumValue );
				if ( !this.ultraListView.Items.Exists( valueName ) )
					this.ultraListView.Items.Add( valueName, enumValue);
			}
		
			// Goes through the Value setter, so filling the list also repaints the button and
			// raises ValueChanged.
			this.Value = defaultValue;
		}
        #endregion FillFromEnum

		#region GetValueName
		internal string GetValueName()
		{
			return EnumDropDown.GetValueName( this.Value);
		}

		/// <summary>
		/// Returns an empty string for null; otherwise returns the member name Enum.GetName finds
		/// for the value.
		/// </summary>
		internal static string GetValueName( System.Enum enumValue)
		{
			if ( null == enumValue )
				return string.Empty;

			System.Type enumType = enumValue.GetType( );
			return System.Enum.GetName( enumType, enumValue );
		}
        #endregion GetValueName

        /// <summary>
        /// The getter lazily falls back to defaultValue. The setter does not compare with the old
        /// value.
        /// </summary>
        internal System.Enum Value
		{
			get
			{
				if (null == this.m_value)
					this.m_value = this.defaultValue;

				return this.m_value;
			}
			set
			{
				this.m_value = value;
				DirtyChildElements();
				this.OnValueChanged();
			}
		}

		// Allows the sorting of enums.
		// 
		private IComparer sortComparer = null;

		internal IComparer SortComparer
		{
			get { return this.sortComparer; }
			set
			{
				// The reference comparison avoids refilling the list when the same comparer is
				// assigned again.
				if ( this.sortComparer != value )
				{
					this.sortComparer = value;

					// Refill the list values if default value has already been assigned. 
					// 
					if ( null != this.defaultValue )
						this.FillFromEnum( this.defaultValue );
				}
			}
		}


		// Indicates whether special images are being drawn for specific values such as
		// gradient styles and hatch styles.
		// 
		private EnumImageContext enumImageContext = Infragistics.Win.AppStyling.Runtime.EnumImageContext.Generic;

		internal EnumImageContext EnumImageContext
		{
			get { return this.enumImageContext; }
			set { this.enumImageContext = value; }
		}


		/// <summary>
		/// Consumed by the draw filter for gradient and hatch previews. The setters refresh only
		/// the button, not the open list.
		/// </summary>
		private Color color1 = Color.Empty, color2 = Color.Empty;

		internal Color Color1
		{
			get { return this.color1; }
			set
			{ 
				this.color1 = value; 
				ultraDropDownButton1.Refresh( );
			}
		}

		internal Color Color2
		{
			get { return this.color2; }
			set
			{ 
				this.color2 = value;
				ultraDropDownButton1.Refresh( );
			}
		}

		/// <summary>
		/// True while the button's image is the current placeholder. The draw filter then also
		/// takes over the image-and-text dependent image element.
		/// </summary>
		internal bool DrawSelectedImage
		{
			get
			{
				// Select the image instead of drawing it for abstract objects such as brushes,
				// borders and all that.
				// 
				return this.ultraDropDownButton1.Appearance.Image == this.PlaceHolderImage;
			}
		}

		private Size imageSize = System.Drawing.Size.Empty;

		/// <summary>
		/// Empty storage means the shared TabbedColorSelector placeholder size. Assigning that size
		/// stores Empty and always rebuilds the UI. Any other size rebuilds the UI only when it
		/// differs; for example, assigning 32×32 twice rebuilds once.
		/// </summary>
		internal Size ImageSize
		{
			get
			{ 
				return this.imageSize.IsEmpty ? TabbedColorSelector.PlaceHolderImage.Size : this.imageSize;
			}
			set
			{ 
				if ( value == TabbedColorSelector.PlaceHolderImage.Size )
				{
					this.imageSize = System.Drawing.Size.Empty;
					this.InitializeUI( );
				}
				else if ( this.imageSize != value )
				{
					this.imageSize = value;
					this.InitializeUI( );
				}
			}
		}
		
		internal bool IsDroppedDown
		{ 
			get
			{
				return this.ultraPopupControlContainer1.IsDisplayed;
			}
		}
		

		private Image placeHolderImage = null;

		/// <summary>
		/// With no custom size, the shared placeholder is used. Otherwise a transparent bitmap is
		/// cached and recreated whenever imageSize no longer matches its size.
		/// </summary>
		private Image PlaceHolderImage
		{
			get
			{ 
				if ( this.imageSize.IsEmpty )
					return TabbedColorSelector.PlaceHolderImage;

				if ( null != this.placeHolderImage && this.placeHolderImage.Size != this.imageSize )
					this.placeHolderImage = null;

				if ( null == this.placeHolderImage )
				{
					this.placeHolderImage = new Bitmap( this.imageSize.Width, this.imageSize.Height );
					Graphics graphics = Graphics.FromImage( this.placeHolderImage );
					graphics.Clear( Color.Transparent );
				}

				return this.placeHolderImage;
			}
		}

		// Re-size the drop down button to fit its contents (the image).
		// 
		protected override void SetBoundsCore( int x, int y, int width, int height, System.Windows.Forms.BoundsSpecified specified )
		{
			// The requested width and height are ignored, so the control always matches the
			// drop-down button.
			base.SetBoundsCore( x, y, this.ultraDropDownButton1.Width, this.ultraDropDownButton1.Height, specified );
		}

		#region EventHandlers

		/// <summary>
		/// The click is hit-tested down to a list item, so clicks on empty space or the border
		/// leave Value and the popup unchanged.
		/// </summary>
		private void listView_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			UltraListView listView = sender as UltraListView;

			UIElement element = listView.UIElement.ElementFromPoint(new Point(e.X ,e.Y) );
			if ( element == null )
				return;

			UltraListViewItem item = element.GetContext( typeof( UltraListViewItem ) ) as UltraListViewItem;

			if ( item == null )
				return;

			this.Value = (System.Enum)item.Value;

			this.ultraDropDownButton1.CloseUp();
		}
		private void listView_KeyPress(object sender,System.Windows.Forms.KeyPressEventArgs e)
		{

			// Enter commits the first selected item; with no selection it does nothing.
			if ( e.KeyChar == '\r' )
			{
				UltraListView listView = sender as UltraListView;

				if ( listView.SelectedItems.Count == 0 )
					return;

				UltraListViewItem item = listView.SelectedItems[0];

				this.Value = (System.Enum)item.Value;

				this.ultraDropDownButton1.CloseUp( );
			}
		}


		private void listView_KeyDown(object sender, KeyEventArgs e)
		{

			UltraListView listView = sender as UltraListView;
	
			// When nothing is selected yet, Down activates the first item and Up the last; other
			// keys are left to the list view.
			if ( listView.Items.Count > 0 && listView.SelectedItems.Count == 0 )
			{
				UltraListViewItem item = null;
				if ( e.KeyCode == Keys.Down )
				{
					item = listView.Items[0];
				}
				else if ( e.KeyCode == Keys.Up )
				{
					item = listView.Items[listView.Items.Count - 1];
				}

				if ( item != null )
				{
					listView.ActiveItem = item;
					listView.PerformAction( UltraListViewAction.WindowScrollLineDown, false, false );
				}
			}
		}

		private void ultraPopupControlContainer1_Opening(object sender, CancelEventArgs e)
		{
			// The list is sized to show every item without scrolling. Two pixels are added for the
			// borders; for example, 5 items 20 px high give a height of 102.
			int itemHeight = this.ultraListView.ItemSizeResolved.Height;
			int totalHeight = itemHeight * this.ultraListView.Items.Count + 2;
			// The width needs to take into account the border on each side
			int totalWidth = this.ultraListView.ItemSizeResolved.Width + 2;

			this.ultraListView.SetBounds(0, 0, totalWidth, totalHeight, System.Windows.Forms.BoundsSpecified.Size );


			// Items are keyed by value name, so the current Value is located by its name and
			// becomes both the active and the only selected item.
			UltraListViewItem currItem = this.ultraListView.Items[this.GetValueName()];
			this.ultraListView.ActiveItem = currItem;
			this.ultraListView.SelectedItems.Clear();
			this.ultraListView.SelectedItems.Add( currItem );

			// Bring the item into view after adjusting its height, since its coordinates may change
			this.ultraListView.ActiveItem.BringIntoView();
		}

		/// <summary>
		/// Focus moves to the popup list so that the arrow and Enter keys reach the handlers above.
		/// </summary>
		private void ultraPopupControlContainer1_Opened(object sender, EventArgs e)
		{
			if ( this.ultraPopupControlContainer1.PopupControl != null )
				this.ultraPopupControlContainer1.PopupControl.Focus();
		}

		#endregion
	}

}
