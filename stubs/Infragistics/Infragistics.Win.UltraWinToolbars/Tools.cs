// Stand-in for the tools of Infragistics.Win.UltraWinToolbars (ButtonTool, StateButtonTool, PopupMenuTool,
// MdiWindowListTool, option sets and the tool collections), written from the program's callers.
// A tool in the manager's Tools is the root; placing it on a toolbar or pop-up menu makes an instance
// that shares the root's SharedProps (and checked state) and has its own InstanceProps.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Win.UltraWinToolbars
{
	public class ToolAppearances
	{
		private Appearance appearance;
		public Appearance Appearance { get { return this.appearance ?? (this.appearance = new Appearance()); } set { this.appearance = value; } }
		internal Appearance AppearanceIfSet { get { return this.appearance; } }
	}

	/// <summary>Stand-in: the properties every instance of a tool shares.</summary>
	public class SharedProps
	{
		private string caption = "";
		private bool enabled = true, visible = true;
		internal ToolBase owner;

		public string Caption { get { return this.caption; } set { this.caption = value ?? ""; this.Changed(); } }
		public bool Enabled { get { return this.enabled; } set { this.enabled = value; this.Changed(); } }
		public bool Visible { get { return this.visible; } set { this.visible = value; this.Changed(); } }
		public string ToolTipText { get; set; } = "";
		public ToolAppearances AppearancesSmall { get; } = new ToolAppearances();
		public ToolAppearances AppearancesLarge { get; } = new ToolAppearances();

		private void Changed() { this.owner?.Manager?.SyncItems(); }
	}

	/// <summary>Stand-in: the properties of one placement of a tool.</summary>
	public class InstanceProps
	{
		public bool IsFirstInGroup { get; set; }
	}

	/// <summary>Stand-in: the base of every tool.</summary>
	public abstract class ToolBase
	{
		private readonly SharedProps shared = new SharedProps();
		private ToolBase root;
		internal UltraToolbarsManager manager;
		internal ToolsCollection placedIn;

		protected ToolBase(string key) { this.Key = key ?? ""; this.shared.owner = this; }

		public string Key { get; }
		private InstanceProps instanceProps = new InstanceProps();
		public InstanceProps InstanceProps { get { return this.instanceProps; } }
		public SharedProps SharedProps { get { return this.Root.shared; } }
		public SharedProps SharedPropsInternal { get { return this.SharedProps; } }
		public UltraToolbarsManager Manager { get { return this.manager ?? this.placedIn?.Manager; } }
		public bool IsRootTool { get { return this.manager != null; } }

		/// <summary>The tool in the manager's Tools that this instance stands for (itself for a root tool).</summary>
		internal ToolBase Root
		{
			get
			{
				if (this.root != null || this.manager != null) return this.root ?? this;
				UltraToolbarsManager m = this.Manager;
				return m != null && m.Tools.Exists(this.Key) ? (this.root = m.Tools[this.Key]) : this;
			}
		}

		internal ToolBase CreateInstance()
		{
			ToolBase copy = (ToolBase)this.MemberwiseClone();
			copy.root = this.Root;
			copy.manager = null;
			copy.placedIn = null;
			copy.instanceProps = new InstanceProps();
			return copy;
		}
	}

	public class ButtonTool : ToolBase { public ButtonTool(string key) : base(key) { } }

	public class MdiWindowListTool : ToolBase { public MdiWindowListTool(string key) : base(key) { } }

	/// <summary>Stand-in: a button that stays down; in an option set at most one tool of the set is down.</summary>
	public class StateButtonTool : ToolBase
	{
		private bool isChecked;

		public StateButtonTool(string key) : this(key, "") { }
		public StateButtonTool(string key, string optionSetKey) : base(key) { this.OptionSetKey = optionSetKey ?? ""; }

		public string OptionSetKey { get; set; }

		public bool Checked
		{
			get { return ((StateButtonTool)this.Root).isChecked; }
			set
			{
				StateButtonTool r = (StateButtonTool)this.Root;
				if (r.isChecked == value) return;
				r.isChecked = value;
				UltraToolbarsManager m = this.Manager;
				if (value && m != null && r.OptionSetKey != "")
					foreach (ToolBase t in m.Tools)
						if (t != r && t is StateButtonTool s && s.OptionSetKey == r.OptionSetKey) s.isChecked = false;
				m?.SyncItems();
			}
		}
	}

	public class PopupMenuSettings
	{
		private Appearance appearance;
		public Appearance Appearance { get { return this.appearance ?? (this.appearance = new Appearance()); } set { this.appearance = value; } }
	}

	/// <summary>Stand-in: a tool that drops down a menu of the tools in its Tools.</summary>
	public class PopupMenuTool : ToolBase
	{
		private ToolsCollection tools;
		public PopupMenuTool(string key) : base(key) { }

		/// <summary>The tools of the menu, shared by every instance of the popup.</summary>
		public ToolsCollection Tools
		{
			get
			{
				PopupMenuTool r = (PopupMenuTool)this.Root;
				return r.tools ?? (r.tools = new ToolsCollection(r));
			}
		}
		public PopupMenuSettings Settings { get; } = new PopupMenuSettings();
	}

	public class OptionSet
	{
		public OptionSet(string key) { this.Key = key ?? ""; }
		public string Key { get; }
		public bool AllowAllUp { get; set; } = true;
	}

	public class OptionSetCollection : IEnumerable
	{
		private readonly List<OptionSet> list = new List<OptionSet>();
		public int Count { get { return this.list.Count; } }
		public OptionSet this[int index] { get { return this.list[index]; } }
		public OptionSet this[string key] { get { return this.list.Find(o => string.Equals(o.Key, key, StringComparison.OrdinalIgnoreCase)); } }
		public OptionSet Add(OptionSet optionSet) { this.list.Add(optionSet); return optionSet; }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: the keyed tools of the manager (roots) or of a toolbar or menu (instances).</summary>
	public class ToolsCollection : IEnumerable
	{
		private readonly List<ToolBase> list = new List<ToolBase>();
		private readonly UltraToolbarsManager rootOwner;
		private readonly object owner;

		internal ToolsCollection(UltraToolbarsManager manager) { this.rootOwner = manager; }
		internal ToolsCollection(object owner) { this.owner = owner; }

		internal UltraToolbarsManager Manager
		{
			get { return this.rootOwner ?? (this.owner as UltraToolbar)?.Manager ?? (this.owner as ToolBase)?.Manager; }
		}

		public int Count { get { return this.list.Count; } }
		public ToolBase this[int index] { get { return this.list[index]; } }
		public ToolBase this[string key]
		{
			get
			{
				int i = this.IndexOf(key);
				if (i < 0) throw new ArgumentException("Key not found: " + key, nameof(key));
				return this.list[i];
			}
		}

		public bool Exists(string key) { return this.IndexOf(key) >= 0; }
		private int IndexOf(string key) { return this.list.FindIndex(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); }

		/// <summary>Adds a root tool to the manager, or an instance of a tool to a toolbar or menu.</summary>
		public ToolBase Add(ToolBase tool)
		{
			if (tool == null) throw new ArgumentNullException(nameof(tool));
			if (this.Exists(tool.Key)) throw new ArgumentException("Key already exists: " + tool.Key, nameof(tool));
			if (this.rootOwner != null)
			{
				tool.manager = this.rootOwner;
			}
			else
			{
				UltraToolbarsManager m = this.Manager;
				if (tool.IsRootTool) tool = tool.CreateInstance();
				else if (m != null && !m.Tools.Exists(tool.Key))
					throw new ArgumentException("The tool '" + tool.Key + "' is not in the manager's Tools collection.", nameof(tool));
				tool.placedIn = this;
			}
			this.list.Add(tool);
			this.Manager?.RequestRebuild();
			return tool;
		}

		public void AddRange(ToolBase[] tools) { foreach (ToolBase t in tools) this.Add(t); }

		public void Remove(ToolBase tool)
		{
			if (this.list.Remove(tool)) this.Manager?.RequestRebuild();
		}

		public IEnumerator GetEnumerator() { return this.list.ToArray().GetEnumerator(); }
	}
}
