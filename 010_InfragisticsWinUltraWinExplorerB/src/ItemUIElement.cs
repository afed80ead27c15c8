using System;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// UI element for the inner item display.
	/// </summary>
    public class ItemUIElement : ItemUIElementBase
    {
		#region Member Variables

		/// <summary>
		/// Set by OnMouseEnter and OnMouseLeave. It drives highlighting and the pressed look.
		/// </summary>
		bool isMouseOver		= false;
		System.Windows.Forms.MouseButtons lastButtonDown = MouseButtons.None;

		#endregion Member Variables

		#region Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="ItemUIElement"/> class
		/// </summary>
		/// <param name="parent">The UIElement that contains this element.</param>
		/// <param name="item">The item associated with the element.</param>
		public ItemUIElement(ItemAreaInnerUIElement parent, UltraExplorerBarItem item) : base( parent, item )
		{
		}

		#endregion Constructor

        #region Base Overrides

		#region BorderStyle

		/// <summary>
		/// Indicates the border style for the UIElement instance.
		/// </summary>
        public override UIElementBorderStyle BorderStyle
        {
            get
            {
                return this.Item.BorderStyleItemArea;
            }
        }

		#endregion BorderStyle

        #region DrawFocus

        /// <summary>
        /// Draws the focus rectangle inside the borders of the element.
        /// </summary>
        protected override void DrawFocus(ref UIElementDrawParams drawParams)
        {
            Rectangle rect = this.RectInsideBorders;
            // The focus rectangle sits 2 pixels inside the borders on every side, so 100x30
            // becomes 96x26.
            rect.Inflate(-2, -2);
            drawParams.DrawFocusRectangle(rect);
        }

		#endregion DrawFocus

		#region DrawsFocusRect
		/// <summary>
		/// This is used as the default value for <b>DrawsFocusRect</b> Property for focus border
		/// </summary>
		protected override bool DrawsFocusRect
		{
			get
			{	
				// Just draw the focus rect if our parent
				// expbar has the focus.
				if ( this.ExplorerBar == null)
					return false;

				// Only the active item of a focused control shows a focus rectangle.
				return this.ExplorerBar.Focused && 
					this.ExplorerBar.ActiveItem == this.Item; 
			}
		}
		#endregion DrawsFocusRect
		
		#region InitAppearance

		/// <summary>
		/// Appearance resolution entry point for derived classes.
		/// </summary>
		/// <param name="appearance">Structure in which appearance data should be returned.</param>
		/// <param name="requestedProps">Properties requested to be resolved.</param>
		protected override void InitAppearance(ref AppearanceData appearance, 
			ref AppearancePropFlags requestedProps)
		{
			if ( this.Item == null ||
				 this.ExplorerBar == null)
				return;

			// When mouse is over an item and the item is enabled the background and foreground
			// appearance are based on regular hot tracking.
			this.Item.ResolveAppearanceHelper(ref appearance,
											  ref requestedProps, 
											  false, 
											  Item.IsHotTracking,
											  Item.Active, 
											  Item.CheckedResolved, 
											  Item.IsDisplayingLargeImages, 
											  this.ShouldResolveBackgroundAsHotTracking );

			return;
		}

		#endregion InitAppearance		
				
		#region OnMouseDown

        /// <summary>
        /// Called when the MouseDown event has been ivnoked.
        /// </summary>
        /// <param name="e">
        /// MouseEventArgs containing event objects.</param>
        /// <param name="adjustableArea">
        /// Is the element's adjustable area (border area) being clicked.</param>
        /// <param name="captureMouseForElement">
        /// Will be set to this element if interested in capturing the mouse.
        /// Will then receive OnMousex() calls even when the mouse is not over this element..
        /// May ALSO be set by the framework, even if not assigned a value by derived class.</param>
        protected override bool OnMouseDown(System.Windows.Forms.MouseEventArgs e,
										  bool adjustableArea, ref UIElement captureMouseForElement)
		{
			// The base handler runs before Item.DoMouseDown, so the item sees the active item and
			// focus already updated.
			this.lastButtonDown = e.Button;

			// this sets things like the active item, focus, etc.
			bool sendClick = base.OnMouseDown(e, adjustableArea, ref captureMouseForElement);

			// let the item do any internal stuff
			this.Item.DoMouseDown(e);

			return sendClick;
		}
		#endregion OnMouseDown

        #region OnMouseUp

        /// <summary>
        /// Called when the MouseUp event has been ivnoked.
        /// </summary>
        /// <param name="e">
        /// MouseEventArgs containing event objects.</param>
        protected override bool OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			// Only call the base version if we are not handling the right mouse up

			// check for right mouse up
			if ( (e.Button & MouseButtons.Right) == MouseButtons.Right &&
				!this.ExplorerBar.IsDesignMode)
			{
				// Right button up outside design mode shows the context menu and skips both the
				// base handler and the left-button refresh below.
				this.ExplorerBar.ShowItemContextMenu(this.Item);

				return true;
			}

			// Refresh the child elements when the mouse is released to draw the non-pressed state
			if (e.Button == MouseButtons.Left)
				this.DirtyChildElements(true);

			return base.OnMouseUp(e);
		}
		#endregion OnMouseUp

		#region OnMouseEnter

		/// <summary>
		/// Called when the mouse enters the element.
		/// </summary>
		protected override void OnMouseEnter()
		{
			// The finally block sets the hover flag and repaints even if the base handler throws,
			// so the flag cannot go stale.
			try
			{
				base.OnMouseEnter();
			}
			finally
			{
				this.isMouseOver = true;
				this.RefreshDisplay();
			}
		}

		#endregion OnMouseEnter

		#region OnMouseLeave

		/// <summary>
		/// Called when the mouse leaves the element.
		/// </summary>
		protected override void OnMouseLeave()
		{
			try
			{
				base.OnMouseLeave();
			}
			finally
			{
				this.isMouseOver = false;
				this.RefreshDisplay();
			}
		}

		#endregion OnMouseLeave

        #endregion Base Overrides

        #region Properties

		#region ExplorerBar
		/// <summary>
		/// Returns the <see cref="UltraExplorerBar"/> object associated with this element 
		/// </summary>
		public UltraExplorerBar ExplorerBar
		{
			get
			{
				if ( this.Item == null ||
					this.Item.ExplorerBar == null )
					return null;

				// Null when the item has no control, or when the hosting control is not an
				// UltraExplorerBar.
				return this.Control as UltraExplorerBar;

			}
		}
		#endregion ExplorerBar

		#region Group
		/// <summary>
		/// Returns the parent <see cref="UltraExplorerBarGroup"/> of the <see cref="ItemUIElementBase.Item"/>.
		/// </summary>
		public UltraExplorerBarGroup Group
		{
			get
			{
                if (this.Item != null)
                    return this.Item.Group;

                return null;
			}
		}
		#endregion Group

		#region IsMouseOver
		internal bool IsMouseOver
		{
			get
			{
				return this.isMouseOver;
			}
		}
		#endregion IsMouseOver

		#region IsLeftMouseButtonDown
		internal bool IsLeftMouseButtonDown
		{
			get
			{
				// This is the global button state, so it is true while the left button is down
				// anywhere, not only over this element.
				return (Control.MouseButtons & MouseButtons.Left) == MouseButtons.Left;
			}
		}
		#endregion IsLeftMouseButtonDown

		#region IsMouseDownAndOver
		internal bool IsMouseDownAndOver
		{
			get
			{
				// Pressed-by-mouse needs both the left button down and the mouse over this
				// element.
				return this.IsLeftMouseButtonDown && this.IsMouseOver;
			}
		}
		#endregion IsMouseDownAndOver

		#region ShouldHighlight
		internal bool ShouldHighlight
		{
			get
			{
				// no highlighting while editing or dragging
				if ( this.Item.ExplorerBar.IsInEditMode || this.Item.ExplorerBar.isInDragOperation )
					return false;

				// Only HighlightEntireItem highlights the whole element. Other hot-track styles
				// never do.
				return this.Item.SettingsResolved.HotTracking &&
					this.Item.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightEntireItem &&
					this.IsMouseOver;
			}
		}
		#endregion ShouldHighlight

		#region IsStateButton
		internal bool IsStateButton
		{
			get
			{
				return this.Item.IsStateButtonStyle;
			}
		}
		#endregion IsStateButton

		#region ShouldResolveBackgroundAsHotTracking
		internal bool ShouldResolveBackgroundAsHotTracking
		{
			get
			{
				// A checked item that is hot-tracking takes the hot-track background even when the
				// style highlights only text.
				return this.Item.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightEntireItem ||
					(this.Item.CheckedResolved && this.Item.IsHotTracking);
			}
		}
		#endregion ShouldResolveBackgroundAsHotTracking

		#region ShouldDrawPressed
		internal bool ShouldDrawPressed
		{
			get
			{
				// No pressed look for the explorer-bar view style or labels, outside the click
				// area, or during a drag. Otherwise checked items always look pressed, and others
				// only while the left button is held over them.
				if ( this.ExplorerBar.IsViewStyleExplorerBar || this.Item.IsLabelStyle )
					return false;

				if ( !this.Item.IsPointInClickArea() )
					return false;

				if ( this.ExplorerBar.IsDragging )
					return false;

				return this.Item.CheckedResolved || this.IsMouseDownAndOver;
			}
		}
		#endregion ShouldDrawPressed

		#region ShouldTextAreaUseAllAvailableSpace
		private bool ShouldTextAreaUseAllAvailableSpace
		{
			get
			{
				EmbeddableEditorBase editor = this.Item.SettingsResolved.Editor;
				EmbeddableEditorButtonBase buttonEditor = editor as EmbeddableEditorButtonBase;
				bool hasButtons = buttonEditor != null && (buttonEditor.HasButtonsLeft || buttonEditor.HasButtonsRight);

				IInkProvider inkProvider = InkProviderManager.GetInkProvider(this.ExplorerBar);
				bool isInkVisible = inkProvider != null && inkProvider.IsVisible;

				// Editing, a custom editor, visible ink input or editor buttons need the text area
				// to fill the space rather than shrink to the measured text.
				return this.Item.IsInEditMode || this.Item.HasCustomEditor || isInkVisible || hasButtons;
			}
		}
		#endregion ShouldTextAreaUseAllAvailableSpace

		#endregion Properties

		#region Methods

		#region RefreshDisplay
		internal void RefreshDisplay()
		{
			this.DirtyChildElements(true);
		}
		#endregion RefreshDisplay

		#endregion Methods

		#region Private methods
		
		#region PositionChildElements
		/// <summary>
		/// Poition elements.
		/// </summary>
        protected override void PositionChildElements()
        {
			UIElementsCollection oldElements = this.ChildElements;
			// The old children are kept so ExtractExistingElement can reuse them. Only elements
			// added again below remain children.
			this.childElementsCollection = null;

			// Resolve the appearance data once and pass it along
			AppearanceData     appData = new AppearanceData();
			// The appearance is resolved once here and passed to both layout paths.
			AppearancePropFlags requestedProps = AppearancePropFlags.FontData |
				AppearancePropFlags.ImageHAlign | AppearancePropFlags.ImageVAlign |
				AppearancePropFlags.TextHAlign | AppearancePropFlags.TextVAlign;
			this.InitAppearance( ref appData, ref requestedProps);

			// True for SmallImages groups too. In both image-only styles, every item style except
			// Label gets only an image, with no text or between element.
			bool displayLargeImage = this.Item.Group.SettingsResolved.Style == GroupStyle.LargeImages ||
									 this.Item.Group.SettingsResolved.Style == GroupStyle.SmallImages;
			if (displayLargeImage && this.Item.SettingsResolved.Style != ItemStyle.Label )
			{
				this.PositionChildElements_ImagesOnly(oldElements, ref appData);
			}
			else
			{
                // Pass in the appdata so that we only have to resolve it once
                this.PositionChildElements_ImagesWithText(oldElements, ref appData);

                BetweenTextAndImageUIElement between = this.GetBetweenTextAndImageUIElement(oldElements);
                
                between.SetRect();
                this.ChildElements.Add(between);
            }
        }
		#endregion PositionChildElements

		#region PositionChildElements_ImagesOnly
		
		private void PositionChildElements_ImagesOnly(UIElementsCollection oldElements, ref AppearanceData appData)
		{
			Rectangle itemRect = this.RectInsideBorders;
			Padding imagePadding;
			if(this.Item.IsDisplayingLargeImages)
			{
				imagePadding = this.ExplorerBar.Metrics.Item.ImagePaddingLarge;
			}
			else
			{
				imagePadding = this.Item.ImagePaddingSmall;
			}

			ItemImageAreaUIElement imageAreaElement = this.GetItemImageAreaUIElement(oldElements);
			// Without an image element nothing is added, and the item has no children.
			if (imageAreaElement == null)
				return;

			Size imageSize = this.Item.ImageSize;
			// The area is the image plus padding: a 32x32 image with 4 pixels on every side gives
			// 40x40.
			imageSize.Width += imagePadding.Left + imagePadding.Right;
			imageSize.Height += imagePadding.Top + imagePadding.Bottom;

			// Anchored at the element's top-left corner; image alignment is not applied here.
			imageAreaElement.Rect = new Rectangle(this.Rect.Left, this.Rect.Top, imageSize.Width, imageSize.Height );
            this.ChildElements.Add(imageAreaElement);
		}
		#endregion PositionChildElements_ImagesOnly

		#region PositionChildElements_ImagesWithText

		private void PositionChildElements_ImagesWithText(UIElementsCollection oldElements, ref AppearanceData appData)
		{
			Rectangle itemRect = this.RectInsideBorders;
			Padding imagePadding;
			if(this.Item.IsDisplayingLargeImages)
			{
				imagePadding = this.ExplorerBar.Metrics.Item.ImagePaddingLarge;
			}
			else
			{
				imagePadding = this.Item.ImagePaddingSmall;
			}

            ItemImageAreaUIElement imageAreaElement = this.GetItemImageAreaUIElement(oldElements);
            // Without an image element the text element is not added either.
            if (imageAreaElement == null)
                return;

            Size imageSize = this.Item.ImageSize;
            imageSize.Width += imagePadding.Left + imagePadding.Right;
            imageSize.Height += imagePadding.Top + imagePadding.Bottom;

            // Recomputes the padded size itself from the same padding.
            this.SizeAndPositionImageAreaElement(imageAreaElement, ref appData, imagePadding);
            this.ChildElements.Add(imageAreaElement);

			UIElement itemTextAreaElement = this.GetItemTextAreaUIElement(oldElements);

			bool textIsBelowImage = this.Item.Group.SettingsResolved.Style == GroupStyle.LargeImagesWithTextBelow;
			this.PositionTextAreaElement(
                itemTextAreaElement, 
                ref appData,
                ref imageAreaElement,
				textIsBelowImage );

            this.ChildElements.Add(itemTextAreaElement);
        }

		private void SizeAndPositionImageAreaElement(ItemImageAreaUIElement imageAreaElement, 
            ref AppearanceData appData, Padding imagePadding)
		{
            if (imageAreaElement == null)
                return;

			Rectangle itemRect = this.RectInsideBorders;

			Size imageSize = this.Item.ImageSize;
			imageSize.Width += imagePadding.Left + imagePadding.Right;
			imageSize.Height += imagePadding.Top + imagePadding.Bottom;

            Rectangle imageRect = this.Rect;

            #region Calculate Horizontal Position
            // Calculate the max x position of the image
            // then add extra pixels based on the image horizontal alignment
            int x = imageRect.Left;

            if (appData.ImageHAlign == HAlign.Center)
            {
                // For example, a rect 100 wide and an image 40 wide give x = Left + 50 - 20 = Left
                // + 30.
                x = imageRect.Left + (imageRect.Width / 2) - (imageSize.Width / 2);
            }
            else if (appData.ImageHAlign == HAlign.Right)
            {
                // Measured from Rect, so the borders are included.
                x = imageRect.Right - imageSize.Width;
            }
            #endregion Calculate Horizontal Position

            #region Calculate Vertical Position
            // Calculate the max y position of the image
            // then add extra pixels based on the image vertical alignment
            int y = imageRect.Top;

            if (appData.ImageVAlign == VAlign.Middle)
            {
                y = imageRect.Top + (imageRect.Height / 2) - (imageSize.Height / 2);
            }
            else if (appData.ImageVAlign == VAlign.Bottom)
            {
                y = imageRect.Bottom - imageSize.Height;
            }
            #endregion Calculate Vertical Position

            imageAreaElement.Rect = new Rectangle(x, y, imageSize.Width, imageSize.Height);
		}

        private ItemImageAreaUIElement GetItemImageAreaUIElement(UIElementsCollection oldElements)
        {
            // Reuses the element from the previous layout when there is one, and refreshes Enabled
            // either way.
            ItemImageAreaUIElement imageAreaElement = UIElement.ExtractExistingElement(oldElements, typeof(ItemImageAreaUIElement), true) as ItemImageAreaUIElement;
            if (imageAreaElement == null)
            {
                imageAreaElement = new ItemImageAreaUIElement(this);
            }

			// Set on every layout, so a change in the resolved Enabled reaches reused elements.
			imageAreaElement.Enabled = this.Item.SettingsResolved.Enabled;
			return imageAreaElement;
        }

        private ItemTextAreaUIElement GetItemTextAreaUIElement(UIElementsCollection oldElements)
        {
            ItemTextAreaUIElement itemTextAreaElement = UIElement.ExtractExistingElement(oldElements, typeof(ItemTextAreaUIElement), true) as ItemTextAreaUIElement;
            if (itemTextAreaElement == null)
            {
                itemTextAreaElement = new ItemTextAreaUIElement(this);
            }

			itemTextAreaElement.Enabled = this.Item.SettingsResolved.Enabled;
			return itemTextAreaElement;
        }

        private BetweenTextAndImageUIElement GetBetweenTextAndImageUIElement(UIElementsCollection oldElements)
        {
            BetweenTextAndImageUIElement between = UIElement.ExtractExistingElement(oldElements, typeof(BetweenTextAndImageUIElement), true) as BetweenTextAndImageUIElement;
            if (between == null)
            {
                between = new BetweenTextAndImageUIElement(this);
            }
            return between;
        }
        
        private void PositionTextAreaElement(UIElement textAreaElement, 
            ref AppearanceData appData, 
            ref ItemImageAreaUIElement imageAreaElement,
            bool textIsBelowImage)
        {
            // Step 1: Calculate area in which the text element must appear
            Rectangle textArea = this.Rect;

			textArea = UltraExplorerBarUtility.RectMinusPadding(textArea, this.ExplorerBar.Metrics.Item.TextPadding);

			bool hasImage = (imageAreaElement != null);

            // Store the width of the image area in a local since Rect is expensive
            int imageWidth = hasImage ? imageAreaElement.Rect.Width : 0;

            int textWidth = this.Item.Group.ItemAreaWidth;
			textWidth = UltraExplorerBarUtility.GetWidthAvailableForItemText(this.Item, ref appData);

            #region Text and Image Placement When Text Is To Right of Image
            int offsetOfTextFromImage = 0;
            // Adjust textArea to take into account image area
            if (hasImage && appData.ImageHAlign != HAlign.Center)
            {
                if (appData.ImageHAlign == HAlign.Left)
                    offsetOfTextFromImage = this.ExplorerBar.Metrics.Item.PaddingBetweenTextAndImage.Left;
                else
                    offsetOfTextFromImage = this.ExplorerBar.Metrics.Item.PaddingBetweenTextAndImage.Right;
            }

            // Text below the image gets no horizontal shift.
            int extraPadding = textIsBelowImage ? 0 : imageWidth + offsetOfTextFromImage;

            // Only a left-aligned image moves the text start. For example, an image 40 wide with a
            // gap of 4 starts the text 44 pixels right and makes it 44 narrower.
            if (appData.ImageHAlign == HAlign.Left)
            {
                textArea = new Rectangle(textArea.Left + extraPadding, textArea.Top, textArea.Width - extraPadding, textArea.Height);
            }
            #endregion Text and Image Placement When Text Is To Right of Image

            #region Text and Image Placement When Text Is Below Image
            if (textIsBelowImage)
            {
                // Shifts the text down by the image height plus the top gap, for example 40 + 4 =
                // 44.
                extraPadding = imageAreaElement.Rect.Height + this.ExplorerBar.Metrics.Item.PaddingBetweenTextAndImage.Top;
                textArea = new Rectangle(textArea.Left, textArea.Top + extraPadding, textArea.Width, textArea.Height - extraPadding);
            }
            #endregion

            // By default the text fills the whole remaining area. The branch below may shrink or
            // re-place it.
            textAreaElement.Rect = new Rectangle(textArea.Left, textArea.Top, textArea.Width, textArea.Height);

            Size textSize;

			if ( this.ShouldTextAreaUseAllAvailableSpace )
			{
				// Don't calculate the widths at all as we want the text area
				// to fill the available space
			}
			else
			{
				// Single Line Text
				textSize = UltraExplorerBarUtility.GetSingleLineItemTextSize(this.Item, ref appData);
			
				// Text narrower than the available width shrinks to its measured size and is
				// aligned inside textArea. Otherwise it keeps the full area and only MaxLines
				// trims its height.
				if (textSize.Width < textWidth)			
				{
					extraPadding = textWidth - textSize.Width;

                    textAreaElement.Rect = new Rectangle(textArea.Left, textArea.Top, textSize.Width, textSize.Height);

                    this.AdjustPositionForTextAlignment(textArea, ref textAreaElement, ref appData, textIsBelowImage);
				}
				else
				{
					// MultiLine Text
					// We need to make textSize.Height a multiple of MaxLines so we don't end up with the bottom
					// of one line appearing after the top of the next
					this.AdjustForMaxLines(ref textAreaElement, textIsBelowImage);
				}


				// Shift things down and to the right when we are pressed
				if ( this.ExplorerBar.IsViewStyleOffice2000 && this.ShouldDrawPressed )
				{   
					// The Office2000 pressed look nudges the text 1 pixel right and down, but only
					// for the highlight styles.
					if (this.Item.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightEntireItem
						|| this.Item.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightText ) 
					{
						textAreaElement.Rect = new Rectangle(textAreaElement.Rect.Left + 1, textAreaElement.Rect.Top + 1, textAreaElement.Rect.Width, textAreaElement.Rect.Height);                    
					}
				}
			}
        }

		private void AdjustPositionForTextAlignment
		(
			Rectangle	textArea, 
			ref UIElement textAreaElement, 
			ref AppearanceData appData, 
			bool		textIsBelowImage
		)
		{
			// Nothing to do when the text is aligned to the top left
			if (appData.TextHAlign == HAlign.Left && appData.TextVAlign == VAlign.Top)
				return;

			// Slack example: area 100x30 with text 60x14. Centre/Middle adds 20 to x and 8 to y,
			// and Right/Bottom adds 40 and 16.
			int extraXPadding = textArea.Width - textAreaElement.Rect.Width;
			int extraYPadding = textArea.Height - textAreaElement.Rect.Height;

			int x = textAreaElement.Rect.Left;
			int y = textAreaElement.Rect.Top;

			if ( appData.TextHAlign == HAlign.Right )
				x += extraXPadding;
			else if (appData.TextHAlign == HAlign.Center )
				x += extraXPadding / 2;

			// Bottom alignment is not applied when text sits below the image, so the text stays
			// under it. Middle still applies.
			if ( VAlign.Bottom == appData.TextVAlign && ! textIsBelowImage )
				y += extraYPadding;
			else if (appData.TextVAlign == VAlign.Middle)
				y += extraYPadding / 2;

			textAreaElement.Rect = new Rectangle(x, y, textAreaElement.Rect.Width, textAreaElement.Rect.Height);
		}

		private void AdjustForMaxLines(ref UIElement textAreaElement, bool textIsBelowImage)
		{
			// Nothing to trim when only one line is allowed.
			int maxLines = this.Item.SettingsResolved.MaxLines;

			if (maxLines == 1)
				return;

			AppearanceData tempAppearance = new AppearanceData();
			AppearancePropFlags tempAppearanceFlags = AppearancePropFlags.FontData | AppearancePropFlags.TextVAlign;
			this.InitAppearance( ref tempAppearance, ref  tempAppearanceFlags );
			Font font = this.ExplorerBar.Font;
			Font resolvedFont = null;
			if ( tempAppearance.HasFontData)
			{
				// The resolved font is disposed below once measured. The control's own Font never
				// is.
				resolvedFont = tempAppearance.CreateFont(font);
				if ( resolvedFont != null )
					font = resolvedFont;
			}

            Graphics graphics = DrawUtility.GetCachedGraphics(ExplorerBar);

            // Measured without a width limit, so a single-line text gives one line's height.
            Size textSize = graphics.MeasureString(this.Item.Text, font).ToSize();
            
            // The cached graphics must be released before returning.
            DrawUtility.ReleaseCachedGraphics(graphics);

			if (resolvedFont != null)
				resolvedFont.Dispose();

			// Text that fits on one line keeps the full area.
			if ( textSize.Width < textAreaElement.Rect.Width )
				return;

			int clueWantedHeight = textSize.Height;
			// Trims the area to whole lines so no partial extra line shows. For example, a line
			// height of 15 with MaxLines 3 gives 45, and an area no taller than that is left
			// unchanged.
			clueWantedHeight *= maxLines;

			if (textAreaElement.Rect.Height > clueWantedHeight)
			{
                int yAdjustment = 0;

                if (tempAppearance.TextVAlign == VAlign.Middle)
                    yAdjustment = (textAreaElement.Rect.Height - clueWantedHeight) / 2;
				// When the text is below the image, the text area is not
				// moved to the bottom
                else if (tempAppearance.TextVAlign == VAlign.Bottom && !textIsBelowImage)
                    yAdjustment = textAreaElement.Rect.Height - clueWantedHeight;

				textAreaElement.Rect = new Rectangle(textAreaElement.Rect.Left,
                                              textAreaElement.Rect.Top + yAdjustment,
                                              textAreaElement.Rect.Width, clueWantedHeight ); 
			}
		}
	#endregion PositionChildElements_ImagesWithText
		#endregion Private methods
    }
}
