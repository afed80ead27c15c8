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

	#region SeparatorUIElement

	/// <summary>
	/// Represents UI element that represents a separator within the ExplorerBar
	/// </summary>
	public class SeparatorUIElement : ItemUIElementBase
	{
		#region Member Variables

		/// <summary>
		/// Helper variable that holds the line drawing padding from the left, right edges.
		/// </summary>
		static private readonly int LINE_PADDING = 2;

		#endregion Member Variables

		#region Constructor

		/// <summary>
		/// The <see cref="SeparatorUIElement"/> constructor.
		/// </summary>
		/// <param name="parent">The parent element</param>
		/// <param name="item">Item to associate this UIElement with.</param>
		public SeparatorUIElement( ItemAreaInnerUIElement parent, UltraExplorerBarItem item ) : base( parent, item )
		{
			// Done in the constructor so the separator is set up for its item before it is first
			// laid out or drawn.
			this.InitializeElement( item );
		}

		#endregion Constructor

		#region Base Class Overrides

		#region DrawImageBackground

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

		#endregion DrawImageBackground

		#region DrawForeground

		/// <summary>
		/// Call this to draw the element's forground image and/or text into the provided graphics context.
		/// </summary>
		/// <param name="drawParams">Information about the drawing operation</param>
		protected override void DrawForeground( ref UIElementDrawParams drawParams )
		{
			// Only the fore color is requested, which is the single value the separator line
			// needs.
			AppearanceData appData = new AppearanceData( );
			AppearancePropFlags flags = AppearancePropFlags.ForeColor;
			this.InitAppearance( ref appData, ref flags );

			Point pt1, pt2;

			using( Pen forePen = Utilities.CreatePen( appData.ForeColor ) )
			{
				// Vertical lines run down the center column with padding at the top and bottom;
				// horizontal lines run across the center row.
				if ( SeparatorStyle.Vertical == this.Item.SettingsResolved.SeparatorStyle )
				{
					// Instead of drawing in the center, calculate rect dimension and
					// draw from the center.
					//
					pt1 = new Point( this.Rect.Left + this.Rect.Width / 2, this.Rect.Top + SeparatorUIElement.LINE_PADDING );
					// Example: a rect at left 10, top 0, width 8, height 20 gives a line at x = 14
					// from y = 2 to y = 18.
					pt2 = new Point( this.Rect.Left + this.Rect.Width / 2, this.Rect.Bottom - SeparatorUIElement.LINE_PADDING );
				}
				else
				{
					// The horizontal line is padded on the left only and reaches Right - 1 on the
					// right.
					pt1 = new Point( this.Rect.Left + SeparatorUIElement.LINE_PADDING, this.Rect.Top + this.Rect.Height / 2 );
					// Subtract 1 since the x ending coordinate does not get drawn.
					//
					pt2 = new Point( this.Rect.Right - 1, this.Rect.Top + this.Rect.Height / 2 );
				}

				drawParams.Graphics.DrawLine( forePen, pt1, pt2 );
			}

			// The cast yields null for controls that do not derive from UltraControlBase, and in
			// that case no highlight line is drawn.
			UltraControlBase ultraControlBase = this.Control as UltraControlBase;

			// A second, lighter line one pixel below or to the right gives the etched look, only
			// in Office2000 style on a non-flat control.
			if ( this.Item.ExplorerBar.IsViewStyleOffice2000 && null != ultraControlBase && !ultraControlBase.FlatMode )
			{
				// The system light color follows the Windows theme instead of the item's
				// appearance.
				using ( Pen pen = Utilities.CreatePen( System.Drawing.SystemColors.ControlLightLight ) )
				{
					if ( SeparatorStyle.Vertical == this.Item.SettingsResolved.SeparatorStyle )
					{
						// Instead of drawing in the center, calculate rect dimension and
						// draw from the center.
						//
						pt1 = new Point( this.Rect.Left + this.Rect.Width / 2 + 1, this.Rect.Top + SeparatorUIElement.LINE_PADDING );
						pt2 = new Point( this.Rect.Left + this.Rect.Width / 2 + 1, this.Rect.Bottom - SeparatorUIElement.LINE_PADDING );
					}
					else
					{
						// This highlight line is padded on both ends, unlike the main horizontal
						// line, which reaches Right - 1.
						pt1 = new Point( this.Rect.Left + SeparatorUIElement.LINE_PADDING, this.Rect.Top + this.Rect.Height / 2 + 1 );
						pt2 = new Point( this.Rect.Right - SeparatorUIElement.LINE_PADDING, this.Rect.Top + this.Rect.Height / 2 + 1 );
					}

					drawParams.Graphics.DrawLine( pen, pt1, pt2 );
				}
			}			
		}

		#endregion DrawForeground

		#region InitAppearance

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

			// A separator is resolved as never being in edit mode, hot-tracked, active or checked,
			// so hovering or selecting does not change its look.
			this.Item.ResolveAppearance( ref appearance, ref requestedProps, 
				false, false, false, false, this.Item.IsDisplayingLargeImages );
		}

		#endregion InitAppearance

		#endregion Base Class Overrides
	}

	#endregion SeparatorUIElement

	#region BetweenTextAndImageUIElement

	/// <summary>
	/// Element that represents the area between the Item text and image. This area has the X
	/// padding that's between the text and image left, right edges when displaying large images
	/// or Y padding between the text and image top, bottom edges when small images are being 
	/// displayed.
	/// </summary>
	public class BetweenTextAndImageUIElement : UIElement
	{
		#region Constructor

		/// <summary>
		/// The <see cref="BetweenTextAndImageUIElement"/> constructor.
		/// </summary>
		/// <param name="parent">The parent element.</param>
		public BetweenTextAndImageUIElement( ItemUIElement parent ) : base( parent )
		{
		}

		#endregion	// Constructor

		#region OnMouseEnter

		/// <summary>
		/// OnMouseEnter
		/// </summary>
		protected override void OnMouseEnter( )
		{
			// The parent item is refreshed because its hot-track state covers this gap as well.
			base.OnMouseEnter( );
			this.ItemUIElement.RefreshDisplay( );
		}

		#endregion	// OnMouseEnter

		#region OnMouseLeave

		/// <summary>
		/// OnMouseLeave
		/// </summary>
		protected override void OnMouseLeave( )
		{
			base.OnMouseLeave( );
			this.ItemUIElement.RefreshDisplay( );
		}

		#endregion	// OnMouseLeave

		#region ItemUIElement

		private ItemUIElement ItemUIElement
		{
			get
			{
				return this.parentElement as ItemUIElement;
			}
		}

		#endregion	// ItemUIElement

		#region SetRect

		/// <summary>
		/// Must run after the text and image areas have their rects, since this gap is computed
		/// from them.
		/// </summary>
		internal void SetRect( )
		{
			UltraExplorerBarItem item = this.ItemUIElement.Item;
			// An item with no group has no style to follow, so the rect is left as it is.
			if ( null == item.Group )
				return;

			// Get the property purpose ui elements
			//
			ItemTextAreaUIElement itemTextAreaElement = (ItemTextAreaUIElement)this.ItemUIElement.GetDescendant( 
				typeof( ItemTextAreaUIElement ) );
			ItemImageAreaUIElement itemImageAreaUIElement = (ItemImageAreaUIElement)this.ItemUIElement.GetDescendant( 
				typeof( ItemImageAreaUIElement ) );

			// Nothing is set unless both areas exist.
			if ( null == itemTextAreaElement || null == itemImageAreaUIElement )
				return;

			// Get the containing rects
			//
			Rectangle itemTextRect = itemTextAreaElement.Rect;
			Rectangle itemImageRect = itemImageAreaUIElement.Rect;

			// Initialize to Empty rectangle
			//
			Rectangle rect = Rectangle.Empty;
			
			// With text below a large image, the gap is the vertical band from the image's bottom
			// to the text's top, as wide as the text.
			if ( GroupStyle.LargeImagesWithTextBelow == item.Group.SettingsResolved.Style )
			{
				rect = new Rectangle( 
					itemTextRect.Left, itemImageRect.Bottom, 
					itemTextRect.Width, itemTextRect.Top - itemImageRect.Bottom );
			}
			else
			{
				// Otherwise it is the horizontal band between the two, on whichever side the text
				// lies; when both left edges are equal, the rect stays Empty.
				if ( itemTextRect.Left > itemImageRect.Left )
				{
					// Example: an image from 0 to 16 with text starting at 20 gives a gap at x =
					// 16 that is 4 wide.
					rect = new Rectangle( 
						itemImageRect.Right, itemTextRect.Top, 
						itemTextRect.Left - itemImageRect.Right, itemTextRect.Height );
				}
				else if ( itemTextRect.Left < itemImageRect.Left )
				{
					rect = new Rectangle(
						itemTextRect.Right, itemTextRect.Top, 
						itemImageRect.Left - itemTextRect.Right, itemTextRect.Height );
				}
			}

			// Set the rect. This will set the rects of the child elements recursively if any
			// of the element have not yet had a chance to calculate their rects.
			//
			this.Rect = rect;
		}

		#endregion SetRect

        #region OnDrawBackColor

		// Don't draw to improve performance
		//
		protected override void DrawBackColor( ref UIElementDrawParams drawParams )
		{
		}

		#endregion OnDrawBackColor

        #region InitAppearance

		// Don't draw to improve performance
		//
        protected override void InitAppearance( ref AppearanceData appearance, ref AppearancePropFlags requestedProps )
        {
        }

		#endregion InitAppearance

        #region OnDrawImageBackground

		// Don't draw to improve performance
		//
        protected override void DrawImageBackground( ref UIElementDrawParams drawParams )
        {
        }

		#endregion OnDrawImageBackground
	}

	#endregion BetweenTextAndImageUIElement

}
