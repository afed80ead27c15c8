// Stand-in for Gigasoft ProEssentials (Gigasoft.ProEssentials.Enums): the enums BEACHfx names or sets by number.
// The numbers are this stand-in's own; the charts read them as the comments say.
namespace Gigasoft.ProEssentials.Enums
{
    public enum AllowZooming { None = 0, Horizontal = 1 }
    public enum ZoomStyle { Ro2Not = 0 }
    public enum CursorPromptLocation { }
    public enum CursorPromptStyle { }
    public enum DataShadows { None = 0 }
    public enum TextShadows { None = 0, ShadowedText = 1 }
    public enum FontSize { Medium = 0, Large = 1 }
    public enum GraphPlottingMethod { Line = 0, Bar = 1, Area = 2, BarStacked = 3 }
    public enum SGraphPlottingMethod { Line = 0, Point = 1, PointsPlusLine = 2, Area = 3 }
    public enum SGraphPlottingMethods { Line = 0, Point = 1, PointsPlusLine = 2, Area = 3 }
    public enum GraphPlusTable { Graph = 0, Both = 1 }
    /// <summary>Grid lines drawn: 0 both axes, 1 Y only, 2 X only, 3 none.</summary>
    public enum GridLineControl { Both = 0, YAxis = 1, XAxis = 2, None = 3 }
    public enum HotSpotSize { Small = 0, Medium = 1, Large = 2 }
    public enum LegendLocation { Top = 0, Bottom = 1, Left = 2, Right = 3 }
    public enum LegendStyle { TwoLine = 0, OneLine = 1 }
    /// <summary>Line look for a value n: dash style n % 5 (solid, dash, dot, dash-dot, dash-dot-dot), width 1 + n / 5.</summary>
    public enum LineType { ThinSolid = 0, MediumSolid = 5 }
    public enum LineAnnotationType { }
    public enum ManualScaleControl { None = 0, Min = 1, Max = 2, MinMax = 3 }
    public enum PointType { DotSolid = 0, Dot = 1, SquareSolid = 2, Square = 3, UpTriangleSolid = 4, UpTriangle = 5, DownTriangleSolid = 6, DownTriangle = 7 }
    public enum QuickStyle { LightShadow = 0 }
}
