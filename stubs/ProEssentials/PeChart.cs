// Stand-in for Gigasoft ProEssentials: the chart base that Pesgo and Pego share. It keeps the property groups,
// paints titles, legend, axes with grid and tick labels (manual scales honoured), annotation lines and an
// optional data table with System.Drawing, renders the same picture to a Bitmap, prints and exports it,
// shows the data under the mouse (cursor prompt tracking) and raises PeDataHotSpot on a click on a data point.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using Gigasoft.ProEssentials.Enums;
using Gigasoft.ProEssentials.EventArg;

namespace Gigasoft.ProEssentials
{
    /// <summary>
    /// Render does all the drawing, and it is used both by OnPaint and by PeImage.BitmapToImage, so
    /// printing and export draw a bitmap at the control's screen size. Render lays out the titles,
    /// the legend and room for the table, then takes the data range from the subclass and applies
    /// any manual scale limits. It then calls the subclass's DrawXAxis, DrawData and
    /// DrawLegendSymbol. Only a screen paint fills hotSpots, which is cleared each time, and stores
    /// the scale in screenScale, so clicks and cursor prompts follow the last paint.
    /// ResetProperties replaces every property group with a new object, so a group fetched before a
    /// reset is no longer read.
    /// </summary>
    public class PeFunction
    {
        private readonly PeChart chart;
        internal PeFunction(PeChart chart) { this.chart = chart; Image = new PeImage(chart); Dialog = new PeDialog(chart); }
        public PeImage Image { get; }
        public PeDialog Dialog { get; }
        /// <summary>Puts every property group back to its starting values.</summary>
        public void Reset() => chart.ResetProperties();
        /// <summary>Repaints the chart from its present properties.</summary>
        public void ReinitializeResetImage() => chart.Invalidate();
    }

    public class PeImage
    {
        private readonly PeChart chart;
        internal PeImage(PeChart chart) { this.chart = chart; }

        public System.Drawing.Image BitmapToImage(int width, int height)
        {
            var bmp = new Bitmap(Math.Max(1, width), Math.Max(1, height), PixelFormat.Format24bppRgb);
            using (var g = Graphics.FromImage(bmp)) chart.Render(g, new Rectangle(0, 0, bmp.Width, bmp.Height), false);
            return bmp;
        }
    }

    public class PeDialog
    {
        private readonly PeChart chart;
        internal PeDialog(PeChart chart) { this.chart = chart; }

        /// <summary>Prints the chart's picture on screen on one page, fitted into the margins (or a width and height above 0,
        /// in hundredths of an inch), after the print dialog when <paramref name="showDialog"/> is True.</summary>
        public bool Print(bool showDialog, int width, int height)
        {
            using (var doc = new PrintDocument())
            {
                doc.DocumentName = chart.PeString.MainTitle;
                doc.PrintPage += (s, e) =>
                {
                    var area = width > 0 && height > 0 ? new Rectangle(e.MarginBounds.Location, new Size(width, height)) : e.MarginBounds;
                    using (var img = chart.PeFunction.Image.BitmapToImage(chart.Width, chart.Height))
                    {
                        float scale = Math.Min((float)area.Width / img.Width, (float)area.Height / img.Height);
                        e.Graphics.DrawImage(img, area.X, area.Y, img.Width * scale, img.Height * scale);
                    }
                };
                if (showDialog)
                    using (var dlg = new PrintDialog { Document = doc, UseEXDialog = true })
                        if (dlg.ShowDialog() != DialogResult.OK) return false;
                doc.Print();
                return true;
            }
        }

