// Stand-in for Gigasoft ProEssentials: the property groups of the Pesgo and Pego charts (PeData, PeString, PePlot,
// PeColor, PeGrid, PeLegend, PeAnnotation, PeUserInterface, PeConfigure, PeFont, PeTable, PeFunction).
using System;
using System.Collections.Generic;
using System.Drawing;
using Gigasoft.ProEssentials.Enums;

namespace Gigasoft.ProEssentials
{
    /// <summary>A list indexed from 0 that grows on write; an unwritten item reads as the fallback.</summary>
    public class IndexedList<T>
    {
        private readonly List<T> items = new List<T>();
        private readonly List<bool> written = new List<bool>();
        private readonly Func<int, T> fallback;
        internal IndexedList(Func<int, T> fallback = null) { this.fallback = fallback ?? (i => default(T)); }

        public T this[int index]
        {
            get => IsSet(index) ? items[index] : fallback(index);
            set
            {
                while (items.Count <= index) { items.Add(default(T)); written.Add(false); }
                items[index] = value; written[index] = true;
            }
        }

        internal bool IsSet(int index) => index >= 0 && index < items.Count && written[index];
        internal int Count => items.Count;
    }

    /// <summary>Values by subset and point; grows on write, an unwritten value reads 0.</summary>
    public class DataArray
    {
        private double[,] values = new double[0, 0];

        public double this[int subset, int point]
        {
            get => subset >= 0 && point >= 0 && subset < values.GetLength(0) && point < values.GetLength(1) ? values[subset, point] : 0;
            set
            {
                if (subset >= values.GetLength(0) || point >= values.GetLength(1))
                {
                    var grown = new double[Math.Max(subset + 1, values.GetLength(0)), Math.Max(point + 1, values.GetLength(1))];
                    for (int s = 0; s < values.GetLength(0); s++)
                        for (int p = 0; p < values.GetLength(1); p++) grown[s, p] = values[s, p];
                    values = grown;
                }
                values[subset, point] = value;
            }
        }
    }

    /// <summary>
    /// These properties only store what is set on them, and nothing in this stub draws a chart; in
    /// ProEssentials the same data and settings are rendered as the plotted chart.
    /// </summary>
    public class PeData
    {
        public int Subsets { get; set; } = 1;
        public int Points { get; set; }
        public DataArray X { get; } = new DataArray();
        public DataArray Y { get; } = new DataArray();
    }

    public class PeString
    {
        public string MainTitle { get; set; } = "";
        public string SubTitle { get; set; } = "";
        public string XAxisLabel { get; set; } = "";
        public string YAxisLabel { get; set; } = "";
        public string TXAxisLabel { get; set; } = "";
        public IndexedList<string> SubsetLabels { get; } = new IndexedList<string>(i => "Subset " + (i + 1));
        public IndexedList<string> PointLabels { get; } = new IndexedList<string>(i => (i + 1).ToString());
    }

    public class PlotAllow { public bool StackedData { get; set; } }
    public class PlotOption { public bool LineShadows { get; set; } }

    public abstract class PePlotBase
    {
        public PlotAllow Allow { get; } = new PlotAllow();
        public PlotOption Option { get; } = new PlotOption();
        public DataShadows DataShadows { get; set; }
        public IndexedList<LineType> SubsetLineTypes { get; } = new IndexedList<LineType>(i => LineType.MediumSolid);
    }

    /// <summary>Pesgo's plot: one method for all subsets, or one per subset where Methods(i) is written.</summary>
    public class PesgoPlot : PePlotBase
    {
        public SGraphPlottingMethod Method { get; set; } = SGraphPlottingMethod.Line;
        public IndexedList<SGraphPlottingMethods> Methods { get; } = new IndexedList<SGraphPlottingMethods>();
    }

    public class PegoPlot : PePlotBase
    {
        public GraphPlottingMethod Method { get; set; } = GraphPlottingMethod.Line;
    }

