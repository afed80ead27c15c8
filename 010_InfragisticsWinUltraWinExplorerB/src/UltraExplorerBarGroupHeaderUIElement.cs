/*
 * Represents a group header as a button element that draws, lays out and handles input for one
 * group. The group comes from the parent GroupUIElement and the control from that group, so most
 * members assume the element sits inside a group element. PositionChildElements builds up to three
 * children, reusing earlier ones where possible: the editor element for the text, an image when
 * the resolved appearance has one, and an expansion button in explorer bar style. Mouse handlers
 * make the group active, raise the header click and show a context menu. The element is also its
 * own tooltip provider, showing a tooltip for truncated or explicitly set text.
 */
namespace Infragistics.Win.UltraWinExplorerBar
{
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Windows.Forms;
    using Infragistics.Win;
    using Infragistics.Shared;
    using Design = System.ComponentModel.Design;

    public class UltraExplorerBarGroupHeaderUIElement : ButtonUIElement, IToolTipItem
    {
        #region Constructor
        public UltraExplorerBarGroupHeaderUIElement( UIElement parent )
            : base( parent ) 
        { 
            this.InitializeElement();
        }
        #endregion Constructor

        #region InitializeElement

        /// <summary>
        /// The element acts as its own tooltip item only while the group's resolved settings enable
        /// tooltips; otherwise no tooltip item is attached.
        /// </summary>
        internal void InitializeElement()
        {
            if ( this.Group.SettingsResolved.ShowToolTips )
                this.ToolTipItem = this;
            else
                this.ToolTipItem = null;
        }

        #endregion //InitializeElement

        #region Group
        public UltraExplorerBarGroup Group
        {
            get
            {
                // Null when the parent is not a GroupUIElement, which in turn makes ExplorerBar
                // return null.
                GroupUIElement groupElement = this.Parent as GroupUIElement;
			
                if (groupElement != null)
                    return groupElement.Group;
                else
                    return null;
            }
        }
        #endregion Group

        #region ExplorerBar
        public UltraExplorerBar ExplorerBar
        {
            get
            {
                // Checks the group chain first, but the returned control is taken from the
                // element's own Control, not from the group.
                if (this.Group==null || this.Group.ExplorerBar==null )
                    return null;
                else
                    return this.Control as UltraExplorerBar;
            }
        }
        #endregion ExplorerBar

        #region ToolTipInfo
		
		ToolTipInfo IToolTipItem.GetToolTipInfo( 
			System.Drawing.Point mousePosition, UIElement element, 
			UIElement previousToolTipElement, ToolTipInfo toolTipInfo )
        {

            // No tooltip for a disabled group or when tooltips are turned off; the incoming info
            // is passed back unchanged.
            if ( !this.Group.EnabledResolved || !this.Group.SettingsResolved.ShowToolTips)
            {
                return toolTipInfo;
            }

            // Without explicit tooltip text, a tooltip appears only when the header text is cut
            // off; in both cases the text shown is the group's resolved tooltip text.
            if ( ! this.IsToolTipTextExplicitlySet && this.IsTextFullyVisible )
                return toolTipInfo;

            toolTipInfo.ToolTipText = this.Group.ToolTipTextResolved;
            // Placed below the cursor, not at the element.
            toolTipInfo.Location    =  this.ToolTipLocation;

			// For headers that allow more than one line, the tooltip width is capped to the width
			// of the header's text element.
			if ( this.Group.SettingsResolved.MaxLines > 1 )
				toolTipInfo.MaxWidth = this.ToolTipMaxWidth;

            return toolTipInfo;
        }

        #region ToolTipLocation

        internal System.Drawing.Point ToolTipLocation 
        {
            get
            {
                // Cursor.Position is in screen coordinates; the tooltip is placed 20 pixels below
                // the pointer.
                System.Drawing.Point location = System.Windows.Forms.Cursor.Position;
                location.Offset(0,20);

                return location;
            }
        }
        #endregion ToolTipLocation

        #region ToolTipMaxWidth