        /// <summary>Saves the chart's picture, at its size on screen, to a file the user picks.</summary>
        public bool Export()
        {
            using (var dlg = new SaveFileDialog { Filter = "PNG image (*.png)|*.png|Bitmap (*.bmp)|*.bmp|JPEG image (*.jpg)|*.jpg", DefaultExt = "png", Title = "Export Graph" })
            {
                if (dlg.ShowDialog() != DialogResult.OK) return false;
                string ext = Path.GetExtension(dlg.FileName).ToLowerInvariant();
                var format = ext == ".bmp" ? ImageFormat.Bmp : ext == ".jpg" || ext == ".jpeg" ? ImageFormat.Jpeg : ImageFormat.Png;
                using (var img = chart.PeFunction.Image.BitmapToImage(chart.Width, chart.Height)) img.Save(dlg.FileName, format);
                return true;
            }
        }
    }

    /// <summary>Maps data values to a plot rectangle.</summary>
    internal struct Scale
    {
        public RectangleF Plot;
        public double X0, X1, Y0, Y1;
        public float X(double x) => Clamp(Plot.Left + (x - X0) / (X1 - X0) * Plot.Width);
        public float Y(double y) => Clamp(Plot.Bottom - (y - Y0) / (Y1 - Y0) * Plot.Height);
        public double DataX(float px) => X0 + (px - Plot.Left) / Plot.Width * (X1 - X0);
        public double DataY(float py) => Y0 + (Plot.Bottom - py) / Plot.Height * (Y1 - Y0);
        /// <summary>The Y of the base line: 0 where it is on the scale, else the nearer edge.</summary>
        public float BaseY => Y(Math.Max(Y0, Math.Min(0, Y1)));
        private static float Clamp(double v) => double.IsNaN(v) ? 0 : (float)Math.Max(-1e6, Math.Min(1e6, v));
    }

    [ToolboxItem(true)]
    public abstract class PeChart : Control
    {
        private readonly List<(RectangleF Area, int Subset, int Point)> hotSpots = new List<(RectangleF, int, int)>();
        private readonly ToolTip prompt = new ToolTip();
        private string promptText;
        private Scale screenScale;

        protected PeChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            PeFunction = new PeFunction(this);
            ResetProperties();
        }

