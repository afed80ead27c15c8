// Stand-in for the ActiveReports viewer: a plain preview that shows a run report's pages, one picture each, one under another,
// under a toolbar whose Print sends the pages to the default printer.
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace DataDynamics.ActiveReports.Viewer
{
    public class Viewer : UserControl
    {
        Document.Document document;
        readonly Panel pages = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = Color.DimGray };

        public Viewer()
        {
            var toolbar = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
            toolbar.Items.Add("Print", null, (s, e) => Print());
            Controls.Add(pages);
            Controls.Add(toolbar);
        }

        /// <summary>The pages to show (ActiveReport.Document after Run).</summary>
        public Document.Document Document
        {
            get => document;
            set
            {
                document = value;
                foreach (Control c in pages.Controls) (c as PictureBox)?.Image?.Dispose();
                pages.Controls.Clear();
                if (value == null) return;
                int top = 10;
                foreach (var page in value.Pages)
                {
                    var pic = new PictureBox { Image = page.ToBitmap(), SizeMode = PictureBoxSizeMode.AutoSize, Location = new Point(10, top) };
                    pages.Controls.Add(pic);
                    top += pic.Height + 10;
                }
            }
        }

        /// <summary>Prints the pages shown, one printed page each, drawn as their pictures (the printer's graphics count hundredths of an inch).</summary>
        void Print()
        {
            if (document == null || document.Pages.Count == 0) return;
            using (var print = new PrintDocument { DocumentName = "Report" })
            {
                int next = 0;
                print.PrintPage += (s, e) =>
                {
                    var page = document.Pages[next++];
                    using (var picture = page.ToBitmap(200f)) e.Graphics.DrawImage(picture, 0f, 0f, page.Width * 100f, page.Height * 100f);
                    e.HasMorePages = next < document.Pages.Count;
                };
                try { print.Print(); }
                catch (InvalidPrinterException ex) { MessageBox.Show(ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Warning); }
            }
        }
    }
}
