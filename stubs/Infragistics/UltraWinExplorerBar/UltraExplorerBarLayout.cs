// Stand-in (rest of Infragistics.Win.UltraWinExplorerBar): the layout of groups and items (visible-groups
// manager, metrics, element classes the project's piece names) and the helpers it calls.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;

namespace Infragistics.Win.UltraWinExplorerBar
{
	/// <summary>Stand-in: keeps the visible groups and their rectangles (relative to the margins).</summary>
	internal class VisibleGroupsManager
	{
		private readonly UltraExplorerBar bar;
		private GroupArrayList visible;
		private Size laidOutFor = Size.Empty;

		internal VisibleGroupsManager(UltraExplorerBar bar) { this.bar = bar; }

		internal bool VisibleGroupsDirty { get { return this.visible == null; } set { if (value) { this.visible = null; this.GroupPositionsDirty = true; } } }
		internal bool GroupPositionsDirty { get; set; } = true;
		internal GroupArrayList VisibleGroups { get { return this.VisibleGroupsArray; } }

		internal GroupArrayList VisibleGroupsArray
		{
			get
			{
				if (this.visible == null)
				{
					this.visible = new GroupArrayList();
					foreach (UltraExplorerBarGroup g in this.bar.Groups)
						if (g.Visible)
							this.visible.Add(g);
				}
				return this.visible;
			}
		}

		/// <summary>Listbar: headers of the groups up to the selected one at the top, the rest at the bottom,
		/// the selected group taking the space between. Explorer bar: groups stacked, expanded ones with their items.</summary>
		internal void VerifyGroupPositions()
		{
			Size client = this.bar.ClientSize;
			if (!this.GroupPositionsDirty && client == this.laidOutFor)
				return;
			this.GroupPositionsDirty = false;
			this.laidOutFor = client;
			Margins m = this.bar.MarginsResolved;
			int width = Math.Max(0, client.Width - m.Left - m.Right);
			int height = Math.Max(0, client.Height - m.Top - m.Bottom);
			int header = this.bar.Metrics.Header.GetHeight(this.bar);
			GroupArrayList groups = this.VisibleGroupsArray;
			if (this.bar.IsExplorerBarStyle)
			{
				int y = 0;
				foreach (UltraExplorerBarGroup g in groups)
				{
					int h = header;
					if (g.Expanded)
						foreach (UltraExplorerBarItem item in g.VisibleItems)
							h += item.SettingsResolved.Height;
					g.virtualRect = new Rectangle(m.Left, y, width, h + 4);
					y += h + 4 + this.bar.GroupSpacingResolved;
				}
				return;
			}
			UltraExplorerBarGroup selected = this.bar.SelectedGroup;
			int selectedHeight = Math.Max(header, height - (groups.Count - 1) * header);
			int top = 0;
			foreach (UltraExplorerBarGroup g in groups)
			{
				int h = g == selected ? selectedHeight : header;
				g.virtualRect = new Rectangle(0, top, width, h);
				top += h;
			}
		}
	}

	/// <summary>Stand-in: sizes and paddings of headers and items.</summary>
	internal class UltraExplorerBarMetrics
	{
		internal HeaderMetrics Header { get; } = new HeaderMetrics();
		internal ItemMetrics Item { get; } = new ItemMetrics();

		internal class HeaderMetrics
		{
			internal Padding ImagePadding { get; } = new Padding(3);
			internal Padding TextPadding { get; } = new Padding(4, 4, 4, 4);
			internal Padding PaddingBetweenTextAndImage { get; } = new Padding(3, 0, 3, 0);
			internal Padding ExpandButtonPadding { get; } = new Padding(3, 0, 3, 0);
			internal Padding FocusRectPadding { get; } = new Padding(2);
			internal Size ExpandButtonSize { get; } = new Size(16, 16);
			internal int TextPaddingVertTotal { get { return this.TextPadding.Top + this.TextPadding.Bottom; } }
			internal int GetHeight(UltraExplorerBar bar) { return bar.Font.Height + this.TextPaddingVertTotal + 4; }
		}

		internal class ItemMetrics
		{
			internal Padding ImagePaddingLarge { get; } = new Padding(4);
			internal Padding ImagePaddingSmall { get; } = new Padding(2);
			internal Padding TextPadding { get; } = new Padding(2);
			internal Padding PaddingBetweenTextAndImage { get; } = new Padding(3, 2, 3, 0);

