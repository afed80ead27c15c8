// Stand-in for DataDynamics.ActiveReports.ActiveReport: loads its layout (.rpx), runs over its DataSource
// and lays the sections out on pages (DataDynamics.ActiveReports.Document).
//
// The .rpx layout format of this stand-in (plain XML, all lengths in inches):
//
//   <ActiveReportLayout PaperWidth="8.5" PaperHeight="11" LeftMargin="1" RightMargin="1" TopMargin="1" BottomMargin="1">
//     <Section Type="ReportHeader" Name="ReportHeader" Height="1.5">
//       <Label Name="lblReportTitle" Left="0" Top="0" Width="6.5" Height="0.3" Text="Title"
//              FontName="Arial" FontSize="14" Bold="True" Italic="False" Alignment="Center" ForeColor="#000000" />
//       <Line Name="Line" X1="0" Y1="0.35" X2="6.5" Y2="0.35" LineWeight="2" LineColor="Black" />
//     </Section>
//     <Section Type="GroupHeader" Name="GroupHeader1" DataField="ScenarioName" Height="0.3"> ... </Section>
//     <Section Type="Detail" Name="Detail" Height="0.25">
//       <TextBox Name="txtValue" Left="0" Top="0" Width="1" Height="0.2" DataField="AverageValue" OutputFormat="#,##0.00" Alignment="Right" />
//     </Section>
//     <Section Type="GroupFooter" Name="GroupFooter1" Height="0.3">
//       <TextBox Name="txtSum" DataField="AverageValue" SummaryType="SubTotal" SummaryFunc="Sum" SummaryGroup="GroupHeader1" ... />
//     </Section>
//   </ActiveReportLayout>
//
// Section Type is one of ReportHeader, PageHeader, GroupHeader, Detail, GroupFooter, PageFooter, ReportFooter;
// sections are listed in print order, so group headers go outermost first and group footers innermost first
// (the n-th GroupHeader pairs with the n-th GroupFooter counted from the end). A section's controls are
// numbered in the order they are listed (Section.Controls(0), (1), ...). Any other attribute sets the
// control's or section's property of that name (Visible, Label.DataField, TextBox.SummaryType None|SubTotal|GrandTotal,
// SummaryFunc Sum|Avg|Count|Min|Max, Alignment Left|Center|Right, colours as HTML names or #RRGGBB).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using DataDynamics.ActiveReports.Document;

namespace DataDynamics.ActiveReports
{
    public class PageSettings
    {
        public float PaperWidth { get; set; } = 8.5f;
        public float PaperHeight { get; set; } = 11f;
        public float LeftMargin { get; set; } = 1f;
        public float RightMargin { get; set; } = 1f;
        public float TopMargin { get; set; } = 1f;
        public float BottomMargin { get; set; } = 1f;
    }

    public class ActiveReport : Component
    {
        public SectionCollection Sections { get; } = new SectionCollection();
        public PageSettings PageSettings { get; } = new PageSettings();
        /// <summary>A DataTable, DataView, DataSet (its first table) or IDataReader; none prints the Detail once.</summary>
        public object DataSource { get; set; }
        public Document.Document Document { get; private set; } = new Document.Document();

        /// <summary>Loads the layout from the manifest resource of the report type's assembly.</summary>
        public void LoadLayout(Type type, string resourceName)
        {
            using (var s = type.Assembly.GetManifestResourceStream(resourceName))
            {
                if (s == null) throw new FileNotFoundException("Report layout resource not found: " + resourceName);
                LoadLayout(s);
            }
        }

        public void LoadLayout(Stream stream)
        {
            var doc = new XmlDocument();
            doc.Load(stream);
            Sections.Clear();
            Apply(PageSettings, doc.DocumentElement);
            foreach (XmlElement se in doc.DocumentElement.GetElementsByTagName("Section"))
            {
                var t = Type.GetType("DataDynamics.ActiveReports." + se.GetAttribute("Type"));
                if (t == null || !typeof(Section).IsAssignableFrom(t)) throw new InvalidDataException("Unknown section type: " + se.GetAttribute("Type"));
                var section = (Section)Activator.CreateInstance(t);
                Apply(section, se);
                foreach (XmlElement ce in se.ChildNodes.OfType<XmlElement>())
                {
                    var ct = Type.GetType("DataDynamics.ActiveReports." + ce.Name);
                    if (ct == null || !typeof(ARControl).IsAssignableFrom(ct)) throw new InvalidDataException("Unknown control: " + ce.Name);
                    var control = (ARControl)Activator.CreateInstance(ct);
                    Apply(control, ce);
                    section.Controls.Add(control);
                }
                Sections.Add(section);
            }
        }

