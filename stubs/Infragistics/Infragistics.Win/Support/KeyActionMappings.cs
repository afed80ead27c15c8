// Stand-in for the Infragistics.Win key-to-action mapping bases used by the UltraWinExplorerBar piece.
using System;
using System.Collections;
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>Stand-in: modifier keys a mapping requires or forbids.</summary>
	[Flags]
	public enum SpecialKeys { Shift = 1, Ctrl = 2, Alt = 4, ShiftCtrl = 3, ShiftAlt = 5, CtrlAlt = 6, All = 7 }

	/// <summary>Stand-in: one key mapped to an action, valid in some control states only.</summary>
	public abstract class KeyActionMappingBase
	{
		protected KeyActionMappingBase(Keys keyCode, Enum actionCode, long stateDisallowed, long stateRequired, SpecialKeys specialKeysDisallowed, SpecialKeys specialKeysRequired)
		{
			this.KeyCode = keyCode;
			this.ActionCode = actionCode;
			this.StateDisallowed = stateDisallowed;
			this.StateRequired = stateRequired;
			this.SpecialKeysDisallowed = specialKeysDisallowed;
			this.SpecialKeysRequired = specialKeysRequired;
		}

		public Keys KeyCode { get; set; }
		public Enum ActionCode { get; set; }
		public long StateDisallowed { get; set; }
		public long StateRequired { get; set; }
		public SpecialKeys SpecialKeysDisallowed { get; set; }
		public SpecialKeys SpecialKeysRequired { get; set; }
	}

	/// <summary>Stand-in: the key mappings of a control, filled with its defaults on first use.</summary>
	public abstract class KeyActionMappingsBase : CollectionBase
	{
		private bool loaded;

		protected KeyActionMappingsBase(int initialCapacity) { this.InnerList.Capacity = initialCapacity; }

		public abstract void LoadDefaultMappings();
		protected virtual ActionStateMappingsCollection CreateActionStateMappingsCollection() { return new ActionStateMappingsCollection(new ActionStateMapping[0]); }

		protected void VerifyMappingsAreLoaded()
		{
			if (this.loaded)
				return;
			this.loaded = true;
			this.LoadDefaultMappings();
		}

		public int Add(KeyActionMappingBase mapping) { return this.List.Add(mapping); }
		public KeyActionMappingBase this[int index] { get { this.VerifyMappingsAreLoaded(); return (KeyActionMappingBase)this.List[index]; } }
		protected object GetItem(int index) { return this.List[index]; }
		public void CopyTo(Array array, int index) { this.InnerList.CopyTo(array, index); }
		public new int Count { get { this.VerifyMappingsAreLoaded(); return base.Count; } }

		/// <summary>Stand-in: an action with the control states it requires and forbids.</summary>
		public class ActionStateMapping
		{
			public ActionStateMapping(Enum actionCode, long stateDisallowed, long stateRequired)
			{
				this.ActionCode = actionCode;
				this.StateDisallowed = stateDisallowed;
				this.StateRequired = stateRequired;
			}
			public Enum ActionCode { get; private set; }
			public long StateDisallowed { get; private set; }
			public long StateRequired { get; private set; }
		}

		/// <summary>Stand-in: the action/state table of a control.</summary>
		public class ActionStateMappingsCollection : ReadOnlyCollectionBase
		{
			public ActionStateMappingsCollection(ActionStateMapping[] mappings) { this.InnerList.AddRange(mappings); }
			public ActionStateMapping this[int index] { get { return (ActionStateMapping)this.InnerList[index]; } }
		}
	}
}
