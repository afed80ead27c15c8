// Stand-in for Infragistics.Win.UltraWinProgressBar.UltraProgressBar, written from the program's
// callers: Minimum, Maximum, Value, Step, PerformStep, IncrementValue and a Text drawn on the bar.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinProgressBar
{
	/// <summary>Stand-in: a progress bar that fills from Minimum to Value and draws its Text over the fill;
	/// the token "[Formatted]" in Text shows the percent done.</summary>
	public class UltraProgressBar : Control
	{
		private int minimum, maximum = 100, value;
		private Appearance fillAppearance;

		public UltraProgressBar()
		{
			this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
			base.Text = "[Formatted]";
		}

		public int Minimum { get { return this.minimum; } set { this.minimum = value; if (this.maximum < value) this.maximum = value; this.Value = this.value; } }
		public int Maximum { get { return this.maximum; } set { this.maximum = value; if (this.minimum > value) this.minimum = value; this.Value = this.value; } }
		public int Step { get; set; } = 1;
		public int Value
		{
			get { return this.value; }
			set { this.value = Math.Max(this.minimum, Math.Min(this.maximum, value)); this.Invalidate(); }
		}
		public Appearance FillAppearance { get { return this.fillAppearance ?? (this.fillAppearance = new Appearance()); } set { this.fillAppearance = value; this.Invalidate(); } }

		public void PerformStep() { this.Value = this.value + this.Step; }
		public void IncrementValue(int amount) { this.Value = this.value + amount; }

		protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); this.Invalidate(); }

		internal int Percent { get { return this.maximum == this.minimum ? 0 : (int)(100L * (this.value - this.minimum) / (this.maximum - this.minimum)); } }

		protected override void OnPaint(PaintEventArgs e)
		{
			Rectangle r = this.ClientRectangle;
			e.Graphics.Clear(this.BackColor);
			Color fill = this.fillAppearance != null && !this.fillAppearance.BackColor.IsEmpty ? this.fillAppearance.BackColor : SystemColors.Highlight;
			int w = this.maximum == this.minimum ? 0 : (int)((long)(r.Width - 2) * (this.value - this.minimum) / (this.maximum - this.minimum));
			using (Brush b = new SolidBrush(fill)) e.Graphics.FillRectangle(b, 1, 1, w, r.Height - 2);
			ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.SunkenOuter);
			// Only the "[Formatted]" token is replaced here, always by the whole percent done
			// (value 30 of 0 to 200 gives "15%"); the Infragistics UltraProgressBar also replaces
			// other tokens in Text, such as "[Value]" and "[Percent]", which this stub leaves as
			// typed.
			string text = (this.Text ?? "").Replace("[Formatted]", this.Percent + "%");
			Color fore = this.fillAppearance != null && !this.fillAppearance.ForeColor.IsEmpty ? this.fillAppearance.ForeColor : this.ForeColor;
			TextRenderer.DrawText(e.Graphics, text, this.Font, r, fore, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
		}
	}
}
