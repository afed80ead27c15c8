// Stand-in (rest of Infragistics.Win.UltraWinExplorerBar): the part of the partial class UltraExplorerBar
// that the project's piece lacks: properties, groups, layout, painting, mouse and the ItemClick event.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>Stand-in: the control base the project's piece names in this namespace.</summary>
	public class UltraControlBase : Infragistics.Win.UltraControlBase { }

	public delegate void ItemEventHandler(object sender, ItemEventArgs e);
	public delegate void CancelableContextMenuInitializingEventHandler(object sender, CancelableContextMenuInitializingEventArgs e);

	public partial class UltraExplorerBar
	{
		private enum AnimationTypes { None, ListbarSlideDown, ListbarSlideUp, ExplorerBarCollapse, ExplorerBarExpand }

		private const int REMOVEITEM_MENUITEM_ID = 1, RENAMEITEM_MENUITEM_ID = 2, ADDGROUP_MENUITEM_ID = 3, REMOVEGROUP_MENUITEM_ID = 4,
			RENAMEGROUP_MENUITEM_ID = 5, ADDITEM_MENUITEM_ID = 6, SMALLIMAGES_MENUITEM_ID = 7, SMALLIMAGESWITHTEXT_MENUITEM_ID = 8,
			LARGEIMAGES_MENUITEM_ID = 9, LARGEIMAGESWITHTEXT_MENUITEM_ID = 10, LARGEIMAGESWITHTEXTBELOW_MENUITEM_ID = 11;
		private const int DRAG_HOVER_TIMER_INTERVAL = 500, DRAG_SCROLL_TIMER_INTERVAL = 100;

		// Fields the project's piece reads and writes.
		private AnimationTypes animationType = AnimationTypes.None;
		private Image animationImage, animationImageBefore, animationImageAfter;
		private Rectangle animationRect;
		private int animationStepCurrent, animationStepsTotal = 10, animationSlideUpOffset, animationLastGroupHeight;
		private bool animationIgnoreNextPaint;
		private UltraExplorerBarGroup AnimationGroup;
		private int AnimatedExplorerBarStyleGroupHeight { get { return this.AnimationGroup == null ? 0 : this.AnimationGroup.VirtualRect.Height; } }
		private bool isInitializing, dummyContextMenuIsSet, needScrollBar;
		internal bool isInDragOperation;
		private object objectBeingDragged;
		private Cursor dragCursor, dragPlusCursor;
		private Timer dragHoverTimer, dragScrollTimer;
		private ItemDragDropInfo itemDragDropInfo;
		private GroupDragDropInfo groupDragDropInfo;
		private SelectionStrategySingle selectionStrategySingle;
		private Infragistics.Win.IGControls.IGContextMenu groupHeaderContextMenu, groupItemAreaContextMenu, itemContextMenu, otherContextMenu;
		private UltraExplorerBarGroup lastContextMenuGroup;
		private UltraExplorerBarItem lastContextMenuItem;
		private Infragistics.Win.UltraWinScrollBar.ScrollBarInfo scrollBar = new Infragistics.Win.UltraWinScrollBar.ScrollBarInfo();
		private ScrollEventHandler scrollHandler;
		private EventHandler scrollValueChangedHandler;
		private int scrollPosition, visibleItemsVersion;
		private VisibleGroupsManager visibleGroupsManager;
		private EmbeddableEditorOwnerBase editorOwner;
		private UltraExplorerBarUIElement controlUIElement;
		private ImageList imageListSmall, imageListLarge;

		private readonly UltraExplorerBarGroupsCollection groups;
		private UltraExplorerBarStyle style = UltraExplorerBarStyle.ExplorerBar;
		private UltraExplorerBarGroup selectedGroup, activeGroup;
		private UltraExplorerBarItem activeItem, mouseDownItem;
		private EmbeddableEditorBase defaultEditor;

		public UltraExplorerBar()
		{
			this.groups = new UltraExplorerBarGroupsCollection(this);
			this.Metrics = new UltraExplorerBarMetrics();
			this.Margins = new Margins();
			this.BackColor = SystemColors.Window;
		}

		/// <summary>Raised when an item is clicked, with the item.</summary>
		public event ItemEventHandler ItemClick;
		public event CancelableContextMenuInitializingEventHandler ContextMenuInitializing;

		public UltraExplorerBarGroupsCollection Groups { get { return this.groups; } }
		public UltraExplorerBarGroupSettings GroupSettings { get; } = new UltraExplorerBarGroupSettings();
		public UltraExplorerBarItemSettings ItemSettings { get; } = new UltraExplorerBarItemSettings();
		[DefaultValue(true)] public bool AnimationEnabled { get; set; } = true;
		[DefaultValue(true)] public bool ShowDefaultContextMenu { get; set; } = true;
		public UltraExplorerBarViewStyle ViewStyle { get; set; } = UltraExplorerBarViewStyle.Default;
		public StateButtonCheckStyle StateButtonCheckStyle { get; set; }
		public ScrollbarStyle Scrollbars { get; set; } = ScrollbarStyle.Automatic;
		public int GroupSpacing { get; set; } = 2;
		public Size ImageSizeSmall { get; set; } = new Size(16, 16);
		public Size ImageSizeLarge { get; set; } = new Size(32, 32);
		public Color ImageTransparentColor { get; set; } = Color.Transparent;
		public Margins Margins { get; private set; }
		Infragistics.Shared.UltraLicense Infragistics.Shared.IUltraLicensedComponent.License { get { return null; } }

		public UltraExplorerBarStyle Style
		{
			get { return this.style; }
			set { this.style = value; this.DirtyLayout(); }
		}

		public ImageList ImageListSmall { get { return this.imageListSmall; } set { this.imageListSmall = value; this.DirtyLayout(); } }
		public ImageList ImageListLarge { get { return this.imageListLarge; } set { this.imageListLarge = value; this.DirtyLayout(); } }

		/// <summary>The group whose items show in the Listbar style (the first visible one unless a header was clicked).</summary>
		public UltraExplorerBarGroup SelectedGroup
		{
			get
			{
				if (this.selectedGroup != null && this.selectedGroup.ExplorerBar == this && this.selectedGroup.Visible)
					return this.selectedGroup;
				return this.VisibleGroups.Count > 0 ? this.VisibleGroups[0] : null;
			}
			// Setting SelectedGroup here only stores the group and marks the layout dirty. The
			// library's control also raises its SelectedGroupChanging and SelectedGroupChanged
			// events.
			set
			{
				if (value == this.selectedGroup)
					return;
				this.selectedGroup = value;
				this.DirtyLayout();
			}
		}

		public UltraExplorerBarGroup ActiveGroup
		{
			get { return this.activeGroup; }
			set { this.activeGroup = value; if (value != null) this.activeItem = null; this.InvalidateElements(); }
		}

		public UltraExplorerBarItem ActiveItem
		{
			get { return this.activeItem; }
			set { this.activeItem = value; if (value != null) this.activeGroup = null; this.InvalidateElements(); }
		}

		internal EmbeddableEditorBase DefaultEditor { get { return this.defaultEditor ?? (this.defaultEditor = new EditorWithText(this.EditorOwner)); } }
		internal UltraExplorerBarMetrics Metrics { get; private set; }
		internal Margins MarginsResolved { get { return this.Margins; } }
		internal UIElement UIElement { get { return this.ControlUIElement; } }
		internal UltraExplorerBarUIElement ControlUIElement { get { return this.controlUIElement ?? (this.controlUIElement = new UltraExplorerBarUIElement(this)); } }
		internal AlphaBlendMode AlphaBlendMode { get { return AlphaBlendMode.Standard; } }
		internal ContextMenuManager ContextMenuManager { get; } = new ContextMenuManager();
		internal bool IsExplorerBarStyle { get { return this.style == UltraExplorerBarStyle.ExplorerBar; } }
		internal bool IsToolboxStyle { get { return this.style == UltraExplorerBarStyle.Toolbox; } }
		internal bool IsViewStyleExplorerBar { get { return this.ViewStyle == UltraExplorerBarViewStyle.XPExplorerBar; } }
		internal bool IsViewStyleXP { get { return this.ViewStyle == UltraExplorerBarViewStyle.XP; } }
		internal bool IsViewStyleOffice2000 { get { return this.ViewStyle == UltraExplorerBarViewStyle.Office2000; } }
		/// <summary>
		/// Animation, in-place editing and group scrolling always read false in this stub, so any
		/// code that checks them takes the idle path. The library's control animates group changes
		/// when AnimationEnabled is set, and it edits group and item text in place.
		/// </summary>
		internal bool IsAnimationActive { get { return false; } }
		internal bool IsAnimationPending { get { return false; } }
		internal bool IsInEditMode { get { return false; } }
		internal bool IsGroupScrollingRequired { get { return false; } }
		internal bool AllContainerControlsNeedRefresh { get; set; }
		internal bool UseLargeGroupHeaderImagesResolved { get { return false; } }
		internal Size GroupHeaderImageSize { get { return this.UseLargeGroupHeaderImagesResolved ? this.ImageSizeLarge : this.ImageSizeSmall; } }

		internal GroupArrayList ActivateableGroups
		{
			get
			{
				GroupArrayList list = new GroupArrayList();
				foreach (UltraExplorerBarGroup g in this.VisibleGroups)
					if (g.IsActivateable)
						list.Add(g);
				return list;
			}
		}

		internal Image GetDefaultItemImage(UltraExplorerBarItem item) { return null; }
		internal int VerifyScrollPosition(int value) { return Math.Max(0, value); }
		internal void VerifySelectableControlStyleSetting() { this.SetStyle(ControlStyles.Selectable, true); }
		internal void HookupDeserializedObjects() { }
		private void ConfigureScrollBar() { this.scrollBar.Value = this.scrollPosition; }
		/// <summary>
		/// Both drag timer handlers have empty bodies here, so no drag ever hovers, scrolls or
		/// moves anything. The library's control drags items as ItemDragStyle allows.
		/// </summary>
		private void OnDragHover(object sender, EventArgs e) { }
		private void OnDragScroll(object sender, EventArgs e) { }
		private void VerifyDefaultContextMenusStyle() { }

		/// <summary>
		/// Loading a saved layout always throws NotSupportedException in this stub. The library's
		/// control restores layouts written by its own save methods.
		/// </summary>
		private void LoadHelper(Stream stream, bool binary)
		{
			throw new NotSupportedException("Loading a saved explorer bar layout is not supported by the stand-in.");
		}

		/// <summary>
		/// Only ClickActiveItem with an active item does anything here; every other action returns
		/// false and has no effect. The library's control carries out the other
		/// UltraExplorerBarAction values too, such as activating the next item or group.
		/// </summary>
		internal bool PerformKeyAction(UltraExplorerBarAction actionCode, bool shift, bool control)
		{
			if (actionCode == UltraExplorerBarAction.ClickActiveItem && this.activeItem != null)
			{
				this.OnItemClick(new ItemEventArgs(this.activeItem));
				return true;
			}
			return false;
		}

		internal void ResolveAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			UltraExplorerBarUtility.SetDefault(ref appearance, ref requestedProps, this.BackColor, this.ForeColor);
		}

		internal void FireEvent(UltraExplorerBarEventIds id, EventArgs e)
		{
			switch (id)
			{
				case UltraExplorerBarEventIds.ContextMenuInitializing:
					if (this.ContextMenuInitializing != null) this.ContextMenuInitializing(this, (CancelableContextMenuInitializingEventArgs)e);
					break;
				case UltraExplorerBarEventIds.ItemClick:
					if (this.ItemClick != null) this.ItemClick(this, (ItemEventArgs)e);
					break;
			}
		}

		protected virtual void OnItemClick(ItemEventArgs e) { this.FireEvent(UltraExplorerBarEventIds.ItemClick, e); }

		/// <summary>Groups or items changed: lay out again and repaint.</summary>
		internal void DirtyLayout()
		{
			this.VisibleGroupsManager.VisibleGroupsDirty = true;
			this.ControlUIElement.DirtyChildElements(false);
			this.InvalidateElements();
		}

		private void InvalidateElements()
		{
			if (this.controlUIElement != null)
				this.controlUIElement.DirtyChildElements(false);
			if (this.IsHandleCreated)
				this.Invalidate();
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			this.DirtyLayout();
		}

		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged(e);
			this.DirtyLayout();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			this.ControlUIElement.Draw(e.Graphics, e.ClipRectangle);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			this.ControlUIElement.ProcessMouseMove(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			this.ControlUIElement.ProcessMouseLeave();
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (this.CanFocus)
				this.Focus();
			this.mouseDownItem = e.Button == MouseButtons.Left ? this.ItemFromPoint(e.Location) : null;
			this.ControlUIElement.ProcessMouseDown(e);
		}

		/// <summary>A left click that starts and ends on the same enabled item raises ItemClick.</summary>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			UltraExplorerBarItem downItem = this.mouseDownItem;
			this.mouseDownItem = null;
			this.ControlUIElement.ProcessMouseUp(e);
			if (e.Button != MouseButtons.Left || downItem == null || this.ItemFromPoint(e.Location) != downItem || !downItem.SettingsResolved.Enabled)
				return;
			if (downItem.IsStateButtonStyle)
				downItem.Checked = !downItem.Checked;
			this.ActiveItem = downItem;
			this.OnItemClick(new ItemEventArgs(downItem));
		}
	}

	/// <summary>Stand-in: Margins around the groups of the control.</summary>
	public class Margins
	{
		public int Left { get; set; } = 2;
		public int Top { get; set; } = 2;
		public int Right { get; set; } = 2;
		public int Bottom { get; set; } = 2;
		internal bool ForceSerialization { get; set; }
	}

	/// <summary>Stand-in: design-time verbs of the control's context menus (none at run time).</summary>
	internal class ContextMenuManager
	{
		internal void SetVerbsEnabledStatus() { }
	}

	/// <summary>Stand-in: event data naming an item.</summary>
	public class ItemEventArgs : EventArgs
	{
		public ItemEventArgs(UltraExplorerBarItem item) { this.Item = item; }
		public UltraExplorerBarItem Item { get; private set; }
	}

	/// <summary>Stand-in: event data before a context menu of the control shows.</summary>
	public class CancelableContextMenuInitializingEventArgs : CancelEventArgs
	{
		public CancelableContextMenuInitializingEventArgs(ContextMenu contextMenu, ClickArea clickArea, bool isContextMenuOverride, UltraExplorerBarGroup group, UltraExplorerBarItem item)
		{
			this.ContextMenu = contextMenu;
			this.ClickArea = clickArea;
			this.IsContextMenuOverride = isContextMenuOverride;
			this.Group = group;
			this.Item = item;
		}
		public ContextMenu ContextMenu { get; set; }
		public ClickArea ClickArea { get; private set; }
		public bool IsContextMenuOverride { get; private set; }
		public UltraExplorerBarGroup Group { get; private set; }
		public UltraExplorerBarItem Item { get; private set; }
	}

	/// <summary>Stand-in: drag state of an item or group (dragging is off in the stand-in).</summary>
	internal class ItemDragDropInfo { }
	internal class GroupDragDropInfo
	{
		internal UltraExplorerBarGroup DropGroup { get; set; }
		internal ItemPosition DropPosition { get; set; }
	}

	/// <summary>Stand-in: a list of items.</summary>
	internal class ItemArrayList : ArrayList
	{
		public new UltraExplorerBarItem this[int index] { get { return (UltraExplorerBarItem)base[index]; } }
	}

	/// <summary>Stand-in: a list of groups.</summary>
	internal class GroupArrayList : ArrayList
	{
		public new UltraExplorerBarGroup this[int index] { get { return (UltraExplorerBarGroup)base[index]; } }
	}
}
