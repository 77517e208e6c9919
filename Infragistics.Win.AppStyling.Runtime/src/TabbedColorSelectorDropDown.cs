/*
 * Provides a small drop-down button that shows a colour and opens one colour selector shared by
 * every instance. Dropping down seeds the shared selector with this control's colour and attaches
 * to its commit and cancel events; closing up detaches them, so a commit reaches the control whose
 * popup was opened. A committed colour goes through the Color setter, which repaints the button
 * and raises ColorChanged. The draw filter reads Color at paint time and paints it over the
 * button's image.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.AppStyling.Collections;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinToolbars;
using Infragistics.Win.UltraWinListView;

namespace Infragistics.Win.AppStyling.Runtime
{
    #region TabbedColorSelector
    [DesignerAttribute(typeof(TabbedColorSelectorDropDownDesigner), typeof(System.ComponentModel.Design.IDesigner))]
	internal class TabbedColorSelectorDropDown : AppStylingControlBase
	{
		// Shared items needed to be static.
		private static TabbedColorSelector sharedTabbedColorSelector = null;

		private Misc.UltraDropDownButton ultraDropDownButton1;
		private Misc.UltraPopupControlContainer ultraPopupControlContainer1;

		private System.ComponentModel.IContainer components;

		/// <summary>
		/// Starts at SystemColors.Control, the same value ResetColor assigns.
		/// </summary>
		private Color color = SystemColors.Control;

		#region Constructor
		public TabbedColorSelectorDropDown():base()
		{
			// InitializeComponent must run first, because InitializeUI uses the button and popup
			// container that it creates.
			this.InitializeComponent();
			this.InitializeUI();
		}
		#endregion //Constructor
		
		#region Dispose
		/// <summary>
		/// The components container owns ultraPopupControlContainer1, which was created with it.
		/// The shared selector is not disposed here; only DisposeSharedTabbedColorSelector does
		/// that.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose (disposing);
		}
		#endregion // Dispose

		#region InitializeComponent
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();

			Appearance appearance1 = new Appearance( );
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager( typeof( TabbedColorSelectorDropDown ) );
			Appearance appearance2 = new Appearance( );
			Appearance appearance3 = new Appearance( );
			this.ultraDropDownButton1 = new Infragistics.Win.Misc.UltraDropDownButton();
			this.ultraPopupControlContainer1 = new Infragistics.Win.Misc.UltraPopupControlContainer(this.components);
			this.SuspendLayout();

			// 
			// ultraDropDownButton1
			// 
			appearance1.BorderColor = Color.Transparent;
			appearance1.ImageBackground = (System.Drawing.Image)(resources.GetObject("appearance1.ImageBackground"));
			appearance1.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);

			appearance1.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ultraDropDownButton1.Appearance = appearance1;
			this.ultraDropDownButton1.BackColor = System.Drawing.Color.Transparent;
			this.ultraDropDownButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Button3D;
			this.ultraDropDownButton1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			appearance2.ImageBackground = (System.Drawing.Image)(resources.GetObject("appearance2.ImageBackground"));
			appearance2.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);

			appearance2.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ultraDropDownButton1.HotTrackAppearance = appearance2;
			this.ultraDropDownButton1.UseHotTracking = Infragistics.Win.DefaultableBoolean.True;
			this.ultraDropDownButton1.Name = "ultraDropDownButton1";
			appearance3.ImageBackground = (System.Drawing.Image)(resources.GetObject("appearance3.ImageBackground"));
			appearance3.ImageBackgroundStretchMargins = new Infragistics.Win.ImageBackgroundStretchMargins(6, 3, 6, 3);

			appearance3.ImageBackgroundStyle = Infragistics.Win.ImageBackgroundStyle.Stretched;
			this.ultraDropDownButton1.PressedAppearance = appearance3;
			this.ultraDropDownButton1.ShowFocusRect = false;
			this.ultraDropDownButton1.ShowOutline = false;
			this.ultraDropDownButton1.Size = new System.Drawing.Size(40, 24);
			this.ultraDropDownButton1.Style = Infragistics.Win.Misc.SplitButtonDisplayStyle.DropDownButtonOnly;
			this.ultraDropDownButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.ultraDropDownButton1.TabIndex = 0;
			this.ultraDropDownButton1.UseAppStyling = false;
			this.ultraDropDownButton1.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.ultraDropDownButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
			this.ultraDropDownButton1.ClosedUp += new System.EventHandler(this.ultraDropDownButton1_ClosedUp);
			this.ultraDropDownButton1.DroppingDown += new System.ComponentModel.CancelEventHandler(this.ultraDropDownButton1_DroppingDown);
			// 
			// TabbedColorSelectorDropDown
			// 
			this.Controls.AddRange(new System.Windows.Forms.Control[] {this.ultraDropDownButton1});
			this.Name = "TabbedColorSelectorDropDown";
			this.Size = new System.Drawing.Size(320, 104);
			this.ResumeLayout(false);


		}
		#endregion // InitializeComponent

		#region InitializeUI
		private void InitializeUI()
		{
			// The button is sized to the placeholder image, so the draw filter's box covers the
			// same area as the image.
			this.ultraDropDownButton1.AutoSize = true;
			AppearanceBase ap = this.ultraDropDownButton1.Appearance;
			ap.Image = TabbedColorSelector.PlaceHolderImage;
			ap.ImageVAlign = VAlign.Middle ;
			ap.ImageHAlign = HAlign.Center;

				// Without this the button does not display the correct size of the button with the image filling the whole button.
			this.ultraDropDownButton1.ImageSize = TabbedColorSelector.PlaceHolderImage.Size; 
			this.ultraDropDownButton1.Size = this.ultraDropDownButton1.PreferredSize;
			// The filter keeps this control and reads its Color at paint time, so a repaint is
			// enough to show a new colour.
			this.ultraDropDownButton1.DrawFilter = new UltraDropDownButtonDrawFilter(this);
			
			// Use a helper property to get the shared color selection menu
			this.ultraPopupControlContainer1.PopupControl = SharedTabbedColorSelector;

			// Linking the popup container makes dropping down the button show the shared selector.
			this.ultraDropDownButton1.PopupItem = ultraPopupControlContainer1;
		}
		#endregion // InitializeUI

		#region DisposeSharedTabbedColorSelector

		/// <summary>
		/// Instances already built keep the selector that InitializeUI gave their popup container.
		/// Only later reads of SharedTabbedColorSelector create a new one.
		/// </summary>
		public static void DisposeSharedTabbedColorSelector( )
		{
			if ( sharedTabbedColorSelector != null )
			{
				sharedTabbedColorSelector.Dispose();
				sharedTabbedColorSelector = null;
			}
		}
		#endregion DisposeSharedTabbedColorSelector

		#region ColorSelectorEventHandling

		#region HookSharedTabbedColorSelectorEvents
		/// <summary>
		/// Called from DroppingDown and undone in ClosedUp, so the shared events are attached only
		/// while this control's popup is open.
		/// </summary>
		private void HookSharedTabbedColorSelectorEvents()
		{
			SharedTabbedColorSelector.ColorSelectionCommitted += new ColorSelectionCommittedEventHandler(this.SharedTabbedColorSelector_ColorSelectionCommitted);
			SharedTabbedColorSelector.ColorSelectionCancelled += new ColorSelectionCancelledEventHandler(this.SharedTabbedColorSelector_ColorSelectionCancelled);
		}
		#endregion //HookSharedTabbedColorSelectorEvents

		#region UnHookSharedTabbedColorSelectorEvents
		private void UnHookSharedTabbedColorSelectorEvents()
		{
			// Removing a new delegate works because delegates compare equal by target and method.
			// Removing a handler that is not attached does nothing.
			SharedTabbedColorSelector.ColorSelectionCommitted -= new ColorSelectionCommittedEventHandler(this.SharedTabbedColorSelector_ColorSelectionCommitted);
			SharedTabbedColorSelector.ColorSelectionCancelled -= new ColorSelectionCancelledEventHandler(this.SharedTabbedColorSelector_ColorSelectionCancelled);
		}
		#endregion //UnHookSharedTabbedColorSelectorEvents

		#endregion //ColorSelectorEventHandling

		#region Color
		internal Color Color
		{
			get
			{
				return this.color;
			}
			set
			{
				// The value is stored before the repaint, because the draw filter reads Color
				// while painting.
				this.color = value;

				// The drawfilter will do the actual painting of the colorbox onto the main button so we need to dirty it.
				this.ultraDropDownButton1.MainUIElement.DirtyChildElements( true );
				this.ultraDropDownButton1.Refresh();

				// Raised on every assignment, even when the new colour equals the old one.
				this.OnColorChanged( this.color );
			}
		}
		#endregion Color

		#region ResetColor

		internal void ResetColor()
		{
			this.Color = SystemColors.Control;
		}
		#endregion //ResetColor

		#region Private Properties

		#region SharedTabbedColorSelector
		/// <summary>
		/// Built lazily on first read, with app styling disabled on it. Every instance then gets
		/// the same object.
		/// </summary>
		internal static TabbedColorSelector SharedTabbedColorSelector
		{
			get
			{
				if ( sharedTabbedColorSelector == null )
				{
					sharedTabbedColorSelector = new TabbedColorSelector( );

					TabbedColorSelectorDropDown.DisableAllAppStyling( sharedTabbedColorSelector );
				}

				return sharedTabbedColorSelector;
			}
		}
		#endregion // SharedTabbedColorSelector	

		#endregion //Private Properties

		#region Overrides

		#region SetBoundsCore

		// SET DEFAULT BOUNDS
		// we need to override this since when this control is put on the form, 
		// the designer will set default bounds for it.  In this case, this is not
		// what we want.  we want the control to be sized according to it's ImageSize
		// and VisualStyle.
		protected override void SetBoundsCore(int x, int y, int width, int height, System.Windows.Forms.BoundsSpecified specified)
		{
			// The requested width and height are dropped and the button's size is used. Only x and
			// y are taken from the caller.
			base.SetBoundsCore(x, y, 
				this.ultraDropDownButton1.Width,
				this.ultraDropDownButton1.Height,
				specified);
		}
		#endregion SetBoundsCore

		#endregion //Overrides

		#region Event Handling

		#region SharedTabbedColorSelector_ColorSelectionCommitted
		private void SharedTabbedColorSelector_ColorSelectionCommitted(object sender, ColorSelectionCommittedEventArgs e)
		{
			// Activate the form to get the focus back, or the App Stylist will close when it shouldn't.
			Form parentForm = this.FindForm();

			// FindForm returns null when the control is not on a form, and then nothing is
			// activated.
			if ( parentForm != null )
				parentForm.Activate();

			this.ultraDropDownButton1.CloseUp();

			// The sender is the shared selector, whose Color holds the committed choice.
			TabbedColorSelector selector = sender as TabbedColorSelector;

			// Use the Color property so the OnColorChanged will be called.
			this.Color = selector.Color;
		}
		#endregion //SharedTabbedColorSelector_ColorSelectionCommitted

		#region SharedTabbedColorSelector_ColorSelectionCancelled
		private void SharedTabbedColorSelector_ColorSelectionCancelled(object sender, ColorSelectionCancelledEventArgs e)
		{
			// Handled is set for the selector. The popup is closed and Color is left unchanged.
			e.Handled = true;

			this.ultraDropDownButton1.CloseUp();
		}
		#endregion //SharedTabbedColorSelector_ColorSelectionCancelled

		#region ultraDropDownButton1_DroppingDown
		private void ultraDropDownButton1_DroppingDown(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// The shared selector may still hold another instance's colour, so it is reseeded with
			// this control's colour each time the popup opens.
			SharedTabbedColorSelector.Color = this.Color;
			SharedTabbedColorSelector.SelectColorsOnTabs( this.Color );

			this.HookSharedTabbedColorSelectorEvents();
		}
		#endregion //ultraDropDownButton1_DroppingDown

		#region ultraDropDownButton1_ClosedUp
		private void ultraDropDownButton1_ClosedUp(object sender, System.EventArgs e)
		{
			this.UnHookSharedTabbedColorSelectorEvents();
		}
		#endregion //ultraDropDownButton1_ClosedUp

		#endregion //Event Handling

		#region Properties

		#region ShouldSerializeColor
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		protected bool ShouldSerializeColor
		{
			get
			{
				// The == comparison on Color also compares the colour's name. For example,
				// Color.FromArgb(SystemColors.Control.ToArgb()) has the same ARGB value but does
				// not match.
				return this.color == SystemColors.Control;
			}
		}
		#endregion //ShouldSerializeColor
		#endregion //Properties

		#region Events
		#region ColorChanged
		internal event ColorChangedEventHandler ColorChanged;

		private void OnColorChanged( Color newColor )
		{
			ColorSelectionCommittedEventArgs args = new ColorSelectionCommittedEventArgs( newColor );
			
			// With no subscribers, the args are built and discarded.
			if( this.ColorChanged != null )
				this.ColorChanged( this, args );
		}
		#endregion //ColorChanged
		#endregion //Events
	}
    #endregion // TabbedColorSelector

    #region UltraDropDownButtonDrawFilter Class
    // Draws the selected color onto the image of the drop down button.
    internal class UltraDropDownButtonDrawFilter : IUIElementDrawFilter
	{
		private TabbedColorSelectorDropDown tabbedColorSelectorDropDown = null;

		internal UltraDropDownButtonDrawFilter( TabbedColorSelectorDropDown tabbedColorSelectorDropDown )
		{
			this.tabbedColorSelectorDropDown = tabbedColorSelectorDropDown;
		}

		/// <summary>
		/// Only the button's dependent image element is filtered, after its image is drawn. Every
		/// other element gets None and is drawn normally.
		/// </summary>
		DrawPhase IUIElementDrawFilter.GetPhasesToFilter( ref UIElementDrawParams drawParams )
		{
			// We are only concerned with the dependent image element so that we can draw our
			// preview box overtop of it.
			if ( drawParams.Element is ImageAndTextUIElement.ImageAndTextDependentImageUIElement )
				return DrawPhase.AfterDrawImage;

			return DrawPhase.None;
		}

		/// <summary>
		/// Only reached for AfterDrawImage on the image element. DrawColorBox insets the element
		/// rect by one pixel and fills it with the colour, drawing an empty colour as a white box
		/// with a red diagonal, then outlines it in dim gray.
		/// </summary>
		bool IUIElementDrawFilter.DrawElement( DrawPhase drawPhase, ref UIElementDrawParams drawParams )
		{
			// We have access to our tabbedColorSelectorDropDown object to get our own color.
			// Use this to draw onto the element, which will go over any color image.
			Utils.DrawColorBox( drawParams, this.tabbedColorSelectorDropDown.Color );

			// We mark this as handled so that the button's draw doesn't get the chance to also draw
			// over our color.
			return true;
		}
	}
	#endregion //UltraDropDownButtonDrawFilter Class		
}
