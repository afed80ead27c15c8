// Stand-in for Infragistics.Win.Misc.UltraButton, written from the program's callers: a push button
// whose Appearance gives its back colour, fore colour and image.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
	/// <summary>Stand-in: a WinForms Button taking its colours and image from an Infragistics Appearance.</summary>
	public class UltraButton : Button
	{
		private Appearance appearance;

		public Appearance Appearance
		{
			get { return this.appearance ?? (this.appearance = new Appearance()); }
			set { this.appearance = value; this.ApplyAppearance(); }
		}

		[Browsable(false)]
		public Color BackColorInternal { get { return this.BackColor; } set { this.BackColor = value; } }

		protected override void OnHandleCreated(System.EventArgs e) { base.OnHandleCreated(e); this.ApplyAppearance(); }

		private void ApplyAppearance()
		{
			if (this.appearance == null) return;
			if (!this.appearance.BackColor.IsEmpty) this.BackColor = this.appearance.BackColor;
			if (!this.appearance.ForeColor.IsEmpty) this.ForeColor = this.appearance.ForeColor;
			if (this.appearance.Image is Image img && this.Image != img) { this.Image = img; this.ImageAlign = ContentAlignment.MiddleLeft; this.TextImageRelation = TextImageRelation.ImageBeforeText; }
		}
	}
}