			/// <summary>Height of an item for its group's style: image above text, or image beside text.</summary>
			internal int GetHeight(UltraExplorerBarItem item)
			{
				UltraExplorerBar bar = item.ExplorerBar;
				int text = bar.Font.Height * Math.Max(1, item.SettingsResolved.MaxLines) + this.TextPadding.Vertical;
				if (item.IsSeparatorStyle)
					return 6;
				if (item.IsDisplayingLargeImages)
				{
					int image = item.ImageSize.Height + this.ImagePaddingLarge.Vertical;
					if (item.Group.SettingsResolved.Style == GroupStyle.LargeImagesWithTextBelow)
						return image + this.PaddingBetweenTextAndImage.Top + text;
					return Math.Max(image, text);
				}
				return Math.Max(item.ImageSize.Height + this.ImagePaddingSmall.Vertical, text);
			}

			internal int GetDefaultIndentation(UltraExplorerBarItem item) { return 0; }
		}
	}

	/// <summary>Stand-in: helpers of the explorer bar elements.</summary>
	internal static class UltraExplorerBarUtility
	{
		internal static bool ResolveDefaultableBoolean(DefaultableBoolean first, DefaultableBoolean second, bool defaultValue)
		{
			if (first != DefaultableBoolean.Default) return first == DefaultableBoolean.True;
			if (second != DefaultableBoolean.Default) return second == DefaultableBoolean.True;
			return defaultValue;
		}

		internal static ItemStyle GetDefaultItemStyle(UltraExplorerBarItem item) { return ItemStyle.Button; }

		internal static ItemHotTrackStyle GetDefaultItemHotTrackStyle(UltraExplorerBarItem item)
		{
			return item.IsDisplayingLargeImages ? ItemHotTrackStyle.HighlightImage : ItemHotTrackStyle.HighlightEntireItem;
		}

		internal static Rectangle RectMinusPadding(Rectangle rect, Padding padding)
		{
			return new Rectangle(rect.Left + padding.Left, rect.Top + padding.Top, Math.Max(0, rect.Width - padding.Horizontal), Math.Max(0, rect.Height - padding.Vertical));
		}

		internal static void ApplyTransparentColor(ImageUIElement imageElement, Color transparentColor)
		{
			Bitmap bmp = imageElement.Image as Bitmap;
			if (bmp != null && transparentColor != Color.Transparent && !transparentColor.IsEmpty)
			{
				Bitmap copy = new Bitmap(bmp);
				copy.MakeTransparent(transparentColor);
				imageElement.Image = copy;
			}
		}

		internal static Size GetSingleLineItemTextSize(UltraExplorerBarItem item, ref AppearanceData appData)
		{
			Font font = appData.CreateFont(item.ExplorerBar.Font) ?? item.ExplorerBar.Font;
			return TextRenderer.MeasureText(item.Text, font);
		}

		internal static int GetWidthAvailableForItemText(UltraExplorerBarItem item, ref AppearanceData appData)
		{
			int width = item.Group.ItemAreaWidth - item.ExplorerBar.Metrics.Item.TextPadding.Horizontal - item.SettingsResolved.Indent;
			if (!item.IsDisplayingLargeImages || item.Group.SettingsResolved.Style != GroupStyle.LargeImagesWithTextBelow)
				width -= item.ImageSize.Width + item.ImagePaddingSmall.Horizontal;
			return Math.Max(0, width);
		}

		internal static int GetWidthAvailableForHeaderText(UltraExplorerBarGroup group, int headerWidth, ref AppearanceData appData)
		{
			UltraExplorerBarMetrics.HeaderMetrics h = group.ExplorerBar.Metrics.Header;
			int width = headerWidth - h.TextPadding.Horizontal;
			if (appData.Image != null)
				width -= group.ExplorerBar.GroupHeaderImageSize.Width + h.ImagePadding.Left + h.PaddingBetweenTextAndImage.Horizontal;
			if (group.ExplorerBar.IsExplorerBarStyle)
				width -= h.ExpandButtonSize.Width + h.ExpandButtonPadding.Horizontal;
			return Math.Max(0, width);
		}

		/// <summary>Sets the colours still requested (an empty colour leaves the property requested).</summary>
		internal static void SetDefault(ref AppearanceData data, ref AppearancePropFlags requested, Color back, Color fore)
		{
			if ((requested & AppearancePropFlags.BackColor) != 0 && !back.IsEmpty) { data.BackColor = back; requested &= ~AppearancePropFlags.BackColor; }
			if ((requested & AppearancePropFlags.ForeColor) != 0 && !fore.IsEmpty) { data.ForeColor = fore; requested &= ~AppearancePropFlags.ForeColor; }
		}
	}

