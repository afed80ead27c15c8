/*
 * Draws the insertion marker shown while a group is dragged. The marker is a horizontal band as
 * wide as the target group, placed by the drag's drop position at the group's top or bottom edge.
 * Initialize recomputes the band each time the group area reuses the element, and background
 * drawing is suppressed.
 */
namespace Infragistics.Win.UltraWinExplorerBar
{
    using System.Drawing;
    using System.Drawing.Design;
    using System.Windows.Forms;
    using Infragistics.Win;
    using Infragistics.Shared;
    using Design = System.ComponentModel.Design;

    public class GroupDropHighlightUIElement : UIElement
    {
        /// <summary>
        /// Defaults to Next. Initialize leaves both this field and Rect unchanged when there is no
        /// group element or no drop group.
        /// </summary>
        private ItemPosition GroupPosition = ItemPosition.Next;

        public GroupDropHighlightUIElement(  GroupAreaUIElement parent, GroupUIElement groupElement )
            : base( parent )
        {
            this.Initialize( groupElement );
        }

        internal void Initialize( GroupUIElement groupElement )
        {
            if ( groupElement == null )
                return;

            if ( groupElement.Group.ExplorerBar.GroupDragDropInfo.DropGroup == null )
                return;

            this.GroupPosition = groupElement.Group.ExplorerBar.GroupDragDropInfo.DropPosition;

            // First and Last place the band just inside the group's top or bottom edge. Previous
            // and Next center it on that edge, so it straddles the boundary with the neighbouring
            // group.
            switch (this.GroupPosition)
            {
                case ItemPosition.First:
                    this.Rect = new Rectangle( groupElement.Rect.Left,
                                               groupElement.Rect.Top,
                                               groupElement.Rect.Width,
                                               ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT );
                    break;
                case ItemPosition.Last:
                    this.Rect = new Rectangle( groupElement.Rect.Left,
                                               groupElement.Rect.Bottom - 1 - ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT,
                                               groupElement.Rect.Width,
                                               ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT );
                    break;
                case ItemPosition.Previous:
                    // Example: with a highlight height of 4 and group Top 100, the band spans 98
                    // to 102. In explorer bar style with group spacing 10, it moves up 5 into the
                    // middle of the gap above.
                    this.Rect = new Rectangle( groupElement.Rect.Left,
                                               groupElement.Rect.Top - ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT / 2,
                                               groupElement.Rect.Width,
                                               ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT );

                    if ( groupElement.ExplorerBar.IsExplorerBarStyle && groupElement.ExplorerBar.GroupSpacingResolved > 0 )
                    {
                        this.Rect = new Rectangle( this.Rect.Left, this.Rect.Top - groupElement.ExplorerBar.GroupSpacingResolved / 2, this.Rect.Width, this.Rect.Height );
                    }

                    break;
                case ItemPosition.Next:
                    // The -1 makes Bottom refer to the group's last pixel row, because
                    // Rectangle.Bottom is one past it; in explorer bar style the band is then
                    // pushed down by half the group spacing.
                    this.Rect = new Rectangle( groupElement.Rect.Left,
                                               groupElement.Rect.Bottom - 1 - ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT / 2,
                                               groupElement.Rect.Width,
                                               ItemAreaInnerUIElement.DROP_HIGHLIGHT_HEIGHT );

                    if ( groupElement.ExplorerBar.IsExplorerBarStyle && groupElement.ExplorerBar.GroupSpacingResolved > 0 )
                    {
                        this.Rect = new Rectangle( this.Rect.Left, this.Rect.Top + groupElement.ExplorerBar.GroupSpacingResolved / 2, this.Rect.Width, this.Rect.Height );
                    }

                    break;
            }
        }

        #region DrawBackColor
        /// <summary>
        /// Suppresses drawing of the background color.
        /// </summary>
        /// <param name="drawParams"></param>
        protected override void DrawBackColor( ref UIElementDrawParams drawParams )
        {
        }
        #endregion DrawBackColor
    }
}