        internal int ToolTipMaxWidth 
        {
            get
            {
                // Falls back to 120 when neither a TextUIElement nor an embeddable editor element
                // is found among the descendants.
                int width = 120;
                TextUIElement te = this.GetDescendant( typeof( TextUIElement ) ) as TextUIElement;

                if ( te == null )
                {
                    // Need to handle the case when using the Vista theme
                    EmbeddableUIElementBase editorControl = this.GetDescendant( typeof( EmbeddableUIElementBase ) ) as EmbeddableUIElementBase;

                    if ( editorControl != null )
                        width = editorControl.Rect.Width;
                }
                else
                    width = te.Rect.Width;

                return width;
            }
        }
        #endregion ToolTipMaxWidth

		#region IsToolTipTextExplicitlySet
		internal bool IsToolTipTextExplicitlySet
		{
			get
			{
				// Null and empty text both count as not set, so an empty ToolTipText gives a
				// tooltip only for truncated text.
				return this.Group.ToolTipText != null && 
					   this.Group.ToolTipText.Length > 0;
			}
		}
		#endregion IsToolTipTextExplicitlySet

		#region IsTextFullyVisible

		internal bool IsTextFullyVisible 
        {
            get
            {
                // A null group text counts as fully visible, so no truncation tooltip is shown for
                // it.
                if ( this.Group.Text == null )
                    return true;

                EmbeddableUIElementBase editorControl = this.GetDescendant( typeof( EmbeddableUIElementBase ) ) as EmbeddableUIElementBase;

                // With no editor element to ask, the text is also taken as fully visible.
                return editorControl == null || editorControl.IsDataFullyVisible;
            }
        }
        #endregion // IsTextFullyVisible

		#endregion ToolTipInfo

        /// <summary>
        /// Read from the group's resolved settings each time it is asked for.
        /// </summary>
        public override UIElementButtonStyle ButtonStyle { get { return this.Group.SettingsResolved.HeaderButtonStyle; } }

        internal UIElementButtonState HeaderState
        {
            get
            {
                // A disabled group takes precedence over any mouse state.
                if ( ! this.Group.Enabled )
                    return UIElementButtonState.Disabled;

                bool isMouseOver = this.IsMouseOver;
                // Control.MouseButtons reads the live button state, so a left button held anywhere
                // counts. A press without hover therefore maps to Pressed.
                bool isMouseDown = ( System.Windows.Forms.Control.MouseButtons & System.Windows.Forms.MouseButtons.Left) == System.Windows.Forms.MouseButtons.Left;

                if ( isMouseOver && isMouseDown )
                    return UIElementButtonState.PressedHot;
                else if ( isMouseOver )
                    return UIElementButtonState.Hot;
                else if ( isMouseDown )
                    return UIElementButtonState.Pressed;
                else 
                    return UIElementButtonState.Normal;
            }
        }

        #region ShouldDrawPressed

        internal bool ShouldDrawPressed
        {
            get
            {
                // The one-pixel pressed shift applies only in toolbox style with the Office2000
                // view, and only while the mouse is down over the header.
                if ( ! this.ExplorerBar.IsToolboxStyle )
                    return false;

                return this.ExplorerBar.IsViewStyleOffice2000 && base.IsMouseDownAndOver;
            }
        }

        #endregion //ShouldDrawPressed

        #region ImageList

		internal System.Windows.Forms.ImageList ImageList 
        {
            get
            {
                // use large images if flag is set
                if (this.ExplorerBar.UseLargeGroupHeaderImagesResolved)
                    return this.ExplorerBar.ImageListLarge;

                return this.ExplorerBar.ImageListSmall;
            }
        }

        #endregion ImageList

        #region UpdateAppearance

