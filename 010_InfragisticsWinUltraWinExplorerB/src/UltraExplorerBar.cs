namespace Infragistics.Win.UltraWinExplorerBar
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Collections;
	using System.IO;
	using System.ComponentModel.Design.Serialization;

	using Infragistics.Shared;
    using Infragistics.Shared.Serialization;

	using Infragistics.Win;
	using Infragistics.Win.UltraWinScrollBar;
	using Infragistics.Win.EmbeddableEditors;

	public partial class UltraExplorerBar
	{
		#region Properties

		internal bool ShouldDisplayDefaultContextMenu
		{
			get 
			{
				// A context menu set by the user suppresses the default one; the dummy menu set by
				// the control itself does not count.
				if (this.ContextMenu != null && this.dummyContextMenuIsSet == false)
					return false;

				return this.ShowDefaultContextMenu;
			}
		}

		internal StateButtonCheckStyle StateButtonCheckStyleResolved
		{
			get 
			{
				if (this.StateButtonCheckStyle != StateButtonCheckStyle.NotSet)
					return this.StateButtonCheckStyle;

				// Toolbox style makes state buttons exclusive per group; other styles make them
				// exclusive across the whole control.
				if (this.IsToolboxStyle)
					return StateButtonCheckStyle.ExclusiveWithinGroup;
				else
					return StateButtonCheckStyle.ExclusiveWithinControl;
			}
		}

		internal Infragistics.Win.UltraWinScrollBar.ScrollBarInfo ScrollBar
		{
			get
			{
				// The scroll bar is configured on every read so that callers always see state that
				// matches the current layout.
				ConfigureScrollBar();

				return this.scrollBar;
			}
		}

		internal int									ScrollBarWidth
		{
			get
			{
				// ConfigureScrollBar runs first so that needScrollBar is current before it is
				// read.
				ConfigureScrollBar();

				if (this.needScrollBar == true)
					return SystemInformation.VerticalScrollBarWidth;

				return 0;
			}
		}

		internal int									ScrollPosition
		{
			get { return this.scrollPosition; }
			set
			{
				if (value == this.scrollPosition)
					return;

				// Scrolling applies only to the explorer bar style; in other styles the setter
				// ignores the value.
				if (this.IsExplorerBarStyle)
				{
					// The requested value is clamped by VerifyScrollPosition before it is stored,
					// so the field and the scroll bar always hold the verified value, not the raw
					// one.
					int scrollPosition = this.VerifyScrollPosition(value);
					this.scrollPosition = scrollPosition;

					// Reading ScrollBar reconfigures it first; the value is pushed only when it
					// differs.
					if (this.ScrollBar != null && this.ScrollBar.Value != this.scrollPosition)
						this.ScrollBar.Value = scrollPosition;

					// Child elements are dirtied so groups and items are re-positioned for the new
					// offset before the repaint.
					this.ControlUIElement.DirtyChildElements(false);
				
					// Invalidate on the control needs a window handle, so it is skipped before the
					// handle exists; the UI element is still invalidated.
					if (this.IsHandleCreated == true)
						this.Invalidate(true);

					this.ControlUIElement.Invalidate(true);
				}
			}
		}

		internal bool ThemesActive
		{
			get
			{
                return this.SupportThemes &&
                       XPThemes.ThemesSupported &&
                       XPThemes.IsThemeActive &&
					   XPThemes.AppControlsThemeThemed;
			}
		}

		internal GroupArrayList							VisibleGroups
		{
			get { return this.VisibleGroupsManager.VisibleGroupsArray; }
		}

		internal VisibleGroupsManager VisibleGroupsManager
		{
			get
			{
				if (this.visibleGroupsManager == null)
					this.visibleGroupsManager = new VisibleGroupsManager(this);
			
				return this.visibleGroupsManager;
			}
		}

		internal int									VisibleItemsVersion
		{
			get { return this.visibleItemsVersion; }
			set	{ this.visibleItemsVersion = value; }
		}

		internal bool													NeedScrollBar
		{
			get
			{
				// This getter also writes the needScrollBar field, which ScrollBarWidth reads
				// after configuring the scroll bar.
				if (this.IsExplorerBarStyle == true)
				{
					switch (this.Scrollbars)
					{
						case ScrollbarStyle.Always:
							needScrollBar = true;
							break;

						case ScrollbarStyle.Never:
							needScrollBar = false;
							break;

						case ScrollbarStyle.Automatic:

							needScrollBar = this.IsGroupScrollingRequired;
							break;

						default:
							needScrollBar = false;
							break;
					}
				}
				else
					needScrollBar = false;

				return needScrollBar;
			}
		}

		internal EmbeddableEditorOwnerBase EditorOwner
		{
			get
			{
				if (this.editorOwner == null)
					this.editorOwner = new Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarEmbeddableEditorOwner(this);

				return this.editorOwner;
			}
		}

		internal bool				IsGroupInEditMode
		{
			get
			{
				return (this.ActiveGroup != null && this.ActiveGroup.IsInEditMode);
			}
		}

		internal bool				IsItemInEditMode
		{
			get
			{
				return (this.ActiveItem != null && this.ActiveItem.IsInEditMode);
			}
		}

		internal System.Windows.Forms.Cursor DragCursor
		{
			get
			{
				if (this.dragCursor == null)
				{
					// Load the framemovement cursor
					Type formType = typeof(UltraExplorerBar);
					// The resource stream is closed once the cursor has been created from it; the
					// cursor is created once and cached.
					Stream	dragCur = formType.Module.Assembly.GetManifestResourceStream(formType, "DRAGMOVE.CUR");

					this.dragCursor = new Cursor(dragCur);

					dragCur.Close();
				}

				return this.dragCursor;
			}
		}

		internal System.Windows.Forms.Cursor DragPlusCursor
		{
			get
			{
				if (this.dragPlusCursor == null)
				{
					// Load the framemovement cursor
					Type formType = typeof(UltraExplorerBar);
					Stream	dragCur = formType.Module.Assembly.GetManifestResourceStream(formType, "DragMovePlus.cur");

					this.dragPlusCursor = new Cursor(dragCur);

					dragCur.Close();
				}

				return this.dragPlusCursor;
			}
		}

		internal SelectionStrategySingle	SelectionStrategySingle
		{
			get
			{
				// Instantiate the selection strategy object if necessary.
				if (selectionStrategySingle ==  null)
					selectionStrategySingle = new SelectionStrategySingle(this);

				return selectionStrategySingle;
			}
		}

		internal ItemDragDropInfo			ItemDragDropInfo
		{
			get
			{
				if (this.itemDragDropInfo == null)
					this.itemDragDropInfo = new ItemDragDropInfo();
				
				return this.itemDragDropInfo;
			}
		}

		internal GroupDragDropInfo			GroupDragDropInfo
		{
			get
			{
				if (this.groupDragDropInfo == null)
					this.groupDragDropInfo = new GroupDragDropInfo();
				
				return this.groupDragDropInfo;
			}
		}

		internal System.Windows.Forms.Timer DragHoverTimer
		{
			get
			{
				// Create timer for item drag and drop hover and 
				// properly configure its properties.
				//
				if (this.dragHoverTimer == null)
				{
					// The timer starts disabled; drag code enables it, and each tick calls
					// OnDragHover.
					this.dragHoverTimer = Utilities.CreateTimer();
					this.dragHoverTimer.Interval = DRAG_HOVER_TIMER_INTERVAL;
					this.dragHoverTimer.Enabled = false;

					this.dragHoverTimer.Tick += new System.EventHandler(this.OnDragHover);
				}

				return this.dragHoverTimer;
			}
		}

		internal System.Windows.Forms.Timer  DragScrollTimer
		{
			get
			{
				// Create timer for drag and drop scrolling and 
				// properly configure its properties.
				//
				if (this.dragScrollTimer == null)
				{
					// Created disabled, like the hover timer; each tick calls OnDragScroll while
					// enabled.
					this.dragScrollTimer = Utilities.CreateTimer();
					this.dragScrollTimer.Interval = DRAG_SCROLL_TIMER_INTERVAL;
					this.dragScrollTimer.Enabled = false;

					this.dragScrollTimer.Tick += new System.EventHandler(this.OnDragScroll);
				}

				return this.dragScrollTimer;
			}
		}

		internal bool				IsDragging
		{
			get { return this.isInDragOperation; }
		}

		internal bool				IsItemDragging
		{
			// True only during a drag whose dragged object is an item; IsGroupDragging is the
			// group counterpart.
			get { return (this.isInDragOperation && this.objectBeingDragged is UltraExplorerBarItem); }
		}

		internal bool				IsGroupDragging
		{
			get { return (this.isInDragOperation && this.objectBeingDragged is UltraExplorerBarGroup); }
		}

		internal int				GroupSpacingResolved
		{
			get
			{
				// Only the explorer bar view with large header images needs extra room; every
				// other layout uses GroupSpacing as set.
				if (!this.IsExplorerBarStyle || !this.IsViewStyleExplorerBar || !this.UseLargeGroupHeaderImagesResolved)
					return this.GroupSpacing;

				// Stays at int.MaxValue when no header is visible; imageHeight is then 0, so
				// spacing goes hugely negative and Math.Max falls back to GroupSpacing.
				int minHeaderHeight = int.MaxValue;
				bool anyHeaderVisible = false;

				for (int i = 0; i < this.VisibleGroupsManager.VisibleGroups.Count; i++)
				{
					UltraExplorerBarGroup group = this.VisibleGroupsManager.VisibleGroups[i] as UltraExplorerBarGroup;

					if (group.SettingsResolved.HeaderVisible)
					{
						minHeaderHeight = Math.Min(minHeaderHeight, group.HeaderHeight);
						anyHeaderVisible = true;
					}
				}

				int imageHeight = 0;

				if (anyHeaderVisible)
					imageHeight = this.UseLargeGroupHeaderImagesResolved ? this.ImageSizeLarge.Height : this.ImageSizeSmall.Height;

				// Spacing grows so that a large header image that is taller than the shortest
				// visible header does not overlap the group above it. Example: image 32, padding
				// bottom 4, shortest header 24 gives 32 + 4 - 24 + 1 = 13, and the result is never
				// less than GroupSpacing.
				int spacing = imageHeight + this.Metrics.Header.ImagePadding.Bottom - minHeaderHeight + 1;

				return Math.Max(spacing, this.GroupSpacing);
			}
		}

		internal bool				HasControlUIElementBeenCreated
		{
			get { return this.controlUIElement != null; }
		}

		private UltraExplorerBarGroup FirstActivateableGroup
		{
			get
			{
				if (this.ActivateableGroups.Count > 0)
					return this.ActivateableGroups[0];

				return null;
			}
		}

		private object FirstCurrentlyVisibleGroupOrItem
		{
			get
			{
				if (!this.IsExplorerBarStyle)
				{
					if (this.VisibleGroups.Count > 0)
						return this.VisibleGroups[0];

					return null;
				}

				for (int i = 0; i < this.VisibleGroups.Count; i++)
				{
					UltraExplorerBarGroup group = this.VisibleGroups[i];

					// Groups without a UI element are not laid out, so they are skipped rather
					// than compared against the group area.
					if (group.UIElement == null)
						continue;

					// The group area is looked up on every pass of the loop; if it is null, the
					// header test is skipped and the item test below still reads groupArea.Rect.
					GroupAreaUIElement groupArea = this.ControlUIElement.GetDescendant(typeof(GroupAreaUIElement)) as GroupAreaUIElement;

					// A group whose header starts inside the group area is the first one shown.
					//
					if (groupArea != null && group.SettingsResolved.HeaderVisible &&
						group.UIElement.Rect.Top >= groupArea.Rect.Top)
						return group;

					// When the header of this group is scrolled above the group area, the first
					// item whose top is inside the area is the first thing shown instead.
					if (group.Items.Count > 0)
					{
						for (int j = 0; j < group.VisibleItems.Count; j++)
						{
							UltraExplorerBarItem item = group.VisibleItems[j];

							if (item.UIElement != null && item.UIElement.Rect.Top >= groupArea.Rect.Top)
								return item;
						}
					}
				}

				return null;
			}
		}

		private UltraExplorerBarGroup FirstVisibleGroup
		{
			get
			{
				if (this.VisibleGroups.Count > 0)
					return this.VisibleGroups[0];

				return null;
			}
		}

		private UltraExplorerBarGroup LastActivateableGroup
		{
			get
			{
				if (this.ActivateableGroups.Count > 0)
					return this.ActivateableGroups[this.ActivateableGroups.Count - 1];

				return null;
			}
		}

		private object LastCurrentlyVisibleGroupOrItem
		{
			get
			{
				if (!this.IsExplorerBarStyle)
				{
					if (this.VisibleGroups.Count > 0)
						return this.VisibleGroups[this.VisibleGroups.Count - 1];

					return null;
				}

				// Items are tested before the header because, walking backwards, the lowest fully
				// shown object is an item of the group whenever one fits above the area's bottom
				// edge.
				GroupAreaUIElement groupArea = this.ControlUIElement.GetDescendant(typeof(GroupAreaUIElement)) as GroupAreaUIElement;

				for (int i = this.VisibleGroups.Count - 1; i > -1; i--)
				{
					UltraExplorerBarGroup group = this.VisibleGroups[i];

					if (group.UIElement == null)
						continue;

					if (group.Items.Count > 0)
					{
						for (int j = group.VisibleItems.Count - 1; j > -1; j--)
						{
							UltraExplorerBarItem item = group.VisibleItems[j];

							// An item counts only when its whole rectangle ends inside the group
							// area, so a partly clipped item at the bottom is passed over.
							if (item.UIElement != null && item.UIElement.Rect.Bottom <= groupArea.Rect.Bottom)
								return item;
						}
					}

					if (group.SettingsResolved.HeaderVisible)
					{
						UltraExplorerBarGroupHeaderUIElement headerElement = group.UIElement.GetDescendant(typeof(UltraExplorerBarGroupHeaderUIElement)) as UltraExplorerBarGroupHeaderUIElement;

						if (groupArea != null && headerElement != null &&
							headerElement.Rect.Bottom <= groupArea.Rect.Bottom)
							return group;
					}
				}

				return null;
			}
		}

		private UltraExplorerBarGroup LastVisibleGroup
		{
			get
			{
				if (this.VisibleGroups.Count > 0)
					return this.VisibleGroups[this.VisibleGroups.Count - 1];

				return null;
			}
		}

		private UltraExplorerBarGroup NextActivateableGroup
		{
			get
			{
				if (this.ActiveGroup != null)
				{
					if (this.ActiveGroup.ActivateableIndex < this.ActivateableGroups.Count - 1)
						return this.ActivateableGroups[this.ActiveGroup.ActivateableIndex + 1];

					return null;
				}

				if (this.ActiveItem != null && this.ActiveItem.Group != null)
				{
					// When the active item sits in a group that cannot be activated, that group
					// has no usable ActivateableIndex, so the search walks the visible groups
					// after it instead.
					if (!this.ActiveItem.Group.IsActivateable)
					{
						for (int i = this.ActiveItem.Group.VisibleIndex + 1; i < this.VisibleGroups.Count; i++)
						{
							if (this.VisibleGroups[i].IsActivateable)
								return this.VisibleGroups[i];
						}

						return null;
					}

					if (this.ActiveItem.Group.ActivateableIndex < this.ActivateableGroups.Count - 1)
						return this.ActivateableGroups[this.ActiveItem.Group.ActivateableIndex + 1];
				}

				return null;
			}
		}

		private UltraExplorerBarGroup NextVisibleGroup
		{
			get
			{
				UltraExplorerBarGroup currentGroup = null;

				// The active group takes precedence over the active item's group; either one is
				// used only when it is not already the last visible group, so the index + 1 below
				// stays in range.
				if (this.ActiveGroup != null && this.ActiveGroup.VisibleIndex < this.VisibleGroups.Count - 1)
					currentGroup = this.ActiveGroup;
				else if (this.ActiveItem != null && this.ActiveItem.Group != null && this.ActiveItem.Group.VisibleIndex < this.VisibleGroups.Count - 1)
					currentGroup = this.ActiveItem.Group;

				if (currentGroup != null)
					return this.VisibleGroups[currentGroup.VisibleIndex + 1];

				return null;
			}
		}

		private UltraExplorerBarGroup PreviousActivateableGroup
		{
			get
			{
				if (this.ActiveGroup != null)
				{
					if (this.ActiveGroup.ActivateableIndex > 0)
						return this.ActivateableGroups[this.ActiveGroup.ActivateableIndex - 1];

					return null;
				}

				if (this.ActiveItem != null && this.ActiveItem.Group != null)
				{
					// Same reasoning as NextActivateableGroup: walk visible groups backwards from
					// the item's group when that group itself is not activateable.
					if (!this.ActiveItem.Group.IsActivateable)
					{
						for (int i = this.ActiveItem.Group.VisibleIndex - 1; i > -1; i--)
						{
							if (this.VisibleGroups[i].IsActivateable)
								return this.VisibleGroups[i];
						}

						return null;
					}

					if (this.ActiveItem.Group.ActivateableIndex > 0)
						return this.ActivateableGroups[this.ActiveItem.Group.ActivateableIndex - 1];
				}

				return null;
			}
		}

		private UltraExplorerBarGroup PreviousVisibleGroup
		{
			get
			{
				UltraExplorerBarGroup currentGroup = null;

				// Requiring VisibleIndex > 0 keeps the index - 1 below from going negative.
				if (this.ActiveGroup != null && this.ActiveGroup.VisibleIndex > 0)
					currentGroup = this.ActiveGroup;
				else if (this.ActiveItem != null && this.ActiveItem.Group != null && this.ActiveItem.Group.VisibleIndex > 0)
					currentGroup = this.ActiveItem.Group;

				if (currentGroup != null)
					return this.VisibleGroups[currentGroup.VisibleIndex - 1];

				return null;
			}
		}

		/// <summary>
		/// Returns a Group from a position specified by two ints
		/// This method will return null if the supplied coordinates
		/// the point to an area that is no occupied by a group.
		/// </summary>
		/// <param name="x">X coordinate based on client coordinates (if the control had a border, the first coordinate would be just inside the border)</param>
		/// <param name="y">Y coordinate based on client coordinates (if the control had a border, the first coordinate would be just inside the border)</param>
		/// <returns>The UltraExplorerBarGroup at the specified coordinates</returns>
		public UltraExplorerBarGroup GroupFromPoint(int x, int y)
		{
			return GroupFromPoint(new Point(x,y));
		}

		/// <summary>
		/// Returns a Group from a position specified by a Point, or null if the from the point to an area that is no occupied by a group.
		/// </summary>
		/// <param name="point">Point object specifying the where the group is located inside the control. The point is based on client coordinates (if the control had a border, the first coordinate would be just inside the border)</param>
		public UltraExplorerBarGroup GroupFromPoint(System.Drawing.Point point)
		{
			if (this.UIElement == null)
				return null;

			// Points outside the control's element return null before any descendant search.
			if (!this.UIElement.Rect.Contains(point))
				return null;

			GroupAreaUIElement areaUI = this.UIElement.GetDescendant(typeof(GroupAreaUIElement)) as GroupAreaUIElement;
			
			if (areaUI == null)
				return null;

			GroupUIElement groupUI = areaUI.GetGroupUIElementAtPoint(point);

			if (groupUI == null)
				return null;

			return groupUI.Group;
		}

		/// <summary>
		/// Returns an Item from a position specified by two ints or null if the from the point to an area that is no occupied by a group.
		/// </summary>
		/// <param name="x">X coordinate based on client coordinates (if the control had a border, the first coordinate would be just inside the border)</param>
		/// <param name="y">Y coordinate based on client coordinates (if the control had a border, the first coordinate would be just inside the border)</param>
		/// <returns>Returns an Item from a position specified by two ints</returns>
		public UltraExplorerBarItem ItemFromPoint(int x, int y)
		{
			return ItemFromPoint(new Point(x,y));
		}

		/// <summary>
		/// Returns an Item from a position specified by a Point or null if the from the point to an area that is no occupied by a group.
		/// </summary>
		/// <param name="point">Point object specifying the where the item is located inside the control. The point is based on client coordinates (if the control had a border, the first coordinate would be just inside the border)</param>
		/// <returns>The UltraExplorerBarItem at the specified point</returns>
		public UltraExplorerBarItem ItemFromPoint(System.Drawing.Point point)
		{
			if (this.UIElement == null)
				return null;

			if (!this.UIElement.Rect.Contains(point))
				return null;

			// The item is looked for only inside the item area of the group under the point, so a
			// point on a group header returns null.
			UltraExplorerBarGroup group = GroupFromPoint(point);

			if (group == null || group.UIElement == null)
				return null;

			ItemAreaInnerUIElement itemArea = group.UIElement.GetDescendant(typeof(ItemAreaInnerUIElement)) as ItemAreaInnerUIElement;
			
			if (itemArea == null)
				return null;

			ItemUIElementBase itemUI = itemArea.GetItemUIElementAtPoint(point);

			if (itemUI == null)
				return null;

			return itemUI.Item;
		}

		#endregion Properties	
	
		#region Methods

		#region LoadFrom

		/// <summary>
		/// Loads the objects in the UltraWinExplorerBar from the specified stream of binary data 
		/// </summary>
		/// <param name="stream">The stream to load from.</param>
		public void LoadFromBinary( Stream stream )
		{
			this.LoadHelper( stream, true );
		}

		/// <summary>
		/// Loads the objects in the UltraWinExplorerBar from the specified filename of binary data 
		/// </summary>
		/// <param name="filename">The file to load from.</param>
		public void LoadFromBinary( string filename )
		{
			// The file is opened read-only and closed in finally even when loading throws.
			FileStream stream = new FileStream( filename, FileMode.Open, FileAccess.Read );
			try
			{
				this.LoadHelper( stream, true );
			}
			finally
			{
				stream.Close( );
			}
		}

		/// <summary>
		/// Loads the objects in the UltraExplorerBar from the specified XML file 
		/// </summary>
		/// <param name="stream">The stream to load from.</param>
		public void LoadFromXml( Stream stream	)
		{
			// false selects XML; the binary overloads pass true to the same helper.
			this.LoadHelper( stream, false );
		}

		/// <summary>
		/// Loads the objects in the UltraWinExplorerBar from the specified XML file 
		/// </summary>
		/// <param name="filename">The file to load from.</param>
		public void LoadFromXml( string filename )
		{
			FileStream stream = new FileStream( filename, FileMode.Open, FileAccess.Read );
			try
			{
				this.LoadHelper( stream, false );
			}
			finally
			{
				stream.Close( );
			}
		}


		#endregion LoadFrom
		

		/// <summary>
		/// Returns the first UltraExplorerBarItem in the Groups collection that has the same Key value as that specified by the key.
		/// </summary>
		/// <param name="key">The key of the item to return.</param>
		/// <returns>UltraExplorerBarItem</returns>
		public UltraExplorerBarItem GetItemByKey(string key)
		{
			// Group through each group in the explorer bar
			//
			foreach (UltraExplorerBarGroup group in this.Groups)
			{
				// Group through each item in each group
				//
				foreach (UltraExplorerBarItem item in group.Items)
				{
					// If the desired item is found, return it.
					//
					if (item.Key == key)
						return item;
				}
			}

			// Only the first match in group order and then item order is returned; later
			// duplicates of the key are ignored.
			return null;
		}

		/// <summary>
		/// Returns an array of UltraExplorerBarItem objects with the same Key value as that specified by the key.
		/// </summary>
		/// <param name="key">The key of the items to return.</param>
		/// <returns>UltraExplorerBarItem[]</returns>
		public UltraExplorerBarItem[] GetItemsByKey(string key)
		{
			// arrayList should initially hold (number of groups * 5) positions.
			//
			System.Collections.ArrayList	arrayList = new System.Collections.ArrayList(this.Groups.Count * 5);

			// Group through each group in the explorer bar
			//
			foreach (UltraExplorerBarGroup group in this.Groups)
			{
				// Group through each item in each group
				//
				foreach (UltraExplorerBarItem item in group.Items)
				{
					// If the desired item is found, add it to the list.
					//
					if (item.Key == key)
						arrayList.Add(item);
				}
			}

			// Only try to return an array if items were found.
			//
			if (arrayList.Count > 0)
			{
				// First remove empty list space, then create a new UltraExplorerBarItem
				// array out of the found items and return it.
				//
				arrayList.TrimToSize();
				// An empty result gives null, not an empty array, so callers must check for null.
				return arrayList.ToArray(typeof(UltraExplorerBarItem)) as UltraExplorerBarItem[];
			}
			else
				return null;
		}

		/// <summary>
		/// Performs the specified action, unless the control is currently in the middle of performing another action
		/// </summary>
		/// <param name="actionCode">The action to perform</param>
		/// <returns>True if the action was performed</returns>
		public virtual bool PerformAction( UltraExplorerBarAction actionCode )
		{
			// Both flags are passed as false, so the action runs as if no modifier keys were held.
			return this.PerformKeyAction( actionCode, false, false );
		}

		#endregion Methods
	}
}
