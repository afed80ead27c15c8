// Stand-in for the ActiveReports viewer: a plain preview that shows a run report's pages, one picture each, one under another.
using System.Drawing;
using System.Windows.Forms;

namespace DataDynamics.ActiveReports.Viewer
{
    public class Viewer : UserControl
    {
        Document.Document document;

        public Viewer()
        {
            AutoScroll = true;
            BackColor = Color.DimGray;
        }

        /// <summary>The pages to show (ActiveReport.Document after Run).</summary>
        public Document.Document Document
        {
            get => document;
            set
            {
                document = value;
                foreach (Control c in Controls) (c as PictureBox)?.Image?.Dispose();
                Controls.Clear();
                if (value == null) return;
                int top = 10;
                foreach (var page in value.Pages)
                {
                    var pic = new PictureBox { Image = page.ToBitmap(), SizeMode = PictureBoxSizeMode.AutoSize, Location = new Point(10, top) };
                    Controls.Add(pic);
                    top += pic.Height + 10;
                }
            }
        }
    }
}