		/// <summary>
		/// Called to initialize the data of an appearance structure before it is passed to its ResolveAppearance method.
		/// </summary>
		/// <param name="appearance">The appearance structure being initialized</param>
		/// <param name="requestedProps">The properties to be resolved.</param>
        protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
        {
            if (this.Group == null || this.ExplorerBar == null)
                return;

			// Resolves the group's header appearance into appData first; the swap below then works
			// on the resolved colors.
			Group.ResolveHeaderAppearance(ref appearance, ref requestedProps, false);

			// In XP view outside explorer bar style, a pressed header with a gradient has its two
			// back colors swapped, which reverses the gradient. Example: a light-to-dark gradient
			// is drawn dark to light while the mouse is down over the header.
			if (!Group.ExplorerBar.IsExplorerBarStyle && 
				  Group.ExplorerBar.IsViewStyleXP &&
				base.IsMouseDownAndOver &&
				appearance.BackGradientStyle != GradientStyle.None
				)
			{
				Color tmpColor = appearance.BackColor2;
				appearance.BackColor2 = appearance.BackColor;
				appearance.BackColor = tmpColor;
			}


        }

        #endregion UpdateAppearance

        #region DrawFocus
        protected override void DrawFocus( ref UIElementDrawParams drawParams )
        {
            // The focus rectangle is inset from the inner border by the header metrics' focus
            // padding.
            Rectangle focusRect = UltraExplorerBarUtility.RectMinusPadding( this.RectInsideBorders, 
                this.ExplorerBar.Metrics.Header.FocusRectPadding );

            drawParams.DrawFocusRectangle( focusRect );
        }

        protected override bool DrawsFocusRect
        {
            get
            {
                if (ExplorerBar == null)
                    return false;

                // A focus rectangle is drawn only while the control itself has focus and this
                // header's group is the active group.
                return ((Control)this.ExplorerBar).Focused  && this.ExplorerBar.ActiveGroup == this.Group;
            }
        }
        #endregion DrawFocus


        #region DrawTheme
        /// <summary>
        /// Method used to draw the theme of the button, if the theme exists.
        /// </summary>
        /// <param name="drawParams"></param>
        protected override bool DrawTheme( ref UIElementDrawParams drawParams )
        {
            // Returning false means no themed background was drawn. That happens without a
            // control, without active themes, and in the Office2000 or XP view.
            if (ExplorerBar == null)
                return false;

            if (!ExplorerBar.ThemesActive)
                return false;
            
            if (ExplorerBar.IsViewStyleOffice2000 ||
                ExplorerBar.IsViewStyleXP)
                return false;

			// Only the explorer bar view uses the themed group header background, and the result
			// of that draw call is returned.
			return ExplorerBar.IsViewStyleExplorerBar 
				&& XPThemes.Explorer.DrawBackground( 
				                            ThemedExplorer.BackgroundType.GroupHeader,
				                            ref drawParams,
				                            this.RectInsideBorders,
				                            drawParams.InvalidRect );

        }
        #endregion //DrawTheme

        #region Mouse Handling

        protected override void OnClick()
        {
            // The finally block runs the base click handling even if the group's header click
            // throws.
            try
            {
                this.Group.DoHeaderClick();
            }
            finally
            {
                base.OnClick();
            }
        }

        protected override void OnDoubleClick( bool adjustableArea )
        {
            // A double-click is routed to the same click handling, which runs DoHeaderClick again;
            // the base double-click handling is not called.
            this.OnClick();
        }

        protected override bool OnMouseDown( System.Windows.Forms.MouseEventArgs e, bool adjustableArea, ref UIElement captureMouseForElement )
        {
            // a left click activates the group
            if ( ( e.Button & System.Windows.Forms.MouseButtons.Left ) == System.Windows.Forms.MouseButtons.Left &&
                this.Group.EnabledResolved )
            {
                this.ExplorerBar.ActiveGroup = this.Group;
            }

            // Stored on the group for every press, whatever the button or the group's enabled
            // state.
            this.Group.lastMouseButtonDownOnHeader = e.Button;

            // Returns false, and no element is set for mouse capture.
            return false;
        }

        protected override void OnMouseEnter()
        {
            try
            {
                base.OnMouseEnter();
            }
            finally
            {
                // The finally block refreshes the button state from HeaderState and dirties the
                // children, passing whether no animation is currently active.
                this.ButtonState = this.HeaderState;
                this.DirtyChildElements( !this.ExplorerBar.IsAnimationActive );
            }
        }

