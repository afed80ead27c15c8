// Stand-in for the panes of Infragistics.Win.UltraWinDock (DockAreaPane, DockableControlPane, their
// collections and settings), written from frmExplorer's designer and callers and from the project's
// enumerator in 006. An area pane docks on one side of the host; a control pane shows one control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinDock
{
	/// <summary>
	/// Area panes hold control panes or nested areas. Adding an area to a manager's DockAreas gives
	/// it the manager and gathers the control panes inside it, nested ones too, into ControlPanes.
	/// A control pane pins or unpins through its parent area's manager, and an area pins or unpins
	/// each of its panes.
	/// </summary>
	public enum DockedLocation { Floating = 0, DockedLeft, DockedRight, DockedTop, DockedBottom }

	public enum ChildPaneStyle { HorizontalSplit = 0, VerticalSplit, TabGroup, SlidingGroup }

	public enum PaneDoubleClickAction { Default = 0, None, ToggleDockState, Maximize }

	/// <summary>
	/// These settings are only stored here, while Infragistics uses them to allow or block closing,
	/// dragging, floating, maximizing and minimizing panes.
	/// </summary>
	public class PaneSettings
	{
		public DefaultableBoolean AllowClose { get; set; }
		public DefaultableBoolean AllowDragging { get; set; }
		public DefaultableBoolean AllowFloating { get; set; }
		public DefaultableBoolean AllowMaximize { get; set; }
		public DefaultableBoolean AllowMinimize { get; set; }
		public PaneDoubleClickAction DoubleClickAction { get; set; }
	}

	/// <summary>Stand-in: the base of area and control panes.</summary>
	public abstract class DockablePaneBase
	{
		protected DockablePaneBase(Guid id) { this.Id = id; }

		public Guid Id { get; }
		public string Key { get; set; } = "";
		public string Text { get; set; } = "";
		public Size Size { get; set; }
		/// <summary>The area pane this pane is in, if any.</summary>
		public DockAreaPane Parent { get; internal set; }
		public bool HasParent { get { return this.Parent != null; } }
		internal UltraDockManager Manager { get { return this is DockAreaPane a ? a.manager : this.Parent?.manager; } }

		public abstract bool Pinned { get; }
		public abstract void Pin();
		public abstract void Unpin();
	}

	/// <summary>Stand-in: a pane showing one control.</summary>
	public class DockableControlPane : DockablePaneBase
	{
		internal bool unpinned;
		internal DockableWindow window;

		public DockableControlPane() : base(Guid.NewGuid()) { }
		/// <summary>
		/// The stub keeps only id and ignores the floating and docked parent ids and indexes, which
		/// Infragistics records as the pane's positions when floating and when docked.
		/// </summary>
		public DockableControlPane(Guid id, Guid floatingParentId, int floatingIndex, Guid dockedParentId, int dockedIndex) : base(id) { }

		public Control Control { get; set; }
		public Size FlyoutSize { get; set; }
		public Rectangle OriginalControlBounds { get; set; }

		public override bool Pinned { get { return !this.unpinned; } }
		public override void Pin() { this.Manager?.SetPinned(this, true); }
		public override void Unpin() { this.Manager?.SetPinned(this, false); }
	}

	/// <summary>Stand-in: a group of panes docked on one side of the host (or floating).</summary>
	public class DockAreaPane : DockablePaneBase
	{
		internal UltraDockManager manager;

		public DockAreaPane(DockedLocation location, Guid id) : base(id)
		{
			this.DockedLocation = location;
			this.Panes = new DockablePanesCollection(this);
		}

		public DockedLocation DockedLocation { get; set; }
		public ChildPaneStyle ChildPaneStyle { get; set; }
		public Guid DockedBefore { get; set; }
		public Point FloatingLocation { get; set; }
		public DockablePanesCollection Panes { get; }

		public override bool Pinned
		{
			get { foreach (DockablePaneBase p in this.Panes) if (!p.Pinned) return false; return true; }
		}
		public override void Pin() { foreach (DockablePaneBase p in this.Panes) p.Pin(); }
		public override void Unpin() { foreach (DockablePaneBase p in this.Panes) p.Unpin(); }
	}

	public class DockablePanesCollection : IEnumerable
	{
		private readonly List<DockablePaneBase> list = new List<DockablePaneBase>();
		private readonly DockAreaPane owner;
		internal DockablePanesCollection(DockAreaPane owner) { this.owner = owner; }

		public int Count { get { return this.list.Count; } }
		public DockablePaneBase this[int index] { get { return this.list[index]; } }
		public void Add(DockablePaneBase pane) { pane.Parent = this.owner; this.list.Add(pane); }
		public void AddRange(DockablePaneBase[] panes) { foreach (DockablePaneBase p in panes) this.Add(p); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: the control panes of a dock manager, by index or key.</summary>
	public class DockableControlPanesCollection : IEnumerable
	{
		private readonly List<DockableControlPane> list = new List<DockableControlPane>();

		public int Count { get { return this.list.Count; } }
		public DockableControlPane this[int index] { get { return this.list[index]; } }
		public DockableControlPane this[string key]
		{
			get
			{
				DockableControlPane p = this.list.Find(x => string.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase));
				if (p == null) throw new ArgumentException("Key not found: " + key, nameof(key));
				return p;
			}
		}
		public void Add(DockableControlPane pane) { this.list.Add(pane); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	public class DockAreasCollection : IEnumerable
	{
		private readonly List<DockAreaPane> list = new List<DockAreaPane>();
		private readonly UltraDockManager manager;
		internal DockAreasCollection(UltraDockManager manager) { this.manager = manager; }

		public int Count { get { return this.list.Count; } }
		public DockAreaPane this[int index] { get { return this.list[index]; } }
		public void Add(DockAreaPane area) { area.manager = this.manager; this.list.Add(area); this.manager.CollectPanes(area); }
		public void AddRange(DockAreaPane[] areas) { foreach (DockAreaPane a in areas) this.Add(a); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}
}