        public event DataHotSpotEventHandler PeDataHotSpot;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeData PeData { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeString PeString { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeColor PeColor { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeGrid PeGrid { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeLegend PeLegend { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeAnnotation PeAnnotation { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeUserInterface PeUserInterface { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeConfigure PeConfigure { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeFont PeFont { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeTable PeTable { get; private set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PeFunction PeFunction { get; }

        internal virtual void ResetProperties()
        {
            PeData = new PeData(); PeString = new PeString(); PeColor = new PeColor(); PeGrid = new PeGrid();
            PeLegend = new PeLegend(); PeAnnotation = new PeAnnotation(); PeUserInterface = new PeUserInterface();
            PeConfigure = new PeConfigure(); PeFont = new PeFont(); PeTable = new PeTable();
            Invalidate();
        }

        // What Pesgo and Pego do differently: the data range, the X axis and the data itself.
        internal abstract void DataRange(out double xMin, out double xMax, out double yMin, out double yMax);
        internal abstract void DrawXAxis(Graphics g, Font font, Scale sc, Pen gridPen, bool gridLines);
        internal abstract void DrawData(Graphics g, Scale sc, List<(RectangleF, int, int)> spots);
        internal abstract void DrawLegendSymbol(Graphics g, int subset, RectangleF box);
        internal abstract string PromptFor(Scale sc, PointF mouse);
        internal virtual bool ShowsTable => false;

        protected override void OnPaint(PaintEventArgs e)
        {
            hotSpots.Clear();
            screenScale = Render(e.Graphics, ClientRectangle, true);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (!PeUserInterface.HotSpot.Data) return;
            for (int i = hotSpots.Count - 1; i >= 0; i--)
                if (hotSpots[i].Area.Contains(e.Location))
                {
                    PeDataHotSpot?.Invoke(this, new DataHotSpotEventArgs(hotSpots[i].Subset, hotSpots[i].Point));
                    return;
                }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            string text = PeUserInterface.Cursor.PromptTracking && screenScale.Plot.Contains(e.Location) ? PromptFor(screenScale, e.Location) : null;
            if (text == promptText) return;
            promptText = text;
            if (text == null) prompt.Hide(this); else prompt.Show(text, this, e.X + 14, e.Y + 14);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            promptText = null;
            prompt.Hide(this);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) prompt.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>Paints the whole chart into <paramref name="bounds"/> and returns the data scale it used.</summary>
        internal Scale Render(Graphics g, Rectangle bounds, bool screen)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var desk = new SolidBrush(Color.FromArgb(236, 236, 240))) g.FillRectangle(desk, bounds);
            float size = PeFont.FontSize == FontSize.Large ? 10f : 8.25f;
            var sc = new Scale();
            using (var font = new Font(FontFamily.GenericSansSerif, size, PeFont.Label.Bold ? FontStyle.Bold : FontStyle.Regular))
            using (var titleFont = new Font(FontFamily.GenericSansSerif, size * 1.4f, PeFont.MainTitle.Bold ? FontStyle.Bold : FontStyle.Regular))
            using (var subFont = new Font(FontFamily.GenericSansSerif, size * 1.1f, PeFont.SubTitle.Bold ? FontStyle.Bold : FontStyle.Regular))
            using (var centre = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
            {
                RectangleF r = RectangleF.Inflate(bounds, -6, -4);
                foreach (var (text, f) in new[] { (PeString.MainTitle, titleFont), (PeString.SubTitle, subFont) })
                    if (!string.IsNullOrEmpty(text))
                    {
                        float h = g.MeasureString(text, f, (int)r.Width).Height;
                        g.DrawString(text, f, Brushes.Black, new RectangleF(r.Left, r.Top, r.Width, h), centre);
                        r = new RectangleF(r.Left, r.Top + h + 2, r.Width, r.Height - h - 2);
                    }
                if (PeLegend.Show) r = DrawLegend(g, font, r);

                float lineH = font.GetHeight(g) + 2;
                int subsets = Math.Max(0, PeData.Subsets);
                float tableH = ShowsTable && PeTable.Show == GraphPlusTable.Both && PeData.Points > 0 ? (subsets + 1) * lineH : 0;
                if (r.Height - tableH < 80) tableH = 0;
                r.Height -= tableH;

                DataRange(out double x0, out double x1, out double y0, out double y1);
                var cfg = PeGrid.Configure;
                if (cfg.ManualScaleControlX == ManualScaleControl.Min || cfg.ManualScaleControlX == ManualScaleControl.MinMax) x0 = cfg.ManualMinX;
                if (cfg.ManualScaleControlX == ManualScaleControl.Max || cfg.ManualScaleControlX == ManualScaleControl.MinMax) x1 = cfg.ManualMaxX;
                if (cfg.ManualScaleControlY == ManualScaleControl.Min || cfg.ManualScaleControlY == ManualScaleControl.MinMax) y0 = cfg.ManualMinY;
                if (cfg.ManualScaleControlY == ManualScaleControl.Max || cfg.ManualScaleControlY == ManualScaleControl.MinMax) y1 = cfg.ManualMaxY;
                if (!(x1 > x0)) { x0 -= 0.5; x1 = x0 + 1; }
                if (!(y1 > y0)) { y0 -= 0.5; y1 = y0 + 1; }
                double yStep = NiceStep(y1 - y0, Math.Max(2, (int)(r.Height / (lineH * 2.5))));
                if (cfg.ManualScaleControlY == ManualScaleControl.None)
                {
                    y0 = Math.Floor(y0 / yStep) * yStep;
                    y1 = Math.Ceiling(y1 / yStep) * yStep;
                }

                // Margins: Y tick labels and label on the left, X tick labels and label below, top X label above.
                float tickW = 0;
                for (double v = y0; v <= y1 + yStep / 2; v += yStep) tickW = Math.Max(tickW, g.MeasureString(FormatTick(v, yStep), font).Width);
                float left = r.Left + (string.IsNullOrEmpty(PeString.YAxisLabel) ? 0 : lineH + 2) + tickW + 4;
                if (tableH > 0)   // room for the table's subset labels
                    for (int s = 0; s < subsets; s++) left = Math.Max(left, r.Left + g.MeasureString(PeString.SubsetLabels[s] ?? "", font).Width + 6);
                float top = r.Top + (string.IsNullOrEmpty(PeString.TXAxisLabel) ? lineH / 2 : lineH + 2);
                float bottom = r.Bottom - lineH - (string.IsNullOrEmpty(PeString.XAxisLabel) ? 0 : lineH) - 4;
                sc.Plot = new RectangleF(left, top, Math.Max(10, r.Right - 10 - left), Math.Max(10, bottom - top));
                sc.X0 = x0; sc.X1 = x1; sc.Y0 = y0; sc.Y1 = y1;

                Color back = PeColor.GraphBackground;
                using (Brush fill = PeColor.BitmapGradientMode
                    ? new LinearGradientBrush(sc.Plot, Color.White, back, LinearGradientMode.Vertical)
                    : (Brush)new SolidBrush(back))
                    g.FillRectangle(fill, sc.Plot);

                bool gridX = PeGrid.LineControl == GridLineControl.Both || PeGrid.LineControl == GridLineControl.XAxis;
                bool gridY = PeGrid.LineControl == GridLineControl.Both || PeGrid.LineControl == GridLineControl.YAxis;
                using (var gridPen = new Pen(Color.FromArgb(110, 128, 128, 128)) { DashStyle = DashStyle.Dot })
                using (var right = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center })
                {
                    for (double v = y0; v <= y1 + yStep / 1000; v += yStep)
                    {
                        float py = sc.Y(v);
                        if (gridY) g.DrawLine(gridPen, sc.Plot.Left, py, sc.Plot.Right, py);
                        g.DrawLine(Pens.Black, sc.Plot.Left - 3, py, sc.Plot.Left, py);
                        g.DrawString(FormatTick(v, yStep), font, Brushes.Black, new RectangleF(sc.Plot.Left - 4 - tickW, py - lineH / 2, tickW, lineH), right);
                    }
                    DrawXAxis(g, font, sc, gridPen, gridX);
                }

                var state = g.Save();
                g.SetClip(sc.Plot);
                if (!PeAnnotation.InFront) DrawAnnotations(g, sc);
                DrawData(g, sc, screen ? hotSpots : new List<(RectangleF, int, int)>());
                if (PeAnnotation.InFront) DrawAnnotations(g, sc);
                g.Restore(state);
                g.DrawRectangle(Pens.Black, sc.Plot.X, sc.Plot.Y, sc.Plot.Width, sc.Plot.Height);

                if (!string.IsNullOrEmpty(PeString.XAxisLabel))
                    g.DrawString(PeString.XAxisLabel, font, Brushes.Black, new RectangleF(sc.Plot.Left, r.Bottom - lineH - 2, sc.Plot.Width, lineH), centre);
                if (!string.IsNullOrEmpty(PeString.TXAxisLabel))
                    g.DrawString(PeString.TXAxisLabel, font, Brushes.Black, new RectangleF(sc.Plot.Left, r.Top, sc.Plot.Width, lineH), centre);
                if (!string.IsNullOrEmpty(PeString.YAxisLabel))
                {
                    var s = g.Save();
                    g.TranslateTransform(r.Left, sc.Plot.Top + sc.Plot.Height / 2);
                    g.RotateTransform(-90);
                    g.DrawString(PeString.YAxisLabel, font, Brushes.Black, new RectangleF(-sc.Plot.Height / 2, 0, sc.Plot.Height, lineH), centre);
                    g.Restore(s);
                }
                if (tableH > 0) DrawTable(g, font, sc, new RectangleF(r.Left, r.Bottom + 2, r.Width, tableH - 2), lineH);
            }
            return sc;
        }

        private void DrawAnnotations(Graphics g, Scale sc)
        {
            if (!PeAnnotation.Show || !PeAnnotation.Line.XAxisShow) return;
            var line = PeAnnotation.Line;
            for (int i = 0; i < line.XAxis.Count; i++)
                if (line.XAxis.IsSet(i))
                    using (var pen = LinePen(line.XAxisColor[i], (int)line.XAxisType[i]))
                        g.DrawLine(pen, sc.X(line.XAxis[i]), sc.Plot.Top, sc.X(line.XAxis[i]), sc.Plot.Bottom);
        }

        /// <summary>Lays the legend out along the edge PeLegend.Location names and returns the room left.</summary>
        private RectangleF DrawLegend(Graphics g, Font font, RectangleF r)
        {
            var subsets = new List<int>();
            for (int i = 0; i < PeLegend.SubsetsToLegend.Count; i++) if (PeLegend.SubsetsToLegend.IsSet(i)) subsets.Add(PeLegend.SubsetsToLegend[i]);
            if (subsets.Count == 0) for (int s = 0; s < PeData.Subsets; s++) subsets.Add(s);
            if (subsets.Count == 0) return r;
            float lineH = font.GetHeight(g) + 4;
            var widths = subsets.ConvertAll(s => 26 + g.MeasureString(PeString.SubsetLabels[s] ?? "", font).Width + 8);
            bool side = PeLegend.Location == LegendLocation.Left || PeLegend.Location == LegendLocation.Right;
            var places = new List<PointF>();
            float w, h;
            if (side)
            {
                w = Math.Min(r.Width / 3, Max(widths));
                h = subsets.Count * lineH;
                for (int i = 0; i < subsets.Count; i++) places.Add(new PointF(0, i * lineH));
            }
            else
            {
                float x = 0, y = 0, rowW = 0;
                var rowStarts = new List<int> { 0 };
                for (int i = 0; i < subsets.Count; i++)
                {
                    if (x > 0 && x + widths[i] > r.Width) { x = 0; y += lineH; rowStarts.Add(i); }
                    places.Add(new PointF(x, y));
                    x += widths[i];
                    rowW = Math.Max(rowW, x);
                }
                w = Math.Min(rowW, r.Width); h = y + lineH;
                rowStarts.Add(subsets.Count);
                for (int k = 0; k + 1 < rowStarts.Count; k++)
                {
                    int last = rowStarts[k + 1] - 1;
                    float shift = (w - (places[last].X + widths[last])) / 2;
                    for (int i = rowStarts[k]; i <= last; i++) places[i] = new PointF(places[i].X + shift, places[i].Y);
                }
            }
            PointF origin;
            switch (PeLegend.Location)
            {
                case LegendLocation.Bottom: origin = new PointF(r.Left + (r.Width - w) / 2, r.Bottom - h); r.Height -= h + 2; break;
                case LegendLocation.Left: origin = new PointF(r.Left, r.Top + (r.Height - h) / 2); r.X += w + 4; r.Width -= w + 4; break;
                case LegendLocation.Right: origin = new PointF(r.Right - w, r.Top + (r.Height - h) / 2); r.Width -= w + 4; break;
                default: origin = new PointF(r.Left + (r.Width - w) / 2, r.Top); r.Y += h + 2; r.Height -= h + 2; break;
            }
            for (int i = 0; i < subsets.Count; i++)
            {
                float x = origin.X + places[i].X, y = origin.Y + places[i].Y;
                DrawLegendSymbol(g, subsets[i], new RectangleF(x + 2, y + 2, 20, lineH - 4));
                g.DrawString(PeString.SubsetLabels[subsets[i]] ?? "", font, Brushes.Black, x + 26, y + 2);
            }
            return r;
        }

        private static float Max(List<float> values) { float m = 0; foreach (var v in values) m = Math.Max(m, v); return m; }

        /// <summary>A table under the plot: a row of point labels, then one row of values per subset.</summary>
        private void DrawTable(Graphics g, Font font, Scale sc, RectangleF area, float lineH)
        {
            int points = PeData.Points;
            float colW = sc.Plot.Width / points;
            if (colW < 18) return;
            using (var centre = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center, Trimming = StringTrimming.Character, FormatFlags = StringFormatFlags.NoWrap })
            using (var leftFmt = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap })
            {
                g.FillRectangle(Brushes.White, area.Left, area.Top, sc.Plot.Right - area.Left, area.Height);
                for (int row = 0; row <= PeData.Subsets; row++)
                {
                    float y = area.Top + row * lineH;
                    g.DrawLine(Pens.Gray, area.Left, y, sc.Plot.Right, y);
                    if (row > 0) g.DrawString(PeString.SubsetLabels[row - 1] ?? "", font, Brushes.Black, new RectangleF(area.Left + 2, y, sc.Plot.Left - area.Left - 2, lineH), leftFmt);
                    for (int p = 0; p < points; p++)
                    {
                        string text = row == 0 ? PeString.PointLabels[p] ?? "" : PeData.Y[row - 1, p].ToString("#,##0.##");
                        g.DrawString(text, font, Brushes.Black, new RectangleF(sc.Plot.Left + p * colW, y, colW, lineH), centre);
                    }
                }
                for (int p = 0; p <= points; p++) g.DrawLine(Pens.Gray, sc.Plot.Left + p * colW, area.Top, sc.Plot.Left + p * colW, area.Bottom);
                g.DrawRectangle(Pens.Gray, area.Left, area.Top, sc.Plot.Right - area.Left, area.Height);
            }
        }

        internal static double NiceStep(double range, int ticks)
        {
            double raw = range / Math.Max(1, ticks), mag = Math.Pow(10, Math.Floor(Math.Log10(raw))), n = raw / mag;
            return (n <= 1 ? 1 : n <= 2 ? 2 : n <= 5 ? 5 : 10) * mag;
        }

        internal static string FormatTick(double v, double step)
        {
            int decimals = Math.Max(0, Math.Min(6, -(int)Math.Floor(Math.Log10(step))));
            return (Math.Abs(v) < step / 1e6 ? 0 : v).ToString("N" + decimals);
        }

        /// <summary>A pen for a LineType (or annotation type) number n: dash style n % 5, width 1 + n / 5.</summary>
        internal static Pen LinePen(Color c, int type)
        {
            type = Math.Max(0, type);
            var pen = new Pen(c, 1 + type / 5);
            pen.DashStyle = new[] { DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot, DashStyle.DashDotDot }[type % 5];
            return pen;
        }

        internal static void DrawMarker(Graphics g, PointType type, Color c, PointF p, float r)
        {
            int shape = (int)type / 2;
            bool solid = (int)type % 2 == 0;
            PointF[] poly = shape == 2 ? new[] { new PointF(p.X, p.Y - r), new PointF(p.X + r, p.Y + r), new PointF(p.X - r, p.Y + r) }
                : shape == 3 ? new[] { new PointF(p.X, p.Y + r), new PointF(p.X + r, p.Y - r), new PointF(p.X - r, p.Y - r) } : null;
            using (var brush = new SolidBrush(c))
            using (var pen = new Pen(c, 1.5f))
            {
                var box = new RectangleF(p.X - r, p.Y - r, 2 * r, 2 * r);
                if (poly != null) { if (solid) g.FillPolygon(brush, poly); else g.DrawPolygon(pen, poly); }
                else if (shape == 1) { if (solid) g.FillRectangle(brush, box); else g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height); }
                else { if (solid) g.FillEllipse(brush, box); else g.DrawEllipse(pen, box); }
            }
        }

        internal float HotSpotRadius => 3 + 2 * (int)PeUserInterface.HotSpot.Size;
    }
}
