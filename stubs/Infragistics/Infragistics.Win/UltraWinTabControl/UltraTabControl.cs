// Stand-in for Infragistics.Win.UltraWinTabControl (UltraTabControl, UltraTab, the page controls),
// written from the program's callers: a row of tab headers; selecting a tab shows its page.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
	/// <summary>
	/// Keeps the tabs and one selected tab, which AddRange sets to the first tab when none is
	/// chosen. Selecting a tab, by setting SelectedTab or by a mouse press on its header, gives
	/// that tab's page the area below the headers, brings it to the front and hides the other
	/// pages, while the shared page takes the same area.
	/// </summary>
	public enum UltraTabControlStyle { Default = 0, VisualStudio2010 = 14 }

	/// <summary>Stand-in: the page of one tab.</summary>
	public class UltraTabPageControl : Panel { }

	/// <summary>Stand-in: the page holding controls common to every tab; it lies under the selected page.</summary>
	public class UltraTabSharedControlsPage : Panel { }

	/// <summary>Stand-in: one tab with its page.</summary>
	public class UltraTab
	{
		internal UltraTabControl control;

		public string Key { get; set; } = "";
		public string Text { get; set; } = "";
		public UltraTabPageControl TabPage { get; set; }
		public int Index { get { return this.control == null ? -1 : this.control.Tabs.IndexOf(this); } }
		public bool Selected
		{
			get { return this.control != null && this.control.SelectedTab == this; }
			set { if (value && this.control != null) this.control.SelectedTab = this; }
		}
	}

	public class UltraTabsCollection : IEnumerable
	{
		private readonly ArrayList list = new ArrayList();
		private readonly UltraTabControl control;
		internal UltraTabsCollection(UltraTabControl control) { this.control = control; }

		public int Count { get { return this.list.Count; } }
		public UltraTab this[int index] { get { return (UltraTab)this.list[index]; } }
		public UltraTab this[string key]
		{
			get
			{
				foreach (UltraTab t in this.list) if (string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)) return t;
				throw new ArgumentException("No tab has the key '" + key + "'.", nameof(key));
			}
		}
		public int IndexOf(UltraTab tab) { return this.list.IndexOf(tab); }
		public void AddRange(UltraTab[] tabs)
		{
			foreach (UltraTab t in tabs) { t.control = this.control; this.list.Add(t); }
			if (this.control.SelectedTab == null && this.list.Count > 0) this.control.SelectedTab = this[0];
			this.control.LayoutPages();
		}
		public IEnumerator GetEnumerator() { return this.list.GetEnumerator(); }
	}

	/// <summary>Stand-in: draws a header per tab and shows the selected tab's page below the headers.</summary>
	public class UltraTabControl : Control, ISupportInitialize
	{
		private const int HeaderHeight = 22;
		private UltraTab selected;

		public UltraTabControl()
		{
			this.Tabs = new UltraTabsCollection(this);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
		}

		public UltraTabsCollection Tabs { get; }
		public UltraTabSharedControlsPage SharedControlsPage { get; set; }
		/// <summary>
		/// Style is stored but never read, so headers look the same for every style, whereas
		/// Infragistics changes the tabs' look by style.
		/// </summary>
		public UltraTabControlStyle Style { get; set; }

		public UltraTab SelectedTab
		{
			get { return this.selected; }
			set
			{
				if (this.selected == value) return;
				this.selected = value;
				this.LayoutPages();
				this.SelectedTabChanged?.Invoke(this, EventArgs.Empty);
			}
		}

		public event EventHandler SelectedTabChanged;

		public void BeginInit() { }
		public void EndInit() { this.LayoutPages(); }

		private Rectangle PageBounds { get { return new Rectangle(1, HeaderHeight + 1, Math.Max(0, this.Width - 2), Math.Max(0, this.Height - HeaderHeight - 2)); } }

		private bool layingOut;

		internal void LayoutPages()
		{
			if (this.layingOut) return;
			this.layingOut = true;
			try
			{
				Rectangle r = this.PageBounds;
				if (this.SharedControlsPage != null) this.SharedControlsPage.Bounds = r;
				foreach (UltraTab t in this.Tabs)
				{
					if (t.TabPage == null) continue;
					bool on = t == this.selected;
					if (on)
					{
						t.TabPage.Bounds = r;
						if (this.Controls.GetChildIndex(t.TabPage, false) > 0) t.TabPage.BringToFront();
					}
					t.TabPage.Visible = on;
				}
			}
			finally { this.layingOut = false; }
			this.Invalidate();
		}

		private Rectangle[] HeaderBounds(Graphics g)
		{
			Rectangle[] rects = new Rectangle[this.Tabs.Count];
			int x = 2;
			for (int i = 0; i < rects.Length; i++)
			{
				int w = (int)g.MeasureString(this.Tabs[i].Text, this.Font).Width + 16;
				rects[i] = new Rectangle(x, 2, w, HeaderHeight - 2);
				x += w + 1;
			}
			return rects;
		}

		protected override void OnLayout(LayoutEventArgs levent) { base.OnLayout(levent); this.LayoutPages(); }

		protected override void OnPaint(PaintEventArgs e)
		{
			e.Graphics.Clear(this.BackColor);
			Rectangle[] rects = this.HeaderBounds(e.Graphics);
			for (int i = 0; i < rects.Length; i++)
			{
				bool on = this.Tabs[i] == this.selected;
				using (Brush b = new SolidBrush(on ? SystemColors.Window : SystemColors.Control)) e.Graphics.FillRectangle(b, rects[i]);
				e.Graphics.DrawRectangle(SystemPens.ControlDark, rects[i]);
				TextRenderer.DrawText(e.Graphics, this.Tabs[i].Text, this.Font, rects[i], this.ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
			}
			e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, HeaderHeight, this.Width - 1, this.Height - HeaderHeight - 1);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);
			using (Graphics g = this.CreateGraphics())
			{
				Rectangle[] rects = this.HeaderBounds(g);
				for (int i = 0; i < rects.Length; i++)
					if (rects[i].Contains(e.Location)) { this.SelectedTab = this.Tabs[i]; return; }
			}
		}
	}
}
