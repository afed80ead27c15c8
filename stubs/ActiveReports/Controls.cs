// Stand-in for DataDynamics.ActiveReports: the sections of a report and the controls they hold (Label, TextBox, Line).
// Positions and sizes are in inches from the section's top-left corner.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace DataDynamics.ActiveReports
{
    public enum TextAlignment { Left, Center, Right }
    public enum SummaryType { None, SubTotal, GrandTotal }
    public enum SummaryFunc { Sum, Avg, Count, Min, Max }

    public abstract class ARControl
    {
        public string Name { get; set; } = "";
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }
    }

    /// <summary>A text control; with a DataField it shows that field of the current record.</summary>
    public abstract class TextControl : ARControl
    {
        public string Text { get; set; } = "";
        public string DataField { get; set; } = "";
        public Font Font { get; set; } = new Font("Arial", 10f);
        public Color ForeColor { get; set; } = Color.Black;
        public TextAlignment Alignment { get; set; }
    }

    public class Label : TextControl { }

    /// <summary>A text box: a field's value shown in OutputFormat, or a summary (SubTotal reset by the group
    /// named in SummaryGroup, else by the group whose header or footer holds it; GrandTotal over the whole run).</summary>
    public class TextBox : TextControl
    {
        public object Value { get; set; }
        public string OutputFormat { get; set; } = "";
        public SummaryType SummaryType { get; set; }
        public SummaryFunc SummaryFunc { get; set; }
        public string SummaryGroup { get; set; } = "";

        internal double sum, min, max; internal int count;
        internal void ResetSummary() { sum = 0; count = 0; min = double.MaxValue; max = double.MinValue; }
        internal object Summary()
        {
            if (SummaryFunc == SummaryFunc.Count) return count;
            if (count == 0) return null;
            switch (SummaryFunc)
            {
                case SummaryFunc.Avg: return sum / count;
                case SummaryFunc.Min: return min;
                case SummaryFunc.Max: return max;
                default: return sum;
            }
        }
    }

    public class Line : ARControl
    {
        public float X1 { get; set; }
        public float Y1 { get; set; }
        public float X2 { get; set; }
        public float Y2 { get; set; }
        public float LineWeight { get; set; } = 1;
        public Color LineColor { get; set; } = Color.Black;
    }

    public class ControlCollection : List<ARControl>
    {
        public ARControl this[string name] => Find(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    public abstract class Section
    {
        public string Name { get; set; } = "";
        public float Height { get; set; }
        public bool Visible { get; set; } = true;
        public ControlCollection Controls { get; } = new ControlCollection();
        /// <summary>Raised each time the section is laid out, after its fields are filled and before it is printed.</summary>
        public event EventHandler Format;
        internal void OnFormat() => Format?.Invoke(this, EventArgs.Empty);
    }

    public class ReportHeader : Section { }
    public class PageHeader : Section { }
    /// <summary>Starts a group each time DataField changes (once, with no DataField).</summary>
    public class GroupHeader : Section { public string DataField { get; set; } = ""; }
    public class Detail : Section { }
    public class GroupFooter : Section { }
    public class PageFooter : Section { }
    public class ReportFooter : Section { }

    public class SectionCollection : List<Section>
    {
        public Section this[string name] => Find(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));
    }
}
