// Stand-in for Infragistics.Win (Infragistics WinForms): the simple shared enums the callers name.
namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }

    public enum GradientStyle { Default = 0, None, Vertical, Horizontal, BackwardDiagonal, ForwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump }

    public enum HAlign { Default = 0, Left, Center, Right }

    public enum VAlign { Default = 0, Top, Middle, Bottom }

    public enum UIElementBorderStyle { Default = 0, None, Solid, Inset, Raised, InsetSoft, RaisedSoft, Dotted, Dashed, Etched, Rounded1, Rounded4 }
}
