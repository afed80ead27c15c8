/*
 * Checks that clicking an UltraExplorerBar item raises ItemClick with that item and makes it the
 * active item. ClickableExplorerBar calls the protected OnMouseDown and OnMouseUp directly, so a
 * click is simulated at a point without any window messages. The test finds that point by scanning
 * down the middle of the bar with ItemFromPoint.
 */
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinExplorerBar;
using Xunit;

namespace UltraWinExplorerBar.Tests
{
    public class ExplorerBarTests
    {
        // Lets the test press and release the mouse as the control's own message handling does.
        private class ClickableExplorerBar : UltraExplorerBar
        {
            public void Click(Point p)
            {
                // A left-button press and release at the same point, each with a click count of 1.
                this.OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0));
                this.OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0));
            }
        }

        // The lookup editor's use: a Listbar with keyed groups and items; a click on an item raises
        // ItemClick with that item.
        [Fact]
        public void ClickOnItemRaisesItemClickWithThatItem()
        {
            ClickableExplorerBar bar = new ClickableExplorerBar();
            bar.Size = new Size(184, 413);
            bar.Style = UltraExplorerBarStyle.Listbar;
            bar.AnimationEnabled = false;
            foreach (string name in new[] { "First", "Second" })
            {
                UltraExplorerBarGroup group = new UltraExplorerBarGroup();
                group.Text = name;
                group.Key = name;
                group.Items.Add(new UltraExplorerBarItem { Text = name + " A", Key = name + "A" });
                group.Items.Add(new UltraExplorerBarItem { Text = name + " B", Key = name + "B" });
                group.Expanded = true;
                bar.Groups.Add(group);
            }
            UltraExplorerBarItem target = bar.Groups[0].Items["FirstB"];

            Point? where = null;
            // Probes every second pixel down the horizontal middle of the bar and stops at the
            // first point that lands on the target.
            for (int y = 0; y < bar.Height && where == null; y += 2)
                if (bar.ItemFromPoint(bar.Width / 2, y) == target)
                    where = new Point(bar.Width / 2, y);
            Assert.True(where.HasValue, "the item of the selected group is laid out on the bar");

            UltraExplorerBarItem clicked = null;
            bar.ItemClick += (s, e) => clicked = e.Item;
            bar.Click(where.Value);

            Assert.Same(target, clicked);
            // The click also makes the item the bar's active item.
            Assert.Same(target, bar.ActiveItem);
        }
    }
}
