// Stand-in (rest of Infragistics.Win.UltraWinExplorerBar): a group of the explorer bar, its items and settings.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>Stand-in: a group (a header and a list of items).</summary>
	public class UltraExplorerBarGroup
	{
		private readonly UltraExplorerBarItemsCollection items;
		private bool expanded = true;
		private string text = "";
		internal UltraExplorerBar explorerBar;
		internal MouseButtons lastMouseButtonDownOnHeader;
		internal Rectangle virtualRect;

		public UltraExplorerBarGroup() { this.items = new UltraExplorerBarItemsCollection(this); }

		public string Key { get; set; }
		public string ToolTipText { get; set; }
		public bool Enabled { get; set; } = true;
		public bool Visible { get; set; } = true;
		public Control Container { get; set; }
		public UltraExplorerBarGroupSettings Settings { get; } = new UltraExplorerBarGroupSettings();
		public UltraExplorerBarItemSettings ItemSettings { get; } = new UltraExplorerBarItemSettings();
		public UltraExplorerBarItemsCollection Items { get { return this.items; } }
		public UltraExplorerBar ExplorerBar { get { return this.explorerBar; } }

		public string Text
		{
			get { return this.text; }
			set { this.text = value ?? ""; this.Refresh(); }
		}

		public bool Expanded
		{
			get { return this.expanded; }
			set { this.expanded = value; this.Refresh(); }
		}

		/// <summary>In the Listbar style the selected group is the one whose items show.</summary>
		public bool Selected
		{
			get { return this.explorerBar != null && this.explorerBar.SelectedGroup == this; }
			set { if (value && this.explorerBar != null) this.explorerBar.SelectedGroup = this; }
		}

		public int Index { get { return this.explorerBar == null ? -1 : this.explorerBar.Groups.IndexOf(this); } }
		public int VisibleIndex { get { return this.explorerBar == null ? -1 : this.explorerBar.VisibleGroups.IndexOf(this); } }
		public int ActivateableIndex { get { return this.explorerBar == null ? -1 : this.explorerBar.ActivateableGroups.IndexOf(this); } }
		public bool IsActivateable { get { return this.Visible && this.EnabledResolved; } }
		public bool EnabledResolved { get { return this.Enabled && (this.explorerBar == null || this.explorerBar.Enabled); } }
		public bool IsControlContainer { get { return this.Settings.Style == GroupStyle.ControlContainer; } }
		/// <summary>
		/// IsInEditMode is fixed at false in this stub, so a group never reports that its header
		/// text is being edited. In the library, it is true while the header is renamed in place.
		/// </summary>
		public bool IsInEditMode { get { return false; } }
		public UltraExplorerBarGroupSettingsResolved SettingsResolved { get { return new UltraExplorerBarGroupSettingsResolved(this); } }
		public string ToolTipTextResolved { get { return string.IsNullOrEmpty(this.ToolTipText) ? this.Text : this.ToolTipText; } }

		internal bool ContainerControlNeedsRefresh { get; set; }
		internal bool IsDropHighlightGroup { get { return false; } }
		internal int ItemScrollPosition { get; set; }
		internal bool UpItemScrollButtonEnabledState { get { return this.ItemScrollPosition > 0; } }
		internal bool DownItemScrollButtonEnabledState { get { return !this.IsLastItemFullyVisible; } }
		internal Rectangle VirtualRect { get { if (this.explorerBar != null) this.explorerBar.VisibleGroupsManager.VerifyGroupPositions(); return this.virtualRect; } }
		internal int HeaderHeight { get { return this.explorerBar == null ? 0 : this.explorerBar.Metrics.Header.GetHeight(this.explorerBar); } }
		internal int ItemAreaWidth { get { return Math.Max(0, this.VirtualRect.Width - 2); } }

		internal GroupUIElement UIElement
		{
			get
			{
				if (this.explorerBar == null)
					return null;
				GroupAreaUIElement area = this.explorerBar.UIElement.GetDescendant(typeof(GroupAreaUIElement)) as GroupAreaUIElement;
				return area == null ? null : area.GetDescendant(typeof(GroupUIElement), this) as GroupUIElement;
			}
		}

		internal ItemArrayList VisibleItems
		{
			get
			{
				ItemArrayList list = new ItemArrayList();
				foreach (UltraExplorerBarItem item in this.items)
					if (item.Visible)
						list.Add(item);
				return list;
			}
		}

		internal bool IsLastItemFullyVisible
		{
			get
			{
				ItemArrayList visible = this.VisibleItems;
				if (visible.Count == 0)
					return true;
				UltraExplorerBarItem last = visible[visible.Count - 1];
				return last.UIElement != null && this.UIElement != null && last.UIElement.Rect.Bottom <= this.UIElement.Rect.Bottom;
			}
		}

		internal void Refresh()
		{
			if (this.explorerBar != null)
				this.explorerBar.DirtyLayout();
		}

		internal void InitializeContainerControl() { }
		internal void SetContainerControlVisibleStatus(bool visible) { if (this.Container != null) this.Container.Visible = visible; }
		/// <summary>
		/// Empty body. The group is not scrolled into view in this stub, unlike the library, which
		/// scrolls the control until the group shows.
		/// </summary>
		internal void EnsureGroupInView() { }
		/// <summary>
		/// Empty body. No in-place editing of the header text starts in this stub, unlike the
		/// library, which opens an editor over the group header.
		/// </summary>
		internal void Rename() { }

		/// <summary>A header click selects the group (Listbar) or toggles it (explorer bar style).</summary>
		internal void DoHeaderClick()
		{
			if (this.explorerBar == null || !this.EnabledResolved)
				return;
			if (this.explorerBar.IsExplorerBarStyle)
				this.Expanded = !this.Expanded;
			else
				this.explorerBar.SelectedGroup = this;
		}

		internal void DoVerticalScroll_Listbar(ScrollEventType type)
		{
			this.ItemScrollPosition = Math.Max(0, this.ItemScrollPosition + (type == ScrollEventType.SmallDecrement ? -1 : 1));
			this.Refresh();
		}

		internal void ResolveHeaderAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps, bool hotTracking)
		{
			this.Settings.HeaderAppearance.MergeData(ref appearance, ref requestedProps);
			UltraExplorerBarUtility.SetDefault(ref appearance, ref requestedProps, SystemColors.Control, SystemColors.ControlText);
			if ((requestedProps & AppearancePropFlags.TextVAlign) != 0) { appearance.TextVAlign = VAlign.Middle; requestedProps &= ~AppearancePropFlags.TextVAlign; }
			if ((requestedProps & AppearancePropFlags.TextHAlign) != 0) { appearance.TextHAlign = HAlign.Center; requestedProps &= ~AppearancePropFlags.TextHAlign; }
		}

		internal void ResolveScrollButtonAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			UltraExplorerBarUtility.SetDefault(ref appearance, ref requestedProps, SystemColors.Control, SystemColors.ControlText);
		}
	}

	/// <summary>Stand-in: the groups of an explorer bar, by index or key.</summary>
	public class UltraExplorerBarGroupsCollection : IEnumerable
	{
		private readonly ArrayList list = new ArrayList();
		private readonly UltraExplorerBar owner;

		internal UltraExplorerBarGroupsCollection(UltraExplorerBar owner) { this.owner = owner; }

		public int Count { get { return this.list.Count; } }
		public UltraExplorerBarGroup this[int index] { get { return (UltraExplorerBarGroup)this.list[index]; } }
		public UltraExplorerBarGroup this[string key]
		{
			get
			{
				foreach (UltraExplorerBarGroup g in this.list)
					if (g.Key == key)
						return g;
				throw new ArgumentException("No group has the key " + key + ".");
			}
		}

		public UltraExplorerBarGroup Add(UltraExplorerBarGroup group)
		{
			group.explorerBar = this.owner;
			this.list.Add(group);
			this.owner.DirtyLayout();
			return group;
		}

		public UltraExplorerBarGroup Add() { return this.Add(new UltraExplorerBarGroup()); }
		public int IndexOf(UltraExplorerBarGroup group) { return this.list.IndexOf(group); }

		public void Remove(UltraExplorerBarGroup group)
		{
			this.list.Remove(group);
			group.explorerBar = null;
			this.owner.DirtyLayout();
		}

		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: the settings of a group.</summary>
	public class UltraExplorerBarGroupSettings
	{
		public GroupStyle Style { get; set; }
		public DefaultableBoolean AllowEdit { get; set; }
		public DefaultableBoolean AllowDrag { get; set; }
		public DefaultableBoolean ShowToolTips { get; set; }
		public DefaultableBoolean HeaderVisible { get; set; }
		public UIElementButtonStyle HeaderButtonStyle { get; set; }
		public int ItemAreaHeight { get; set; }
		public Appearance HeaderAppearance { get; set; }
		public Appearance AppearanceItemArea { get; set; }
	}

	/// <summary>Stand-in: a group's settings resolved against the control's.</summary>
	public class UltraExplorerBarGroupSettingsResolved
	{
		private readonly UltraExplorerBarGroup group;
		public UltraExplorerBarGroupSettingsResolved(UltraExplorerBarGroup group) { this.group = group; }

		private UltraExplorerBarGroupSettings Control { get { return this.group.ExplorerBar == null ? null : this.group.ExplorerBar.GroupSettings; } }

		public bool AllowEdit { get { return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.group.Settings.AllowEdit, this.Control == null ? DefaultableBoolean.Default : this.Control.AllowEdit, false); } }
		public bool AllowDrag { get { return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.group.Settings.AllowDrag, this.Control == null ? DefaultableBoolean.Default : this.Control.AllowDrag, true); } }
		public bool ShowToolTips { get { return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.group.Settings.ShowToolTips, this.Control == null ? DefaultableBoolean.Default : this.Control.ShowToolTips, true); } }
		public bool HeaderVisible { get { return UltraExplorerBarUtility.ResolveDefaultableBoolean(this.group.Settings.HeaderVisible, this.Control == null ? DefaultableBoolean.Default : this.Control.HeaderVisible, true); } }
		public UIElementButtonStyle HeaderButtonStyle
		{
			get
			{
				if (this.group.Settings.HeaderButtonStyle != UIElementButtonStyle.Default) return this.group.Settings.HeaderButtonStyle;
				if (this.Control != null && this.Control.HeaderButtonStyle != UIElementButtonStyle.Default) return this.Control.HeaderButtonStyle;
				return UIElementButtonStyle.Button;
			}
		}
		public GroupStyle Style
		{
			get
			{
				if (this.group.Settings.Style != GroupStyle.Default) return this.group.Settings.Style;
				if (this.Control != null && this.Control.Style != GroupStyle.Default) return this.Control.Style;
				return this.group.ExplorerBar != null && this.group.ExplorerBar.Style == UltraExplorerBarStyle.Listbar ? GroupStyle.LargeImagesWithTextBelow : GroupStyle.SmallImagesWithText;
			}
		}
		public int MaxLines { get { return 1; } }
		public EmbeddableEditorBase Editor { get { return this.group.ExplorerBar == null ? null : this.group.ExplorerBar.DefaultEditor; } }
	}
}
