// Stand-in for Gigasoft ProEssentials: Pego, the graph of Y values by subset over labelled points, drawn as
// side-by-side bars, stacked bars, lines or areas, with an optional data table under it.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Gigasoft.ProEssentials.Enums;

namespace Gigasoft.ProEssentials
{
    /// <summary>
    /// Pego adds a PegoPlot group, which is recreated before the shared groups on a reset. Its
    /// plotting method sets the Y range, where stacked bars add up the positive and negative values
    /// of each point separately, and it also decides how the data is drawn. Whenever there is a
    /// point, the Y range includes 0. Points sit at X 0 to Points - 1, with half a column spare at
    /// each end. Point labels are thinned so they don't overlap, and each bar or point is recorded
    /// as a hot spot.
    /// </summary>
    public class Pego : PeChart
    {
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PegoPlot PePlot { get; private set; }

        internal override void ResetProperties()
        {
            PePlot = new PegoPlot();
            base.ResetProperties();
        }

        private bool Bars => PePlot.Method == GraphPlottingMethod.Bar || PePlot.Method == GraphPlottingMethod.BarStacked;
        internal override bool ShowsTable => true;

        internal override void DataRange(out double xMin, out double xMax, out double yMin, out double yMax)
        {
            xMin = -0.5; xMax = PeData.Points - 0.5;
            yMin = Bars ? 0 : double.MaxValue; yMax = Bars ? 0 : double.MinValue;
            for (int p = 0; p < PeData.Points; p++)
            {
                double up = 0, down = 0;
                for (int s = 0; s < PeData.Subsets; s++)
                {
                    double v = PeData.Y[s, p];
                    if (PePlot.Method == GraphPlottingMethod.BarStacked) { if (v > 0) up += v; else down += v; }
                    else { up = Math.Max(up, v); down = Math.Min(down, v); yMin = Math.Min(yMin, v); yMax = Math.Max(yMax, v); }
                }
                yMin = Math.Min(yMin, down); yMax = Math.Max(yMax, up);
            }
            if (yMin > yMax) { yMin = 0; yMax = 1; }
        }

        internal override void DrawXAxis(Graphics g, Font font, Scale sc, Pen gridPen, bool gridLines)
        {
            int points = PeData.Points;
            if (points < 1) return;
            float lineH = font.GetHeight(g) + 2, colW = sc.Plot.Width / points, widest = 1;
            for (int p = 0; p < points; p++) widest = Math.Max(widest, g.MeasureString(PeString.PointLabels[p] ?? "", font).Width + 4);
            int every = Math.Max(1, (int)Math.Ceiling(widest / colW));
            using (var centre = new StringFormat { Alignment = StringAlignment.Center })
                for (int p = 0; p < points; p += every)
                {
                    float px = sc.X(p);
                    if (gridLines) g.DrawLine(gridPen, px, sc.Plot.Top, px, sc.Plot.Bottom);
                    g.DrawLine(Pens.Black, px, sc.Plot.Bottom, px, sc.Plot.Bottom + 3);
                    g.DrawString(PeString.PointLabels[p] ?? "", font, Brushes.Black, new RectangleF(px - widest / 2, sc.Plot.Bottom + 3, widest, lineH), centre);
                }
        }

        internal override void DrawData(Graphics g, Scale sc, List<(RectangleF, int, int)> spots)
        {
            int points = PeData.Points, subsets = PeData.Subsets;
            if (points < 1 || subsets < 1) return;
            float colW = sc.Plot.Width / points, r = HotSpotRadius;
            if (Bars)
            {
                bool stacked = PePlot.Method == GraphPlottingMethod.BarStacked;
                float groupW = colW * (stacked ? 0.6f : 0.8f), barW = stacked ? groupW : groupW / subsets;
                for (int p = 0; p < points; p++)
                {
                    double up = 0, down = 0;
                    for (int s = 0; s < subsets; s++)
                    {
                        double v = PeData.Y[s, p], from = 0;
                        if (stacked) { from = v >= 0 ? up : down; if (v >= 0) up += v; else down += v; }
                        float x = sc.X(p) - groupW / 2 + (stacked ? 0 : s * barW);
                        float ya = sc.Y(from), yb = sc.Y(from + v);
                        var bar = new RectangleF(x, Math.Min(ya, yb), barW, Math.Max(1, Math.Abs(yb - ya)));
                        FillBar(g, PeColor.SubsetColors[s], bar);
                        spots.Add((bar, s, p));
                    }
                }
                return;
            }
            for (int s = 0; s < subsets; s++)
            {
                var pts = new PointF[points];
                for (int p = 0; p < points; p++) { pts[p] = new PointF(sc.X(p), sc.Y(PeData.Y[s, p])); spots.Add((new RectangleF(pts[p].X - r, pts[p].Y - r, 2 * r, 2 * r), s, p)); }
                if (PePlot.Method == GraphPlottingMethod.Area && points > 1)
                {
                    var poly = new List<PointF>(pts) { new PointF(pts[points - 1].X, sc.BaseY), new PointF(pts[0].X, sc.BaseY) };
                    using (var brush = new SolidBrush(Color.FromArgb(160, PeColor.SubsetColors[s]))) g.FillPolygon(brush, poly.ToArray());
                }
                else
                {
                    if (points > 1) using (var pen = LinePen(PeColor.SubsetColors[s], (int)PeLegend.SubsetLineTypes[s])) g.DrawLines(pen, pts);
                    foreach (var pt in pts) DrawMarker(g, PeLegend.SubsetPointTypes[s], PeColor.SubsetColors[s], pt, 3.5f);
                }
            }
        }

        private void FillBar(Graphics g, Color c, RectangleF bar)
        {
            using (Brush brush = PeColor.BitmapGradientMode && bar.Width > 1
                ? new LinearGradientBrush(new RectangleF(bar.X - 1, bar.Y, bar.Width + 2, bar.Height), ControlPaint.Light(c), c, LinearGradientMode.Horizontal)
                : (Brush)new SolidBrush(c))
                g.FillRectangle(brush, bar);
            using (var pen = new Pen(ControlPaint.Dark(c))) g.DrawRectangle(pen, bar.X, bar.Y, bar.Width, bar.Height);
        }

        internal override void DrawLegendSymbol(Graphics g, int subset, RectangleF box)
        {
            Color c = PeColor.SubsetColors[subset];
            if (Bars || PePlot.Method == GraphPlottingMethod.Area) { FillBar(g, c, new RectangleF(box.X + 4, box.Y + 1, box.Width - 8, box.Height - 2)); return; }
            using (var pen = LinePen(c, (int)PeLegend.SubsetLineTypes[subset])) g.DrawLine(pen, box.Left, box.Top + box.Height / 2, box.Right, box.Top + box.Height / 2);
            DrawMarker(g, PeLegend.SubsetPointTypes[subset], c, new PointF(box.X + box.Width / 2, box.Y + box.Height / 2), 3.5f);
        }

        internal override string PromptFor(Scale sc, PointF mouse)
        {
            int p = (int)Math.Round(sc.DataX(mouse.X));
            if (p < 0 || p >= PeData.Points) return null;
            var text = PeString.PointLabels[p] ?? "";
            for (int s = 0; s < PeData.Subsets; s++) text += "\n" + PeString.SubsetLabels[s] + ": " + PeData.Y[s, p].ToString("#,##0.##");
            return text;
        }
    }
}
