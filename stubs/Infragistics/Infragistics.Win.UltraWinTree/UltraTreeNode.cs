// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNode and its nodes collection, written from the
// program's callers (its node classes inherit UltraTreeNode). Each node drives a WinForms TreeNode.
using System;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinTree
{
	/// <summary>Stand-in: the appearances a tree or a single node takes.</summary>
	public class Override
	{
		private Appearance nodeAppearance, activeNodeAppearance;
		public Appearance NodeAppearance { get { return this.nodeAppearance ?? (this.nodeAppearance = new Appearance()); } set { this.nodeAppearance = value; } }
		public Appearance ActiveNodeAppearance { get { return this.activeNodeAppearance ?? (this.activeNodeAppearance = new Appearance()); } set { this.activeNodeAppearance = value; } }
		internal Appearance NodeAppearanceIfSet { get { return this.nodeAppearance; } }
	}

	/// <summary>Stand-in: a keyed tree node; keys are unique over the whole tree.</summary>
	public class UltraTreeNode : KeyedSubObjectBase
	{
		internal readonly TreeNode tn;
		internal TreeNodesCollection parentCollection;
		private Override ovr;
		private bool expanded;

		public UltraTreeNode() : this(null, null) { }
		public UltraTreeNode(string key) : this(key, null) { }
		public UltraTreeNode(string key, string text)
		{
			// Unlike Infragistics, whose UltraTree draws its own nodes rather than being a
			// WinForms TreeView, this stub keeps each node as a WinForms TreeNode. The Tag points
			// back to this node, which is how the tree maps the native node of a click or
			// selection to it.
			this.tn = new TreeNode { Tag = this };
			this.Nodes = new TreeNodesCollection(null, this);
			if (key != null) this.Key = key;
			this.Text = text ?? "";
		}

		public override string Key
		{
			get { return base.Key; }
			set
			{
				UltraTree tree = this.Control;
				string old = base.Key;
				tree?.ChangeKey(this, old, value);
				try { base.Key = value; }
				catch { tree?.ChangeKey(this, value, old); throw; }
			}
		}

		public string Text { get { return this.tn.Text; } set { this.tn.Text = value ?? ""; } }
		public TreeNodesCollection Nodes { get; }
		public UltraTreeNode Parent { get { return this.parentCollection?.OwnerNode; } }
		public UltraTree Control { get { return this.parentCollection?.Tree; } }
		public int Index { get { return this.parentCollection == null ? -1 : this.parentCollection.IndexOf(this); } }
		public int Level { get { return this.Parent == null ? 0 : this.Parent.Level + 1; } }
		public Override Override { get { return this.ovr ?? (this.ovr = new Override()); } set { this.ovr = value; } }
		internal Override OverrideIfSet { get { return this.ovr; } }

		public bool Expanded
		{
			get { return this.tn.TreeView != null ? this.tn.IsExpanded : this.expanded; }
			set { this.expanded = value; this.ApplyExpanded(); }
		}

		internal void ApplyExpanded()
		{
			if (this.tn.TreeView == null) return;
			if (this.expanded) this.tn.Expand(); else this.tn.Collapse();
		}

		public bool Selected
		{
			get { UltraTree t = this.Control; return t != null && t.SelectedNodes.Contains(this); }
			set { this.Control?.SetSelected(this, value); }
		}

		public bool IsActive { get { UltraTree t = this.Control; return t != null && t.ActiveNode == this; } }

		public bool IsAncestorOf(UltraTreeNode node)
		{
			for (UltraTreeNode p = node?.Parent; p != null; p = p.Parent)
				if (p == this) return true;
			return false;
		}

		public void BringIntoView() { if (this.tn.TreeView != null) this.tn.EnsureVisible(); }

		public void Remove() { this.parentCollection?.Remove(this); }

		/// <summary>Called after the node has left the collection it was in.</summary>
		protected virtual void OnRemovedFromCollection(KeyedSubObjectsCollectionBase primaryCollection) { }

		internal void RaiseRemovedFromCollection(KeyedSubObjectsCollectionBase collection) { this.OnRemovedFromCollection(collection); }
	}

	/// <summary>Stand-in: the child nodes of the tree or of a node.</summary>
	public class TreeNodesCollection : KeyedSubObjectsCollectionBase
	{
		private readonly UltraTree tree;
		internal TreeNodesCollection(UltraTree tree, UltraTreeNode owner) { this.tree = tree; this.OwnerNode = owner; }

		internal UltraTreeNode OwnerNode { get; }
		internal UltraTree Tree { get { return this.tree ?? this.OwnerNode?.Control; } }
		private TreeNodeCollection Native { get { return this.OwnerNode != null ? this.OwnerNode.tn.Nodes : this.tree.BaseNodes; } }

		public UltraTreeNode this[int index] { get { return (UltraTreeNode)this.List[index]; } }
		public UltraTreeNode this[string key] { get { return (UltraTreeNode)this.GetItem(key); } }

		public UltraTreeNode Add() { return this.Add(new UltraTreeNode()); }
		public UltraTreeNode Add(string key) { return this.Add(new UltraTreeNode(key)); }
		public UltraTreeNode Add(string key, string text) { return this.Add(new UltraTreeNode(key, text)); }

		public UltraTreeNode Add(UltraTreeNode node)
		{
			if (node.parentCollection != null) throw new ArgumentException("The node is already in a collection.", nameof(node));
			UltraTree t = this.Tree;
			t?.RegisterKeys(node, true);
			this.InternalAdd(node);
			node.parentCollection = this;
			if (t != null) t.SuppressSelectEvents(() => this.Native.Add(node.tn)); else this.Native.Add(node.tn);
			t?.RegisterKeys(node, false);
			return node;
		}

		public void AddRange(UltraTreeNode[] nodes) { foreach (UltraTreeNode n in nodes) this.Add(n); }

		public void Remove(UltraTreeNode node)
		{
			if (node == null || node.parentCollection != this) return;
			UltraTree t = this.Tree;
			t?.Forget(node);
			this.InternalRemove(node);
			node.parentCollection = null;
			if (t != null) t.SuppressSelectEvents(() => node.tn.Remove()); else node.tn.Remove();
			node.RaiseRemovedFromCollection(this);
		}

		public void RemoveAt(int index) { this.Remove(this[index]); }

		public void Clear()
		{
			for (int i = this.Count - 1; i >= 0; i--) this.Remove(this[i]);
		}
	}
}
