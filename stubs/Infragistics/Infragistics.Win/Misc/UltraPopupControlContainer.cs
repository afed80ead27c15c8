// Stand-in for Infragistics.Win.Misc.UltraPopupControlContainer, written from the program's callers:
// shows its PopupControl in a drop-down at the mouse pointer until Close or a click elsewhere.
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
	/// <summary>Stand-in: hosts PopupControl in a ToolStripDropDown.</summary>
	public class UltraPopupControlContainer : Component
	{
		private ToolStripDropDown dropDown;

		public UltraPopupControlContainer() { }
		public UltraPopupControlContainer(IContainer container) { container?.Add(this); }

		public Control PopupControl { get; set; }
		public Size PreferredDropDownSize { get; set; }
		public bool IsDisplayed { get { return this.dropDown != null && this.dropDown.Visible; } }

		public void Show() { this.Show(Cursor.Position); }

		public void Show(Point screenLocation)
		{
			if (this.PopupControl == null) return;
			if (this.dropDown == null)
			{
				this.dropDown = new ToolStripDropDown { Padding = Padding.Empty };
				this.PopupControl.Visible = true;
				this.PopupControl.Location = Point.Empty; // Mono's host keeps the control's old place inside the drop-down
				ToolStripControlHost host = new ToolStripControlHost(this.PopupControl) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = this.PopupControl.Size };
				this.dropDown.Items.Add(host);
			}
			if (this.PreferredDropDownSize.Width > 0 && this.PreferredDropDownSize.Height > 0) this.dropDown.Items[0].Size = this.PreferredDropDownSize;
			this.dropDown.Show(screenLocation);
		}

		public void Close() { this.dropDown?.Close(); }

		protected override void Dispose(bool disposing)
		{
			if (disposing) this.dropDown?.Dispose();
			base.Dispose(disposing);
		}
	}
}
