// Stand-in for Infragistics.Win.UltraWinTree.UltraTree, written from the program's callers: a WinForms
// TreeView of keyed UltraTreeNodes with an active node, a selection, BeforeActivate (cancelable) and
// AfterSelect, events that can be switched off through EventManager, and node images from appearances.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
	public enum TreeEventIds { BeforeActivate, AfterActivate, BeforeSelect, AfterSelect }

	public enum NodeConnectorStyle { Default = 0, Dotted, Dashed, Solid, Inset, None }

	public class CancelableNodeEventArgs : CancelEventArgs
	{
		public CancelableNodeEventArgs(UltraTreeNode node) { this.TreeNode = node; }
		public UltraTreeNode TreeNode { get; }
	}

	public delegate void BeforeNodeChangedEventHandler(object sender, CancelableNodeEventArgs e);

	public class SelectEventArgs : EventArgs
	{
		public SelectEventArgs(SelectedNodesCollection newSelections) { this.NewSelections = newSelections; }
		public SelectedNodesCollection NewSelections { get; }
	}

	public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);

	/// <summary>Stand-in: the selected nodes (the tree selects one node at a time).</summary>
	public class SelectedNodesCollection : IEnumerable
	{
		internal readonly List<UltraTreeNode> list = new List<UltraTreeNode>();
		public int Count { get { return this.list.Count; } }
		public UltraTreeNode this[int index] { get { return this.list[index]; } }
		public bool Contains(UltraTreeNode node) { return this.list.Contains(node); }
		public IEnumerator GetEnumerator() { return this.list.ToArray().GetEnumerator(); }
	}

	/// <summary>Stand-in: switches the tree's events on and off.</summary>
	public class TreeEventManager
	{
		private readonly HashSet<TreeEventIds> disabled = new HashSet<TreeEventIds>();
		public void SetEnabled(TreeEventIds id, bool enabled) { if (enabled) this.disabled.Remove(id); else this.disabled.Add(id); }
		public bool IsEnabled(TreeEventIds id) { return !this.disabled.Contains(id); }
	}

	/// <summary>Stand-in: a TreeView holding UltraTreeNodes.</summary>
	public class UltraTree : TreeView, ISupportInitialize
	{
		private readonly Dictionary<string, UltraTreeNode> keys = new Dictionary<string, UltraTreeNode>(StringComparer.OrdinalIgnoreCase);
		private UltraTreeNode activeNode;
		private Override ovr;
		private NodeConnectorStyle connectorStyle;
		private int suppress;

		public UltraTree()
		{
			this.Nodes = new TreeNodesCollection(this, null);
			this.SelectedNodes = new SelectedNodesCollection();
			this.EventManager = new TreeEventManager();
			this.HideSelection = false;
		}

		public new TreeNodesCollection Nodes { get; }
		internal TreeNodeCollection BaseNodes { get { return base.Nodes; } }
		public SelectedNodesCollection SelectedNodes { get; }
		public TreeEventManager EventManager { get; }
		public IUIElementDrawFilter DrawFilter { get; set; }
		public Override Override { get { return this.ovr ?? (this.ovr = new Override()); } set { this.ovr = value; this.SyncImages(this.Nodes); } }
		public NodeConnectorStyle NodeConnectorStyle
		{
			get { return this.connectorStyle; }
			set { this.connectorStyle = value; this.ShowLines = value != NodeConnectorStyle.None; }
		}

		public new event BeforeNodeChangedEventHandler BeforeActivate;
		public new event AfterNodeSelectEventHandler AfterSelect;

		public void BeginInit() { }
		public void EndInit() { }

		public UltraTreeNode GetNodeByKey(string key)
		{
			UltraTreeNode node;
			return key != null && this.keys.TryGetValue(key, out node) ? node : null;
		}

		public UltraTreeNode GetNodeFromPoint(int x, int y) { return this.GetNodeAt(x, y)?.Tag as UltraTreeNode; }
		public UltraTreeNode GetNodeFromPoint(Point point) { return this.GetNodeFromPoint(point.X, point.Y); }

		/// <summary>The active node. Setting it raises BeforeActivate, which can cancel the change.</summary>
		public UltraTreeNode ActiveNode
		{
			get { return this.activeNode; }
			set
			{
				if (value == this.activeNode) return;
				if (value != null && !this.RaiseBeforeActivate(value)) return;
				this.SetActive(value);
				if (value != null) this.SuppressSelectEvents(() => this.SelectedNode = value.tn);
			}
		}

		// The active node takes the back colour of Override.ActiveNodeAppearance.
		private void SetActive(UltraTreeNode node)
		{
			if (this.activeNode != null) this.activeNode.tn.BackColor = Color.Empty;
			this.activeNode = node;
			Color back = this.ovr?.ActiveNodeAppearance.BackColor ?? Color.Empty;
			if (node != null && !back.IsEmpty) node.tn.BackColor = back;
		}

		private bool RaiseBeforeActivate(UltraTreeNode node)
		{
			if (!this.EventManager.IsEnabled(TreeEventIds.BeforeActivate) || this.BeforeActivate == null) return true;
			CancelableNodeEventArgs e = new CancelableNodeEventArgs(node);
			this.BeforeActivate(this, e);
			return !e.Cancel;
		}

		/// <summary>Selects or unselects a node; a change of selection raises AfterSelect.</summary>
		internal void SetSelected(UltraTreeNode node, bool selected)
		{
			if (selected == this.SelectedNodes.Contains(node)) return;
			this.SelectedNodes.list.Clear();
			if (selected)
			{
				this.SelectedNodes.list.Add(node);
				this.SuppressSelectEvents(() => this.SelectedNode = node.tn);
			}
			if (this.EventManager.IsEnabled(TreeEventIds.AfterSelect) && this.AfterSelect != null)
			{
				SelectedNodesCollection news = new SelectedNodesCollection();
				if (selected) news.list.Add(node);
				this.AfterSelect(this, new SelectEventArgs(news));
			}
		}

		internal void SuppressSelectEvents(Action action)
		{
			this.suppress++;
			try { action(); }
			finally { this.suppress--; }
		}

		// The TreeView selects its first node when it takes the focus with none selected; the tree doesn't.
		protected override void OnGotFocus(EventArgs e)
		{
			bool none = this.SelectedNode == null;
			this.SuppressSelectEvents(() => { base.OnGotFocus(e); if (none && this.SelectedNode != null) this.SelectedNode = null; });
		}

		// A click or key press on a node activates it (BeforeActivate may cancel) and then selects it.
		protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
		{
			if (this.suppress > 0) return;
			UltraTreeNode node = e.Node?.Tag as UltraTreeNode;
			if (node != null && node != this.activeNode && !this.RaiseBeforeActivate(node)) e.Cancel = true;
		}

		protected override void OnAfterSelect(TreeViewEventArgs e)
		{
			if (this.suppress > 0) return;
			UltraTreeNode node = e.Node?.Tag as UltraTreeNode;
			if (node == null) return;
			this.SetActive(node);
			this.SetSelected(node, true);
		}

		// Keys are unique over the whole tree; check == true only tests that a subtree can join.
		internal void RegisterKeys(UltraTreeNode node, bool check)
		{
			string key = node.Key;
			if (!string.IsNullOrEmpty(key))
			{
				UltraTreeNode other;
				if (check && this.keys.TryGetValue(key, out other) && other != node)
					throw new ArgumentException("Key already exists in the tree: " + key);
				if (!check) this.keys[key] = node;
			}
			if (!check) { this.SyncImage(node); node.ApplyExpanded(); }
			foreach (UltraTreeNode child in node.Nodes) this.RegisterKeys(child, check);
		}

		internal void ChangeKey(UltraTreeNode node, string oldKey, string newKey)
		{
			UltraTreeNode other;
			if (!string.IsNullOrEmpty(newKey) && this.keys.TryGetValue(newKey, out other) && other != node)
				throw new ArgumentException("Key already exists in the tree: " + newKey);
			if (!string.IsNullOrEmpty(oldKey) && this.keys.TryGetValue(oldKey, out other) && other == node) this.keys.Remove(oldKey);
			if (!string.IsNullOrEmpty(newKey)) this.keys[newKey] = node;
		}

		/// <summary>Drops a subtree that leaves the tree from the keys, the active node and the selection.</summary>
		internal void Forget(UltraTreeNode node)
		{
			UltraTreeNode other;
			if (!string.IsNullOrEmpty(node.Key) && this.keys.TryGetValue(node.Key, out other) && other == node) this.keys.Remove(node.Key);
			if (this.activeNode == node) this.SetActive(null);
			this.SelectedNodes.list.Remove(node);
			foreach (UltraTreeNode child in node.Nodes) this.Forget(child);
		}

		// The node image is an index into ImageList, taken from the node's own override, else the tree's.
		private void SyncImage(UltraTreeNode node)
		{
			object image = node.OverrideIfSet?.NodeAppearanceIfSet?.Image ?? this.ovr?.NodeAppearanceIfSet?.Image;
			int index = image is int i ? i : -1;
			if (node.tn.ImageIndex != index) node.tn.ImageIndex = index;
			if (node.tn.SelectedImageIndex != index) node.tn.SelectedImageIndex = index;
		}

		private void SyncImages(TreeNodesCollection nodes)
		{
			foreach (UltraTreeNode n in nodes) { this.SyncImage(n); this.SyncImages(n.Nodes); }
		}

		// Appearance images may change after a node joined the tree: bring them up to date before painting.
		protected override void WndProc(ref Message m)
		{
			if (m.Msg == 0x000F) this.SyncImages(this.Nodes);
			base.WndProc(ref m);
		}
	}
}