        protected override void OnMouseLeave()
        {
            try
            {
                base.OnMouseLeave();
            }
            finally
            {
                this.ButtonState = this.HeaderState;

                // ExplorerBar is null when the element's parent is no longer a group element, so
                // the children are dirtied only when a control is found.
                if ( this.ExplorerBar != null )
                    this.DirtyChildElements( !this.ExplorerBar.IsAnimationActive );
            }
        }

        protected override bool OnMouseUp( System.Windows.Forms.MouseEventArgs e )
        {
            // check for right mouse button action
            if ( ( e.Button & System.Windows.Forms.MouseButtons.Right ) == System.Windows.Forms.MouseButtons.Right &&
                !this.ExplorerBar.IsDesignMode )
            {
                // Outside design mode, a right-button release opens the header context menu for
                // this group and returns true; other buttons go to the base handling.
                this.ExplorerBar.ShowGroupHeaderContextMenu( this.Group, ClickArea.GroupHeader );
                return true;
            }

            return base.OnMouseUp( e );
        }

        #endregion //Mouse Handling

        #region PositionChildElements

        protected override void PositionChildElements()
        {
            // Previous children are kept in oldElements for reuse before the backing collection is
            // cleared.
            UIElementsCollection oldElements = this.ChildElements;

            this.childElementsCollection = null;

            AppearanceData appData = new AppearanceData();
            // Only the image and the alignments are resolved here; they decide which children
            // exist and where they are placed.
            AppearancePropFlags requestedProps = AppearancePropFlags.Image |
                AppearancePropFlags.ImageHAlign | AppearancePropFlags.ImageVAlign |
                AppearancePropFlags.TextHAlign | AppearancePropFlags.TextVAlign;

            this.InitAppearance( ref appData, ref requestedProps );

            // text
            EmbeddableUIElementBase textElement = this.GetEmbeddableUIElement( oldElements );
            // Text is positioned before the image element is created, using appData's image and
            // alignment values to leave room for the image.
            this.PositionTextElement( textElement, ref appData );
            this.ChildElements.Add( textElement );

            // image
            if ( appData.Image != null )
            {
                // appData.Image is resolved to an actual image from the large or small list chosen
                // by ImageList.
                ImageUIElement imageElement = this.GetImageUIElement( oldElements, appData.GetImage( this.ImageList ) );
                this.InitializeImageUIElement( imageElement, ref appData );
                this.ChildElements.Add( imageElement );
            }

            // expansion button
            if ( this.ExplorerBar.IsExplorerBarStyle )
            {
                // The expansion button exists only in explorer bar style; other styles get no
                // button child.
                ExpansionButtonUIElement expansionButtonElement = this.GetExpansionButtonUIElement( oldElements );
                this.PositionExpansionButtonUIElement( expansionButtonElement, ref appData );
                this.ChildElements.Add( expansionButtonElement );
            }
        }

        #endregion //PositionChildElements

        #region Text Properties

        #region TextStringLeft
        /// <summary>
        /// Returns the X coordinate for the text string
        /// </summary>
        private int GetTextElementLeft(ref AppearanceData appData)
        {
			// Image width is reserved only for a non-centered image; a centered image takes no
			// horizontal space from the text.
			int imageWidth = 0;
			if (appData.Image != null && appData.ImageHAlign != HAlign.Center)
				imageWidth = this.Group.ExplorerBar.GroupHeaderImageSize.Width;

			int headerLeft = this.RectInsideBorders.Left;

			// Example: with a left-aligned image, an inner left of 2, image padding 3, a 16-pixel
			// image and 4 between image and text, the text starts at 25. Without a left image it
			// starts at 2 plus the text padding, even when the image is right-aligned.
			if (appData.Image != null && appData.ImageHAlign == HAlign.Left)
				headerLeft += this.ExplorerBar.Metrics.Header.ImagePadding.Left
							  + imageWidth
							  + this.ExplorerBar.Metrics.Header.PaddingBetweenTextAndImage.Left;
			else
				headerLeft += this.ExplorerBar.Metrics.Header.TextPadding.Left;

			return headerLeft;
        }
        #endregion //TextStringLeft

