using System;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>
	/// Flags for the UltraExplorerBar states
	/// </summary>
	[Flags]
	public enum UltraExplorerBarStates: long
	{
		/// <summary>
		/// An ActiveGroup exists
		/// </summary>
		ActiveGroupExists = 1 << 0,

		/// <summary>
		/// The active group is expanded
		/// </summary>
		ActiveGroupExpanded = 1 << 1,

		/// <summary>
		/// The active group is the first group
		/// </summary>
		ActiveGroupIsFirstGroup = 1 << 2,

		/// <summary>
		/// The active group is the final group
		/// </summary>
		ActiveGroupIsLastGroup = 1 << 3,

		/// <summary>
		/// An ActiveItem exists
		/// </summary>
		ActiveItemExists = 1 << 4,

		/// <summary>
		/// Active item is first item in group
		/// </summary>
		ActiveItemIsFirstItemInGroup = 1 << 5,

		/// <summary>
		/// Active item is last item in group
		/// </summary>
		ActiveItemIsLastItemInGroup = 1 << 6,

		/// <summary>
		/// Active item parent group is last group
		/// </summary>
		ActiveItemIsInLastGroup = 1 << 7,

		/// <summary>
		/// Active item parent group is first group
		/// </summary>
		ActiveItemIsInFirstGroup = 1 << 8,

		/// <summary>
		/// Active group or item exists
		/// </summary>
		ActiveGroupOrItemExists = 1 << 9,

		/// <summary>
		/// Active group or item is last or item is in last group
		/// </summary>
		ActiveGroupOrItemIsLast = 1 << 10,

		/// <summary>
		/// Active group or item is first or item is in first group
		/// </summary>
		ActiveGroupOrItemIsFirst = 1 << 11,

		/// <summary>
		/// Group preceeding active group is expanded
		/// </summary>
		GroupPreceedingActiveGroupExpanded = 1 << 12,

		/// <summary>
		/// Group preceeding active item is expanded
		/// </summary>
		GroupPreceedingActiveItemGroupExpanded = 1 << 13,

		/// <summary>
		/// Group preceeding active group is selected
		/// </summary>
		GroupPreceedingActiveGroupSelected = 1 << 14,

		/// <summary>
		/// Group following active group is expanded
		/// </summary>
		GroupFollowingActiveGroupExpanded = 1 << 15,

		/// <summary>
		/// Group following active item is expanded
		/// </summary>
		GroupFollowingActiveItemGroupExpanded = 1 << 16,

		/// <summary>
		/// UEB is in ListBar mode
		/// </summary>
		ListbarMode = 1 << 17,

		/// <summary>
		/// UEB is in ExplorerBar mode
		/// </summary>
		ExplorerBarMode = 1 << 18,

		/// <summary>
		/// UEB is in Edit mode
		/// </summary>
		InEditMode = 1 << 19,

		/// <summary>
		/// Active group is selected
		/// </summary>
		ActiveGroupIsSelected = 1 << 20,

		/// <summary>
		/// A visible group exists. A group may be visible but not current if the control does not have focus.
		/// </summary>
		VisibleGroupExists = 1 << 21,

		/// <summary>
		/// Flags that the last group is selected.
		/// </summary>
		LastGroupIsSelected = 1 << 22,

		/// <summary>
		/// Flags whether is a multi column explorer bar
		/// </summary>
		IsMultiColumn = 1 << 23,

		/// <summary>
		/// Flags whether tab can be moved to the previous keyboard navigable element.
		/// </summary>
		CanTabPreviousFromActiveGroupOrItem = 1 << 24,

		/// <summary>
		/// Flags whether tab can be moved to the next keyboard navigable element.
		/// </summary>
		CanTabNextFromActiveGroupOrItem = 1 << 25,

		/// <summary>
		/// Flags whether a group or item exists that the user can select.
		/// </summary>
		ActivateableGroupOrItemExists = 1 << 26,

		/// <summary>
		/// Flags whether the active item is the first item than can be displayed in the active group.
		/// </summary>
		ActiveItemIsFirstCurrentlyVisibleItemInGroup = 1 << 27,

		/// <summary>
		/// Flags whether the active item is the last item than can be displayed in the active group.
		/// </summary>
		ActiveItemIsLastCurrentlyVisibleItemInGroup = 1 << 28,

		/// <summary>
		/// Flags whether the current group or item is the first group or item than can currently be displayed.
		/// </summary>
		ActiveGroupOrItemIsFirstCurrentlyVisibleGroupOrItem = 1 << 29,

		/// <summary>
		/// Flags whether the current group or item is the last group or item than can currently be displayed.
		/// </summary>
		ActiveGroupOrItemIsLastCurrentlyVisibleGroupOrItem = 1 << 30,

		/// <summary>
		/// Flags whether the last group or item is editable. If not, the up and down arrows should not be displayed.
		/// </summary>
		ActiveGroupOrItemIsEditable = 1L << 31,
	}
}