	/// <summary>Stand-in: the editor owner that shows a group's or item's text.</summary>
	internal class UltraExplorerBarEmbeddableEditorOwner : EmbeddableEditorOwnerBase
	{
		private readonly UltraExplorerBar bar;
		internal UltraExplorerBarEmbeddableEditorOwner(UltraExplorerBar bar) { this.bar = bar; }

		public override object GetValue(object ownerContext)
		{
			UltraExplorerBarItem item = ownerContext as UltraExplorerBarItem;
			if (item != null) return item.Text;
			UltraExplorerBarGroup group = ownerContext as UltraExplorerBarGroup;
			return group == null ? null : group.Text;
		}

		public override Control GetControl(object ownerContext) { return this.bar; }
		public override Type GetDataType(object ownerContext) { return typeof(string); }
		public override bool IsEnabled(object ownerContext)
		{
			UltraExplorerBarItem item = ownerContext as UltraExplorerBarItem;
			return item != null ? item.SettingsResolved.Enabled : !(ownerContext is UltraExplorerBarGroup) || ((UltraExplorerBarGroup)ownerContext).EnabledResolved;
		}

		public override bool ResolveAppearance(object ownerContext, ref AppearanceData appearance, ref AppearancePropFlags requestedProps, EmbeddableEditorArea area, bool hotTracking, string customArea)
		{
			UltraExplorerBarItem item = ownerContext as UltraExplorerBarItem;
			if (item != null)
				item.ResolveAppearanceHelper(ref appearance, ref requestedProps, false, item.IsHotTracking, item.Active, item.CheckedResolved, item.IsDisplayingLargeImages, false);
			UltraExplorerBarGroup group = ownerContext as UltraExplorerBarGroup;
			if (group != null)
				group.ResolveHeaderAppearance(ref appearance, ref requestedProps, false);
			return true;
		}
	}

	/// <summary>Stand-in: the element covering the whole control; holds the group area.</summary>
	internal class UltraExplorerBarUIElement : ControlUIElementBase
	{
		internal UltraExplorerBarUIElement(UltraExplorerBar bar) : base(bar) { }

		protected override void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
		{
			((UltraExplorerBar)this.Control).ResolveAppearance(ref appearance, ref requestedProps);
		}

		protected override void PositionChildElements()
		{
			GroupAreaUIElement area = UIElement.ExtractExistingElement(this.ChildElements, typeof(GroupAreaUIElement), true) as GroupAreaUIElement ?? new GroupAreaUIElement(this);
			this.ChildElements.Clear();
			area.Rect = this.Rect;
			area.DirtyChildElements(false);
			this.ChildElements.Add(area);
		}
	}

	/// <summary>Stand-in: the element of one group: its header and, when shown, its item area.</summary>
	public class GroupUIElement : UIElement
	{
		public GroupUIElement(UIElement parent, UltraExplorerBarGroup group) : base(parent) { this.InitializeElement(group); }

		public UltraExplorerBarGroup Group { get { return this.PrimaryContext as UltraExplorerBarGroup; } }
		public UltraExplorerBar ExplorerBar { get { return this.Control as UltraExplorerBar; } }

		internal void InitializeElement(UltraExplorerBarGroup group)
		{
			this.PrimaryContext = group;
			this.DirtyChildElements(false);
		}

		protected override void PositionChildElements()
		{
			UIElementsCollection old = this.ChildElements;
			this.childElementsCollection = null;
			UltraExplorerBarGroup group = this.Group;
			int header = group.SettingsResolved.HeaderVisible ? group.HeaderHeight : 0;
			if (header > 0)
			{
				UltraExplorerBarGroupHeaderUIElement h = UIElement.ExtractExistingElement(old, typeof(UltraExplorerBarGroupHeaderUIElement), true) as UltraExplorerBarGroupHeaderUIElement;
				this.ChildElements.Add(h ?? new UltraExplorerBarGroupHeaderUIElement(this));
				this.ChildElements[0].Rect = new Rectangle(this.Rect.Left, this.Rect.Top, this.Rect.Width, header);
				this.ChildElements[0].DirtyChildElements(false);
			}
			bool showItems = this.ExplorerBar.IsExplorerBarStyle ? group.Expanded : group.Selected;
			if (showItems && this.Rect.Height > header)
			{
				ItemAreaOuterUIElement area = UIElement.ExtractExistingElement(old, typeof(ItemAreaOuterUIElement), true) as ItemAreaOuterUIElement ?? new ItemAreaOuterUIElement(this);
				area.Rect = new Rectangle(this.Rect.Left, this.Rect.Top + header, this.Rect.Width, this.Rect.Height - header);
				area.DirtyChildElements(false);
				this.ChildElements.Add(area);
			}
		}
	}

