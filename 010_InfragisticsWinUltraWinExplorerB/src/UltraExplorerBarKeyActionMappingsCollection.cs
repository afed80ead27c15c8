using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
	#region UltraExplorerBarKeyActionMappingsCollection Class

	/// <summary>
	/// Stores a collection of UltraExplorerBarKeyActionMapping objects that map keyboard input to UltraExplorerBarActions.
	/// </summary>
	public class UltraExplorerBarKeyActionMappingsCollection : Infragistics.Win.KeyActionMappingsBase
	{
		#region Constructor
		/// <summary>
		/// Constructor
		/// </summary>
		public UltraExplorerBarKeyActionMappingsCollection()
			: base(75)
		{ }
		#endregion //Constructor

		#region Methods

		/// <summary>
		/// Restores all <see cref="UltraExplorerBarKeyActionMapping"/> to their default settings.
		/// </summary>
		public override void LoadDefaultMappings()
		{
			// up arrow: previous group or item
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Up,
				UltraExplorerBarAction.ActivatePreviousGroupOrItem,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupOrItemExists,
				0,
				0));
			// down arrow: next group or item
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Down,
				UltraExplorerBarAction.ActivateNextGroupOrItem,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupOrItemExists,
				0,
				0));

			// page up
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Prior,
				UltraExplorerBarAction.ScrollPageUp,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ListbarMode | UltraExplorerBarStates.ActiveItemIsFirstCurrentlyVisibleItemInGroup,
				0,
				0));
			// Explorer-bar Page Up scrolls only when the active group or item is already the first
			// visible one; otherwise the row further down moves to the first visible one instead.
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Prior,
					UltraExplorerBarAction.ScrollPageUp,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveGroupOrItemExists | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.ActiveGroupOrItemIsFirstCurrentlyVisibleGroupOrItem,
					0,
					0));
			// Listbar fallback for Page Up: it has no "first visible" requirement, so it also
			// matches when the scroll row above does.
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Prior,
					UltraExplorerBarAction.ActivateFirstCurrentlyVisibleItem,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ListbarMode,
					0,
					0));
			// Disallows exactly the flag that the scroll row at the top requires, so in
			// explorer-bar mode only one of the two Page Up rows can match at a time.
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Prior,
					UltraExplorerBarAction.ActivateFirstCurrentlyVisibleGroupOrItem,
					UltraExplorerBarStates.InEditMode | UltraExplorerBarStates.ActiveGroupOrItemIsFirstCurrentlyVisibleGroupOrItem,
					UltraExplorerBarStates.ActiveGroupOrItemExists | UltraExplorerBarStates.ExplorerBarMode,
					0,
					0));

			// page down same as above
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Next,
					UltraExplorerBarAction.ScrollPageDown,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ListbarMode | UltraExplorerBarStates.ActiveItemIsLastCurrentlyVisibleItemInGroup,
					0,
					0));
			// Explorer-bar Page Down scrolls only when the active group or item is already the
			// last visible one; otherwise the row further down moves to the last visible one.
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Next,
					UltraExplorerBarAction.ScrollPageDown,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveGroupOrItemExists | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.ActiveGroupOrItemIsLastCurrentlyVisibleGroupOrItem,
					0,
					0));
			// Listbar fallback for Page Down, like the one for Page Up: it has no "last visible"
			// requirement, so it also matches when the listbar scroll row above does.
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Next,
					UltraExplorerBarAction.ActivateLastCurrentlyVisibleItem,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ListbarMode,
					0,
					0));
			// Disallows the "last visible" flag that the explorer-bar scroll row requires, so the
			// two explorer-bar Page Down rows never match together.
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Next,
					UltraExplorerBarAction.ActivateLastCurrentlyVisibleGroupOrItem,
					UltraExplorerBarStates.InEditMode | UltraExplorerBarStates.ActiveGroupOrItemIsLastCurrentlyVisibleGroupOrItem,
					UltraExplorerBarStates.ActiveGroupOrItemExists | UltraExplorerBarStates.ExplorerBarMode,
					0,
					0));

			// Enter or space clicks the currently active group or item
			//
			// if the active thing is a group, click the mouse on it
			this.Add(
					new UltraExplorerBarKeyActionMapping(
					Keys.Enter,
					UltraExplorerBarAction.ClickActiveGroup,
					UltraExplorerBarStates.InEditMode | UltraExplorerBarStates.ActiveGroupIsSelected,
					UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ListbarMode,
					0,
					0));

			// Explorer-bar mode clicks the active group even if it is already selected. The
			// listbar row above disallows ActiveGroupIsSelected.
			this.Add(
				new UltraExplorerBarKeyActionMapping(
					Keys.Enter,
					UltraExplorerBarAction.ClickActiveGroup,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ExplorerBarMode,
					0,
					0));

			// if the active thing is an item, click the mouse on it
			this.Add(
				new UltraExplorerBarKeyActionMapping(
					Keys.Enter,
					UltraExplorerBarAction.ClickActiveItem,
					UltraExplorerBarStates.InEditMode,
					UltraExplorerBarStates.ActiveItemExists,
					0,
					0));

			// space clicks the active item like enter
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Space,
				UltraExplorerBarAction.ClickActiveItem,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists,
				0,
				0));

			// enter exits edit mode
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Return,
				UltraExplorerBarAction.ExitEditMode,
				0,
				UltraExplorerBarStates.InEditMode,
				0,
				0));

			// space clicks the active group like enter
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Space,
				UltraExplorerBarAction.ClickActiveGroup,
				UltraExplorerBarStates.InEditMode | UltraExplorerBarStates.ActiveGroupIsSelected,
				UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ListbarMode,
				0,
				0));

			// Explorer-bar counterpart of the listbar Space row above, again without the
			// selected-group exclusion.
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Space,
				UltraExplorerBarAction.ClickActiveGroup,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ExplorerBarMode,
				0,
				0));

			// escape exits edit mode
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Escape,
				UltraExplorerBarAction.ExitEditMode,
				0,
				UltraExplorerBarStates.InEditMode,
				0,
				0));

			// Navigation key mappings
			//
			// home key
			//
			// Home selects first group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Home,
				UltraExplorerBarAction.ActivateFirstGroup,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupExists,
				0,
				0));

			// shift + home selects first group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Home,
				UltraExplorerBarAction.ActivateFirstGroup,
				UltraExplorerBarStates.InEditMode,
				0,
				0,
				SpecialKeys.Shift));

			// Home selects first item of active group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Home,
				UltraExplorerBarAction.ActivateFirstItemInSameGroup,
				UltraExplorerBarStates.InEditMode | UltraExplorerBarStates.ActiveItemIsFirstItemInGroup,
				UltraExplorerBarStates.ActiveItemExists,
				0,
				0));

			// Home when the first item is active selects its group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Home,
				UltraExplorerBarAction.ActivateGroupContainingActiveItem,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ActiveItemIsFirstItemInGroup,
				0,
				0));

			// tab and back tab
			//
			// if there's no active group or item
			// Tab activates first group or item
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Tab,
				UltraExplorerBarAction.ActivateFirstGroupOrItem,
				UltraExplorerBarStates.ActiveGroupOrItemExists | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActivateableGroupOrItemExists,
				SpecialKeys.Shift,
				0));

			// if there is an active thing, tab alway moves outside the explorer bar
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Tab,
				UltraExplorerBarAction.TabNextFromActiveGroupOrItem,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.CanTabNextFromActiveGroupOrItem,
				SpecialKeys.Shift,
				0));

			// Shift+Tab requires Shift, while the plain Tab rows above disallow Shift, so a Tab
			// press never matches both a forward and a backward row.
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Tab,
				UltraExplorerBarAction.TabPreviousFromActiveGroupOrItem,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.CanTabPreviousFromActiveGroupOrItem,
				0,
				SpecialKeys.Shift));

			// shift + Tab activates last group or item
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Tab,
				UltraExplorerBarAction.ActivateLastGroupOrItem,
				UltraExplorerBarStates.ActiveGroupOrItemExists | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActivateableGroupOrItemExists,
				0,
				SpecialKeys.Shift));


			// end key
			//
			// selects last group when the last item of a group is active
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.End,
				UltraExplorerBarAction.ActivateLastGroup,
				UltraExplorerBarStates.InEditMode | UltraExplorerBarStates.LastGroupIsSelected,
				UltraExplorerBarStates.ActiveItemIsLastItemInGroup | UltraExplorerBarStates.ListbarMode,
				0,
				0));

			// ExpMode(end) Select last item in last group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.End,
				UltraExplorerBarAction.ActivateLastItemInLastGroup,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ActiveItemIsLastItemInGroup | UltraExplorerBarStates.ExplorerBarMode,
				SpecialKeys.Shift,
				0));

			// ExpMode(shift + end) select last item in last group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.End,
				UltraExplorerBarAction.ActivateLastItemInLastGroup,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ExplorerBarMode,
				0,
				SpecialKeys.Shift));

			// select last item in last group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.End,
				UltraExplorerBarAction.ActivateLastItemInLastGroup,
				UltraExplorerBarStates.ActiveGroupExpanded | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ExplorerBarMode,
				0,
				0));

			// ListboxMode and last group selected, just select the object at the end
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.End,
				UltraExplorerBarAction.ActivateLastItemInLastGroup,
				UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ListbarMode | UltraExplorerBarStates.LastGroupIsSelected,
				0,
				0));

			// select last item in active group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.End,
				UltraExplorerBarAction.ActivateLastItemInSameGroup,
				UltraExplorerBarStates.ActiveItemIsLastItemInGroup | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupOrItemExists,
				SpecialKeys.Shift,
				0));

			// F2
			//
			// if there's an active group, edit it
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.F2,
				UltraExplorerBarAction.EditActiveGroup,
				0,
				UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ActiveGroupOrItemIsEditable,
				0,
				0));

			// if there's an active item, edit it
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.F2,
				UltraExplorerBarAction.EditActiveItem,
				0,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ActiveGroupOrItemIsEditable,
				0,
				0));

			// right arrow to next group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Right,
				UltraExplorerBarAction.ActivateNextGroup,
				UltraExplorerBarStates.ActiveGroupIsLastGroup | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.IsMultiColumn,
				0,
				0));

			// This row is skipped when the next group is expanded. The row below then moves into
			// that group's first item instead of onto the group.
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Right,
				UltraExplorerBarAction.ActivateNextGroup,
				UltraExplorerBarStates.ActiveItemIsInLastGroup | UltraExplorerBarStates.GroupFollowingActiveItemGroupExpanded | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.IsMultiColumn,
				0,
				0));

			// the next group is expanded, move to its first item
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Right,
				UltraExplorerBarAction.ActivateFirstItemInNextGroup,
				UltraExplorerBarStates.ActiveItemIsInLastGroup | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.GroupFollowingActiveItemGroupExpanded | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.IsMultiColumn,
				0,
				0));


			// left arrow to previous group
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Left,
				UltraExplorerBarAction.ActivatePreviousGroup,
				UltraExplorerBarStates.ActiveGroupIsFirstGroup | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveGroupExists | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.IsMultiColumn,
				0,
				0));

			// This row is skipped when the previous group is expanded. The row below then moves
			// into that group's first item instead of onto the group.
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Left,
				UltraExplorerBarAction.ActivatePreviousGroup,
				UltraExplorerBarStates.ActiveItemIsInFirstGroup | UltraExplorerBarStates.GroupPreceedingActiveItemGroupExpanded | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.IsMultiColumn,
				0,
				0));

			// the previous group is expanded, move to its first item
			this.Add(
				new UltraExplorerBarKeyActionMapping(
				Keys.Left,
				UltraExplorerBarAction.ActivateFirstItemInPreviousGroup,
				UltraExplorerBarStates.ActiveItemIsInFirstGroup | UltraExplorerBarStates.InEditMode,
				UltraExplorerBarStates.ActiveItemExists | UltraExplorerBarStates.GroupPreceedingActiveItemGroupExpanded | UltraExplorerBarStates.ExplorerBarMode | UltraExplorerBarStates.IsMultiColumn,
				0,
				0));
		}

		/// <summary>
		/// Returns the indexed <see cref="UltraExplorerBarKeyActionMapping"/> that belongs to the collection.
		/// </summary>
		/// <param name="index">The index of the <b>UltraExplorerBarKeyActionMapping</b> in the collection to return.</param>
		public new UltraExplorerBarKeyActionMapping this[int index]
		{
			// Every accessor calls VerifyMappingsAreLoaded first, so an index is never read from a
			// list that has not been filled yet.
			get
			{
				this.VerifyMappingsAreLoaded();
				return (UltraExplorerBarKeyActionMapping)this.GetItem(index);
			}
			// Replaces the mapping in place. No check is made that the new value is an
			// UltraExplorerBarKeyActionMapping, and a later get casts it.
			set
			{
				this.VerifyMappingsAreLoaded();
				this.List[index] = value;
			}
		}

		/// <summary>
		/// Returns an enumerator object that iterates through the collection.
		/// </summary>
		public new UltraExplorerBarKeyActionMappingEnumerator GetEnumerator()
		{
			// Loads the mappings before the enumerator takes the collection, so iteration sees the
			// defaults too.
			this.VerifyMappingsAreLoaded();
			return new UltraExplorerBarKeyActionMappingEnumerator(this);
		}

		/// <summary>
		/// Lets you determine whether the action will be executed give the state of the specified state flags
		/// </summary>
		/// <param name="actionCode">The <see cref="UltraExplorerBarAction"/> to check on.</param>
		/// <param name="currentState">The current <see cref="UltraExplorerBarStates"/>.</param>
		public bool IsActionAllowed(UltraExplorerBarAction actionCode, UltraExplorerBarStates currentState)
		{
			// An action is allowed if any mapping for it has all its required bits set in
			// currentState and none of its disallowed bits. For example, required A|B with current
			// A only fails; required A, disallowed C, with current A|D passes. Keys and special
			// keys are not considered.
			this.VerifyMappingsAreLoaded();

			// With no mapping for the action, the loop finds nothing and the method returns false.
			for (int i = 0; i < this.Count; i++)
			{
				if (this[i].ActionCode == actionCode && ((currentState & this[i].StateRequired) == this[i].StateRequired) && ((currentState & this[i].StateDisallowed) == 0))
					return true;
			}

			return false;
		}

		/// <summary>
		/// Copies the collection's mapping objects to an array.
		/// </summary>
		/// <param name="array">The array to copy the mappings to.</param>
		/// <param name="index">The zero-based relative index in the array at which copying begins.</param>
		public void CopyTo(UltraExplorerBarKeyActionMapping[] array, int index)
		{
			// Loads the mappings first, so the copied array includes the defaults.
			this.VerifyMappingsAreLoaded();
            base.CopyTo(array, index);
		}
		#endregion Methods

		#region CreateActionStateMappingsCollection

		/// <summary>
		/// Creates the list of actions with the states each of them requires and disallows,
		/// used to determine the validity of actions.
		/// </summary>
		protected override Infragistics.Win.KeyActionMappingsBase.ActionStateMappingsCollection CreateActionStateMappingsCollection()
		{
			// Each entry pairs an action with the states it disallows and requires; an entry with 0, 0 places
			// no extra state condition on its action. Any action added to UltraExplorerBarAction
			// needs an entry here, or it takes no part in this validity table.
			return new ActionStateMappingsCollection (
				new ActionStateMapping[] {
					new ActionStateMapping( UltraExplorerBarAction.ScrollPageUp, 0, 0 ),
					new ActionStateMapping( UltraExplorerBarAction.ScrollPageDown, 0,0),
                    new ActionStateMapping(UltraExplorerBarAction.ScrollToTop, 0, 0),
                    new ActionStateMapping(UltraExplorerBarAction.ScrollToBottom, 0, 0),
					new ActionStateMapping( UltraExplorerBarAction.ActivateGroupContainingActiveItem, 0, (long)UltraExplorerBarStates.ActiveItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstGroup, 0, 0),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastGroup, 0, 0),
					new ActionStateMapping( UltraExplorerBarAction.ActivateNextGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists),
					new ActionStateMapping( UltraExplorerBarAction.ActivatePreviousGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists),
					new ActionStateMapping( UltraExplorerBarAction.ActivateNextItem, 0, (long)UltraExplorerBarStates.ActiveItemExists),
					new ActionStateMapping( UltraExplorerBarAction.ActivatePreviousItem, 0, (long)UltraExplorerBarStates.ActiveItemExists),
					new ActionStateMapping( UltraExplorerBarAction.ActivateNextGroupOrItem, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists),
					new ActionStateMapping( UltraExplorerBarAction.ActivatePreviousGroupOrItem, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstItemInFirstGroup, 0, 0),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstItemInActiveGroup, 0, (long)UltraExplorerBarStates.ActiveGroupExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstItemInSameGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstItemInNextGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstItemInPreviousGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastItemInLastGroup, 0, 0 ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastItemInActiveGroup, 0, (long)UltraExplorerBarStates.ActiveGroupExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastItemInSameGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastItemInNextGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastItemInPreviousGroup, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstGroupOrItem, 0, (long)UltraExplorerBarStates.ActivateableGroupOrItemExists),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastGroupOrItem, 0, (long)UltraExplorerBarStates.ActivateableGroupOrItemExists),
					new ActionStateMapping( UltraExplorerBarAction.TabPreviousFromActiveGroupOrItem, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.TabNextFromActiveGroupOrItem, 0, (long)UltraExplorerBarStates.ActiveGroupOrItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ClickActiveGroup, 0, (long)UltraExplorerBarStates.ActiveGroupExists ),
					new ActionStateMapping( UltraExplorerBarAction.ClickActiveItem, 0, (long)UltraExplorerBarStates.ActiveItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.EditActiveGroup, 0, (long)UltraExplorerBarStates.ActiveGroupExists ),
					new ActionStateMapping( UltraExplorerBarAction.EditActiveItem, 0, (long)UltraExplorerBarStates.ActiveItemExists ),
					new ActionStateMapping( UltraExplorerBarAction.ExitEditMode, 0, (long)UltraExplorerBarStates.InEditMode ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstCurrentlyVisibleItem, (long)UltraExplorerBarStates.ActiveItemIsFirstCurrentlyVisibleItemInGroup, 0 ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastCurrentlyVisibleItem, (long)UltraExplorerBarStates.ActiveItemIsLastCurrentlyVisibleItemInGroup, 0 ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateFirstCurrentlyVisibleGroupOrItem, (long)UltraExplorerBarStates.ActiveGroupOrItemIsFirstCurrentlyVisibleGroupOrItem, 0 ),
					new ActionStateMapping( UltraExplorerBarAction.ActivateLastCurrentlyVisibleGroupOrItem, (long)UltraExplorerBarStates.ActiveGroupOrItemIsLastCurrentlyVisibleGroupOrItem, 0 )
				}
			);
		}
		#endregion //CreateActionStateMappingsCollection

		#region UltraExplorerBarKeyActionMappingEnumerator Class

		/// <summary>
		/// Enumerator object for iterating through the <see cref="UltraExplorerBarKeyActionMapping"/> collection.
		/// </summary>
		public class UltraExplorerBarKeyActionMappingEnumerator : Shared.DisposableObjectEnumeratorBase
		{
			/// <summary>
			/// Initializes a new instance of the <see cref="UltraExplorerBarKeyActionMappingEnumerator"/> class.
			/// </summary>
			/// <param name="mappings">The collection to be enumerated.</param>
			public UltraExplorerBarKeyActionMappingEnumerator(UltraExplorerBarKeyActionMappingsCollection mappings)
				: base(mappings) { }

			/// <summary>
			/// Returns the current mapping in the enumeration.
			/// </summary>
			public UltraExplorerBarKeyActionMapping Current
			{
				// Goes through the non-generic IEnumerator.Current of the base and casts, so the
				// collection must hold only UltraExplorerBarKeyActionMapping objects.
				get { return (UltraExplorerBarKeyActionMapping)((System.Collections.IEnumerator)this).Current; }
			}
		}
		#endregion //UltraExplorerBarKeyActionMappingEnumerator Class
	}

	#endregion //UltraExplorerBarKeyActionMappingsCollection Class
}