        static void Apply(object target, XmlElement e)
        {
            var inv = CultureInfo.InvariantCulture;
            foreach (XmlAttribute a in e.Attributes)
            {
                if (a.Name == "Type" || a.Name.StartsWith("Font") || a.Name == "Bold" || a.Name == "Italic") continue;
                var p = target.GetType().GetProperty(a.Name);
                if (p == null || !p.CanWrite) throw new InvalidDataException("Unknown layout attribute: " + e.Name + "." + a.Name);
                var pt = p.PropertyType;
                object v = pt == typeof(string) ? a.Value
                    : pt.IsEnum ? Enum.Parse(pt, a.Value, true)
                    : pt == typeof(Color) ? ColorTranslator.FromHtml(a.Value)
                    : Convert.ChangeType(a.Value, pt, inv);
                p.SetValue(target, v, null);
            }
            if (target is TextControl tc && (e.HasAttribute("FontName") || e.HasAttribute("FontSize") || e.HasAttribute("Bold") || e.HasAttribute("Italic")))
            {
                var style = (e.GetAttribute("Bold").ToLowerInvariant() == "true" ? FontStyle.Bold : 0)
                    | (e.GetAttribute("Italic").ToLowerInvariant() == "true" ? FontStyle.Italic : 0);
                tc.Font = new Font(e.HasAttribute("FontName") ? e.GetAttribute("FontName") : tc.Font.Name,
                    e.HasAttribute("FontSize") ? float.Parse(e.GetAttribute("FontSize"), inv) : tc.Font.Size, style);
            }
        }

        // ------------------------------------------------------------ run

        Page page;
        float y;
        Dictionary<TextBox, GroupHeader> resetBy;

        /// <summary>Lays the report out on the pages of Document.</summary>
        public void Run()
        {
            Document = new Document.Document();
            page = null;
            var headers = Sections.OfType<GroupHeader>().ToList();
            var footers = Sections.OfType<GroupFooter>().Reverse().ToList();
            resetBy = new Dictionary<TextBox, GroupHeader>();
            foreach (var s in Sections)
                foreach (var tb in s.Controls.OfType<TextBox>().Where(t => t.SummaryType != SummaryType.None))
                {
                    tb.ResetSummary();
                    // Only SubTotal boxes are tied to a group for resetting. ActiveReports also
                    // has PageTotal and PageCount summary types, which this stub does not have.
                    // Every other summary box here runs over the whole report.
                    if (tb.SummaryType != SummaryType.SubTotal) continue;
                    var g = Sections[tb.SummaryGroup] as GroupHeader ?? s as GroupHeader;
                    if (g == null && s is GroupFooter gf && footers.IndexOf(gf) < headers.Count) g = headers[footers.IndexOf(gf)];
                    if (g != null) resetBy[tb] = g;
                }

            var rows = Rows();
            Func<string, object> previous = null;
            var keys = new object[headers.Count];
            Place(Sections.OfType<ReportHeader>().FirstOrDefault(), rows.Count > 0 ? rows[0] : null);
            for (int i = 0; i < rows.Count; i++)
            {
                var row = rows[i];
                int broken = headers.Count;
                for (int g = 0; g < headers.Count; g++)
                {
                    var key = headers[g].DataField == "" ? null : row(headers[g].DataField);
                    if (i == 0 || !Equals(key, keys[g])) { broken = g; break; }
                }
                for (int g = broken; g < headers.Count; g++) keys[g] = headers[g].DataField == "" ? null : row(headers[g].DataField);
                if (i > 0)
                    for (int g = headers.Count - 1; g >= broken; g--)
                        if (g < footers.Count) Place(footers[g], previous);
                for (int g = broken; g < headers.Count; g++)
                {
                    foreach (var kv in resetBy) if (kv.Value == headers[g]) kv.Key.ResetSummary();
                    Place(headers[g], row);
                }
                foreach (var s in Sections)
                    foreach (var tb in s.Controls.OfType<TextBox>().Where(t => t.SummaryType != SummaryType.None && t.DataField != ""))
                        Accumulate(tb, row(tb.DataField));
                Place(Sections.OfType<Detail>().FirstOrDefault(), row);
                previous = row;
            }
            for (int g = Math.Min(headers.Count, footers.Count) - 1; g >= 0 && rows.Count > 0; g--) Place(footers[g], previous);
            Place(Sections.OfType<ReportFooter>().FirstOrDefault(), previous);
            if (page != null) EndPage(previous);
        }

        List<Func<string, object>> Rows()
        {
            var source = DataSource;
            if (source is DataSet ds) source = ds.Tables.Count > 0 ? ds.Tables[0] : null;
            if (source is IDataReader reader) { var t = new DataTable(); t.Load(reader); source = t; }
            var list = new List<Func<string, object>>();
            if (source is DataTable table) source = table.DefaultView;
            if (source is DataView view)
                foreach (DataRowView r in view)
                    list.Add(f => view.Table.Columns.Contains(f) && !(r[f] is DBNull) ? r[f] : null);
            else list.Add(f => null);
            return list;
        }

        static void Accumulate(TextBox tb, object v)
        {
            if (v == null) return;
            tb.count++;
            double d;
            try { d = Convert.ToDouble(v, CultureInfo.CurrentCulture); } catch (Exception) { return; }
            tb.sum += d; tb.min = Math.Min(tb.min, d); tb.max = Math.Max(tb.max, d);
        }