        #region AdjustHeightForMaxLines

		private void AdjustHeightForMaxLines( ref EmbeddableUIElementBase textElement )
		{
			int maxLines = this.Group.SettingsResolved.MaxLines;

			// If maxLines setting is not bigger than 1 then we don't desire to adjust
			// the size. Why? Because text element by default calculates the size that's
			// required and adjusts itself to exact size per line percentage. That means
			// the text element is correct.
			//
			if ( 1 == maxLines )
				return;

			// initialize the appearance object
			AppearanceData appData = new AppearanceData( );
			// Font and text alignment are resolved so the text is measured in the header's own
			// font and can be shifted to match its vertical alignment.
			AppearancePropFlags requestedProps = AppearancePropFlags.FontData |
				AppearancePropFlags.FontName | AppearancePropFlags.FontSize |
				AppearancePropFlags.ForeColor | AppearancePropFlags.TextVAlign;

			this.InitAppearance( ref appData, ref requestedProps ); 

			System.Drawing.Font font = this.ExplorerBar.Font;
			System.Drawing.Font newFont = null;
			// A resolved font replaces the control font only when CreateFont returns one.
			if (appData.HasFontData)
			{
				newFont = appData.CreateFont( font );
				if ( null != newFont )
					font = newFont;
			}

			// The cached graphics is released right after measuring. Only the font created here is
			// disposed; the control's own font is left alone.
			System.Drawing.Graphics tempGraphics = Infragistics.Win.DrawUtility.GetCachedGraphics( this.ExplorerBar );
			Size stringSize = tempGraphics.MeasureString( this.Group.Text, font ).ToSize( );
			DrawUtility.ReleaseCachedGraphics( tempGraphics );

			// Dispose the font object only if we created one
			if ( null != newFont )
				newFont.Dispose( );

			// the text fits on a single line
			if ( stringSize.Width < textElement.Rect.Width )
				return;

			// The text was measured without wrapping, so its height is one line; the area is
			// limited to maxLines such lines.
			int singleLineHeight = stringSize.Height;

			int reqdHeight = singleLineHeight * maxLines;

			// The rect only shrinks, never grows, and the shortened area is moved to keep its
			// alignment. Example: height 60, line height 15 and maxLines 3 give 45. Middle then
			// shifts it down by 7 (integer division), Bottom by 15, and Top by 0.
			if ( textElement.Rect.Height > reqdHeight )
			{
				int vertAdjust = 0;
				if ( VAlign.Middle == appData.TextVAlign )
					vertAdjust = ( textElement.Rect.Height - reqdHeight ) / 2;
				else if ( VAlign.Bottom == appData.TextVAlign )
					vertAdjust = textElement.Rect.Height - reqdHeight;

				textElement.Rect = new Rectangle( textElement.Rect.Left, textElement.Rect.Top + vertAdjust, textElement.Rect.Width, reqdHeight );
			}
		}
		#endregion //AdjustHeightForMaxLines
	
        #region TextStringLocation
        /// <summary>
        /// Positions the header text element
        /// </summary>
        private void PositionTextElement(EmbeddableUIElementBase textElement, ref AppearanceData appData)
        {
            Rectangle groupRect;
			// Uses the full rect when themes are active or there is no control, and the rect
			// inside the borders otherwise.
			if ( this.ExplorerBar == null || this.ExplorerBar.ThemesActive )
				groupRect    = this.Rect;
			else
				groupRect    = this.RectInsideBorders;

            // get top and bottom
            int top = groupRect.Top + ExplorerBar.Metrics.Header.TextPadding.Top;
            // The height removes the total vertical text padding, top and bottom together.
            int height = groupRect.Height - ExplorerBar.Metrics.Header.TextPaddingVertTotal;

            // The width is worked out by the shared utility from the group, the available width
            // and the resolved appearance.
            int textWidth	=  UltraExplorerBarUtility.GetWidthAvailableForHeaderText( 
                Group,
                groupRect.Width,
                ref appData); 

            // GetTextElementLeft always starts from the inner rect, whichever rect was chosen
            // above.
            int left = GetTextElementLeft(ref appData);

            textElement.Rect = new Rectangle(left,
                top, textWidth, height);

            // Must run after the rect is set, because it compares the measured text against this
            // width and height.
            this.AdjustHeightForMaxLines( ref textElement );

            //Check for animation
            if (this.ShouldDrawPressed)
            {
                // Shifts one pixel right and down while ShouldDrawPressed holds, matching the
                // image shift in InitializeImageUIElement.
                Rectangle textRect = textElement.Rect;
                textRect.Offset( 1, 1 );
                textElement.Rect = textRect;
            }
        }
        #endregion //TextStringLocation

