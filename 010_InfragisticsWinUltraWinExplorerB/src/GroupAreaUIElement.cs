/*
 * Lays out and paints the area that holds the explorer bar's group elements. PositionChildElements
 * rebuilds the child list on each layout and reuses elements from the previous list. It then
 * branches by style. One path shifts each visible group by the scroll position and keeps only
 * those in view; the other stacks groups from the top down to the selected group and from the
 * bottom up to it. The preserveChildElementsCollection flag, set at the start of each layout, is
 * shared with GetGroupUIElement so a pending animation keeps the old elements in place. During a
 * group drag, drop highlight elements are appended after layout, and after drawing, container
 * controls are hidden or invalidated as flagged.
 */
namespace Infragistics.Win.UltraWinExplorerBar
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Windows.Forms;
    using Infragistics.Win;
    using Infragistics.Shared;
    using Design = System.ComponentModel.Design;

    public class GroupAreaUIElement : UIElement
    {
        internal static readonly int HORIZONTAL_COLUMN_SPACING = 8;

        /// <summary>
        /// Set at the start of each PositionChildElements call. While true, the previous child
        /// collection stays in place, and GetGroupUIElement leaves matched elements in it instead
        /// of removing them.
        /// </summary>
        private bool preserveChildElementsCollection = false;

        #region Constructor
        public GroupAreaUIElement( UIElement parent )
            : base(parent)
        {
        }

        #endregion Constructor

        #region ClipChildren
        protected override bool ClipChildren { get { return true; } }
        #endregion ClipChildren

        #region ClipSelf
        protected override bool ClipSelf { get { return true; } }
        #endregion ClipSelf

        #region InitAppearance
		protected override void InitAppearance(ref Infragistics.Win.AppearanceData appearance, ref AppearancePropFlags requestedProps)
        {
            // Without an owning UltraExplorerBar the appearance is left unresolved; otherwise the
            // control's appearance fills the requested properties.
            if (this.ExplorerBar == null)
                return;

            this.ExplorerBar.ResolveAppearance(ref appearance, ref requestedProps);
        }
        #endregion InitAppearance

        #region OnAfterDraw
        protected override void OnAfterDraw(ref UIElementDrawParams defaultDrawParams)
        {
            // Runs after the area is drawn, so embedded container controls are brought in line
            // with the groups just painted.
            foreach (UltraExplorerBarGroup group in ExplorerBar.Groups)
            {				
                if (group.IsControlContainer)
                {
                    if (group.UIElement == null) // there could be stray controls. make them invisible
                        group.SetContainerControlVisibleStatus(false);

                    // The control-wide flag refreshes every container control at once, while the
                    // per-group flag refreshes only that group's control and is cleared after use;
                    // the control-wide flag is cleared after the loop.
                    if (ExplorerBar.AllContainerControlsNeedRefresh || group.ContainerControlNeedsRefresh)
                    {
                        group.Container.Invalidate();
                        group.ContainerControlNeedsRefresh = false;
                    }
                }
            }

            // reset state information
            ExplorerBar.AllContainerControlsNeedRefresh = false;
        }
        #endregion OnAfterDraw

        #region OnMouseUp
        /// <summary>
        /// Called when a mouse up event occurs 
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected override bool OnMouseUp( System.Windows.Forms.MouseEventArgs e )
        {
            // check for right mouse button action
            if ( ( e.Button & System.Windows.Forms.MouseButtons.Right ) == System.Windows.Forms.MouseButtons.Right &&
                !this.ExplorerBar.IsDesignMode )
            {
                // Outside design mode, a right-button release in the group area opens the general
                // context menu and returns true without calling the base handler.
                this.ExplorerBar.ShowOtherContextMenu();
				return true;
            }
			return base.OnMouseUp (e);
        }
        #endregion OnMouseUp

        #region ExplorerBar
        /// <summary>
        /// Returns the explorer bar control that owns this element.
        /// </summary>
        public UltraExplorerBar ExplorerBar
        {
            get
            {
                // Null when the hosting control is not an UltraExplorerBar; InitAppearance checks
                // for that case.
                return this.Control as UltraExplorerBar;
            }
        }
        #endregion ExplorerBar

        #region PositionChildElements
        /// <summary>
        /// Positions the child elements of this embeddable element.
        /// </summary>
        protected override void PositionChildElements()
        {
            // Kept so existing group elements can be extracted and reused after the backing
            // collection is cleared below.
            UIElementsCollection oldElements = this.ChildElements;

            //Preserve the childElements array for Animation to use
            this.preserveChildElementsCollection = this.ExplorerBar.IsAnimationPending && this.ExplorerBar.IsExplorerBarStyle;

            //Do not preserve them in all other cases
            if (!this.preserveChildElementsCollection)
                this.childElementsCollection = null;

            // With no groups at all the method stops before any group or highlight element is laid
            // out.
            if (this.ExplorerBar.Groups.Count == 0)
                return;

            // Scans the visible groups for one with zero or negative laid-out width while the
            // control has positive room; that marks all group positions dirty, and one such group
            // is enough, hence the break. Example: a control 200 wide with left and right margins
            // of 5 gives 190 available, so a group whose VirtualRect width is 0 triggers
            // recalculation.
            foreach ( UltraExplorerBarGroup group in this.ExplorerBar.VisibleGroupsManager.VisibleGroups )
            {
                int	managedWidth	= this.ExplorerBar.Width;

                // get the size available for groups
                int availableWidth = managedWidth - (this.ExplorerBar.MarginsResolved.Right +
                    this.ExplorerBar.MarginsResolved.Left);

                if (availableWidth > 0)
                {
                    // a group without width while there is room for it means the positions are stale
                    if (group.VirtualRect.Width <= 0)
                    {
                        // recalculate the groups sizes
                        this.ExplorerBar.VisibleGroupsManager.GroupPositionsDirty = true;
                        break;
                    }
                }
            }

            // now position its child elements
            if (this.ExplorerBar.IsExplorerBarStyle)
                this.PositionChildElementsExplorerBar(oldElements);
            else
                this.PositionChildElementsListbar(oldElements);

            // Put groups drop elements last to assure they are ZOrdered on top
            if (this.ExplorerBar.isInDragOperation)
            {
                // Count is read on each pass, so it grows as highlight elements are added, but
                // those are not GroupUIElement and are skipped.
                for (int i = 0; i < this.ChildElements.Count; i++)
                {

                    GroupUIElement groupElement = this.ChildElements[i] as GroupUIElement;

                    if ( groupElement != null &&
                         groupElement.Group.IsDropHighlightGroup )
                    {
                        // Reuses a highlight element from the previous layout when one exists,
                        // re-initializing it for the current drop target.
                        GroupDropHighlightUIElement groupDropHighlightUIElement = UIElement.ExtractExistingElement(
                            oldElements, typeof( GroupDropHighlightUIElement ), true ) as GroupDropHighlightUIElement;

                        if (groupDropHighlightUIElement == null)
                            groupDropHighlightUIElement = new GroupDropHighlightUIElement(this, groupElement);
                        else
                            groupDropHighlightUIElement.Initialize( groupElement );

                        this.ChildElements.Add(groupDropHighlightUIElement);
                    }
                }
            }


        }


        /// <summary>
        /// Explorer bar style: groups keep their own virtual positions and are shifted by the
        /// scroll offset into client coordinates. Example: VirtualRect.Top 200, ScrollPosition 150,
        /// client top 1 and top margin 5 give rect.Y 56.
        /// </summary>
        private void PositionChildElementsExplorerBar( UIElementsCollection oldElements )
        {
            Rectangle clientRect		  = this.RectInsideBorders;
            UltraExplorerBar			ctrl		  = this.ExplorerBar;

            foreach(UltraExplorerBarGroup group in ctrl.VisibleGroupsManager.VisibleGroups)
            {
                // offset virtual rect according to scroll position and visible rect
                Rectangle rect = group.VirtualRect;

				rect.Y = rect.Top - this.ExplorerBar.ScrollPosition + 
                    clientRect.Top + this.ExplorerBar.MarginsResolved.Top; 

                //Check to see if this header is entirely invisible due to preserved Elements collection for Animation
                if (this.preserveChildElementsCollection && rect.Top > clientRect.Bottom ||
                    // Is within the visibility and area bounds
                    rect.Top <= clientRect.Bottom && rect.Bottom >= clientRect.Top)
                {
					// In a preserved layout the element may already be in ChildElements, which is
					// why it is added only when missing.
					GroupUIElement groupUIElement = this.GetGroupUIElement( oldElements, group );

                    // Always update the rect
                    groupUIElement.Rect			  = rect;					

					if ( ! this.ChildElements.Contains( groupUIElement ) )
						this.ChildElements.Add( groupUIElement );
                }

            }
        }

        /// <summary>
        /// Listbar and toolbox styles: groups from the first visible one down to the selected group
        /// are added first, then groups from the last visible one back up to it, so the selected
        /// group is reached from both ends but added only once.
        /// </summary>
        private void PositionChildElementsListbar(UIElementsCollection oldElements)
        {
            Rectangle clientRect_			= this.RectInsideBorders;
            UltraExplorerBar			ctrl_	= this.ExplorerBar;

			//	  + 1 is for px 'Office2000' groups line above
			//    when the groups are shown in a 'Toolbox'
			int line = 0;
			if (ctrl_.IsViewStyleOffice2000 && ctrl_.Style == UltraExplorerBarStyle.Toolbox)
				line = 1;

            foreach(UltraExplorerBarGroup group in ctrl_.VisibleGroupsManager.VisibleGroups)
            {
                // An empty VirtualRect means the group has not been laid out; the top run stops
                // there.
                if (group.VirtualRect == Rectangle.Empty)
                    break;

				// Takes any previous GroupUIElement, not one matched to this group, and
				// re-initializes it for the current group.
				GroupUIElement groupElement	= UIElement.ExtractExistingElement( oldElements, typeof( GroupUIElement ), true ) as GroupUIElement;
				if ( groupElement == null )
					groupElement = new GroupUIElement(this, group);
				else
					// update group ui element
					groupElement.InitializeElement(group);

				//add the group
				Rectangle rect = group.VirtualRect;
				// Converts the virtual position to client coordinates. Example: VirtualRect at (0,
				// 30), client area at (1, 1), margins of 2 and the one-pixel line give (3, 34).
				rect.Offset(
					clientRect_.Left + ctrl_.MarginsResolved.Left,
					clientRect_.Top + line + ctrl_.MarginsResolved.Top	);//1px 'Office2000' line for groups above
				groupElement.Rect = rect;
                this.ChildElements.Add( groupElement );

                // stop at our selected group
                if (group.Selected)
                    break;
            }

			int o;
            // Walks the visible groups backward, so the bottom run is built from the last group
            // upward.
            for (o = ctrl_.VisibleGroupsManager.VisibleGroups.Count-1; o>-1;o--)
            {
                UltraExplorerBarGroup group = ctrl_.VisibleGroupsManager.VisibleGroups[o] as UltraExplorerBarGroup;

                // Both an unlaid-out group and reaching the selected group end the whole method,
                // not just the loop.
                if (group.VirtualRect == Rectangle.Empty)
                    return;

                // the selected group was already added from the top
                if (group.Selected)
                    return;

				GroupUIElement groupElement						= UIElement.ExtractExistingElement( oldElements, typeof( GroupUIElement ), true ) as GroupUIElement;
				if ( groupElement == null )
					groupElement = new GroupUIElement(this, group);
				else
					// update group ui element
					groupElement.InitializeElement(group);

				//add the group
				Rectangle rect = group.VirtualRect;
				rect.Offset(
					clientRect_.Left + ctrl_.MarginsResolved.Left,
					clientRect_.Top  + line + ctrl_.MarginsResolved.Top); //1px 'Office2000' line for groups above
                groupElement.Rect			  = rect;

                this.ChildElements.Add(groupElement);
            }
        }
        #endregion PositionChildElements
       
        #region GetScrollButtonUIElement
        /// <summary>
        /// Reuses a previous scroll button when one exists and sets its direction from up; either
        /// way its enabled state is rechecked before it is returned.
        /// </summary>
        private ListbarScrollButtonUIElement GetScrollButtonUIElement( 
            UIElementsCollection oldElements, bool up, UltraExplorerBarGroup group )
        {
            ListbarScrollButtonUIElement scrollButtonElement = UIElement.ExtractExistingElement(
                oldElements, typeof( ListbarScrollButtonUIElement ), true ) as ListbarScrollButtonUIElement;

            System.Windows.Forms.ScrollButton buttonType = up ? System.Windows.Forms.ScrollButton.Up : System.Windows.Forms.ScrollButton.Down;

            if (scrollButtonElement == null)
                scrollButtonElement = new ListbarScrollButtonUIElement(this,buttonType);
            else
                scrollButtonElement.ScrollButtonType = buttonType;
            // update if it is enabled

            scrollButtonElement.VerifyEnabledState();

            return scrollButtonElement;
        }
        #endregion GetScrollButtonUIElement

        #region GetGroupUIElement
        /// <summary>
        /// Matches a previous element by group as well as by type. When the child collection is
        /// preserved for animation, the match is left in oldElements so the elements the animation
        /// uses stay put; the enabled state is refreshed from the group's resolved setting either
        /// way.
        /// </summary>
        internal GroupUIElement GetGroupUIElement
            ( UIElementsCollection oldElements, UltraExplorerBarGroup group )
        {
            bool removeFromOld = true;

            if (this.preserveChildElementsCollection)
                removeFromOld = false;

            GroupUIElement groupElement	= UIElement.ExtractExistingElement( 
                oldElements, typeof( GroupUIElement ), removeFromOld, group ) as GroupUIElement;


            if ( groupElement == null )
                groupElement = new GroupUIElement(this, group);
            else
                // update group ui element
                groupElement.InitializeElement(group);

            groupElement.Enabled = group.EnabledResolved;

            return groupElement;
        }
        #endregion GetGroupUIElement

        #region GetGroupUIElementAtPoint
        internal GroupUIElement GetGroupUIElementAtPoint( Point point )
        {
			// A point outside the control's element cannot hit a group.
			if (!this.ControlElement.Rect.Contains(point))
                return null;

            GroupUIElement hitElement = null;
            // Returns the first child group element whose rectangle contains the point, in child
            // order; other child types, such as drop highlights, are skipped.
            for (int index = 0; index < base.ChildElements.Count; index++)
            {
                hitElement = base.ChildElements[index] as GroupUIElement;

                if (hitElement!=null && hitElement.Rect.Contains(point))
                    return hitElement;
            }   


			return null;
        }
        #endregion GetGroupUIElementAtPoint


    }
}