        static string Show(object v, string format) =>
            v == null ? "" : format != "" && v is IFormattable f ? f.ToString(format, CultureInfo.CurrentCulture) : Convert.ToString(v, CultureInfo.CurrentCulture);

        void Bind(Section s, Func<string, object> row)
        {
            foreach (var c in s.Controls.OfType<TextControl>())
            {
                if (c is TextBox tb && tb.SummaryType != SummaryType.None) { tb.Value = tb.Summary(); tb.Text = Show(tb.Value, tb.OutputFormat); }
                else if (c.DataField != "" && row != null)
                {
                    var v = row(c.DataField);
                    if (c is TextBox t) { t.Value = v; t.Text = Show(v, t.OutputFormat); }
                    else c.Text = Show(v, "");
                }
            }
        }

        void Place(Section s, Func<string, object> row)
        {
            if (s == null) return;
            Bind(s, row);
            // Only the Format event is raised. ActiveReports sections also raise BeforePrint and
            // AfterPrint, which this stub never fires.
            s.OnFormat();
            if (!s.Visible) return;
            // Section heights stay as set in the layout or in Format. ActiveReports lets a section
            // grow to fit text when CanGrow is set, but here a long text is only wrapped and
            // clipped inside its box. The page-break test uses the fixed height.
            if (page != null && y + s.Height > PageSettings.PaperHeight - PageSettings.BottomMargin - FooterHeight) EndPage(row);
            if (page == null) StartPage(row);
            Draw(s);
        }

        float FooterHeight => Sections.OfType<PageFooter>().Where(f => f.Visible).Sum(f => f.Height);

        void StartPage(Func<string, object> row)
        {
            page = new Page(PageSettings.PaperWidth, PageSettings.PaperHeight);
            Document.Pages.Add(page);
            y = PageSettings.TopMargin;
            var h = Sections.OfType<PageHeader>().FirstOrDefault();
            if (h == null) return;
            Bind(h, row);
            h.OnFormat();
            if (h.Visible) Draw(h);
        }

        void EndPage(Func<string, object> row)
        {
            var f = Sections.OfType<PageFooter>().FirstOrDefault();
            if (f != null)
            {
                Bind(f, row);
                f.OnFormat();
                y = PageSettings.PaperHeight - PageSettings.BottomMargin - f.Height;
                if (f.Visible) Draw(f);
            }
            page = null;
        }

        void Draw(Section s)
        {
            float x = PageSettings.LeftMargin;
            foreach (var c in s.Controls.Where(c => c.Visible))
            {
                if (c is Line l)
                    page.Items.Add(new PageItem { Bounds = RectangleF.FromLTRB(x + l.X1, y + l.Y1, x + l.X2, y + l.Y2), LineWeight = l.LineWeight, Color = l.LineColor });
                else if (c is TextControl t)
                    page.Items.Add(new PageItem { Bounds = new RectangleF(x + t.Left, y + t.Top, t.Width, t.Height), Text = t.Text ?? "", Font = t.Font, Color = t.ForeColor, Alignment = t.Alignment });
            }
            y += s.Height;
        }
    }
}

namespace DataDynamics.ActiveReports.Document
{
    /// <summary>One thing printed on a page: a text in its box, or (Text null) a line from Bounds' top-left to bottom-right. Inches.</summary>
    public class PageItem
    {
        public RectangleF Bounds;
        public string Text;
        public Font Font;
        public Color Color;
        public TextAlignment Alignment;
        public float LineWeight;
    }

    public class Page
    {
        public float Width { get; }
        public float Height { get; }
        public List<PageItem> Items { get; } = new List<PageItem>();
        public Page(float width, float height) { Width = width; Height = height; }

        /// <summary>Draws the page with its top-left corner at the graphics' origin, at dpi pixels per inch.</summary>
        public void Draw(Graphics g, float dpi)
        {
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            foreach (var i in Items)
            {
                var r = new RectangleF(i.Bounds.X * dpi, i.Bounds.Y * dpi, i.Bounds.Width * dpi, i.Bounds.Height * dpi);
                if (i.Text == null)
                    using (var pen = new Pen(i.Color, Math.Max(1f, i.LineWeight * dpi / 96f)))
                        g.DrawLine(pen, r.Left, r.Top, r.Right, r.Bottom);
                else
                    using (var font = new Font(i.Font.FontFamily, i.Font.SizeInPoints * dpi / 72f, i.Font.Style, GraphicsUnit.Pixel))
                    using (var b = new SolidBrush(i.Color))
                    using (var sf = new StringFormat { Alignment = i.Alignment == TextAlignment.Center ? StringAlignment.Center : i.Alignment == TextAlignment.Right ? StringAlignment.Far : StringAlignment.Near })
                        g.DrawString(i.Text, font, b, r, sf);
            }
        }

        public Bitmap ToBitmap(float dpi = 96f)
        {
            var bmp = new Bitmap((int)(Width * dpi), (int)(Height * dpi));
            bmp.SetResolution(dpi, dpi);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                Draw(g, dpi);
            }
            return bmp;
        }
    }

    public class Document
    {
        public List<Page> Pages { get; } = new List<Page>();
    }
}
