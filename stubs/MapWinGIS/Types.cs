// Stand-in for MapWinGIS: the enums and the plain geometry types (Point, Extents, Shape, Field).
using System;
using System.Collections.Generic;

namespace MapWinGIS
{
    /// <summary>Shape types; the values are the ESRI shapefile type codes.</summary>
    public enum ShpfileType
    {
        SHP_NULLSHAPE = 0, SHP_POINT = 1, SHP_POLYLINE = 3, SHP_POLYGON = 5, SHP_MULTIPOINT = 8,
        SHP_POINTZ = 11, SHP_POLYLINEZ = 13, SHP_POLYGONZ = 15, SHP_MULTIPOINTZ = 18,
        SHP_POINTM = 21, SHP_POLYLINEM = 23, SHP_POLYGONM = 25, SHP_MULTIPOINTM = 28, SHP_MULTIPATCH = 31
    }

    public enum FieldType { STRING_FIELD = 0, INTEGER_FIELD = 1, DOUBLE_FIELD = 2 }

    public enum tkCursor { crsrMapDefault = 0, crsrArrow = 1, crsrCross = 2, crsrWait = 3 }

    /// <summary>What a mouse drag or click on the map does.</summary>
    public enum tkCursorMode { cmZoomIn = 0, cmZoomOut = 1, cmPan = 2, cmSelection = 3, cmNone = 4 }

    public class Point
    {
        public double x { get; set; }
        public double y { get; set; }
    }

    public class Extents
    {
        public double xMin { get; private set; }
        public double yMin { get; private set; }
        public double xMax { get; private set; }
        public double yMax { get; private set; }

        public void SetBounds(double xMin, double yMin, double zMin, double xMax, double yMax, double zMax)
        {
            this.xMin = Math.Min(xMin, xMax); this.xMax = Math.Max(xMin, xMax);
            this.yMin = Math.Min(yMin, yMax); this.yMax = Math.Max(yMin, yMax);
        }

        public void GetBounds(out double xMin, out double yMin, out double zMin, out double xMax, out double yMax, out double zMax)
        {
            xMin = this.xMin; yMin = this.yMin; xMax = this.xMax; yMax = this.yMax; zMin = zMax = 0;
        }

        internal static Extents Of(IEnumerable<Point> points)
        {
            double x0 = double.MaxValue, y0 = double.MaxValue, x1 = double.MinValue, y1 = double.MinValue;
            foreach (var p in points)
            {
                x0 = Math.Min(x0, p.x); y0 = Math.Min(y0, p.y); x1 = Math.Max(x1, p.x); y1 = Math.Max(y1, p.y);
            }
            if (x0 > x1) return null;
            var e = new Extents();
            e.SetBounds(x0, y0, 0, x1, y1, 0);
            return e;
        }
    }

    /// <summary>A shape: its points, and the start index of each part (a polygon ring or a line).</summary>
    public class Shape
    {
        internal readonly List<Point> Points = new List<Point>();
        internal readonly List<int> Parts = new List<int>();

        public ShpfileType ShapeType { get; set; }

        public bool Create(ShpfileType shpType)
        {
            ShapeType = shpType; Points.Clear(); Parts.Clear();
            return true;
        }

        public int numPoints => Points.Count;
        public int numParts => Parts.Count;

        public MapWinGIS.Point Point(int pointIndex) =>
            pointIndex >= 0 && pointIndex < Points.Count ? Points[pointIndex] : null;

        /// <summary>Start index of a part in the point list.</summary>
        public int Part(int partIndex) => partIndex >= 0 && partIndex < Parts.Count ? Parts[partIndex] : -1;

        public bool InsertPoint(MapWinGIS.Point newPoint, ref int pointIndex)
        {
            if (newPoint == null) return false;
            pointIndex = Math.Max(0, Math.Min(pointIndex, Points.Count));
            Points.Insert(pointIndex, newPoint);
            return true;
        }

        public bool InsertPart(int pointIndex, ref int partIndex)
        {
            partIndex = Math.Max(0, Math.Min(partIndex, Parts.Count));
            Parts.Insert(partIndex, pointIndex);
            return true;
        }

        public Extents Extents => Extents.Of(Points);

        /// <summary>The parts as point lists (one part when none was inserted).</summary>
        internal List<List<Point>> PartList()
        {
            var list = new List<List<Point>>();
            var starts = new List<int>(Parts);
            if (starts.Count == 0 || starts[0] != 0) starts.Insert(0, 0);
            starts.Sort();
            for (int i = 0; i < starts.Count; i++)
            {
                int end = i + 1 < starts.Count ? starts[i + 1] : Points.Count;
                if (end > starts[i]) list.Add(Points.GetRange(starts[i], end - starts[i]));
            }
            return list;
        }
    }

    /// <summary>An attribute field. For a double field Precision is the number of decimals.
    /// A Width of 0 means "as wide as the longest value written".</summary>
    public class Field
    {
        public string Name { get; set; } = "";
        public FieldType Type { get; set; }
        public int Width { get; set; }
        public int Precision { get; set; }
    }
}