        #endregion // Text Properties

        #region Image Properties

        #region HeaderImageUIElement

        /// <summary>
        /// Returns an ImageUIElement object for a group
        /// </summary>
        private ImageUIElement GetImageUIElement(UIElementsCollection oldElements, System.Drawing.Image image)
        {
            ImageUIElement imageElement;
            // Reuses a previous image element when one exists. Its color maps are cleared so that
            // ApplyTransparentColor in InitializeImageUIElement starts fresh.
            imageElement = UIElement.ExtractExistingElement( oldElements, typeof( ImageUIElement ), true ) as ImageUIElement;

            if (imageElement == null)
                imageElement = new ImageUIElement(this,image);
            else
            { 
                imageElement.Image      = image;
                imageElement.ColorMaps  = null; 
            }

            imageElement.Enabled = this.Group.EnabledResolved;

            return imageElement;
        }

        #endregion //HeaderImageUIElement

        #region InitializeImageUIElement

        /// <summary>
        /// Initializes the imageElement with settings
        /// </summary>
        /// <param name="imageElement"></param>
        /// <param name="appData"></param>
        private void InitializeImageUIElement(ImageUIElement imageElement, ref AppearanceData appData)
        {
            // Initialize parameters
            Padding imagePadding        = this.ExplorerBar.Metrics.Header.ImagePadding;
            Rectangle groupRect         = this.RectInsideBorders;
            int actualImageWidth		= this.Group.ExplorerBar.GroupHeaderImageSize.Width;
            int actualImageHeight		= this.Group.ExplorerBar.GroupHeaderImageSize.Height;


            // Get the new X coordinate
            int imageLeft = groupRect.Left + imagePadding.Left;

            // A right-aligned image is placed left of the expansion button and all the paddings.
            // Example: inner right 200, expansion paddings 4 and 4, button width 18, image
            // paddings 3 and 3, 4 between image and text, and a 16-pixel image give a left of 148.
            if ( appData.ImageHAlign == HAlign.Right )
            {				
                imageLeft = groupRect.Right
                    -ExplorerBar.Metrics.Header.ExpandButtonPadding.Right
                    -ExplorerBar.Metrics.Header.ExpandButtonSize.Width
                    -ExplorerBar.Metrics.Header.ExpandButtonPadding.Left
                    -imagePadding.Right
                    -imagePadding.Left
                    -ExplorerBar.Metrics.Header.PaddingBetweenTextAndImage.Right
                    -actualImageWidth;
            }
            else if ( appData.ImageHAlign == HAlign.Center )
            {				
                // Centered: half the inner width minus half the image width, using integer
                // division. Example: left 0, width 100 and a 16-pixel image give 42.
                imageLeft = groupRect.Left + (groupRect.Width / 2) - (actualImageWidth/2) ;				
            }

            // Get the new Y coordinate
            int imageTop = groupRect.Top + imagePadding.Top;

            // Middle centers vertically the same way, and Bottom aligns to the bottom padding; any
            // other alignment keeps the top padding.
            if ( appData.ImageVAlign == VAlign.Middle )
            {
                imageTop = groupRect.Top + (groupRect.Height / 2) - (actualImageHeight/2) ;
            }
            else if ( appData.ImageVAlign == VAlign.Bottom )
            {				
                imageTop = groupRect.Bottom - imagePadding.Bottom - actualImageHeight;
            }
            
            // Set the transparency of the image
			Color transparentColor	= this.ExplorerBar.ImageTransparentColor;

            // Transparency is reapplied on each layout from the control's ImageTransparentColor.
            UltraExplorerBarUtility.ApplyTransparentColor( imageElement, transparentColor );

            // Set the properties, except the image.
            imageElement.Scaled			= true;                        
            imageElement.Enabled		= this.Group.EnabledResolved;            
            imageElement.Shadowed		= false;

            // Set rect of the image
            imageElement.Rect = new Rectangle( imageLeft, imageTop, actualImageWidth, actualImageHeight ); 

            // For animation
            if (this.ShouldDrawPressed)
            {
                // The same one-pixel pressed shift as the text.
                Rectangle imageRect = imageElement.Rect;
                imageRect.Offset( 1, 1 );
                imageElement.Rect = imageRect;
            }
        }
        #endregion //InitializeImageUIElement

