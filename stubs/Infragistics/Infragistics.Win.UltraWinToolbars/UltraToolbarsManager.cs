// Stand-in for Infragistics.Win.UltraWinToolbars.UltraToolbarsManager, UltraToolbar and the dock areas,
// written from the program's callers. Each toolbar shows as a WinForms MenuStrip (the main menu bar) or
// ToolStrip in the dock area of its side; clicking a tool raises ToolClick with the tool.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
	public enum DockedPosition { Top = 0, Bottom, Left, Right, Floating }

	public enum GrabHandleStyle { Default = 0, Hidden, Standard, Office2000, Office2003, VisualStudio2005 }

	public enum MenuAnimationStyle { Default = 0, None, Random, Unfold, Slide, Fade }

	public class ToolClickEventArgs : EventArgs
	{
		public ToolClickEventArgs(ToolBase tool) { this.Tool = tool; }
		public ToolBase Tool { get; }
	}

	public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

	public class ToolbarSettings
	{
		public DefaultableBoolean AllowCustomize { get; set; }
		public DefaultableBoolean AllowDockBottom { get; set; }
		public DefaultableBoolean AllowDockLeft { get; set; }
		public DefaultableBoolean AllowDockRight { get; set; }
		public DefaultableBoolean AllowDockTop { get; set; }
		public DefaultableBoolean AllowFloating { get; set; }
		public DefaultableBoolean AllowHiding { get; set; }
		public GrabHandleStyle GrabHandleStyle { get; set; }
	}

	/// <summary>Stand-in: a toolbar (or the main menu bar) holding tool instances.</summary>
	public class UltraToolbar
	{
		internal UltraToolbarsManager manager;
		internal ToolStrip strip;

		public UltraToolbar(string key)
		{
			this.Key = key ?? "";
			this.Tools = new ToolsCollection(this);
		}

		public string Key { get; }
		public string Text { get; set; } = "";
		public int DockedColumn { get; set; }
		public int DockedRow { get; set; }
		public DockedPosition DockedPosition { get; set; }
		public Point FloatingLocation { get; set; }
		public Size FloatingSize { get; set; }
		public bool IsMainMenuBar { get; set; }
		public bool Visible { get; set; } = true;
		public ToolbarSettings Settings { get; } = new ToolbarSettings();
		public ToolsCollection Tools { get; }
		/// <summary>The designer fills a toolbar through this name; it is the same collection as Tools.</summary>
		public ToolsCollection NonInheritedTools { get { return this.Tools; } }
		public UltraToolbarsManager Manager { get { return this.manager; } }
	}

	public class UltraToolbarsCollection : IEnumerable
	{
		private readonly List<UltraToolbar> list = new List<UltraToolbar>();
		private readonly UltraToolbarsManager manager;
		internal UltraToolbarsCollection(UltraToolbarsManager manager) { this.manager = manager; }

		public int Count { get { return this.list.Count; } }
		public UltraToolbar this[int index] { get { return this.list[index]; } }
		public UltraToolbar this[string key]
		{
			get
			{
				UltraToolbar t = this.list.Find(x => string.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase));
				if (t == null) throw new ArgumentException("Key not found: " + key, nameof(key));
				return t;
			}
		}
		public UltraToolbar Add(UltraToolbar toolbar) { toolbar.manager = this.manager; this.list.Add(toolbar); this.manager.RequestRebuild(); return toolbar; }
		public void AddRange(UltraToolbar[] toolbars) { foreach (UltraToolbar t in toolbars) this.Add(t); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: a strip along one side of the container that holds the toolbars docked there.</summary>
	public class UltraToolbarsDockArea : Control
	{
		private DockedPosition position;
		private UltraToolbarsManager manager;

		public DockedPosition DockedPosition
		{
			get { return this.position; }
			set
			{
				this.position = value;
				this.Dock = value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left : value == DockedPosition.Right ? DockStyle.Right : DockStyle.Top;
			}
		}

		public UltraToolbarsManager ToolbarsManager
		{
			get { return this.manager; }
			set { this.manager?.dockAreas.Remove(this); this.manager = value; value?.dockAreas.Add(this); }
		}

		/// <summary>Sizes the area to the toolbars in it (nothing docked: no room taken).</summary>
		internal void FitToToolbars()
		{
			int size = 0;
			foreach (Control c in this.Controls)
				size += this.Dock == DockStyle.Left || this.Dock == DockStyle.Right ? Math.Max(c.Width, c.PreferredSize.Width) : Math.Max(c.Height, c.PreferredSize.Height);
			if (this.Dock == DockStyle.Left || this.Dock == DockStyle.Right) { if (this.Width != size) this.Width = size; }
			else if (this.Height != size) this.Height = size;
		}

		protected override void OnLayout(LayoutEventArgs levent) { base.OnLayout(levent); this.FitToToolbars(); }

		// The controls placed over the area (the map tab's coordinates label) stay in front of it, as their place before it
		// in the container's controls says; Mono leaves the later window on top, so once shown they are raised again in order.
		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged(e);
			if (!this.Visible || !this.IsHandleCreated) return;
			this.BeginInvoke((MethodInvoker)(() =>
			{
				Control[] before = this.Parent.Controls.Cast<Control>().TakeWhile(c => c != this).ToArray();
				for (int i = before.Length - 1; i >= 0; i--) before[i].BringToFront();
			}));
		}
	}

	/// <summary>Stand-in: owns the tools, the toolbars and their option sets; builds WinForms strips for them.</summary>
	public class UltraToolbarsManager : Component, ISupportInitialize
	{
		internal readonly List<UltraToolbarsDockArea> dockAreas = new List<UltraToolbarsDockArea>();
		private readonly List<KeyValuePair<ToolStripItem, ToolBase>> items = new List<KeyValuePair<ToolStripItem, ToolBase>>();
		private bool initializing, rebuildPending, enabled = true;

		public UltraToolbarsManager()
		{
			this.Tools = new ToolsCollection(this);
			this.Toolbars = new UltraToolbarsCollection(this);
		}

		public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

		public ToolsCollection Tools { get; }
		public UltraToolbarsCollection Toolbars { get; }
		public OptionSetCollection OptionSets { get; } = new OptionSetCollection();
		public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
		public Control DockWithinContainer { get; set; }
		public Type DockWithinContainerBaseType { get; set; }
		public int DesignerFlags { get; set; }
		public int ShowFullMenusDelay { get; set; }
		public DefaultableBoolean AlwaysShowMenusExpanded { get; set; }
		public MenuAnimationStyle MenuAnimationStyle { get; set; }

		public bool Enabled
		{
			get { return this.enabled; }
			set { this.enabled = value; foreach (UltraToolbar t in this.Toolbars) if (t.strip != null) t.strip.Enabled = value; }
		}

		public event ToolClickEventHandler ToolClick;

		public void BeginInit() { this.initializing = true; }
		public void EndInit() { this.initializing = false; this.Rebuild(); }

		/// <summary>Rebuilds the strips once the current message is done (at once while there is no window yet).</summary>
		internal void RequestRebuild()
		{
			if (this.initializing || this.rebuildPending || this.DockWithinContainer == null) return;
			Control host = this.DockWithinContainer;
			if (!host.IsHandleCreated) { this.Rebuild(); return; }
			this.rebuildPending = true;
			host.BeginInvoke((MethodInvoker)this.Rebuild);
		}

		internal void Rebuild()
		{
			this.rebuildPending = false;
			if (this.DockWithinContainer == null) return;
			this.items.Clear();
			foreach (UltraToolbar bar in this.Toolbars)
			{
				if (bar.strip == null)
				{
					bar.strip = bar.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
					bar.strip.Dock = DockStyle.Top;
					bar.strip.GripStyle = ToolStripGripStyle.Hidden;
					UltraToolbarsDockArea area = this.dockAreas.Find(a => a.DockedPosition == bar.DockedPosition);
					(area ?? this.DockWithinContainer).Controls.Add(bar.strip);
				}
				bar.strip.SuspendLayout();
				DisposeItems(bar.strip.Items);
				this.AddItems(bar.strip.Items, bar.Tools, bar.IsMainMenuBar);
				bar.strip.Visible = bar.Visible;
				bar.strip.Enabled = this.enabled;
				bar.strip.ResumeLayout();
			}
			this.SyncItems();
			foreach (UltraToolbarsDockArea a in this.dockAreas) a.FitToToolbars();
		}

		// Items are disposed, not only dropped: their drop-downs are controls that must not be left to the finalizer.
		private static void DisposeItems(ToolStripItemCollection items)
		{
			ToolStripItem[] old = new ToolStripItem[items.Count];
			items.CopyTo(old, 0);
			items.Clear();
			foreach (ToolStripItem item in old)
			{
				if (item is ToolStripDropDownItem drop && drop.HasDropDownItems) DisposeItems(drop.DropDownItems);
				item.Dispose();
			}
		}

		private void AddItems(ToolStripItemCollection target, ToolsCollection tools, bool menu)
		{
			foreach (ToolBase tool in tools)
			{
				if (tool.InstanceProps.IsFirstInGroup && target.Count > 0) this.Track(new ToolStripSeparator(), tool, target);
				ToolStripItem item;
				if (tool is PopupMenuTool popup)
				{
					ToolStripDropDownItem drop = menu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
					this.AddItems(drop.DropDownItems, popup.Tools, true);
					if (drop.DropDownItems.Count == 0) drop.DropDownItems.Add(new ToolStripSeparator { Visible = false });
					drop.DropDownOpening += (s, e) => this.FillMdiWindowList(drop);
					item = drop;
				}
				else if (tool is MdiWindowListTool)
				{
					item = new ToolStripSeparator { Visible = false, Tag = tool };
					target.Add(item);
					continue;
				}
				else
				{
					item = menu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
					item.Click += (s, e) => this.OnToolClick(tool);
				}
				this.Track(item, tool, target);
			}
		}

		private void Track(ToolStripItem item, ToolBase tool, ToolStripItemCollection target)
		{
			target.Add(item);
			this.items.Add(new KeyValuePair<ToolStripItem, ToolBase>(item, tool));
		}

		/// <summary>Brings every item up to date with its tool's shared properties and checked state.</summary>
		internal void SyncItems()
		{
			foreach (KeyValuePair<ToolStripItem, ToolBase> pair in this.items)
			{
				ToolStripItem item = pair.Key;
				SharedProps p = pair.Value.SharedProps;
				item.Visible = p.Visible;
				if (item is ToolStripSeparator) continue;
				item.Text = p.Caption;
				item.Enabled = p.Enabled;
				item.ToolTipText = p.ToolTipText != "" ? p.ToolTipText : p.Caption.Replace("&", "");
				Image image = (p.AppearancesSmall.AppearanceIfSet ?? p.AppearancesLarge.AppearanceIfSet)?.Image as Image;
				if (item.Image != image) item.Image = image;
				// On a toolbar, a tool with an image shows the image alone (its caption is the tooltip), as the real toolbar's
				// default display style does; the toolbar is then as narrow as the form's layout expects.
				if (item is ToolStripButton b) b.DisplayStyle = image != null ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.Text;
				if (pair.Value is StateButtonTool state)
				{
					if (item is ToolStripButton sb) sb.Checked = state.Checked;
					else if (item is ToolStripMenuItem mi) mi.Checked = state.Checked;
				}
			}
		}

		/// <summary>Puts the container's MDI children, one item each, where an MdiWindowListTool stands in the menu.</summary>
		private void FillMdiWindowList(ToolStripDropDownItem drop)
		{
			ToolStripItemCollection list = drop.DropDownItems;
			for (int i = list.Count - 1; i >= 0; i--)
				if (list[i].Tag is Form) { ToolStripItem old = list[i]; list.RemoveAt(i); old.Dispose(); }
			Form host = this.DockWithinContainer as Form ?? this.DockWithinContainer?.FindForm();
			for (int i = list.Count - 1; i >= 0; i--)
			{
				if (!(list[i].Tag is MdiWindowListTool) || host == null) continue;
				int at = i + 1;
				foreach (Form child in host.MdiChildren)
				{
					if (!child.Visible) continue;
					ToolStripMenuItem mi = new ToolStripMenuItem(child.Text) { Tag = child, Checked = child == host.ActiveMdiChild };
					mi.Click += (s, e) => child.Activate();
					list.Insert(at++, mi);
				}
			}
		}

		/// <summary>A click on a tool: a state button changes state (within its option set), then ToolClick is raised.</summary>
		internal void OnToolClick(ToolBase tool)
		{
			if (!this.enabled || !tool.SharedProps.Enabled) return;
			if (tool is StateButtonTool state)
			{
				OptionSet set = state.OptionSetKey != "" ? this.OptionSets[state.OptionSetKey] : null;
				if (!state.Checked) state.Checked = true;
				else if (set == null || set.AllowAllUp) state.Checked = false;
			}
			this.ToolClick?.Invoke(this, new ToolClickEventArgs(tool));
		}
	}
}
