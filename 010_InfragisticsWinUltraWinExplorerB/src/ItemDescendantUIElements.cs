namespace Infragistics.Win.UltraWinExplorerBar
{
    using System.Drawing;
    using System.Drawing.Design;
    using System.Drawing.Drawing2D;
    using System.Drawing.Imaging;
    using System.Resources;
    using System.Windows.Forms;
    using System.ComponentModel;
    using Infragistics.Shared;
    using Infragistics.Win;

	#region ItemImageAreaUIElement Class

	/// <summary>
	/// UI element that represents the area of an <see cref="UltraExplorerBarItem"/> that displays the image.
	/// </summary>
	public class ItemImageAreaUIElement : UIElement
	{
		/// <summary>
		/// Set only by this element's own mouse enter and leave handlers; the highlight test reads
		/// the parent item element's mouse state instead.
		/// </summary>
		private bool isMouseOver = false;

		/// <summary>
		/// The <see cref="ItemImageAreaUIElement"/> constructor.
		/// </summary>
		/// <param name="parent">The parent element</param>
		public ItemImageAreaUIElement( ItemUIElement parent ) : base( parent )
		{
		}


		/// <summary>
		/// The <see cref="UltraExplorerBarItem"/> instance that this UI element is associated with.
		/// </summary>
		public UltraExplorerBarItem Item
		{
			get
			{
                // The cast yields null if the parent is not an ItemUIElement, and the next line
                // would then throw, so this element must only be created under an ItemUIElement.
                ItemUIElement itemElement = this.parentElement as ItemUIElement;
                return itemElement.Item;
			}
		}

		/// <summary>
		/// Call this to draw the element's background color into the provided graphics context.
		/// </summary>
		/// <param name="drawParams">Information about the drawing operation</param>
		protected override void DrawBackColor( ref UIElementDrawParams drawParams )
		{
			// If the item is checked, then don't draw its back color.
			//
			if ( Item.CheckedResolved )
			{
				// A checked item's look comes from the resolved checked appearance, so no
				// hot-track back color is painted over it here.
				return;
			}
			// Back color is painted only while the item is hot-tracking and the hot-track style is
			// HighlightImage; every other style leaves this area unpainted.
			if ( ! Item.IsHotTracking || Item.SettingsResolved.HotTrackStyle != ItemHotTrackStyle.HighlightImage )
				return;

			base.DrawBackColor( ref drawParams );
		}

		/// <summary>
		/// Called to draw background image
		/// </summary>
		/// <remarks>UIElements that draw their background by themselves need to override this method. For 
		/// example the TabGroupScrollButtons do not draw image background. So they need to override this
		/// method and do an empty implementation to not draw an image. There is no point invoking the
		/// image background drawing infrastructure if the ui element does not draw an image background.</remarks>
		/// <param name="drawParams"><see cref="UIElementDrawParams"/> instance containing information about drawing the tab header.</param>
		protected override void DrawImageBackground( ref UIElementDrawParams drawParams )
		{
		}

		/// <summary>
		/// Positions the child elements of the element.
		/// </summary>
		protected override void PositionChildElements( )
		{
			// Instead of removing and re-adding the element, get the list of child elements,
			// set it to null, so it will re-load the images etc. and then add them again.
			//
			UIElementsCollection oldElements = this.ChildElements;
			// Clearing the collection makes the next ChildElements access build a new, empty one,
			// while oldElements keeps the previous children so an existing image element can be
			// reused instead of re-created.
			this.childElementsCollection = null;

            AppearanceData appData = default(AppearanceData);

            // Only the image and its alignment are resolved here, which keeps the appearance
            // resolution small.
            AppearancePropFlags flags = AppearancePropFlags.Image | AppearancePropFlags.ImageVAlign | AppearancePropFlags.ImageHAlign;
			this.InitAppearance( ref appData, ref flags );

			// A null image means no child is added and the element stays empty after the clear
			// above.
			Image image = GetImage( ref appData );
			ImageUIElement imageElement = this.GetImageUIElement( oldElements, image );

			// If imageElement is null, then don't add image element
			if ( null == imageElement )
				return;

			// Initialize the tab image element
			this.InitializeImageUIElement(  imageElement, ref appData );

			// Add the imageElement here
			this.ChildElements.Add( imageElement );
		}

		/// <summary>
		/// Initializes the appearance based on the specified flags. 
		/// </summary>
		/// <param name="appearance">AppearanceData to initialize.</param>
		/// <param name="requestedProps">AppearancePropFlags specifying which properties to initialize.</param>
		protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
		{
			// Return if Item is null. Happens on Designer.
			//
			if ( null == this.Item || null == this.Item.ExplorerBar )
				return;

			// The first false means image areas are never resolved as being in edit mode, unlike
			// the text area, which passes the item's edit state.
			this.Item.ResolveAppearanceHelper( ref appearance, ref requestedProps, 
				false, this.Item.IsHotTracking, this.Item.Active, this.Item.CheckedResolved,
				this.Item.IsDisplayingLargeImages, this.ShouldResolveBackgroundAsHotTracking );
		}

		/// <summary>
		/// Border style - virtual property overriden by UIElements.
		/// </summary>
		public override UIElementBorderStyle BorderStyle
		{
			get
			{
				return this.Item.BorderStyleItemImageArea;
			}
		}

		internal bool ShouldResolveBackgroundAsHotTracking
		{
			get
			{
				// Shared by the back color, appearance and highlight logic so that all three agree
				// on when the image area counts as hot-tracked.
				return ItemHotTrackStyle.HighlightImage == this.Item.SettingsResolved.HotTrackStyle;
			} // ShouldResolveBackgroundAsHotTracking
		}


		/// <summary>
		/// OnMouseEnter
		/// </summary>
		protected override void OnMouseEnter( )
		{
			try
			{
				base.OnMouseEnter( );
			}
			finally
			{
				// Set in finally so the flag and the refresh happen even if the base handler
				// throws.
				this.isMouseOver = true;

				// In XP view style, only the ItemUIElement's background gets highlighted
				// so we have to refresh the item ui element.
				// 
				this.ItemUIElement.RefreshDisplay( );
			}
		}

		/// <summary>
		/// OnMouseLeave
		/// </summary>
		protected override void OnMouseLeave( )
		{
			try
			{
				base.OnMouseLeave( );
			}
			finally
			{
				// Cleared in finally for the same reason as on enter, so a failing base handler
				// cannot leave the flag stuck at true.
				this.isMouseOver = false;

				// In XP view style, only the ItemUIElement's background gets highlighted
				// so we have to refresh the item ui element.
				// 
				this.ItemUIElement.RefreshDisplay( );
			}
		}

		/// <summary>
		/// Helper function to init ImageUIElement.
		/// </summary>
		/// <param name="imageElement">The ImageUIElement to initialize.</param>
		/// <param name="appData">Resolved appearance data.</param>
		private void InitializeImageUIElement( ImageUIElement imageElement, ref AppearanceData appData )
		{
			// Save the ImageSize in local variables, since each
			// one of them is accessed more than once in this function.
			//
			int width			= this.Item.ImageSize.Width;
			// Centering and the final rect are computed from the item's ImageSize, not from the
			// image's own size, so a differently sized image is scaled to fit.
			int height			= this.Item.ImageSize.Height;
			
			// Set transparent color
			//
			Color transparentColor = this.Item.ExplorerBar.ImageTransparentColor;
			// Applied on every layout pass because a reused element may have kept settings from an
			// earlier image.
			UltraExplorerBarUtility.ApplyTransparentColor( imageElement, transparentColor );

			// If the image size == image rect size, don't scale, else, scale
			//
			if ( imageElement.ImageRect.Size == this.Item.ImageSize )
				imageElement.Scaled	= false;
			else
				imageElement.Scaled	= true;

			// Overrides the Enabled = true set on reuse in GetImageUIElement, so a disabled item
			// always draws its image disabled.
			imageElement.Enabled		= this.Item.SettingsResolved.Enabled;
			imageElement.Shadowed		= this.ShouldShadowImage;
			imageElement.ReserveShadowSpace = this.Item.ExplorerBar.IsViewStyleXP;

			// If pressed, bump the image by one pixel so it appears to be pushed down.
			//
			int pressedOffset = 0;
			// A one-pixel shift down and right, only in Office2000 view style while the item is
			// drawn pressed.
			if ( Item.ExplorerBar.IsViewStyleOffice2000 && this.ItemUIElement.ShouldDrawPressed )
				pressedOffset = 1;

			// Center the image within the element.
			//
			Size imageAdjust = new Size( this.Rect.Width / 2 - width / 2, this.Rect.Height / 2 - height / 2 );

			// Since shadow is drawn outside the image rect reserve space below. Subtract the extra
			// space caused by shadow when calculating x, y and the rect for image element.
			//
			int shadowSpace = imageElement.ReserveShadowSpace ? 2 : 0;

            // Example: a 40x30 element with a 16x16 image gives an offset of (20-8, 15-8) = (12,
            // 7); with XP shadow space the rect becomes 18x18 and with the pressed offset it moves
            // to (13, 8).
            imageElement.Rect = new Rectangle( this.Rect.Left + imageAdjust.Width + pressedOffset, this.Rect.Top + imageAdjust.Height + pressedOffset, width + shadowSpace, height + shadowSpace );
		}

		/// <summary>
		/// Helper function to get ImageUIElement
		/// </summary>
		/// <param name="oldElements">The old list of child UIElement objects that this UIElement(Group) should get rid of.</param>
		/// <param name="image">Image to create element fo which.</param>
		private ImageUIElement GetImageUIElement( UIElementsCollection oldElements, Image image )
		{
			// If there is no image, return null
			//
			if ( null == image )
				return null;

			// The final true is passed as the extract flag, so the reused element is taken out of
			// the old list rather than left in it.
			ImageUIElement imageElement = UIElement.ExtractExistingElement( oldElements, typeof( ImageUIElement ), true ) as ImageUIElement;

			if ( null == imageElement )
				imageElement = new ImageUIElement( this, image );
			else
			{
				// A reused element is reset to the image, enabled state and color maps of a new
				// element; the caller then sets the item-specific values.
				imageElement.Image = image;
				imageElement.Enabled = true;
				imageElement.ColorMaps = null;
			}
			
			return imageElement;
		}

		/// <summary>
		/// Helper function to get Image
		/// </summary>
		/// <param name="appData">AppearanceData.</param>
		internal Image GetImage( ref AppearanceData appData )
		{
			// An image resolved from the appearance wins; GetImage may map an index to an entry in
			// the large or small image list.
			if ( null != appData.Image )
				return appData.GetImage( this.ImageList );

            // The default image is only a fallback for when the appearance supplies none and the
            // settings allow it.
            if ( this.Item.SettingsResolved.UseDefaultImage )
                return this.Item.ExplorerBar.GetDefaultItemImage( this.Item );

			return null;
		}

		#region ItemUIElement
		internal ItemUIElement ItemUIElement
		{
			get
			{
				return this.parentElement as ItemUIElement;
			}
		}
		#endregion ItemUIElement

		internal ImageList ImageList
		{
			get
			{
				// The list follows the item's current large or small image mode, so an appearance
				// image index refers to a different list in each mode.
				if ( this.Item.IsDisplayingLargeImages )
					return this.Item.ExplorerBar.ImageListLarge;
				else
					return this.Item.ExplorerBar.ImageListSmall;
			}
		}

		internal bool ShouldShadowImage
		{
			get
			{
				// A shadow is drawn only for an enabled, hot-tracked item in XP view style with a
				// highlighting hot-track style, and never while it is pressed, so the pressed look
				// stays flat.
				return this.Enabled
					&& this.Item.ExplorerBar.IsViewStyleXP
					&& ItemHotTrackStyle.NoHighlight != this.Item.SettingsResolved.HotTrackStyle
					&& this.Item.IsHotTracking
					&& ! this.ItemUIElement.ShouldDrawPressed;
			}
		}

		#region ShouldHighlight

        internal bool ShouldHighlight
		{
			get
			{
				// No highlight while editing text or dragging, so the bar does not flicker during
				// those operations.
				if ( this.Item.ExplorerBar.IsInEditMode || this.Item.ExplorerBar.isInDragOperation )
					return false;
                ItemUIElement itemElement = this.parentElement as ItemUIElement;
                // Uses the parent item's mouse-over state, so hovering anywhere on the item
                // highlights the image area.
                return this.Item.SettingsResolved.HotTracking
					&& ItemHotTrackStyle.HighlightImage == this.Item.SettingsResolved.HotTrackStyle
					&& itemElement.IsMouseOver;

			}
		}

		#endregion ShouldHighlight

		#region IsMouseOver

        internal bool IsMouseOver
        {
            get { return this.isMouseOver; }
        }

		#endregion IsMouseOver

		#region IsMouseDown

        internal bool IsMouseDown
        {
            // Reads the global left-button state, so it is true whenever the left button is held,
            // wherever the pointer is.
            get { return ( System.Windows.Forms.Control.MouseButtons & System.Windows.Forms.MouseButtons.Left ) == System.Windows.Forms.MouseButtons.Left; }
        }

		#endregion IsMouseDown
    }

	#endregion ItemImageAreaUIElement Class

	#region ItemTextAreaUIElement class

	/// <summary>
	/// UI element that represents the Item text area.
	/// </summary>
	public class ItemTextAreaUIElement : UIElement
	{
		/// <summary>
		/// Only this element's enter and leave handlers change this flag.
		/// </summary>
		private bool isMouseOver = false;

		/// <summary>
		/// The <see cref="ItemTextAreaUIElement"/> constructor.
		/// </summary>
		/// <param name="parent">The parent UIElement.</param>
		public ItemTextAreaUIElement( ItemUIElement parent ) : base( parent )
		{
		}

		/// <summary>
		/// The <see cref="UltraExplorerBarItem"/> instance that this UI element is associated with.
		/// </summary>
		public UltraExplorerBarItem Item
		{
			get
			{
                // Like the image area, this assumes the parent is an ItemUIElement; any other
                // parent gives a null reference on the next line.
                ItemUIElement itemElement = this.parentElement as ItemUIElement;
                return itemElement.Item;
			}
		}

		#region IsMouseOver

        internal bool IsMouseOver
        {
            get { return this.isMouseOver; }
        }

		#endregion IsMouseOver

		#region ShouldHighlight

        internal bool ShouldHighlight
		{
			get
			{
				// Suppressed during editing and dragging, just as in the image area.
				if ( this.Item.ExplorerBar.IsInEditMode || this.Item.ExplorerBar.isInDragOperation )
					return false;

                 // Depends on the parent's mouse state, so hovering over the image also highlights
                 // the text when the style is HighlightText.
                 ItemUIElement itemElement = this.parentElement as ItemUIElement;
                 return this.Item.SettingsResolved.HotTracking
					&& ItemHotTrackStyle.HighlightText == this.Item.SettingsResolved.HotTrackStyle
					&& itemElement.IsMouseOver;
			}
		}

		#endregion ShouldHighlight

        #region ItemUIElement

        internal ItemUIElement ItemUIElement
        {
            get
            {
                return this.parentElement as ItemUIElement;
            }
        }

		#endregion ItemUIElement

		/// <summary>
		/// Call this to draw the element's background color into the provided graphics context.
		/// </summary>
		/// <param name="drawParams">Information about the drawing operation</param>
		protected override void DrawBackColor( ref UIElementDrawParams drawParams )
		{
			// If the item is checked and not being edited, then don't draw its back color.
			//
			if ( ! this.Item.IsInEditMode && this.Item.CheckedResolved )
			{
				// While editing, the back color is still drawn even on a checked item, so the
				// editor gets a background.
				return;
			}
			// Painted only while hot-tracking with the HighlightText style.
			if ( ! this.Item.IsHotTracking || ItemHotTrackStyle.HighlightText != this.Item.SettingsResolved.HotTrackStyle )
				return;

			base.DrawBackColor( ref drawParams );
		}

		/// <summary>
		/// Called to draw background image
		/// </summary>
		/// <remarks>UIElements that draw their background by themselves need to override this method. For 
		/// example the TabGroupScrollButtons do not draw image background. So they need to override this
		/// method and do an empty implementation to not draw an image. There is no point invoking the
		/// image background drawing infrastructure if the ui element does not draw an image background.</remarks>
		/// <param name="drawParams"><see cref="UIElementDrawParams"/> instance containing information about drawing the tab header.</param>
		protected override void DrawImageBackground( ref UIElementDrawParams drawParams )
		{
		}

		/// <summary>
		/// Border style - virtual property overriden by UIElements.
		/// </summary>
		public override UIElementBorderStyle BorderStyle
		{
			get
			{
				return this.Item.BorderStyleItemTextArea;
			}
		}

		internal bool ShouldResolveBackgroundAsHotTracking
		{
			get
			{
				return ItemHotTrackStyle.HighlightText == this.Item.SettingsResolved.HotTrackStyle;
			} // ShouldResolveBackgroundAsHotTracking
		}

		/// <summary>
		/// OnMouseEnter
		/// </summary>
		protected override void OnMouseEnter( )
		{
			try
			{
				base.OnMouseEnter( );
			}
			finally
			{
				// Set in finally so the state stays in step with the pointer even if the base
				// handler throws.
				this.isMouseOver = true;

				// In XP view style, only the ItemUIElement's background gets highlighted
				// so we have to refresh the item ui element.
				// 
				this.ItemUIElement.RefreshDisplay( );
			}
		}

		/// <summary>
		/// OnMouseLeave
		/// </summary>
		protected override void OnMouseLeave( )
		{
			try
			{
				base.OnMouseLeave( );
			}
			finally
			{
				// Cleared in finally so a failed base call cannot leave the text area marked as
				// hovered.
				this.isMouseOver = false;

				// In XP view style, only the ItemUIElement's background gets highlighted
				// so we have to refresh the item ui element.
				// 
				this.ItemUIElement.RefreshDisplay( );
			}
		}

		/// <summary>
		/// Initializes the appearance based on the specified flags. 
		/// </summary>
		/// <param name="appearance">AppearanceData to initialize.</param>
		/// <param name="requestedProps">AppearancePropFlags specifying which properties to initialize.</param>
		protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
		{
			// Unlike the image area, the item's edit state is passed here, so editing text
			// resolves an editing appearance.
			this.Item.ResolveAppearanceHelper( ref appearance, ref requestedProps, this.Item.IsInEditMode,
				this.Item.IsHotTracking, this.Item.Active,
				this.Item.CheckedResolved, this.Item.IsDisplayingLargeImages, 
				this.ShouldResolveBackgroundAsHotTracking );
		}

		/// <summary>
		/// Positions the child elements of the element.
		/// </summary>
		protected override void PositionChildElements( )
		{
			UIElementsCollection oldElements = this.ChildElements;
			// The old children are kept so that an existing embeddable element can be handed back
			// to the editor for reuse.
			this.childElementsCollection = null;

			// Exactly one child, the editor's element, is always added; this assumes the editor
			// never returns null.
			this.ChildElements.Add( this.GetEmbeddableUIElement( oldElements ) );
		}

		/// <summary>
		/// Helper function to get the EmbeddableUIElement object.
		/// </summary>
		/// <param name="oldElements">The old list of child UIElement objects that this UIElement(Group) should get rid of.</param>
		private EmbeddableUIElementBase GetEmbeddableUIElement( UIElementsCollection oldElements )
		{
			EmbeddableUIElementBase embeddableElement = null;

			// Only the first embeddable element found is reused; any other old children are
			// dropped.
			foreach ( UIElement element in oldElements )
			{
				if ( element is EmbeddableUIElementBase )
				{
					embeddableElement = element as EmbeddableUIElementBase;
					break;
				}
			}

			// The editor either reuses the element passed in or makes a new one; text is always
			// drawn through the item's resolved editor.
			embeddableElement = this.Item.SettingsResolved.Editor.GetEmbeddableElement(
				this, this.Item.ExplorerBar.EditorOwner, this.Item, true, false, false, false, embeddableElement );

			// Fills the area inside the borders, so the border style from BorderStyleItemTextArea
			// is never drawn over.
			embeddableElement.Rect = this.RectInsideBorders;

			return embeddableElement;
		}
	}

	#endregion ItemTextAreaUIElement class
}
