/*
 * Tests clsGridExtensions' keyboard handling on an UltraGrid that is shown on a form and bound to
 * a three-row DataTable: arrow and Enter navigation, drop-down wrapping, copy, cut, paste with its
 * refusals, and the error for text in a number column. xUnit builds a fresh fixture for each test,
 * so each test starts from the same three rows. The constructor starts a timer that answers every
 * modal dialog and records its caption in messages, so a test can check how many message boxes
 * appeared and what they were called. Parallel runs are turned off because the clipboard and
 * Application.OpenForms are shared by the whole process.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using PRIVERIO.Common;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PRIVERIO.Common.Tests
{
    /// <summary>clsGridExtensions on an UltraGrid bound to a DataTable, on a shown form (run under xvfb-run).</summary>
    public class GridExtensionsTests : IDisposable
    {
        readonly Form form = new Form();
        readonly UltraGrid grid = new UltraGrid { Dock = DockStyle.Fill };
        readonly DataTable table = new DataTable("T");
        readonly clsGridExtensions ext = new clsGridExtensions();
        /// <summary>
        /// Captions of the modal dialogs, in the order the timer answered them; the tests expect it
        /// to be empty, to hold exactly one caption, or to match an exact list.
        /// </summary>
        readonly List<string> messages = new List<string>();
        /// <summary>
        /// A Windows Forms timer, so Tick runs on the UI thread. It still fires while a modal box
        /// is blocking the code under test, because the modal loop keeps pumping messages.
        /// </summary>
        readonly Timer answer = new Timer { Interval = 50 };

        public GridExtensionsTests()
        {
            table.Columns.Add("Name", typeof(string));
            table.Columns.Add("Depth", typeof(double));
            table.Columns.Add("Code", typeof(int));
            // The rows hold names a, b, c, depths 1.5, 2.5, 3.5 and codes 1, 2, 1; row 2's name
            // "c" is the value the unique-paste test repeats.
            table.Rows.Add("a", 1.5, 1);
            table.Rows.Add("b", 2.5, 2);
            table.Rows.Add("c", 3.5, 1);
            // Marks the seeded rows as unchanged, so they do not start out as added rows.
            table.AcceptChanges();
            form.Controls.Add(grid);
            grid.DataSource = table;
            form.Show();
            // Lets the shown form process its pending messages, so the grid is laid out before the
            // tests activate cells.
            Application.DoEvents();
            // Message boxes shown by the code under test are recorded (caption) and answered Yes/OK.
            answer.Tick += (s, e) =>
            {
                // Works on a copy of OpenForms, because answering a dialog closes it and changes
                // the live collection.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
                    if (f != form && f.Modal)
                    {
                        messages.Add(f.Text);
                        // Setting DialogResult on a modal form ends its modal loop, and the code
                        // that showed it gets Yes back.
                        f.DialogResult = DialogResult.Yes;
                    }
            };
            answer.Start();
        }

        /// <summary>
        /// The timer is stopped first so it cannot tick while the form is being torn down.
        /// </summary>
        public void Dispose() { answer.Stop(); form.Close(); form.Dispose(); }

        /// <summary>
        /// Navigation receives the event by ref and may replace it, so CutCopyPasteCells sees
        /// whatever instance navigation left. The method returns true when either call marked the
        /// key as handled.
        /// </summary>
        bool Key(Keys keys)
        {
            var e = new KeyEventArgs(keys);
            ext.ExcelKeyNavigation(ref e, grid);
            ext.CutCopyPasteCells(e, grid);
            return e.Handled;
        }

        UltraGridCell Cell(int row, string col) { return grid.Rows[row].Cells[col]; }

        [Fact]
        public void ArrowsAndEnterMoveTheActiveCellAndEditIt()
        {
            Cell(0, "Name").Activate();
            Assert.True(Key(Keys.Right));
            Assert.Same(Cell(0, "Depth"), grid.ActiveCell);
            // Moving with an arrow key also puts the new cell into edit mode.
            Assert.True(grid.ActiveCell.IsInEditMode);
            Key(Keys.Down);
            Assert.Same(Cell(1, "Depth"), grid.ActiveCell);
            Key(Keys.Right);
            Assert.True(Key(Keys.Enter));      // Enter at the row's end goes on to the next row's first cell
            Assert.Same(Cell(2, "Name"), grid.ActiveCell);
            // Left from a row's first cell goes back to the end of the row above: from (2, Name)
            // to (1, Code).
            Key(Keys.Left);
            Assert.Same(Cell(1, "Code"), grid.ActiveCell);
            Key(Keys.Up);
            Assert.Same(Cell(0, "Code"), grid.ActiveCell);
        }

        [Fact]
        public void UpInAnOpenDropDownWrapsFromTheFirstItemToTheLast()
        {
            var list = grid.DisplayLayout.ValueLists.Add("Codes");
            list.ValueListItems.Add(1, "one");
            list.ValueListItems.Add(2, "two");
            list.ValueListItems.Add(3, "three");
            grid.DisplayLayout.Bands[0].Columns["Code"].ValueList = list;
            Cell(0, "Code").DroppedDown = true;
            Assert.Equal(0, list.SelectedItemIndex);
            Assert.True(Key(Keys.Up));
            // The list has three items and the first (index 0) is selected, so Up wraps to the
            // last one, index 2.
            Assert.Equal(2, list.SelectedItemIndex);
            Assert.Same(Cell(0, "Code"), grid.ActiveCell);   // the cell itself does not move
        }

        [Fact]
        public void CopyPutsSelectedCellsOnTheClipboardAsTabSeparatedRows()
        {
            // The column is added after binding, and the grid picks it up as a fourth column.
            table.Columns.Add("Cost", typeof(decimal));
            table.Rows[0]["Cost"] = 12.5m;
            table.Rows[1]["Depth"] = DBNull.Value;
            Cell(0, "Name").Activate();
            Cell(0, "Name").Selected = true;
            Cell(0, "Code").Selected = true;
            Cell(0, "Cost").Selected = true;
            Cell(1, "Name").Selected = true;
            Cell(1, "Depth").Selected = true;
            // Each copied row runs from its first selected column to its last, and unselected
            // cells in between become empty fields. Row 0 gives a, (unselected Depth), 1, 12.5.
            // Row 1 gives b and its null Depth, and stops at Depth.
            Key(Keys.Control | Keys.C);
            // A decimal is copied as its number and an empty number cell as an empty field.
            Assert.Equal("a\t\t1\t12.5" + Environment.NewLine + "b\t" + Environment.NewLine, Clipboard.GetText());
        }

        [Fact]
        public void CutCopiesThenClearsTheSelectedCells()
        {
            Cell(1, "Name").Activate();
            Cell(1, "Name").Selected = true;
            Cell(1, "Depth").Selected = true;
            Key(Keys.Control | Keys.X);
            // Cut first asks for confirmation; the box captioned CUT is the only dialog.
            Assert.Equal(new[] { "CUT" }, messages);
            Assert.Equal("b\t2.5" + Environment.NewLine, Clipboard.GetText());
            // After the cut, a text cell holds a single space and a number cell holds 0, not
            // DBNull.
            Assert.Equal(" ", table.Rows[1]["Name"]);
            Assert.Equal(0.0, table.Rows[1]["Depth"]);
        }

        [Fact]
        public void PasteSpreadsTheClipboardFromTheActiveCellAndAddsRows()
        {
            Clipboard.SetText("x\t7" + Environment.NewLine + "y\t8" + Environment.NewLine + "z\t9" + Environment.NewLine);
            Cell(1, "Name").Activate();
            Key(Keys.Control | Keys.V);
            Assert.Empty(messages);
            // Three clipboard rows pasted from row 1 overwrite rows 1 and 2 and add one new row,
            // so the table grows from 3 rows to 4; row 0 is left alone.
            Assert.Equal(4, table.Rows.Count);
            Assert.Equal(new object[] { "a", "x", "y", "z" }, table.Rows.Cast<DataRow>().Select(r => r["Name"]).ToArray());
            // The pasted text "7" is stored in the double column as 7.0.
            Assert.Equal(new object[] { 1.5, 7.0, 8.0, 9.0 }, table.Rows.Cast<DataRow>().Select(r => r["Depth"]).ToArray());

            // Comma-separated data, as a spreadsheet puts it on the clipboard: a quoted comma stays in its field.
            var csv = new DataObject();
            // The CSV format is put on the clipboard as a UTF-8 stream; SetDataObject then
            // replaces the text set earlier in this test.
            csv.SetData(DataFormats.CommaSeparatedValue, new System.IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes("\"x,y\",6" + Environment.NewLine)));
            Clipboard.SetDataObject(csv);
            Cell(0, "Name").Activate();
            Key(Keys.Control | Keys.V);
            Assert.Empty(messages);
            Assert.Equal("x,y", table.Rows[0]["Name"]);
            Assert.Equal(6.0, table.Rows[0]["Depth"]);
        }

        [Fact]
        public void PasteIntoAReadOnlyColumnWritesNothing()
        {
            grid.DisplayLayout.Bands[0].Columns["Depth"].CellActivation = Activation.NoEdit;
            Clipboard.SetText("x\t7" + Environment.NewLine);
            Cell(0, "Name").Activate();
            Key(Keys.Control | Keys.V);
            Assert.Single(messages);
            // Name is editable, yet it still keeps "a": the paste is refused as a whole rather
            // than applied cell by cell.
            Assert.Equal("a", table.Rows[0]["Name"]);
        }

        [Fact]
        public void PasteThatRepeatsAUniqueValueIsRefused()
        {
            // A new value pasted into a unique column after a plain one is accepted.
            table.Columns["Depth"].ExtendedProperties["UniqueColumn"] = true;
            Clipboard.SetText("x\t9.5" + Environment.NewLine);
            Cell(0, "Name").Activate();
            Key(Keys.Control | Keys.V);
            Assert.Empty(messages);
            // No other row holds 9.5, so the unique Depth column accepts it.
            Assert.Equal(9.5, table.Rows[0]["Depth"]);

            table.Columns["Name"].ExtendedProperties["UniqueColumn"] = true;
            Clipboard.SetText("c" + Environment.NewLine);
            Cell(0, "Name").Activate();
            Key(Keys.Control | Keys.V);
            Assert.Equal(new[] { "Paste Error" }, messages);
            // Row 2 already holds "c", so the paste is refused and row 0 keeps "x", the value
            // written by the first paste in this test.
            Assert.Equal("x", table.Rows[0]["Name"]);
        }

        [Fact]
        public void CutFromARequiredColumnIsRefused()
        {
            table.Columns["Depth"].ExtendedProperties["Required"] = true;
            Cell(2, "Depth").Activate();
            Cell(2, "Depth").Selected = true;
            Cell(2, "Name").Selected = true;
            Key(Keys.Control | Keys.X);
            // Nothing is cleared after the refusal, including Name, which is not a required
            // column.
            Assert.Equal(2, messages.Count);   // the confirmation, then the refusal
            Assert.Equal(3.5, table.Rows[2]["Depth"]);
            Assert.Equal("c", table.Rows[2]["Name"]);
        }

        [Fact]
        public void TextInANumberColumnGivesTheFriendlyErrorAndKeepsTheValue()
        {
            grid.DisplayLayout.Bands[0].Columns["Depth"].Header.Caption = "Depth (m)";
            // The grid's Error event is routed to the handler under test.
            grid.Error += (s, e) => ext.HandleNonNumericError(e);
            Cell(0, "Depth").Activate();
            grid.PerformAction(UltraGridAction.EnterEditMode);
            grid.Controls[0].Controls.OfType<TextBox>().Single().Text = "abc";
            ((DataGridView)grid.Controls[0]).NotifyCurrentCellDirty(true);
            // PerformAction returns false because the edit could not be committed, so the cell
            // stays in edit mode.
            Assert.False(grid.PerformAction(UltraGridAction.ExitEditMode));
            Assert.Equal(new[] { "Invalid Data Entry" }, messages);
            Assert.Equal(1.5, table.Rows[0]["Depth"]);
        }
    }
}