	/// <summary>Stand-in: the framed item area of a group.</summary>
	public class ItemAreaOuterUIElement : UIElement
	{
		public ItemAreaOuterUIElement(UIElement parent) : base(parent) { }

		public override UIElementBorderStyle BorderStyle { get { return UIElementBorderStyle.Solid; } }

		protected override void PositionChildElements()
		{
			ItemAreaInnerUIElement inner = UIElement.ExtractExistingElement(this.ChildElements, typeof(ItemAreaInnerUIElement), true) as ItemAreaInnerUIElement ?? new ItemAreaInnerUIElement(this);
			this.ChildElements.Clear();
			inner.Rect = this.RectInsideBorders;
			inner.DirtyChildElements(false);
			this.ChildElements.Add(inner);
		}
	}

	/// <summary>Stand-in: the item list of a group; places one element per visible item from the scroll position down.</summary>
	public class ItemAreaInnerUIElement : UIElement
	{
		internal const int DROP_HIGHLIGHT_HEIGHT = 4;

		public ItemAreaInnerUIElement(UIElement parent) : base(parent) { }

		protected override bool ClipChildren { get { return true; } }
		protected override bool ClipSelf { get { return true; } }

		internal UltraExplorerBarGroup Group { get { GroupUIElement g = this.Parent.Parent as GroupUIElement; return g == null ? null : g.Group; } }

		protected override void PositionChildElements()
		{
			UIElementsCollection old = this.ChildElements;
			this.childElementsCollection = null;
			UltraExplorerBarGroup group = this.Group;
			if (group == null)
				return;
			int top = this.Rect.Top + 2;
			ItemArrayList items = group.VisibleItems;
			for (int i = group.ItemScrollPosition; i < items.Count && top < this.Rect.Bottom; i++)
			{
				UltraExplorerBarItem item = items[i];
				ItemUIElementBase element = null;
				for (int j = 0; j < old.Count; j++)
					if (old[j].PrimaryContext == item && old[j] is ItemUIElementBase) { element = (ItemUIElementBase)old[j]; old.RemoveAt(j); break; }
				if (element == null)
					element = item.IsSeparatorStyle ? (ItemUIElementBase)new SeparatorUIElement(this, item) : new ItemUIElement(this, item);
				int indent = item.SettingsResolved.Indent;
				element.Rect = new Rectangle(this.Rect.Left + 2 + indent, top, Math.Max(0, this.Rect.Width - 4 - indent), item.SettingsResolved.Height);
				element.DirtyChildElements(false);
				this.ChildElements.Add(element);
				top += element.Rect.Height + 2;
			}
		}

		internal ItemUIElementBase GetItemUIElementAtPoint(Point point)
		{
			this.VerifyChildElements();
			foreach (UIElement e in this.ChildElements)
				if (e is ItemUIElementBase && e.Rect.Contains(point))
					return (ItemUIElementBase)e;
			return null;
		}
	}

	/// <summary>Stand-in: the expand/collapse button on a group header (explorer bar style).</summary>
	public class ExpansionButtonUIElement : UIElement
	{
		public ExpansionButtonUIElement(UIElement parent) : base(parent) { }

		private UltraExplorerBarGroup Group { get { GroupUIElement g = this.Parent == null ? null : this.Parent.Parent as GroupUIElement; return g == null ? null : g.Group; } }

		protected override void DrawBackColor(ref UIElementDrawParams drawParams) { }
		protected override void DrawForeground(ref UIElementDrawParams drawParams)
		{
			UltraExplorerBarGroup g = this.Group;
			ControlPaint.DrawScrollButton(drawParams.Graphics, this.Rect, g != null && g.Expanded ? ScrollButton.Up : ScrollButton.Down, System.Windows.Forms.ButtonState.Flat);
		}
	}
}