        #endregion // Image Properties

        #region Text Element Properties

        #region GetEmbeddableUIElement

        /// <summary>
        /// Returns the editor element that displays the header text.
        /// </summary>
        private EmbeddableUIElementBase GetEmbeddableUIElement(UIElementsCollection oldElements)
        {
            // A previous editor element is extracted and handed to the editor. The element the
            // editor returns is the one positioned and added.
            EmbeddableUIElementBase textElement = UIElement.ExtractExistingElement( oldElements, typeof( EmbeddableUIElementBase ), true ) as EmbeddableUIElementBase;

            textElement = this.Group.SettingsResolved.Editor.GetEmbeddableElement( this, Group.ExplorerBar.EditorOwner,   
                this.Group, true, false, false, false/*baseControlPainting*/, textElement );

            return textElement;
        }
        #endregion //GetEmbeddableUIElement

        #endregion //Text Element Properties

        #region Toggle Button Properties
        #region GetExpansionButtonUIElement
        /// <summary>
        /// Returns the ExpansionButtonUIElement of the group
        /// </summary>
        /// <returns></returns>
        private ExpansionButtonUIElement GetExpansionButtonUIElement(UIElementsCollection oldElements )
        {
	  		ExpansionButtonUIElement buttonElement;
            // Reuses a previous button or creates one; its position is set separately by
            // PositionExpansionButtonUIElement.
            buttonElement = UIElement.ExtractExistingElement	( oldElements, typeof( ExpansionButtonUIElement ), true) as ExpansionButtonUIElement;
	
			if (buttonElement == null)
				buttonElement = new ExpansionButtonUIElement(this);

			return buttonElement;
        }
        #endregion //GetExpansionButtonUIElement

        #region PositionExpansionButtonUIElement
        /// <summary>
        /// Arranges the toogle button of the header.
        /// </summary>
        /// <param name="expansionButtonElement"></param>
        /// <param name="appData"></param>
        /// <returns></returns>
        private void PositionExpansionButtonUIElement(ExpansionButtonUIElement expansionButtonElement, ref AppearanceData appData)
        {
            // Get values
            Rectangle groupRect = this.RectInsideBorders;

            // Right-aligned inside the right padding and centered vertically. Example: inner right
            // 200, right padding 4 and an 18 by 18 button in a rect 30 high at top 0 give left 178
            // and top 6.
            int buttonLeft	 = groupRect.Right
                -ExplorerBar.Metrics.Header.ExpandButtonPadding.Right
                -ExplorerBar.Metrics.Header.ExpandButtonSize.Width;

            int buttonTop    = groupRect.Top + (groupRect.Height - ExplorerBar.Metrics.Header.ExpandButtonSize.Height)/2;

            expansionButtonElement.Rect = new Rectangle( buttonLeft, buttonTop,
                ExplorerBar.Metrics.Header.ExpandButtonSize.Width, ExplorerBar.Metrics.Header.ExpandButtonSize.Height);
        }		
        
        #endregion //PositionExpansionButtonUIElement

        #endregion // Toggle Button Properties
    }
}
