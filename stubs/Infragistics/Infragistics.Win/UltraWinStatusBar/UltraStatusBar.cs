// Stand-in for Infragistics.Win.UltraWinStatusBar (UltraStatusBar and its panels), written from the
// program's callers: keyed panels with text and image, date/time panels, PanelDoubleClick.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
	/// <summary>
	/// Draws a bottom-docked strip of panels side by side, with fixed and automatic panels at their
	/// own width and spring panels sharing the rest. A double-click is matched to a panel by the
	/// same layout, and a one-second timer repaints the bar; EndInit starts it only when a date or
	/// time panel exists.
	/// </summary>
	public enum PanelSizingMode { Fixed = 0, Automatic = 1, Adjustable = 2, Spring = 3 }

	public enum PanelStyle { Text = 0, Date = 5, Time = 12 }

	public class PanelClickEventArgs : EventArgs
	{
		public PanelClickEventArgs(UltraStatusPanel panel) { this.Panel = panel; }
		public UltraStatusPanel Panel { get; }
	}

	public delegate void PanelClickEventHandler(object sender, PanelClickEventArgs e);

	/// <summary>Stand-in: one panel of the status bar.</summary>
	public class UltraStatusPanel
	{
		private string text = "";
		private Appearance appearance;
		internal UltraStatusBar bar;

		public string Key { get; set; } = "";
		/// <summary>
		/// ToolTipText and WrapText are only stored here: no tooltip shows, and text is drawn on
		/// one line with an ellipsis, whereas Infragistics shows the panel's tooltip and can wrap
		/// its text.
		/// </summary>
		public string ToolTipText { get; set; } = "";
		public DefaultableBoolean WrapText { get; set; }
		public PanelSizingMode SizingMode { get; set; }
		public PanelStyle Style { get; set; }
		public int Width { get; set; } = 100;
		public string Text { get { return this.text; } set { this.text = value ?? ""; this.bar?.Invalidate(); } }
		public Appearance Appearance
		{
			get { if (this.appearance == null) this.appearance = new Appearance(); this.bar?.Invalidate(); return this.appearance; }
			set { this.appearance = value; this.bar?.Invalidate(); }
		}

		/// <summary>The text shown: the date or time for those styles, else Text.</summary>
		internal string DisplayText
		{
			get
			{
				if (this.Style == PanelStyle.Date) return DateTime.Now.ToShortDateString();
				if (this.Style == PanelStyle.Time) return DateTime.Now.ToShortTimeString();
				return this.text;
			}
		}

		/// <summary>
		/// An image given as an index or key yields no image in this stub, unlike Infragistics,
		/// which looks it up in the image list.
		/// </summary>
		internal Image DisplayImage { get { return this.appearance?.Image as Image; } }
	}

	public class PanelsCollection : IEnumerable
	{
		private readonly ArrayList list = new ArrayList();
		private readonly UltraStatusBar bar;
		internal PanelsCollection(UltraStatusBar bar) { this.bar = bar; }

		public int Count { get { return this.list.Count; } }
		public UltraStatusPanel this[int index] { get { return (UltraStatusPanel)this.list[index]; } }
		public UltraStatusPanel this[string key]
		{
			get
			{
				foreach (UltraStatusPanel p in this.list)
					if (string.Equals(p.Key, key, StringComparison.OrdinalIgnoreCase)) return p;
				throw new ArgumentException("No panel has the key '" + key + "'.", nameof(key));
			}
		}

		public UltraStatusPanel Add(UltraStatusPanel panel) { panel.bar = this.bar; this.list.Add(panel); this.bar.Invalidate(); return panel; }
		public void AddRange(UltraStatusPanel[] panels) { foreach (UltraStatusPanel p in panels) this.Add(p); }
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: a status bar docked at the bottom that draws its panels side by side.</summary>
	public class UltraStatusBar : Control, ISupportInitialize
	{
		private Appearance appearance;
		private readonly Timer clock = new Timer { Interval = 1000 };

		public UltraStatusBar()
		{
			this.Panels = new PanelsCollection(this);
			this.Dock = DockStyle.Bottom;
			this.Height = 23;
			this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
			this.clock.Tick += (s, e) => this.Invalidate();
		}

		public PanelsCollection Panels { get; }
		public Appearance Appearance { get { return this.appearance ?? (this.appearance = new Appearance()); } set { this.appearance = value; this.Invalidate(); } }

		public event PanelClickEventHandler PanelDoubleClick;

		public void BeginInit() { }
		public void EndInit()
		{
			foreach (UltraStatusPanel p in this.Panels)
				if (p.Style == PanelStyle.Date || p.Style == PanelStyle.Time) this.clock.Start();
		}

		/// <summary>Panel rectangles: fixed and automatic panels take their width, spring panels share the rest.</summary>
		internal Rectangle[] PanelBounds(Graphics g)
		{
			int n = this.Panels.Count, springs = 0, used = 0;
			int[] widths = new int[n];
			for (int i = 0; i < n; i++)
			{
				UltraStatusPanel p = this.Panels[i];
				if (p.SizingMode == PanelSizingMode.Spring) { springs++; continue; }
				widths[i] = p.SizingMode == PanelSizingMode.Automatic
					? (int)g.MeasureString(p.DisplayText, this.Font).Width + 8 + (p.DisplayImage != null ? 18 : 0)
					: p.Width;
				used += widths[i] + 2;
			}
			int free = Math.Max(0, this.ClientSize.Width - used - 2 * springs);
			Rectangle[] rects = new Rectangle[n];
			int x = 0;
			for (int i = 0; i < n; i++)
			{
				if (this.Panels[i].SizingMode == PanelSizingMode.Spring) widths[i] = springs > 0 ? free / springs : 0;
				rects[i] = new Rectangle(x, 2, widths[i], this.ClientSize.Height - 3);
				x += widths[i] + 2;
			}
			return rects;
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			Color back = this.appearance != null && !this.appearance.BackColor.IsEmpty ? this.appearance.BackColor : SystemColors.Control;
			using (Brush b = new SolidBrush(back)) e.Graphics.FillRectangle(b, this.ClientRectangle);
			Rectangle[] rects = this.PanelBounds(e.Graphics);
			for (int i = 0; i < rects.Length; i++)
			{
				UltraStatusPanel p = this.Panels[i];
				Rectangle r = rects[i];
				ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.SunkenOuter);
				int tx = r.X + 3;
				Image img = p.DisplayImage;
				if (img != null)
				{
					e.Graphics.DrawImage(img, new Rectangle(tx, r.Y + (r.Height - 16) / 2, 16, 16));
					tx += 18;
				}
				TextRenderer.DrawText(e.Graphics, p.DisplayText, this.Font, new Rectangle(tx, r.Y, r.Right - tx - 2, r.Height), this.ForeColor,
					TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine);
			}
		}

		protected override void OnMouseDoubleClick(MouseEventArgs e)
		{
			base.OnMouseDoubleClick(e);
			using (Graphics g = this.CreateGraphics())
			{
				Rectangle[] rects = this.PanelBounds(g);
				for (int i = 0; i < rects.Length; i++)
					if (rects[i].Contains(e.Location)) { this.PanelDoubleClick?.Invoke(this, new PanelClickEventArgs(this.Panels[i])); return; }
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing) this.clock.Dispose();
			base.Dispose(disposing);
		}
	}
}
