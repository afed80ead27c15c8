// Stand-in for the Infragistics.Win UI-element layer (UIElement and its common element classes),
// declared from what the UltraWinExplorerBar/UltraWinEditors pieces and the tree's draw filter use.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>Stand-in: a rectangle of a control with child elements that lay out and draw themselves.</summary>
	public abstract class UIElement
	{
		protected UIElement parentElement;
		private Rectangle rect;
		private bool enabled = true;
		private bool childrenDirty = true;
		protected UIElementsCollection childElementsCollection;

		protected UIElement(UIElement parent) { this.parentElement = parent; }

		public UIElement Parent { get { return this.parentElement; } }
		public virtual Rectangle Rect { get { return this.rect; } set { if (this.rect != value) { this.rect = value; this.childrenDirty = true; } } }
		public virtual bool Enabled { get { return this.enabled && (this.parentElement == null || this.parentElement.Enabled); } set { this.enabled = value; } }
		public virtual UIElementBorderStyle BorderStyle { get { return UIElementBorderStyle.None; } }
		public virtual object PrimaryContext { get; set; }
		public virtual IToolTipItem ToolTipItem { get; set; }

		public Rectangle RectInsideBorders
		{
			get
			{
				Rectangle r = this.Rect;
				if (this.BorderStyle != UIElementBorderStyle.None && this.BorderStyle != UIElementBorderStyle.Default)
					r.Inflate(-1, -1);
				return r;
			}
		}

		public UIElementsCollection ChildElements
		{
			get
			{
				if (this.childElementsCollection == null)
					this.childElementsCollection = new UIElementsCollection();
				return this.childElementsCollection;
			}
		}

		public virtual ControlUIElementBase ControlElement { get { return this.parentElement == null ? this as ControlUIElementBase : this.parentElement.ControlElement; } }
		public virtual Control Control { get { ControlUIElementBase c = this.ControlElement; return c == null ? null : c.Control; } }

		protected virtual bool ClipChildren { get { return false; } }
		protected virtual bool ClipSelf { get { return false; } }
		protected virtual bool DrawsFocusRect { get { return false; } }

		protected virtual void PositionChildElements() { }
		protected virtual void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps) { }

		public void VerifyChildElements(bool recursive) { this.VerifyChildElements(); }

		/// <summary>Positions the children where they are dirty, down the whole tree.</summary>
		public void VerifyChildElements()
		{
			if (this.childrenDirty)
			{
				this.childrenDirty = false;
				this.PositionChildElements();
			}
			if (this.childElementsCollection != null)
				foreach (UIElement child in this.childElementsCollection)
					child.VerifyChildElements();
		}

		public void DirtyChildElements() { this.DirtyChildElements(true); }
		public void DirtyChildElements(bool invalidate)
		{
			this.childrenDirty = true;
			if (this.childElementsCollection != null)
				foreach (UIElement child in this.childElementsCollection)
					child.DirtyChildElements(false);
			if (invalidate)
				this.Invalidate();
		}

		public void Invalidate() { this.Invalidate(true); }
		public void Invalidate(bool invalidateChildren)
		{
			Control c = this.Control;
			if (c != null && c.IsHandleCreated)
				c.Invalidate(this.Rect);
		}

		public void Offset(int x, int y, bool offsetChildren)
		{
			this.rect.Offset(x, y);
			if (offsetChildren && this.childElementsCollection != null)
				foreach (UIElement child in this.childElementsCollection)
					child.Offset(x, y, true);
		}

		public UIElement GetDescendant(Type type) { return this.GetDescendant(type, null); }
		public UIElement GetDescendant(Type type, object context)
		{
			this.VerifyChildElements();
			foreach (UIElement child in this.ChildElements)
			{
				if (type.IsInstanceOfType(child) && (context == null || Equals(child.PrimaryContext, context)))
					return child;
				UIElement found = child.GetDescendant(type, context);
				if (found != null)
					return found;
			}
			return null;
		}

		public UIElement ElementFromPoint(Point point)
		{
			if (!this.Rect.Contains(point))
				return null;
			this.VerifyChildElements();
			for (int i = this.ChildElements.Count - 1; i >= 0; i--)
			{
				UIElement hit = this.ChildElements[i].ElementFromPoint(point);
				if (hit != null)
					return hit;
			}
			return this;
		}

		/// <summary>Takes the first element of the type out of an old collection so it can be reused.</summary>
		public static UIElement ExtractExistingElement(UIElementsCollection elements, Type type, bool removeFromCollection)
		{
			return ExtractExistingElement(elements, type, removeFromCollection, null);
		}

		/// <summary>As above, for the element of the given context (any context when null).</summary>
		public static UIElement ExtractExistingElement(UIElementsCollection elements, Type type, bool removeFromCollection, object context)
		{
			if (elements == null)
				return null;
			for (int i = 0; i < elements.Count; i++)
			{
				if (elements[i].GetType() == type && (context == null || Equals(elements[i].PrimaryContext, context)))
				{
					UIElement element = elements[i];
					if (removeFromCollection)
						elements.RemoveAt(i);
					return element;
				}
			}
			return null;
		}

		/// <summary>
		/// This stub never calls a draw filter, so no IUIElementDrawFilter phase is offered, and
		/// doubleBuffer and alphaBlendMode are ignored; in Infragistics, a control's draw filter
		/// can take over each draw phase of its elements.
		/// </summary>
		public void Draw(Graphics graphics, Rectangle invalidRectangle, bool doubleBuffer, AlphaBlendMode alphaBlendMode)
		{
			this.VerifyChildElements();
			if (this.Rect.Width <= 0 || this.Rect.Height <= 0 || !this.Rect.IntersectsWith(invalidRectangle))
				return;
			AppearanceData app = new AppearanceData();
			AppearancePropFlags flags = AppearancePropFlags.AllRender;
			this.InitAppearance(ref app, ref flags);
			UIElementDrawParams p = new UIElementDrawParams(graphics, this, app, invalidRectangle);
			Region oldClip = this.ClipSelf ? graphics.Clip : null;
			if (oldClip != null)
				graphics.SetClip(this.Rect, System.Drawing.Drawing2D.CombineMode.Intersect);
			if (!this.DrawTheme(ref p))
			{
				this.DrawBackColor(ref p);
				this.DrawImageBackground(ref p);
				this.DrawBorders(ref p);
			}
			this.DrawForeground(ref p);
			foreach (UIElement child in this.ChildElements)
				child.Draw(graphics, invalidRectangle, doubleBuffer, alphaBlendMode);
			if (this.DrawsFocusRect)
				this.DrawFocus(ref p);
			this.OnAfterDraw(ref p);
			if (oldClip != null)
				graphics.Clip = oldClip;
		}

		protected virtual bool DrawTheme(ref UIElementDrawParams drawParams) { return false; }
		protected virtual void DrawBackColor(ref UIElementDrawParams drawParams) { drawParams.DrawBackColor(this.Rect); }
		protected virtual void DrawImageBackground(ref UIElementDrawParams drawParams) { }
		protected virtual void DrawBorders(ref UIElementDrawParams drawParams) { drawParams.DrawBorders(this.BorderStyle, this.Rect); }
		protected virtual void DrawForeground(ref UIElementDrawParams drawParams) { }
		protected virtual void DrawFocus(ref UIElementDrawParams drawParams) { drawParams.DrawFocusRectangle(this.RectInsideBorders); }
		protected virtual void OnAfterDraw(ref UIElementDrawParams defaultDrawParams) { }

		/// <summary>Stand-in mouse routing: the control element passes its mouse messages here.</summary>
		protected virtual bool OnMouseDown(MouseEventArgs e, bool adjustableArea, ref UIElement captureMouseForElement) { return true; }
		protected virtual bool OnMouseUp(MouseEventArgs e) { return false; }
		protected virtual void OnMouseEnter() { }
		protected virtual void OnMouseLeave() { }
		protected virtual void OnClick() { }
		protected virtual void OnDoubleClick(bool adjustableArea) { }

		internal bool RaiseMouseDown(MouseEventArgs e) { UIElement capture = null; return this.OnMouseDown(e, false, ref capture); }
		internal bool RaiseMouseUp(MouseEventArgs e) { return this.OnMouseUp(e); }
		internal void RaiseMouseEnter() { this.OnMouseEnter(); }
		internal void RaiseMouseLeave() { this.OnMouseLeave(); }
		internal void RaiseClick() { this.OnClick(); }
		internal void RaiseDoubleClick() { this.OnDoubleClick(false); }
	}

	/// <summary>Stand-in: the element list of a UIElement.</summary>
	public class UIElementsCollection : IEnumerable
	{
		private readonly ArrayList list = new ArrayList();
		public int Count { get { return this.list.Count; } }
		public UIElement this[int index] { get { return (UIElement)this.list[index]; } }
		public void Add(UIElement element) { this.list.Add(element); }
		public bool Contains(UIElement element) { return this.list.Contains(element); }
		public void Remove(UIElement element) { this.list.Remove(element); }
		public void RemoveAt(int index) { this.list.RemoveAt(index); }
		public void Clear() { this.list.Clear(); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: the element that covers a whole control and routes its paint and mouse messages.</summary>
	public class ControlUIElementBase : UIElement
	{
		private readonly Control control;
		private UIElement lastMouseElement;
		private UIElement mouseDownElement;

		public ControlUIElementBase(Control control) : base(null) { this.control = control; }

		public override Control Control { get { return this.control; } }
		public override ControlUIElementBase ControlElement { get { return this; } }
		/// <summary>Always the control's client area.</summary>
		public override Rectangle Rect { get { return this.control.ClientRectangle; } set { } }

		public void TerminateCapture() { this.mouseDownElement = null; }

		public void Draw(Graphics g, Rectangle clip)
		{
			this.Draw(g, clip, false, AlphaBlendMode.Standard);
		}

		public void ProcessMouseMove(MouseEventArgs e)
		{
			UIElement hit = this.ElementFromPoint(e.Location);
			if (hit == this.lastMouseElement)
				return;
			if (this.lastMouseElement != null)
				this.lastMouseElement.RaiseMouseLeave();
			this.lastMouseElement = hit;
			if (hit != null)
				hit.RaiseMouseEnter();
		}

		public void ProcessMouseLeave()
		{
			if (this.lastMouseElement != null)
				this.lastMouseElement.RaiseMouseLeave();
			this.lastMouseElement = null;
		}

		public void ProcessMouseDown(MouseEventArgs e)
		{
			this.mouseDownElement = this.ElementFromPoint(e.Location);
			for (UIElement el = this.mouseDownElement; el != null; el = el.Parent)
				if (el.RaiseMouseDown(e))
					break;
		}

		/// <summary>A left mouse up over the button that got the mouse down clicks it.</summary>
		public void ProcessMouseUp(MouseEventArgs e)
		{
			UIElement down = this.mouseDownElement;
			this.mouseDownElement = null;
			for (UIElement el = this.ElementFromPoint(e.Location); el != null; el = el.Parent)
				if (el.RaiseMouseUp(e))
					return;
			// The click goes to the button the mouse went down on (the element itself or its nearest button ancestor).
			while (down != null && !(down is ButtonUIElement))
				down = down.Parent;
			if (down != null && e.Button == MouseButtons.Left && down.Rect.Contains(e.Location))
				down.RaiseClick();
		}
	}
}
