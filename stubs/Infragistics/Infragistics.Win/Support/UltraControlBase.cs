// Stand-in for Infragistics.Win.UltraControlBase / UltraControlDesigner: the base of the Infragistics controls.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win
{
	/// <summary>Stand-in: a WinForms control with the Infragistics control conveniences.</summary>
	public class UltraControlBase : Control
	{
		private int initCount;

		public UltraControlBase()
		{
			this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
		}

		[DefaultValue(true)]
		public bool SupportThemes { get; set; } = true;

		/// <summary>Draws flat (no 3-D etching).</summary>
		public bool FlatMode { get; set; }

		public bool IsDesignMode { get { return this.DesignMode; } }
		protected bool IsInitializing { get { return this.initCount > 0; } }

		protected virtual void OnBeginInit() { this.initCount++; }
		protected virtual void OnEndInit() { if (this.initCount > 0) this.initCount--; }
	}

	/// <summary>Stand-in: the designer of the Infragistics controls.</summary>
	public class UltraControlDesigner : System.Windows.Forms.Design.ControlDesigner
	{
		public virtual void OnSetComponentDefaults() { }
	}
}
