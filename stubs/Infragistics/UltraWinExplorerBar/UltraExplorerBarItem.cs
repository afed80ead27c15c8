// Stand-in (rest of Infragistics.Win.UltraWinExplorerBar): an item of a group, its settings and appearances.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>Stand-in: an item (a button, check button, label or separator) of a group.</summary>
	public class UltraExplorerBarItem
	{
		private string text = "";
		internal UltraExplorerBarGroup group;

		public string Key { get; set; }
		public string ToolTipText { get; set; }
		public bool Visible { get; set; } = true;
		public bool Checked { get; set; }
		public UltraExplorerBarItemSettings Settings { get; } = new UltraExplorerBarItemSettings();
		public UltraExplorerBarGroup Group { get { return this.group; } }
		public UltraExplorerBar ExplorerBar { get { return this.group == null ? null : this.group.ExplorerBar; } }
		public UltraExplorerBarItemSettingsResolved SettingsResolved { get { return new UltraExplorerBarItemSettingsResolved(this); } }

		public string Text
		{
			get { return this.text; }
			set { this.text = value ?? ""; if (this.group != null) this.group.Refresh(); }
		}

		public bool Active
		{
			get { return this.ExplorerBar != null && this.ExplorerBar.ActiveItem == this; }
			set { if (value && this.ExplorerBar != null) this.ExplorerBar.ActiveItem = this; }
		}

		public int Index { get { return this.group == null ? -1 : this.group.Items.IndexOf(this); } }
		public int VisibleIndex { get { return this.group == null ? -1 : this.group.VisibleItems.IndexOf(this); } }
		public string ToolTipTextResolved { get { return string.IsNullOrEmpty(this.ToolTipText) ? this.Text : this.ToolTipText; } }

		/// <summary>
		/// IsInEditMode is fixed at false in this stub, so an item never reports that its text is
		/// being edited. In the library, it is true while the item is renamed in place.
		/// </summary>
		internal bool IsInEditMode { get { return false; } }
		internal bool HasCustomEditor { get { return this.Settings.Editor != null || this.Settings.EditorControl != null; } }
		internal bool IsHotTracking { get { ItemUIElement e = this.UIElement as ItemUIElement; return e != null && e.IsMouseOver && this.SettingsResolved.HotTracking; } }
		internal bool CheckedResolved { get { return this.IsStateButtonStyle && this.Checked; } }
		internal bool IsButtonStyle { get { return this.SettingsResolved.Style == ItemStyle.Button; } }
		internal bool IsStateButtonStyle { get { return this.SettingsResolved.Style == ItemStyle.StateButton; } }
		internal bool IsLabelStyle { get { return this.SettingsResolved.Style == ItemStyle.Label; } }
		internal bool IsSeparatorStyle { get { return this.SettingsResolved.Style == ItemStyle.Separator; } }

		internal bool IsDisplayingLargeImages
		{
			get
			{
				if (this.group == null)
					return false;
				GroupStyle style = this.group.SettingsResolved.Style;
				return style == GroupStyle.LargeImages || style == GroupStyle.LargeImagesWithText || style == GroupStyle.LargeImagesWithTextBelow;
			}
		}

		internal bool IsDisplayingImagesOnly
		{
			get { return this.group != null && (this.group.SettingsResolved.Style == GroupStyle.LargeImages || this.group.SettingsResolved.Style == GroupStyle.SmallImages); }
		}

		internal Size ImageSize
		{
			get
			{
				if (this.ExplorerBar == null)
					return new Size(16, 16);
				return this.IsDisplayingLargeImages ? this.ExplorerBar.ImageSizeLarge : this.ExplorerBar.ImageSizeSmall;
			}
		}

		internal Padding ImagePaddingSmall { get { return this.ExplorerBar == null ? new Padding(2) : this.ExplorerBar.Metrics.Item.ImagePaddingSmall; } }

		internal bool TextRequiresMultipleLines
		{
			get
			{
				if (this.ExplorerBar == null || this.group == null)
					return false;
				return TextRenderer.MeasureText(this.Text, this.ExplorerBar.Font).Width > this.group.ItemAreaWidth;
			}
		}

		internal UIElementBorderStyle BorderStyleItemArea { get { return this.IsHotTracking && this.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightEntireItem ? this.SettingsResolved.HotTrackBorderStyle : UIElementBorderStyle.None; } }
		internal UIElementBorderStyle BorderStyleItemImageArea { get { return this.IsHotTracking && this.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightImage ? this.SettingsResolved.HotTrackBorderStyle : UIElementBorderStyle.None; } }
		internal UIElementBorderStyle BorderStyleItemTextArea { get { return this.IsHotTracking && this.SettingsResolved.HotTrackStyle == ItemHotTrackStyle.HighlightText ? this.SettingsResolved.HotTrackBorderStyle : UIElementBorderStyle.None; } }

		internal ItemUIElementBase UIElement
		{
			get
			{
				if (this.group == null || this.group.UIElement == null)
					return null;
				return this.group.UIElement.GetDescendant(typeof(ItemUIElementBase), this) as ItemUIElementBase;
			}
		}

		internal bool IsPointInClickArea()
		{
			ItemUIElementBase e = this.UIElement;
			return e != null && this.ExplorerBar != null && e.Rect.Contains(this.ExplorerBar.PointToClient(Control.MousePosition));
		}

		internal void DoMouseDown(MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left && this.ExplorerBar != null && this.SettingsResolved.Enabled)
				this.ExplorerBar.ActiveItem = this;
		}

		/// <summary>
		/// Empty body that ignores ensureGroupInView. In this stub nothing scrolls, unlike the
		/// library, which scrolls the item (and, when asked, its group) into view.
		/// </summary>
		internal void EnsureItemInView(bool ensureGroupInView) { }
		/// <summary>
		/// Empty body. No in-place editing of the item text starts in this stub, unlike the
		/// library, which opens an editor over the item.
		/// </summary>
		internal void Rename() { }

		internal void ResolveAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps, bool inEditMode, bool hotTracking, bool active, bool isChecked, bool largeImages)
		{
			this.ResolveAppearanceHelper(ref appearance, ref requestedProps, inEditMode, hotTracking, active, isChecked, largeImages, hotTracking);
		}

		/// <summary>Merges the item's appearances (active, hot-tracked, normal; large or small set), then the group's and the control's item settings, then defaults.</summary>
		internal void ResolveAppearanceHelper(ref AppearanceData appearance, ref AppearancePropFlags requestedProps, bool inEditMode, bool hotTracking, bool active, bool isChecked, bool largeImages, bool hotTrackingBackground)
		{
			foreach (UltraExplorerBarItemSettings s in new[] { this.Settings, this.group == null ? null : this.group.ItemSettings, this.ExplorerBar == null ? null : this.ExplorerBar.ItemSettings })
			{
				if (s == null)
					continue;
				ItemAppearances set = largeImages ? s.AppearancesLarge : s.AppearancesSmall;
				if (active || isChecked)
					set.ActiveAppearance.MergeData(ref appearance, ref requestedProps);
				if (hotTracking && hotTrackingBackground)
					set.HotTrackAppearance.MergeData(ref appearance, ref requestedProps);
				set.Appearance.MergeData(ref appearance, ref requestedProps);
				s.Appearance.MergeData(ref appearance, ref requestedProps);
			}
			if (active || isChecked)
				UltraExplorerBarUtility.SetDefault(ref appearance, ref requestedProps, SystemColors.Highlight, SystemColors.HighlightText);
			else if (hotTracking && hotTrackingBackground)
				UltraExplorerBarUtility.SetDefault(ref appearance, ref requestedProps, SystemColors.ControlLight, SystemColors.ControlText);
			UltraExplorerBarUtility.SetDefault(ref appearance, ref requestedProps, Color.Empty, SystemColors.ControlText);
			if ((requestedProps & AppearancePropFlags.ImageHAlign) != 0) { appearance.ImageHAlign = largeImages ? HAlign.Center : HAlign.Left; requestedProps &= ~AppearancePropFlags.ImageHAlign; }
			if ((requestedProps & AppearancePropFlags.ImageVAlign) != 0) { appearance.ImageVAlign = VAlign.Middle; requestedProps &= ~AppearancePropFlags.ImageVAlign; }
			if ((requestedProps & AppearancePropFlags.TextHAlign) != 0) { appearance.TextHAlign = largeImages ? HAlign.Center : HAlign.Left; requestedProps &= ~AppearancePropFlags.TextHAlign; }
			if ((requestedProps & AppearancePropFlags.TextVAlign) != 0) { appearance.TextVAlign = VAlign.Middle; requestedProps &= ~AppearancePropFlags.TextVAlign; }
		}
	}

	/// <summary>Stand-in: the items of a group, by index or key.</summary>
	public class UltraExplorerBarItemsCollection : IEnumerable
	{
		private readonly ArrayList list = new ArrayList();
		private readonly UltraExplorerBarGroup owner;

		internal UltraExplorerBarItemsCollection(UltraExplorerBarGroup owner) { this.owner = owner; }

		public int Count { get { return this.list.Count; } }
		public UltraExplorerBarItem this[int index] { get { return (UltraExplorerBarItem)this.list[index]; } }
		public UltraExplorerBarItem this[string key]
		{
			get
			{
				foreach (UltraExplorerBarItem i in this.list)
					if (i.Key == key)
						return i;
				throw new ArgumentException("No item has the key " + key + ".");
			}
		}

		public UltraExplorerBarItem Add(UltraExplorerBarItem item)
		{
			item.group = this.owner;
			this.list.Add(item);
			this.owner.Refresh();
			return item;
		}

		public UltraExplorerBarItem Add() { return this.Add(new UltraExplorerBarItem()); }
		public int IndexOf(UltraExplorerBarItem item) { return this.list.IndexOf(item); }

		public void Remove(UltraExplorerBarItem item)
		{
			this.list.Remove(item);
			item.group = null;
			this.owner.Refresh();
		}

		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: the appearances of an item for one image size.</summary>
	public class ItemAppearances
	{
		private Appearance appearance, activeAppearance, hotTrackAppearance;
		public Appearance Appearance { get { return this.appearance ?? (this.appearance = new Appearance()); } set { this.appearance = value; } }
		public Appearance ActiveAppearance { get { return this.activeAppearance ?? (this.activeAppearance = new Appearance()); } set { this.activeAppearance = value; } }
		public Appearance HotTrackAppearance { get { return this.hotTrackAppearance ?? (this.hotTrackAppearance = new Appearance()); } set { this.hotTrackAppearance = value; } }
	}

	/// <summary>Stand-in: item settings at the item, group or control level (Default/0/-1 = take the next level's).</summary>
	public class UltraExplorerBarItemSettings
	{
		public ItemDragStyle AllowDragCopy { get; set; }
		public ItemDragStyle AllowDragMove { get; set; }
		public DefaultableBoolean AllowEdit { get; set; }
		public DefaultableBoolean Enabled { get; set; }
		public DefaultableBoolean HotTracking { get; set; }
		public DefaultableBoolean ShowToolTips { get; set; }
		public DefaultableBoolean UseDefaultImage { get; set; }
		public DefaultableBoolean UseMnemonics { get; set; }
		public EmbeddableEditorBase Editor { get; set; }
		public Control EditorControl { get; set; }
		public int Height { get; set; }
		public int Indent { get; set; } = -1;
		public int MaxLines { get; set; }
		public UIElementBorderStyle HotTrackBorderStyle { get; set; }
		public ItemHotTrackStyle HotTrackStyle { get; set; }
		public SeparatorStyle SeparatorStyle { get; set; }
		public ItemStyle Style { get; set; }
		public Appearance Appearance { get; set; }
		public ItemAppearances AppearancesLarge { get; } = new ItemAppearances();
		public ItemAppearances AppearancesSmall { get; } = new ItemAppearances();
	}
}
