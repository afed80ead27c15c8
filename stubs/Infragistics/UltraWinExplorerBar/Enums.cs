// Stand-in (rest of Infragistics.Win.UltraWinExplorerBar): the enums the project's piece and BEACHfx name.
namespace Infragistics.Win.UltraWinExplorerBar
{
	public enum UltraExplorerBarAction
	{
		ScrollPageUp, ScrollPageDown, ScrollToTop, ScrollToBottom, ActivateGroupContainingActiveItem, ActivateFirstGroup, ActivateLastGroup,
		ActivateNextGroup, ActivatePreviousGroup, ActivateNextItem, ActivatePreviousItem, ActivateNextGroupOrItem, ActivatePreviousGroupOrItem,
		ActivateFirstItemInFirstGroup, ActivateFirstItemInActiveGroup, ActivateFirstItemInSameGroup, ActivateFirstItemInNextGroup,
		ActivateFirstItemInPreviousGroup, ActivateLastItemInLastGroup, ActivateLastItemInActiveGroup, ActivateLastItemInSameGroup,
		ActivateLastItemInNextGroup, ActivateLastItemInPreviousGroup, ActivateFirstGroupOrItem, ActivateLastGroupOrItem,
		TabPreviousFromActiveGroupOrItem, TabNextFromActiveGroupOrItem, ClickActiveGroup, ClickActiveItem, EditActiveGroup, EditActiveItem,
		ExitEditMode, ActivateFirstCurrentlyVisibleItem, ActivateLastCurrentlyVisibleItem, ActivateFirstCurrentlyVisibleGroupOrItem,
		ActivateLastCurrentlyVisibleGroupOrItem
	}

	/// <summary>How an item may be dragged; Disabled and None both allow no drag.</summary>
	public enum ItemDragStyle { Default = 0, None, WithinGroup, WithinAndAcrossGroups, Disabled }
	public enum ClickArea { Other = 0, GroupHeader, GroupItemArea, Item }
	public enum StateButtonCheckStyle { NotSet = 0, ExclusiveWithinGroup, ExclusiveWithinControl, NonExclusive }
	public enum SeparatorStyle { Default = 0, Horizontal, Vertical }
	public enum ItemStyle { Default = 0, Button, StateButton, Label, Separator }
	public enum ItemPosition { First = 0, Last, Next, Previous }
	public enum ItemHotTrackStyle { Default = 0, HighlightEntireItem, HighlightImage, HighlightText, NoHighlight }
	public enum GroupStyle { Default = 0, SmallImages, SmallImagesWithText, LargeImages, LargeImagesWithText, LargeImagesWithTextBelow, ControlContainer }
	public enum ScrollbarStyle { Default = 0, Automatic, Always, Never }
	/// <summary>
	/// This stub names only two event ids, which FireEvent dispatches. The library's enum names an
	/// id for each of its many events.
	/// </summary>
	public enum UltraExplorerBarEventIds { ContextMenuInitializing = 0, ItemClick }
}

namespace Infragistics.Win.UltraWinEditors
{
	// The project's piece imports this namespace; nothing of it is used here.
	internal static class NamespaceAnchor { }
}
