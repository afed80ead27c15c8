using System;
using System.Drawing;
using System.Windows.Forms;

using Infragistics.Win;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// Base UI element for the display of an item.
	/// </summary>
    public class ItemUIElementBase : UIElement, IToolTipItem
    {
		#region Constructor

		/// <summary>
		/// Initializes a new instance of the <see cref="ItemUIElementBase"/> class
		/// </summary>
		/// <param name="parent">The UIElement that contains this element.</param>
		/// <param name="item">The item associated with the element.</param>
		public ItemUIElementBase(ItemAreaInnerUIElement parent, UltraExplorerBarItem item) : base( parent )
		{
			this.InitializeElement(item);
		}

        /// <summary>
        /// Returns if the mouse position is on valid drop area.
        /// </summary>
        /// <remarks>
        /// <para class="body">
        /// Valid drop areas include the upper half of the first item or the 
        /// lower half of any item in a group
        /// </para>
        /// </remarks>
        internal bool IsValidDropLocation( Point point )
		{
			// Only the first visible item accepts drops on its upper half. Every other item
			// accepts them on its lower half only, so each gap between two items belongs to
			// exactly one of them.
			if ( this.Item.VisibleIndex == 0 &&
				this.IsPointInDropArea(true, point) )
				return true;

			// check the lower portion of the item
			if ( this.IsPointInDropArea(false, point) )
				return true;

			return false;
		}

		internal bool IsPointInDropArea(bool top, Point point)
		{   
			Rectangle rect;
			// Integer halving: for a height of 25 each half is 12 pixels, so the middle row
			// belongs to neither area.
			int height = this.Rect.Height / 2;

			if ( top )
				rect = new Rectangle (this.Rect.Left, this.Rect.Top, this.Rect.Width, height );
			else
				rect = new Rectangle (this.Rect.Left, this.Rect.Bottom - height, this.Rect.Width, height );
				
			if ( rect.Contains(point) )
				return true;

			return false;
		}

		internal void InitializeElement(UltraExplorerBarItem item)
		{
			this.PrimaryContext = item;


			// A separator gets no tooltip unless tooltip text is set on it. Even then ShowToolTips
			// below still decides.
			if ( this.Item.IsSeparatorStyle && !IsToolTipTextExplicitlySet )
			{
				this.ToolTipItem = null;
				return;
			}

			if (this.Item.SettingsResolved.ShowToolTips)
                this.ToolTipItem = this;
			else
				this.ToolTipItem = null;
		}
		#endregion Constructor

        #region Properties

        #region Item

        /// <summary>
        /// The <see cref="Item"/> for the item element.
        /// </summary>
        public UltraExplorerBarItem Item
        {
            get
            {
                return this.PrimaryContext as UltraExplorerBarItem;
            }
        }

        #endregion Item

		#region IsToolTipTextExplicityltySet
		internal bool IsToolTipTextExplicitlySet
		{
			get
			{
				return (this.Item.ToolTipText != null) && (this.Item.ToolTipText.Length > 0 );
			}
		}
		#endregion

		#region ToolTipLocation
		internal Point ToolTipLocation
		{
			get
			{
				Point pt = Cursor.Position;
				// 20 pixels below the cursor, in screen coordinates.
				pt.Offset(0, 20); 
				return pt;
			}
		}

		#endregion ToolTipLocation

		#region ToolTipMaxWidth
		internal int ToolTipMaxWidth
		{
			get
			{
				// 120 is used only when the element has neither a text descendant nor an
				// embeddable descendant.
				int width = 120;
				
				TextUIElement textElement = this.GetDescendant(typeof(TextUIElement)) as TextUIElement;

				if ( textElement == null  )
				{
					EmbeddableUIElementBase embeddableElement = this.GetDescendant(typeof(EmbeddableUIElementBase)) as EmbeddableUIElementBase;
					if (embeddableElement!=null)
						width = embeddableElement.Rect.Width;
				}
				else
					width = textElement.Rect.Width;


				return width;
			}
		}
		#endregion ToolTipMaxWidth

		#region IsTextFullyVisible
		internal bool IsTextFullyVisible
		{
			get
			{
				if ( this.Item.Text == null )
					return true;
			
				EmbeddableUIElementBase element = this.GetDescendant(typeof(EmbeddableUIElementBase)) as EmbeddableUIElementBase;

				return ( element == null || element.IsDataFullyVisible );
			}
		}
		#endregion IsTextFullyVisible

		#endregion Properties

		#region IToolTipItem Members

		ToolTipInfo IToolTipItem.GetToolTipInfo(System.Drawing.Point mousePosition, UIElement element, UIElement previousToolTipElement, ToolTipInfo toolTipInfo)
		{
			// Disabled items get no tooltip text from here, even when tooltip text is set.
			if (this.Item.SettingsResolved.Enabled == false || this.Item.SettingsResolved.ShowToolTips == false)
				return toolTipInfo; 

			// Only show the tooltip when the text of the item is not fully drawn
			// or a tooltip text was explicitly set.
			if ( this.IsToolTipTextExplicitlySet == false && this.IsTextFullyVisible )
				return toolTipInfo;
			
			//when a custom tooltip was defined in the item, always show that, even if the item fits
			toolTipInfo.ToolTipText = this.Item.ToolTipTextResolved;
			
			
			toolTipInfo.Location = this.ToolTipLocation;

            // Only set the max width when the MaxLines of the item is greater
            // than 1
            if (this.Item.SettingsResolved.MaxLines > 1)
                toolTipInfo.MaxWidth = this.ToolTipMaxWidth;
            
			return toolTipInfo;
		}
		#endregion
    }
}
