// Stand-in for DataDynamics.ActiveReports.Design.Designer, the report designer control (as the form `test` sets it): a design surface drawing its grid.
using System.Drawing;
using System.Windows.Forms;

namespace DataDynamics.ActiveReports.Design
{
    public enum MeasurementUnits { Inches, Centimeters }

    public class Designer : Control
    {
        public Designer() { BackColor = Color.White; SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); }

        public MeasurementUnits DesignUnits { get; set; }
        public bool DrawGrid { get; set; } = true;
        /// <summary>Grid divisions per measurement unit, across and down.</summary>
        public int GridX { get; set; } = 16;
        public int GridY { get; set; } = 16;
        /// <summary>
        /// SnapGrid and the properties below are only stored: with no report on this surface
        /// nothing snaps, locks or sets IsDirty, unlike the real designer.
        /// </summary>
        public bool SnapGrid { get; set; } = true;
        public bool IsDirty { get; set; }
        public bool LockControls { get; set; }
        public bool ReportTabsVisible { get; set; } = true;
        public bool ShowDataSourceIcon { get; set; } = true;
        public object ToolBoxItem { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!DrawGrid || GridX <= 0 || GridY <= 0) return;
            float unit = DesignUnits == MeasurementUnits.Inches ? e.Graphics.DpiX : e.Graphics.DpiX / 2.54f;
            float dx = unit / GridX, dy = unit / GridY;
            for (float x = 0; x < Width; x += dx)
                for (float y = 0; y < Height; y += dy)
                    e.Graphics.FillRectangle(Brushes.LightGray, x, y, 1, 1);
        }
    }
}