    public class PeColor
    {
        private static readonly Color[] palette = { Color.FromArgb(198, 0, 0), Color.FromArgb(0, 128, 198), Color.FromArgb(0, 160, 0),
            Color.FromArgb(198, 150, 0), Color.FromArgb(128, 0, 160), Color.FromArgb(0, 160, 160), Color.Gray, Color.Brown };
        public IndexedList<Color> SubsetColors { get; } = new IndexedList<Color>(i => palette[i % palette.Length]);
        /// <summary>
        /// In this stub the gradient mode and the quick style are only stored flags; in
        /// ProEssentials they change the colors the chart is drawn with.
        /// </summary>
        public bool BitmapGradientMode { get; set; }
        public QuickStyle QuickStyle { get; set; }
        public Color GraphBackground { get; set; } = Color.White;
    }

    public class GridConfigure
    {
        public ManualScaleControl ManualScaleControlX { get; set; }
        public ManualScaleControl ManualScaleControlY { get; set; }
        public double ManualMinX { get; set; }
        public double ManualMaxX { get; set; }
        public double ManualMinY { get; set; }
        public double ManualMaxY { get; set; }
    }

    public class PeGrid
    {
        /// <summary>
        /// In this stub the grid settings and manual scale values are only stored; in ProEssentials
        /// they decide which grid lines are drawn and the axis ranges of the chart.
        /// </summary>
        public GridLineControl LineControl { get; set; }
        public GridConfigure Configure { get; } = new GridConfigure();
    }

    public class PeLegend
    {
        public LegendStyle Style { get; set; }
        public LegendLocation Location { get; set; }
        public bool Show { get; set; } = true;
        public bool SimplePoint { get; set; }
        public bool SimpleLine { get; set; }
        /// <summary>The subsets the legend lists, in order; where none is written it lists every subset.</summary>
        public IndexedList<int> SubsetsToLegend { get; } = new IndexedList<int>();
        public IndexedList<LineType> SubsetLineTypes { get; } = new IndexedList<LineType>(i => LineType.MediumSolid);
        public IndexedList<PointType> SubsetPointTypes { get; } = new IndexedList<PointType>(i => (PointType)(2 * (i % 4)));
    }

    public class AnnotationLine
    {
        public IndexedList<double> XAxis { get; } = new IndexedList<double>();
        public IndexedList<LineAnnotationType> XAxisType { get; } = new IndexedList<LineAnnotationType>(i => (LineAnnotationType)LineType.MediumSolid);
        public IndexedList<Color> XAxisColor { get; } = new IndexedList<Color>(i => Color.Black);
        public bool XAxisShow { get; set; }
    }

    public class PeAnnotation
    {
        /// <summary>
        /// Showing annotations here only records the flag, because the stub draws nothing; in
        /// ProEssentials it makes the annotation lines appear on the chart.
        /// </summary>
        public bool Show { get; set; }
        public bool InFront { get; set; }
        public AnnotationLine Line { get; } = new AnnotationLine();
    }

    public class UserInterfaceAllow
    {
        public AllowZooming Zooming { get; set; }
        public ZoomStyle ZoomStyle { get; set; }
    }

    public class HotSpot
    {
        public bool Data { get; set; }
        public bool Subset { get; set; }
        public bool Point { get; set; }
        public HotSpotSize Size { get; set; } = HotSpotSize.Medium;
    }

    public class CursorOptions
    {
        /// <summary>When True the chart shows the data co-ordinates under the mouse in a tool tip.</summary>
        public bool PromptTracking { get; set; }
        public CursorPromptStyle PromptStyle { get; set; }
        public CursorPromptLocation PromptLocation { get; set; }
    }

    public class PeUserInterface
    {
        public UserInterfaceAllow Allow { get; } = new UserInterfaceAllow();
        public HotSpot HotSpot { get; } = new HotSpot();
        public CursorOptions Cursor { get; } = new CursorOptions();
    }

    public class PeConfigure
    {
        public bool PrepareImages { get; set; }
        public bool CacheBmp { get; set; }
        public TextShadows TextShadows { get; set; }
    }

    public class FontStyleOption { public bool Bold { get; set; } }

    public class PeFont
    {
        public bool Fixed { get; set; }
        public FontSize FontSize { get; set; }
        public FontStyleOption MainTitle { get; } = new FontStyleOption();
        public FontStyleOption SubTitle { get; } = new FontStyleOption();
        public FontStyleOption Label { get; } = new FontStyleOption();
    }

    public class PeTable { public GraphPlusTable Show { get; set; } }
}
