// Stand-in for Infragistics.Win.UltraWinDock.UltraDockManager and the controls its designer code places
// (WindowDockingArea, DockableWindow, UnpinnedTabArea, AutoHideControl), written from frmExplorer.
// Docked panes show in their docking area under a caption with a pin button; an unpinned pane leaves a
// tab on its side of the host, and clicking the tab flies the pane out over the host.
using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinDock
{
	/// <summary>Stand-in: a docked strip on one side of the host holding the windows of an area pane;
	/// its inner edge is a splitter that resizes it.</summary>
	public class WindowDockingArea : Control
	{
		private const int Edge = 5;
		private int dragFrom = -1;

		public UltraDockManager Owner { get; set; }

		private bool Vertical { get { return this.Dock == DockStyle.Top || this.Dock == DockStyle.Bottom; } }

		private Rectangle EdgeRect
		{
			get
			{
				switch (this.Dock)
				{
					case DockStyle.Left: return new Rectangle(this.Width - Edge, 0, Edge, this.Height);
					case DockStyle.Right: return new Rectangle(0, 0, Edge, this.Height);
					case DockStyle.Top: return new Rectangle(0, this.Height - Edge, this.Width, Edge);
					case DockStyle.Bottom: return new Rectangle(0, 0, this.Width, Edge);
					default: return Rectangle.Empty;
				}
			}
		}

		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout(levent);
			Rectangle r = this.ClientRectangle;
			if (this.Dock == DockStyle.Left) r.Width -= Edge;
			else if (this.Dock == DockStyle.Right) { r.X += Edge; r.Width -= Edge; }
			else if (this.Dock == DockStyle.Top) r.Height -= Edge;
			else if (this.Dock == DockStyle.Bottom) { r.Y += Edge; r.Height -= Edge; }
			foreach (Control c in this.Controls) if (c is DockableWindow) c.Bounds = r;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (this.dragFrom < 0) { this.Cursor = this.EdgeRect.Contains(e.Location) ? (this.Vertical ? Cursors.HSplit : Cursors.VSplit) : Cursors.Default; return; }
			int at = this.Vertical ? e.Y : e.X;
			int delta = this.Dock == DockStyle.Right || this.Dock == DockStyle.Bottom ? this.dragFrom - at : at - this.dragFrom;
			if (this.Vertical) this.Height = Math.Max(Edge + 20, this.Height + delta); else this.Width = Math.Max(Edge + 20, this.Width + delta);
			if (this.Dock == DockStyle.Left || this.Dock == DockStyle.Top) this.dragFrom = at;
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			if (this.EdgeRect.Contains(e.Location)) this.dragFrom = this.Vertical ? e.Y : e.X;
		}

		protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); this.dragFrom = -1; }
	}

	/// <summary>Stand-in: the window of one control pane: a caption with the pane's text and a pin button above the control.</summary>
	public class DockableWindow : Control
	{
		internal const int CaptionHeight = 19;
		internal DockableControlPane pane;

		public UltraDockManager Owner { get; set; }

		public DockableWindow() { this.SetStyle(ControlStyles.ResizeRedraw, true); }

		private Rectangle PinRect { get { return new Rectangle(this.Width - CaptionHeight, 1, CaptionHeight - 3, CaptionHeight - 3); } }

		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout(levent);
			foreach (Control c in this.Controls) c.Bounds = new Rectangle(0, CaptionHeight, this.Width, Math.Max(0, this.Height - CaptionHeight));
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Rectangle cap = new Rectangle(0, 0, this.Width, CaptionHeight);
			e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, cap);
			TextRenderer.DrawText(e.Graphics, this.pane?.Text ?? "", this.Font, new Rectangle(4, 0, this.Width - CaptionHeight - 6, CaptionHeight), SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
			Rectangle pin = this.PinRect;
			e.Graphics.DrawRectangle(SystemPens.ActiveCaptionText, pin);
			// A pinned pane shows an upright pin head, an unpinned one a pin lying on its side.
			Rectangle head = this.pane == null || this.pane.Pinned ? new Rectangle(pin.X + 5, pin.Y + 3, 6, 7) : new Rectangle(pin.X + 3, pin.Y + 5, 7, 6);
			e.Graphics.DrawRectangle(SystemPens.ActiveCaptionText, head);
		}

		protected override void OnMouseClick(MouseEventArgs e)
		{
			base.OnMouseClick(e);
			if (this.pane == null || !this.PinRect.Contains(e.Location)) return;
			if (this.pane.Pinned) this.pane.Unpin(); else this.pane.Pin();
		}
	}

	/// <summary>Stand-in: a strip on one side of the host with a tab for each pane unpinned there.</summary>
	public class UnpinnedTabArea : Control
	{
		private const int Thickness = 22;
		internal readonly List<DockableControlPane> panes = new List<DockableControlPane>();
		private UltraDockManager owner;

		public UltraDockManager Owner { get { return this.owner; } set { this.owner = value; value?.tabAreas.Add(this); } }

		private bool Vertical { get { return this.Dock == DockStyle.Left || this.Dock == DockStyle.Right; } }

		internal void Refit()
		{
			int size = this.panes.Count > 0 ? Thickness : 0;
			if (this.Vertical) this.Width = size; else this.Height = size;
			this.Invalidate();
		}

		private Rectangle TabRect(Graphics g, int index, ref int at)
		{
			int len = (int)g.MeasureString(this.panes[index].Text, this.Font).Width + 12;
			Rectangle r = this.Vertical ? new Rectangle(0, at, Thickness, len) : new Rectangle(at, 0, len, Thickness);
			at += len + 2;
			return r;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			int at = 2;
			for (int i = 0; i < this.panes.Count; i++)
			{
				Rectangle r = this.TabRect(e.Graphics, i, ref at);
				e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
				using (StringFormat f = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
				{
					if (!this.Vertical) { e.Graphics.DrawString(this.panes[i].Text, this.Font, SystemBrushes.ControlText, r, f); continue; }
					// Side tabs read top to bottom: draw the text turned a quarter.
					System.Drawing.Drawing2D.GraphicsState state = e.Graphics.Save();
					e.Graphics.TranslateTransform(r.Right, r.Top);
					e.Graphics.RotateTransform(90);
					e.Graphics.DrawString(this.panes[i].Text, this.Font, SystemBrushes.ControlText, new RectangleF(0, 0, r.Height, r.Width), f);
					e.Graphics.Restore(state);
				}
			}
		}

		protected override void OnMouseClick(MouseEventArgs e)
		{
			base.OnMouseClick(e);
			using (Graphics g = this.CreateGraphics())
			{
				int at = 2;
				for (int i = 0; i < this.panes.Count; i++)
					if (this.TabRect(g, i, ref at).Contains(e.Location)) { this.owner?.ToggleFlyout(this.panes[i], this); return; }
			}
		}
	}

	/// <summary>Stand-in: the control an unpinned pane flies out in, over the host.</summary>
	public class AutoHideControl : Control
	{
		internal DockableControlPane shown;

		public AutoHideControl() { this.Visible = false; }

		public UltraDockManager Owner { get; set; }

		protected override void OnLayout(LayoutEventArgs levent)
		{
			base.OnLayout(levent);
			foreach (Control c in this.Controls) c.Bounds = new Rectangle(2, 2, Math.Max(0, this.Width - 4), Math.Max(0, this.Height - 4));
		}
	}

	/// <summary>Stand-in: owns the area panes and their control panes, pins and unpins them.</summary>
	public class UltraDockManager : Component, ISupportInitialize
	{
		internal readonly List<UnpinnedTabArea> tabAreas = new List<UnpinnedTabArea>();
		private AutoHideControl autoHide;

		public UltraDockManager() { this.DockAreas = new DockAreasCollection(this); }
		public UltraDockManager(IContainer container) : this() { container?.Add(this); }

		public UIElementBorderStyle BorderStyleSplitterBars { get; set; }
		public PaneSettings DefaultPaneSettings { get; } = new PaneSettings();
		public DockAreasCollection DockAreas { get; }
		public DockableControlPanesCollection ControlPanes { get; } = new DockableControlPanesCollection();
		public Control HostControl { get; set; }

		public void BeginInit() { }

		/// <summary>Ties each control pane to the designer's window holding its control.</summary>
		public void EndInit()
		{
			if (this.HostControl == null) return;
			foreach (DockableControlPane p in this.ControlPanes)
			{
				if (p.Control?.Parent is DockableWindow w) { w.pane = p; p.window = w; }
			}
			foreach (Control c in this.HostControl.Controls)
				if (c is AutoHideControl a) this.autoHide = a;
		}

		internal void CollectPanes(DockAreaPane area)
		{
			foreach (DockablePaneBase p in area.Panes)
			{
				if (p is DockableControlPane cp) this.ControlPanes.Add(cp);
				else if (p is DockAreaPane inner) { inner.manager = this; this.CollectPanes(inner); }
			}
		}

		/// <summary>The area pane or control pane with the key (area panes first).</summary>
		public DockablePaneBase PaneFromKey(string key)
		{
			foreach (DockAreaPane a in this.DockAreas)
				if (string.Equals(a.Key, key, StringComparison.OrdinalIgnoreCase)) return a;
			foreach (DockableControlPane p in this.ControlPanes)
				if (string.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase)) return p;
			return null;
		}

		private static DockStyle Side(DockableControlPane pane)
		{
			switch (pane.Parent?.DockedLocation)
			{
				case DockedLocation.DockedLeft: return DockStyle.Left;
				case DockedLocation.DockedRight: return DockStyle.Right;
				case DockedLocation.DockedTop: return DockStyle.Top;
				case DockedLocation.DockedBottom: return DockStyle.Bottom;
				default: return DockStyle.None;
			}
		}

		/// <summary>Unpinning hides the pane's docking area and leaves a tab on its side; pinning docks it again.</summary>
		internal void SetPinned(DockableControlPane pane, bool pinned)
		{
			if (pane.Pinned == pinned || pane.window == null) return;
			UnpinnedTabArea tabs = this.tabAreas.Find(t => t.Dock == Side(pane));
			if (tabs == null) return;
			this.HideFlyout();
			pane.unpinned = !pinned;
			if (pinned) tabs.panes.Remove(pane); else tabs.panes.Add(pane);
			tabs.Refit();
			Control area = pane.window.Parent;
			if (area != null) area.Visible = pinned;
			pane.window.Invalidate();
		}

		/// <summary>Shows an unpinned pane beside its tab strip, or hides it when it is already showing.</summary>
		internal void ToggleFlyout(DockableControlPane pane, UnpinnedTabArea tabs)
		{
			bool wasShown = this.autoHide?.shown == pane;
			this.HideFlyout();
			if (wasShown || this.autoHide == null || pane.window == null) return;
			Control area = pane.window.Parent;
			int w = pane.FlyoutSize.Width > 0 ? pane.FlyoutSize.Width : area?.Width ?? 200;
			int h = pane.FlyoutSize.Height > 0 ? pane.FlyoutSize.Height : area?.Height ?? 200;
			Rectangle r = tabs.Bounds;
			switch (tabs.Dock)
			{
				case DockStyle.Left: this.autoHide.Bounds = new Rectangle(r.Right, r.Top, w, r.Height); break;
				case DockStyle.Right: this.autoHide.Bounds = new Rectangle(r.Left - w, r.Top, w, r.Height); break;
				case DockStyle.Top: this.autoHide.Bounds = new Rectangle(r.Left, r.Bottom, r.Width, h); break;
				default: this.autoHide.Bounds = new Rectangle(r.Left, r.Top - h, r.Width, h); break;
			}
			pane.window.Tag = area;
			this.autoHide.Controls.Add(pane.window);
			this.autoHide.shown = pane;
			this.autoHide.Visible = true;
			this.autoHide.BringToFront();
		}

		private void HideFlyout()
		{
			DockableControlPane shown = this.autoHide?.shown;
			if (shown == null) return;
			this.autoHide.shown = null;
			this.autoHide.Visible = false;
			(shown.window.Tag as Control)?.Controls.Add(shown.window);
		}
	}
}
