// Stand-in for Gigasoft ProEssentials: Pesgo, the scientific graph (X and Y values per subset and point) drawn as
// lines, points or areas by subset.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using Gigasoft.ProEssentials.Enums;

namespace Gigasoft.ProEssentials
{
    /// <summary>
    /// Pesgo adds a PesgoPlot group. Each subset uses the method and line type set for it in
    /// PePlot, or else the shared Method and the legend's line type. Both the X and the Y range
    /// come from the data, and the X axis gets numeric ticks. The cursor prompt shows the data
    /// coordinates under the mouse, not the nearest point.
    /// </summary>
    public class Pesgo : PeChart
    {
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] public PesgoPlot PePlot { get; private set; }

        internal override void ResetProperties()
        {
            PePlot = new PesgoPlot();
            base.ResetProperties();
        }

        private SGraphPlottingMethods MethodOf(int subset) =>
            PePlot.Methods.IsSet(subset) ? PePlot.Methods[subset] : (SGraphPlottingMethods)PePlot.Method;

        private LineType LineTypeOf(int subset) =>
            PePlot.SubsetLineTypes.IsSet(subset) ? PePlot.SubsetLineTypes[subset] : PeLegend.SubsetLineTypes[subset];

        internal override void DataRange(out double xMin, out double xMax, out double yMin, out double yMax)
        {
            xMin = yMin = double.MaxValue; xMax = yMax = double.MinValue;
            for (int s = 0; s < PeData.Subsets; s++)
                for (int p = 0; p < PeData.Points; p++)
                {
                    xMin = Math.Min(xMin, PeData.X[s, p]); xMax = Math.Max(xMax, PeData.X[s, p]);
                    yMin = Math.Min(yMin, PeData.Y[s, p]); yMax = Math.Max(yMax, PeData.Y[s, p]);
                }
            if (xMin > xMax) { xMin = yMin = 0; xMax = yMax = 1; }
        }

        internal override void DrawXAxis(Graphics g, Font font, Scale sc, Pen gridPen, bool gridLines)
        {
            float lineH = font.GetHeight(g) + 2;
            double step = NiceStep(sc.X1 - sc.X0, Math.Max(2, (int)(sc.Plot.Width / 70)));
            using (var centre = new StringFormat { Alignment = StringAlignment.Center })
                for (double v = Math.Ceiling(sc.X0 / step) * step; v <= sc.X1 + step / 1000; v += step)
                {
                    float px = sc.X(v);
                    if (gridLines) g.DrawLine(gridPen, px, sc.Plot.Top, px, sc.Plot.Bottom);
                    g.DrawLine(Pens.Black, px, sc.Plot.Bottom, px, sc.Plot.Bottom + 3);
                    g.DrawString(FormatTick(v, step), font, Brushes.Black, new RectangleF(px - 50, sc.Plot.Bottom + 3, 100, lineH), centre);
                }
        }

        internal override void DrawData(Graphics g, Scale sc, List<(RectangleF, int, int)> spots)
        {
            int points = PeData.Points;
            if (points < 1) return;
            var shapes = new PointF[PeData.Subsets][];
            for (int s = 0; s < PeData.Subsets; s++)
            {
                shapes[s] = new PointF[points];
                for (int p = 0; p < points; p++) shapes[s][p] = new PointF(sc.X(PeData.X[s, p]), sc.Y(PeData.Y[s, p]));
            }
            // Areas first, in subset order, so the lines and points stay visible over them.
            for (int s = 0; s < PeData.Subsets; s++)
                if (MethodOf(s) == SGraphPlottingMethods.Area && points > 1)
                {
                    var poly = new List<PointF>(shapes[s]) { new PointF(shapes[s][points - 1].X, sc.BaseY), new PointF(shapes[s][0].X, sc.BaseY) };
                    using (var brush = new SolidBrush(PeColor.SubsetColors[s])) g.FillPolygon(brush, poly.ToArray());
                }
            float r = HotSpotRadius;
            for (int s = 0; s < PeData.Subsets; s++)
            {
                var m = MethodOf(s);
                if ((m == SGraphPlottingMethods.Line || m == SGraphPlottingMethods.PointsPlusLine) && points > 1)
                    using (var pen = LinePen(PeColor.SubsetColors[s], (int)LineTypeOf(s))) g.DrawLines(pen, shapes[s]);
                if (m == SGraphPlottingMethods.Point || m == SGraphPlottingMethods.PointsPlusLine)
                    foreach (var pt in shapes[s]) DrawMarker(g, PeLegend.SubsetPointTypes[s], PeColor.SubsetColors[s], pt, 3.5f);
                for (int p = 0; p < points; p++) spots.Add((new RectangleF(shapes[s][p].X - r, shapes[s][p].Y - r, 2 * r, 2 * r), s, p));
            }
        }

        internal override void DrawLegendSymbol(Graphics g, int subset, RectangleF box)
        {
            var m = MethodOf(subset);
            Color c = PeColor.SubsetColors[subset];
            if (m == SGraphPlottingMethods.Area)
                using (var brush = new SolidBrush(c)) g.FillRectangle(brush, box.X, box.Y + 1, box.Width, box.Height - 2);
            else if (m == SGraphPlottingMethods.Point)
                DrawMarker(g, PeLegend.SubsetPointTypes[subset], c, new PointF(box.X + box.Width / 2, box.Y + box.Height / 2), 3.5f);
            else
                using (var pen = LinePen(c, (int)LineTypeOf(subset))) g.DrawLine(pen, box.Left, box.Top + box.Height / 2, box.Right, box.Top + box.Height / 2);
        }

        internal override string PromptFor(Scale sc, PointF mouse) =>
            "X: " + sc.DataX(mouse.X).ToString("G5") + "   Y: " + sc.DataY(mouse.Y).ToString("G5");
    }
}
