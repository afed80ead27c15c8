/*
 * Adds spreadsheet-like behaviour to Infragistics UltraGrid controls in a Windows Forms program:
 * column setup, a friendly message for bad cell input, arrow and Enter key movement, and Ctrl+C,
 * Ctrl+X and Ctrl+V clipboard handling. The class keeps no state, so each call works only on the
 * event arguments and grid it is handed. CutCopyPasteCells routes the control keys to the private
 * helpers. Cut copies the selection through CopyFromGrid before clearing or deleting it. Paste
 * reads the clipboard into a list of pending cell values, checks unique columns against a copy of
 * the bound table, and only then writes to the grid. Copy and paste place columns by the same
 * number, the header's visible position plus the column counts of all earlier groups, and every
 * public method and the copy, cut and paste helpers show any exception in a message box instead of
 * passing it on.
 */
using System;
using System.IO;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using System.Windows.Forms;
using System.Data;
using System.Text;
using System.Collections;
using System.Linq;
using Microsoft.VisualBasic.FileIO;

namespace PRIVERIO.Common
{
    /// <summary>
    /// Holds no fields, so one instance can serve any number of grids; each method works only on
    /// the arguments it is given.
    /// </summary>
    public class clsGridExtensions
    {
        /// <summary>
        /// Applies the settings to the columns of the first band only; child bands are left as they
        /// are. Each flag works on its own, and a false flag leaves the column's existing setting
        /// untouched rather than turning it off. Sorting gets the custom comparer only for double,
        /// int, string and bool columns; columns of other types, such as decimal or DateTime, keep
        /// whatever comparer they already had.
        /// </summary>
        public void InitializeLayoutEx(InitializeLayoutEventArgs e, bool ReadOnly, bool SortableOn, bool FilterOn)
        {
            try
            {
                //Make Sortable and Read-Only, Set AllowRowFiltering
                foreach (UltraGridColumn col in e.Layout.Bands[0].Columns)
                {
                    if (FilterOn)
                        col.AllowRowFiltering = DefaultableBoolean.True;

                    if (ReadOnly)
                    {
                        col.CellActivation = Activation.NoEdit;
                    }
                    //*** To allow grid sorting, please turn off all unsupported column data types off on the grid's ColumnHeader.Column.SortIndicator, 
                    //*** but still allow the particular column like a button column to sort.
                    if (SortableOn && (col.DataType == typeof(double) || col.DataType == typeof(int) || col.DataType == typeof(string) || col.DataType == typeof(bool)))
                        col.SortComparer = new SortComparer();
                }
            }
            catch (Exception ex)
            {
                // A failure is reported here and the method returns normally, so the grid still
                // loads with whatever columns were set before the error.
                MessageBox.Show(ex.ToString(), "Grid Layout Initialization Error");
            }
        }

        /// <summary>
        /// Answers the grid's error event. Only data errors are handled; every other error type
        /// passes through with e.Cancel unchanged, so the grid's own handling goes ahead.
        /// </summary>
        public void HandleNonNumericError(Infragistics.Win.UltraWinGrid.ErrorEventArgs e)
        {
            string strFriendlyError = "";
            try
            {
                //Handle Non-numeric input error - telling input value is invalid and should not continue execution
                if (e.ErrorType == ErrorType.Data)
                {
                    // The column's header caption names the field in the message; for a column
                    // captioned Quantity the user reads "An invalid Quantity value has been
                    // entered." followed by the request to replace it.
                    strFriendlyError = e.DataErrorInfo.Cell.Column.Header.Caption.ToString();
                    MessageBox.Show("An invalid " + strFriendlyError + " value has been entered." +
                        "\nPlease replace the entry with a valid " + strFriendlyError + " value.", "Invalid Data Entry");
                    // Cancelling the event stops the grid from going on with its own handling of
                    // this error, so only the message above is shown.
                    e.Cancel = true;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Grid Data Entry Error");
            }
        }

        /// <summary>
        /// Makes the arrow keys and Enter move between cells the way a spreadsheet does, and lets X
        /// toggle check box cells. The switch reads e.KeyCode, which holds the key without its
        /// modifiers, so Shift+Up is handled like Up. Setting e.Handled to true keeps the grid from
        /// also acting on the key; where it is left false, the grid's default handling runs.
        /// </summary>
        public void ExcelKeyNavigation(ref System.Windows.Forms.KeyEventArgs e, UltraGrid ugGrid)
        {
            try
            {
                switch ((int)e.KeyCode)
                {
                    case (short)Keys.Up:
                        // With a dropdown open, Up steps through the list's selection instead of
                        // moving to another cell. At the first item, index 0, the index is not
                        // decremented below zero; MoveFirstItemLastItem(true) is called instead.
                        if (ugGrid.ActiveCell != null && ugGrid.ActiveCell.DroppedDown)
                        {
                            if (ugGrid.ActiveCell.ValueList != null)
                            {
                                if (ugGrid.ActiveCell.ValueList.SelectedItemIndex == 0)
                                {
                                    ugGrid.ActiveCell.ValueList.MoveFirstItemLastItem(true);
                                }
                                else
                                {
                                    ugGrid.ActiveCell.ValueList.SelectedItemIndex--;
                                }
                            }
                            else if (ugGrid.ActiveCell.ValueListResolved != null)
                            {
                                if (ugGrid.ActiveCell.ValueListResolved.SelectedItemIndex == 0)
                                {
                                    ugGrid.ActiveCell.ValueListResolved.MoveFirstItemLastItem(true);
                                }
                                else
                                {
                                    ugGrid.ActiveCell.ValueListResolved.SelectedItemIndex--;
                                }
                            }
                            e.Handled = true;
                        }
                        else if (ugGrid.ActiveCell != null)
                        {
                            // Editing is ended before the move and started again in the new cell,
                            // so typing right after the arrow key edits the cell above at once.
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            ugGrid.PerformAction(UltraGridAction.AboveCell);
                            e.Handled = true;
                            ugGrid.PerformAction(UltraGridAction.EnterEditMode);
                        }
                        else if (ugGrid.ActiveRow != null)
                        {
                            // With a whole row active and no cell, Up moves to the row above and
                            // does not enter edit mode.
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            ugGrid.PerformAction(UltraGridAction.AboveRow);
                            e.Handled = true;
                        }
                        break;
                    case (short)Keys.Down:
                        if (ugGrid.ActiveCell != null && ugGrid.ActiveCell.DroppedDown)
                        {
                            if (ugGrid.ActiveCell.ValueList != null)
                            {
                                // Down mirrors Up: at the last item, index ItemCount - 1, the
                                // index is not pushed past the end and
                                // MoveFirstItemLastItem(false) is called instead. Example: with 4
                                // items and item 3 selected, Down calls
                                // MoveFirstItemLastItem(false); with item 1 selected it selects
                                // item 2.
                                if (ugGrid.ActiveCell.ValueList.SelectedItemIndex == ugGrid.ActiveCell.ValueList.ItemCount - 1)
                                {
                                    ugGrid.ActiveCell.ValueList.MoveFirstItemLastItem(false);
                                }
                                else
                                {
                                    ugGrid.ActiveCell.ValueList.SelectedItemIndex++;
                                }
                            }
                            else if (ugGrid.ActiveCell.ValueListResolved != null)
                            {
                                if (ugGrid.ActiveCell.ValueListResolved.SelectedItemIndex == ugGrid.ActiveCell.ValueListResolved.ItemCount - 1)
                                {
                                    ugGrid.ActiveCell.ValueListResolved.MoveFirstItemLastItem(false);
                                }
                                else
                                {
                                    ugGrid.ActiveCell.ValueListResolved.SelectedItemIndex++;
                                }
                            }
                            e.Handled = true;
                        }
                        else if (ugGrid.ActiveCell != null)
                        {
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            ugGrid.PerformAction(UltraGridAction.BelowCell);
                            e.Handled = true;
                            ugGrid.PerformAction(UltraGridAction.EnterEditMode);
                        }
                        else if (ugGrid.ActiveRow != null)
                        {
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            ugGrid.PerformAction(UltraGridAction.BelowRow);
                            e.Handled = true;
                        }
                        break;
                    case (short)Keys.Right:
                        // Right and Left move by the grid's tab order rather than by screen
                        // column, and the key is marked handled even when no cell is active.
                        ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                        ugGrid.PerformAction(UltraGridAction.NextCellByTab);
                        e.Handled = true;
                        ugGrid.PerformAction(UltraGridAction.EnterEditMode);
                        break;
                    case (short)Keys.Left:
                        ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                        ugGrid.PerformAction(UltraGridAction.PrevCellByTab);
                        e.Handled = true;
                        ugGrid.PerformAction(UltraGridAction.EnterEditMode);
                        break;
                    case (short)Keys.X:
                        // X toggles only check box cells; in any other cell the key is left
                        // unhandled, so it is typed as usual.
                        if (ugGrid.ActiveCell.StyleResolved == Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox)
                        {
                            ugGrid.PerformAction(UltraGridAction.ToggleCheckCell);
                            e.Handled = true;
                        }
                        break;
                    case (short)Keys.Enter:
                        //***If dropdown, close dropdown
                        if (ugGrid.ActiveCell != null && ugGrid.ActiveCell.DroppedDown)
                        {
                            ugGrid.ActiveCell.DroppedDown = false;
                            e.Handled = true;
                        }
                        else if (ugGrid.ActiveCell != null)
                        {
                            // Enter on the last cell of the last row is left unhandled, so the
                            // grid or form gets the key. Example: in a grid of 10 rows with 6
                            // cells each, that is row index 9 with column index 5. Anywhere else
                            // Enter moves on by tab order, and e.Handled takes the action's
                            // result.
                            if (ugGrid.ActiveRow.Index == ugGrid.Rows.Count - 1
                                && ugGrid.ActiveCell.Column.Index == ugGrid.ActiveRow.Cells.Count - 1)
                            {
                                e.Handled = false;
                            }
                            else
                            {
                                ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                                e.Handled = ugGrid.PerformAction(UltraGridAction.NextCellByTab);
                                ugGrid.PerformAction(UltraGridAction.EnterEditMode);
                            }
                        }
                        else if (ugGrid.ActiveCell == null && ugGrid.ActiveRow != null)
                        {
                            // When a row rather than a cell is active, Enter clears the row
                            // selection and activates that row's cell in the first visible column,
                            // turning row movement into cell movement; the loop stops at the first
                            // such cell.
                            ugGrid.ActiveRow.Selected = false;
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            foreach (UltraGridCell cell in ugGrid.ActiveRow.Cells)
                            {
                                if (cell.Column.IsFirstVisibleColumnOnLevel)
                                {
                                    cell.Activate();
                                    break;
                                }
                            }
                            e.Handled = true;
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Grid Extensions: Grid KeyPress Event Error");
            }
        }

        /// <summary>
        /// Routes Ctrl+C, Ctrl+X and Ctrl+V to the copy, cut and paste helpers; without Ctrl held,
        /// or with any other key, nothing runs and e.Handled stays as it was.
        /// </summary>
        public void CutCopyPasteCells(System.Windows.Forms.KeyEventArgs e, UltraGrid ugGrid)
        {
            try
            {
                if (e.Control)
                {
                    switch ((int)e.KeyCode)
                    {
                        case (short)Keys.C:
                            CopyFromGrid(ugGrid);
                            e.Handled = true;
                            break;
                        case (short)Keys.X:
                            CutFromGrid(ugGrid);
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            e.Handled = true;
                            break;
                        case (short)Keys.V:
                            // For paste the order is reversed from cut: edit mode is ended before
                            // any value is written.
                            ugGrid.PerformAction(UltraGridAction.ExitEditMode);
                            pasteToGrid(ugGrid);
                            e.Handled = true;
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Grid Copy Paste Error");
            }
        }

        /// <summary>
        /// Builds tab-separated text from the selection and puts it on the clipboard, one line per
        /// grid row. Selected cells are used first, then selected rows, then the highlighted text
        /// inside the active cell. Each cell's value becomes text by its column type; the cells are
        /// then sorted and written out row by row, with a tab for each visible column skipped
        /// between two selected cells so the pasted block keeps its shape.
        /// </summary>
        private void CopyFromGrid(UltraGrid ugGrid)
        {
            //***Setup Local Variables***
            long intCellCount = 0;
            // Starting at the largest value lets the first cell's column lower it; every output
            // line then begins from this column.
            long intMinCol = long.MaxValue;     //Needed for proper tab positioning 
            long intMaxCol = 0;
            int intPreceedingGroupCols = 0;
            clsCellData[] oCellData;
            StringBuilder sbCopyClip = new StringBuilder();
            try
            {
                //***Nothing selected in grid, get out
                if ((ugGrid.Selected.Cells.Count == 0 && ugGrid.Selected.Rows.Count == 0) && (ugGrid.ActiveCell == null || ugGrid.ActiveCell.SelText == ""))
                {
                    // With nothing to copy, the clipboard is left as it was.
                    return;
                }
                //***Set cell clipboard value/text
                if (ugGrid.Selected.Cells.Count > 0)
                {
                    // One slot per selected cell, filled in the order the selection lists them.
                    oCellData = new clsCellData[ugGrid.Selected.Cells.Count];
                    foreach (UltraGridCell activeCell in ugGrid.Selected.Cells)
                    {
                        //***Save selected cell row and column index in object array
                        oCellData[intCellCount] = new clsCellData();
                        oCellData[intCellCount].rowIndex = activeCell.Row.Index;
                        //***Determine if preceeding columns exist ********************
                        intPreceedingGroupCols = 0;
                        // In a grouped layout the column counts of all earlier groups are added to
                        // the header's visible position to give one number across the band.
                        // Example: with groups of 3 and 4 columns, a cell at visible position 1 in
                        // the third group gets 1 + 3 + 4 = 8.
                        if (ugGrid.DisplayLayout.Bands[0].Groups.Count > 0)
                        {
                            for (int x = 0; x < activeCell.Column.Group.Index; x++)
                            {
                                intPreceedingGroupCols += ugGrid.DisplayLayout.Bands[0].Groups[x].Columns.Count;
                            }
                        }
                        //***determine index for preceeding columns and current column
                        oCellData[intCellCount].ColIndex = activeCell.Column.Header.VisiblePosition + intPreceedingGroupCols;
                        // Type names are compared as strings, as Type.ToString() gives them. A
                        // DBNull cell of any type matches no case and keeps a null Text, which
                        // becomes an empty field.
                        switch (activeCell.Value == DBNull.Value ? "" : activeCell.Column.DataType.ToString())
                        {
                            case "System.String":
                                oCellData[intCellCount].Text = activeCell.Value.ToString();
                                break;
                            case "System.Decimal":
                                Decimal decCellValue = (Decimal)activeCell.Value;
                                oCellData[intCellCount].Text = decCellValue.ToString();
                                break;
                            case "System.Int32":
                                // Columns with a value list copy the shown text rather than the
                                // stored number, and pasteToGrid maps such text back to its item's
                                // data value, so a lookup column survives a copy and paste.
                                // Example: a stored 3 shown as Closed is copied as Closed.
                                if (activeCell.Column.ValueList != null)
                                {
                                    oCellData[intCellCount].Text = activeCell.Text;
                                    break;
                                }
                                if (activeCell.Value == DBNull.Value)
                                {
                                    break;
                                }
                                oCellData[intCellCount].Text = ((System.Int32)(activeCell.Value)).ToString();
                                break;
                            case "System.Int16":
                                Int16 int16 = (System.Int16)activeCell.Value;
                                oCellData[intCellCount].Text = int16.ToString();
                                break;
                            case "System.Double":
                                System.Double dblCellValue = (System.Double)activeCell.Value;
                                oCellData[intCellCount].Text = dblCellValue.ToString();
                                break;
                            case "System.Boolean":
                                oCellData[intCellCount].Text = ((System.Boolean)activeCell.Value).ToString();
                                break;
                            case "System.DateTime":
                                oCellData[intCellCount].Text = ((System.DateTime)activeCell.Value).ToString();
                                break;
                            case "System.Single":
                                oCellData[intCellCount].Text = ((System.Single)activeCell.Value).ToString();
                                break;
                        }
                        //***Save Min and Max Column Indexes
                        if (oCellData[intCellCount].ColIndex < intMinCol)
                            intMinCol = oCellData[intCellCount].ColIndex;
                        if (oCellData[intCellCount].ColIndex > intMaxCol)
                            intMaxCol = oCellData[intCellCount].ColIndex;
                        intCellCount += 1;
                    }
                    // The writing loop depends on this sort bringing each row's cells together in
                    // rising column order, since it starts a new output line whenever rowIndex
                    // differs from the previous cell's.
                    Array.Sort(oCellData, new CMySort(1));

                    long intRow = oCellData[0].rowIndex;
                    long intCol = intMinCol;
                    foreach (clsCellData cd in oCellData)
                    {
                        // On each new row the trailing tab is dropped, a line break is added, and
                        // the column counter goes back to intMinCol so every line lines up on the
                        // same first column.
                        if (cd.rowIndex != intRow)
                        {
                            //***Strip off last character (appended later when written to system clipboard)
                            sbCopyClip.Remove(sbCopyClip.Length - 1, 1);
                            sbCopyClip.Append(Environment.NewLine);
                            intRow = cd.rowIndex;
                            intCol = intMinCol;
                        }
                        // Gaps between selected cells become extra tabs so pasted fields land in
                        // matching columns. Example: with intMinCol 2 and cells at columns 2 and 5
                        // of one row, a is written and intCol becomes 3; the loop then adds tabs
                        // for 3 and 4, giving a, three tabs, then b. A position whose band column
                        // is hidden adds no tab.
                        if (intCol < cd.ColIndex)
                        {
                            long Ind = intCol;

                            while (intCol < cd.ColIndex)
                            {
                                //Skip hidden Columns
                                if (!ugGrid.DisplayLayout.Bands[0].Columns[(int)Ind].Hidden)
                                {
                                    sbCopyClip.Append("\t");
                                }
                                intCol += 1;
                                Ind += 1;
                            }
                        }
                        // A null Text, left by a DBNull cell, joins as nothing, leaving an empty
                        // field between tabs.
                        sbCopyClip.Append(cd.Text + "\t");
                        intCol += 1;
                    }
                    //***Strip off last character (appended later when written to system clipboard)
                    sbCopyClip.Remove(sbCopyClip.Length - 1, 1);
                    // The block therefore ends in a line break rather than a tab.
                    sbCopyClip.Append(Environment.NewLine);
                }
                else if (ugGrid.Selected.Rows.Count > 0)
                {
                    // The array size comes from the first selected row: its visible cells, and in
                    // a grouped layout only those placed in a group. The loop below applies the
                    // same two filters, so each selected row with the same columns fills exactly
                    // this many slots.
                    int intNbrCells = 0;
                    foreach (UltraGridCell activeCell in ugGrid.Selected.Rows[0].Cells)
                    {
                        if (!activeCell.Column.Hidden)
                        {
                            //Count number of columns
                            if (ugGrid.DisplayLayout.Bands[0].Groups.Count > 0)
                            {
                                if (activeCell.Column.Group != null)
                                {
                                    intNbrCells += 1;
                                }
                            }
                            else
                            {
                                intNbrCells += 1;
                            }
                        }
                    }
                    // Example: 3 selected rows with 5 counted cells give 15 slots.
                    oCellData = new clsCellData[ugGrid.Selected.Rows.Count * intNbrCells];
                    foreach (UltraGridRow row in ugGrid.Selected.Rows)
                    {
                        foreach (UltraGridCell cell in row.Cells)
                        {
                            if (!cell.Column.Hidden)
                            {
                                //***Determine if preceeding columns exist ********************
                                intPreceedingGroupCols = 0;
                                if (ugGrid.DisplayLayout.Bands[0].Groups.Count > 0)
                                {
                                    // Columns outside every group are skipped in a grouped layout,
                                    // matching the count above.
                                    if (cell.Column.Group == null)
                                        continue;
                                    for (int x = 0; x < cell.Column.Group.Index; x++)
                                    {
                                        intPreceedingGroupCols += ugGrid.DisplayLayout.Bands[0].Groups[x].Columns.Count;
                                    }
                                }
                                //***Save selected cell row and column index in object array
                                oCellData[intCellCount] = new clsCellData();
                                oCellData[intCellCount].rowIndex = cell.Row.Index;
                                //***determine index for preceeding columns and current column
                                oCellData[intCellCount].ColIndex = cell.Column.Header.VisiblePosition + intPreceedingGroupCols;
                                // DBNull cells skip the switch and keep a null Text, written as an
                                // empty field.
                                if (cell.Value != DBNull.Value)
                                {
                                    switch (cell.Column.DataType.ToString())
                                    {
                                        case "System.String":
                                            oCellData[intCellCount].Text = ((System.String)cell.Value).ToString();
                                            break;
                                        case "System.Decimal":
                                            Decimal decCellValue = (Decimal)cell.Value;
                                            oCellData[intCellCount].Text = decCellValue.ToString();
                                            break;
                                        case "System.Int32":
                                            if (cell.Column.ValueList != null)
                                            {
                                                oCellData[intCellCount].Text = cell.Text;
                                                break;
                                            }
                                            if (cell.Value == DBNull.Value)
                                            {
                                                break;
                                            }
                                            Int32 int32 = ((System.Int32)(cell.Value));
                                            oCellData[intCellCount].Text = int32.ToString();
                                            break;
                                        case "System.Int16":
                                            if (cell.Column.ValueList != null)
                                            {
                                                oCellData[intCellCount].Text = cell.Text;
                                                break;
                                            }
                                            if (cell.Value == DBNull.Value)
                                            {
                                                break;
                                            }
                                            Int16 int16 = ((System.Int16)(cell.Value));
                                            oCellData[intCellCount].Text = int16.ToString();
                                            break;
                                        case "System.Double":
                                            Double dblCellValue = (Double)cell.Value;
                                            oCellData[intCellCount].Text = dblCellValue.ToString();
                                            break;
                                        case "System.Boolean":
                                            oCellData[intCellCount].Text = ((System.Boolean)cell.Value).ToString();
                                            break;
                                        case "System.DateTime":
                                            oCellData[intCellCount].Text = ((System.DateTime)cell.Value).ToString();
                                            break;
                                        case "System.Single":
                                            oCellData[intCellCount].Text = ((System.Single)cell.Value).ToString();
                                            break;
                                    }
                                }
                                //***Save Min and Max Column Indexes
                                if (oCellData[intCellCount].ColIndex < intMinCol)
                                    intMinCol = oCellData[intCellCount].ColIndex;
                                if (oCellData[intCellCount].ColIndex > intMaxCol)
                                    intMaxCol = oCellData[intCellCount].ColIndex;
                                intCellCount += 1;
                            }
                        }
                    }
                    // The same sort and line building as the selected-cells branch above.
                    Array.Sort(oCellData, new CMySort(1));

                    long intRow = oCellData[0].rowIndex;
                    long intCol = intMinCol;
                    foreach (clsCellData cd in oCellData)
                    {
                        if (cd.rowIndex != intRow)
                        {
                            //***Strip off last character (appended later when written to system clipboard)
                            sbCopyClip.Remove(sbCopyClip.Length - 1, 1);
                            sbCopyClip.Append(Environment.NewLine);
                            intRow = cd.rowIndex;
                            intCol = intMinCol;
                        }
                        //***Append tabs for hidden columns
                        if (intCol < cd.ColIndex)
                        {
                            long Ind = intCol;
                            while (intCol < cd.ColIndex)
                            {
                                //Skip hidden Columns
                                if (!ugGrid.DisplayLayout.Bands[0].Columns[(int)Ind].Hidden)
                                {
                                    sbCopyClip.Append("\t");
                                }
                                intCol += 1;
                                Ind += 1;
                            }
                        }
                        sbCopyClip.Append(cd.Text + "\t");
                        intCol += 1;
                    }
                    //***Strip off last character (appended later when written to system clipboard)
                    sbCopyClip.Remove(sbCopyClip.Length - 1, 1);
                    sbCopyClip.Append(Environment.NewLine);
                }
                else if (ugGrid.ActiveCell != null)
                {
                    // Text highlighted inside the cell being edited is copied as it stands, with
                    // no tab or trailing line break.
                    sbCopyClip.Append(ugGrid.ActiveCell.SelText);
                }
                //***Write grid text to clipboard
                Clipboard.SetDataObject("");
                Clipboard.SetDataObject(sbCopyClip.ToString(), true);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Grid Copy Error");
            }
        }

        /// <summary>
        /// Copies the selection through CopyFromGrid and then removes it: selected cells are reset
        /// to a default by type, selected rows are deleted, and text highlighted in the active cell
        /// is cut out of its value. The user must confirm first. Cells whose DataTable column has
        /// ExtendedProperties["Required"] set to true refuse the cut. The grid's DataSource must be
        /// a DataTable, or the cast throws before the prompt and the outer catch shows the error.
        /// </summary>
        private void CutFromGrid(UltraGrid ugGrid)
        {
            try
            {
                //***Setup DataTable Object
                DataTable dtDataTable = (DataTable)ugGrid.DataSource;
                //***Confirm command request
                if (MessageBox.Show("Are you sure you want to CUT the selected data?", "CUT", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                    return;
                if (ugGrid.Selected.Cells.Count > 0)
                {
                    foreach (UltraGridCell activeCell in ugGrid.Selected.Cells)
                    {
                        // The grid column's string form is used as the DataTable column name, so
                        // the two must match. One required column among the selection stops the
                        // whole cut before anything is copied or cleared.
                        if (dtDataTable.Columns[activeCell.Column.ToString()].ExtendedProperties["Required"] != null
                            && dtDataTable.Columns[activeCell.Column.ToString()].ExtendedProperties["Required"].Equals(true))
                        {
                            MessageBox.Show("STUB: CAN NOT CUT FROM REQUIRED FIELD");
                            return;
                        }
                    }
                    // Copying runs before clearing so the clipboard holds the original values.
                    CopyFromGrid(ugGrid);
                    //***Can only clear one cell at a time
                    for (int i = 0; i < ugGrid.Selected.Cells.Count; i++)
                    {
                        // Each selected cell is reset by its column's type through
                        // SetDefaultClearValue.
                        SetDefaultClearValue(ugGrid.Selected.Cells[i]);
                    }
                }
                else if (ugGrid.Selected.Rows.Count > 0)
                {
                    // Whole rows are copied and deleted without the Required check used for
                    // selected cells.
                    CopyFromGrid(ugGrid);
                    // The selection is copied first, since each delete takes its row out of it.
                    foreach (UltraGridRow row in ugGrid.Selected.Rows.Cast<UltraGridRow>().ToArray())
                    {
                        row.Delete(false);
                    }
                }
                else if (ugGrid.ActiveCell.SelText != "")
                //***Set cell clipboard value/text
                {
                    //***If entire contents of text is highlighted, we're function like CAN CUT SKIP OF REQUIRED THEN...
                    if (ugGrid.ActiveCell.SelText == ((System.String)ugGrid.ActiveCell.Text).ToString()
                        && dtDataTable.Columns[ugGrid.ActiveCell.Column.ToString()].ExtendedProperties["Required"] != null
                        && dtDataTable.Columns[ugGrid.ActiveCell.Column.ToString()].ExtendedProperties["Required"].Equals(true))
                    {
                        MessageBox.Show("STUB: CAN NOT CUT FROM REQUIRED FIELD");
                        return;
                    }
                    CopyFromGrid(ugGrid);
                    //***Determine if the entire cell text is selected
                    if (ugGrid.ActiveCell.Text == ugGrid.ActiveCell.SelText)
                    {
                        SetDefaultClearValue(ugGrid.ActiveCell);
                    }
                    else
                    {
                        //***Check data type
                        if (ugGrid.ActiveCell.Column.DataType.ToString() == "System.Boolean"
                            || ugGrid.ActiveCell.Column.DataType.ToString() == "System.DateTime")
                        {
                            MessageBox.Show("STUB: CANNOT PERFORM PARTIAL CUT FROM REQUIRED FIELD");
                            return;
                        }
                        //****Determine cutting point. 
                        //***If there is no remaining text, set cell value = ""
                        //***Else, set text to remaining strings
                        int intEndCut = ugGrid.ActiveCell.SelStart + ugGrid.ActiveCell.SelText.Length;
                        try
                        {
                            if (ugGrid.ActiveCell.SelStart == 0)
                            {
                                SetNewCellValue(ugGrid.ActiveCell, ugGrid.ActiveCell.Text.Substring(intEndCut));
                            }
                            else if (intEndCut == ugGrid.ActiveCell.Text.Length)
                            {
                                SetNewCellValue(ugGrid.ActiveCell, ugGrid.ActiveCell.Text.Substring(0, ugGrid.ActiveCell.SelStart));
                            }
                            else
                            {
                                string str1 = ugGrid.ActiveCell.Text.Substring(0, ugGrid.ActiveCell.SelStart);
                                string str2 = ugGrid.ActiveCell.Text.Substring(intEndCut);
                                SetNewCellValue(ugGrid.ActiveCell, str1 + str2);
                            }
                        }
                        catch (InvalidCastException)
                        {
                            // The cell keeps its old value when conversion fails here.
                            MessageBox.Show("STUB: CANNOT PERFORM PARTIAL CUT FROM REQUIRED FIELD.  " +
                                            "RESULTING VALUE DOES NOT MATCH COLUMN TYPE.");
                            return;
                        }
                        catch (Exception)
                        {
                            // FormatException and OverflowException from Convert end up here, for
                            // example when the text left in an Int16 cell is empty or 40000, which
                            // is above the Int16 maximum of 32767.
                            MessageBox.Show("STUB: CANNOT PERFORM PARTIAL CUT FROM REQUIRED FIELD.");
                            return;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Grid Cut Error");
            }
        }

        /// <summary>
        /// Gives a cleared cell a value by its column type: a single space for strings, zero for
        /// Int32, Int16, Double and Single columns, false for booleans and the current date and
        /// time for dates. Type names are matched as Type.ToString returns them; a column type with
        /// no matching case leaves the cell unchanged.
        /// </summary>
        private void SetDefaultClearValue(UltraGridCell cell)
        {
            switch (cell.Column.DataType.ToString())
            {
                case "System.String":
                    cell.Value = " ";
                    break;
                case "Decimal":
                    cell.Value = 0;
                    break;
                case "System.Int32":
                    cell.Value = 0;
                    break;
                case "System.Int16":
                    cell.Value = 0;
                    break;
                case "System.Double":
                    cell.Value = 0;
                    break;
                case "System.Boolean":
                    cell.Value = false;
                    break;
                case "System.DateTime":
                    cell.Value = System.DateTime.Now;
                    break;
                case "System.Single":
                    cell.Value = 0;
                    break;
            }
        }

        /// <summary>
        /// Writes the text left after a partial cut, converted with Convert to the column's type.
        /// Conversion errors go back to CutFromGrid, which reports them. Types with no case,
        /// including Boolean and DateTime, leave the cell unchanged.
        /// </summary>
        private void SetNewCellValue(UltraGridCell cell, string newValue)
        {
            switch (cell.Column.DataType.ToString())
            {
                case "System.String":
                    cell.Value = newValue;
                    break;
                case "Decimal":
                    cell.Value = Convert.ToDecimal(newValue);
                    break;
                case "System.Int32":
                    cell.Value = Convert.ToInt32(newValue);
                    break;
                case "System.Int16":
                    cell.Value = Convert.ToInt16(newValue);
                    break;
                case "System.Double":
                    cell.Value = Convert.ToDouble(newValue);
                    break;
                case "System.Single":
                    cell.Value = Convert.ToSingle(newValue);
                    break;
            }
        }

        /// <summary>
        /// Splits one clipboard line into its fields. A CSV field may be quoted, so a comma inside
        /// the quotes stays in that field, as in a,"b,c" giving a and b,c.
        /// </summary>
        private static string[] SplitClipboardLine(string strRowText, char chrDelim)
        {
            // Only comma-separated text gets quote handling; tab-separated lines are split at
            // every tab, so a, tab, b, tab gives a, b and an empty last field.
            if (chrDelim != ',')
                return strRowText.Split(chrDelim);
            // The parser reads just this one line; TrimWhiteSpace is off so spaces around fields
            // are kept, as the plain split keeps them.
            TextFieldParser tfpLine = new TextFieldParser(new StringReader(strRowText));
            tfpLine.SetDelimiters(",");
            tfpLine.HasFieldsEnclosedInQuotes = true;
            tfpLine.TrimWhiteSpace = false;
            // An empty line has no fields to read, and splits as before into one empty field.
            return tfpLine.ReadFields() ?? strRowText.Split(chrDelim);
        }

        /// <summary>
        /// Pastes clipboard text into the grid from the active cell, one line per row and one field
        /// per visible column. It works in three passes: each field is first recorded with its
        /// target row and column, moving right through visible columns and down through sibling
        /// rows, with DataTable rows added when the grid runs out; values bound for columns marked
        /// UniqueColumn are then checked for repeats on a copy of the table; only then are values
        /// written. Comma-separated clipboard data is preferred over plain text. A missing active
        /// cell, an empty clipboard, a read-only target or a repeated unique value ends the paste
        /// before any cell value is written.
        /// </summary>
        private void pasteToGrid(UltraGrid ugGrid)
        {
            string strRowText;
            UltraGridCell cell;
            UltraGridCell activeCell;
            StreamReader sr;
            clsCellData oCellData;
            ArrayList oCellDataList;
            // Column indexes of pasted cells whose DataTable column is marked UniqueColumn, each
            // listed once.
            ArrayList uniqueColIndex = new ArrayList();
            char chrDelim = '\t';
            DataObject dObj;
            MemoryStream ms;
            string[] sDataList;
            try
            {
                //***Initial values for local variables
                oCellData = new clsCellData();
                // ms starts as an empty stream, so when the clipboard has neither format the
                // reader below finds no line and the paste ends.
                ms = new MemoryStream();
                oCellDataList = new ArrayList();
                DataTable dtDataTable;
                int preceedingGroupCols;
                // htCells maps each visible column's band-wide position, worked out as in
                // CopyFromGrid, to that column's Index; the paste steps right by position and
                // still addresses cells by index. It is built from the first grid row, so the grid
                // needs at least one row or Rows[0] throws into the catch.
                Hashtable htCells = new Hashtable();

                //***get clipboard data
                dObj = (DataObject)Clipboard.GetDataObject();

                dObj.GetFormats();

                //***Retrieve all columns visible indexes
                foreach (UltraGridCell cellDetail in ugGrid.Rows[0].Cells)
                {
                    if (!cellDetail.Column.Hidden)
                    {
                        preceedingGroupCols = 0;
                        if (ugGrid.DisplayLayout.Bands[0].Groups.Count > 0)
                        {
                            if (cellDetail.Column.Group == null)
                                continue;
                            for (int x = 0; x < cellDetail.Column.Group.Index; x++)
                            {
                                preceedingGroupCols += ugGrid.DisplayLayout.Bands[0].Groups[x].Columns.Count;
                            }
                        }
                        htCells.Add(cellDetail.Column.Header.VisiblePosition + preceedingGroupCols, cellDetail.Column.Index);
                    }
                }
                //***Determine data format
                if (dObj.GetDataPresent(DataFormats.CommaSeparatedValue, true))
                {
                    chrDelim = ',';
                    // The CSV data is cast to a MemoryStream, so any other stream type throws into
                    // the catch.
                    ms = (MemoryStream)dObj.GetData(DataFormats.CommaSeparatedValue, true);
                }
                else if (dObj.GetDataPresent(DataFormats.Text, true))
                {
                    chrDelim = '\t';
                    string clipString = (string)dObj.GetData("System.String");
                    // The text is turned into UTF-8 bytes and written into a stream of exactly
                    // that length, then rewound so the reader starts at the first byte;
                    // GetUpperBound(0) + 1 is the array length, 0 for an empty string.
                    byte[] bytes = System.Text.Encoding.UTF8.GetBytes(clipString);
                    ms = new MemoryStream(bytes.GetUpperBound(0) + 1);
                    ms.Write(bytes, 0, bytes.GetUpperBound(0) + 1);
                    ms.Position = 0;
                }
                //***Identify Starting row and point
                sr = new StreamReader(ms);
                cell = ugGrid.ActiveCell;
                if (cell == null)
                {
                    return;
                }
                // intInd becomes the active cell's band-wide position, found by searching htCells
                // for its column Index. If the column is not in the map it stays 0: the first line
                // still starts at the active cell, but later lines start at position 0.
                int intInd = 0;
                int col = 0;
                //***Assign inital visible column from current position within grid
                foreach (DictionaryEntry de in htCells)
                {
                    if ((int)de.Value == cell.Column.Index)
                    {
                        intInd = (int)de.Key;
                        break;
                    }
                }
                col = intInd;
                activeCell = cell;
                dtDataTable = (DataTable)ugGrid.DataSource;
                int intRow = cell.Row.Index;
                // Reading the first line before the loop lets an empty clipboard end the paste
                // before any row or cell is touched.
                strRowText = sr.ReadLine();
                if (strRowText == null)
                {
                    return;
                }
                sDataList = SplitClipboardLine(strRowText, chrDelim);
                do
                {
                    foreach (string strVal in sDataList)
                    {
                        // No cell value has been written yet when a read-only target stops the
                        // paste, though rows added for earlier lines stay in the table.
                        if (activeCell.Column.CellActivation == Activation.NoEdit)
                        {
                            MessageBox.Show("STUB: READONLY");
                            return;
                        }
                        if (dtDataTable.Columns[activeCell.Column.ToString()].ExtendedProperties["UniqueColumn"] != null
                            && dtDataTable.Columns[activeCell.Column.ToString()].ExtendedProperties["UniqueColumn"].Equals(true))
                        {
                            //***Check is column is already listed.  If not
                            if (uniqueColIndex.Count > 0)
                            {
                                if (uniqueColIndex.IndexOf(activeCell.Column.Index) == -1)
                                    uniqueColIndex.Add(activeCell.Column.Index);
                            }
                            else
                                uniqueColIndex.Add(activeCell.Column.Index);
                        }
                        // ColIndex holds the column's Index here, not its band-wide position as in
                        // CopyFromGrid, because the write pass addresses cells with it directly.
                        oCellData = new clsCellData();
                        oCellData.rowIndex = activeCell.Row.Index;
                        oCellData.ColIndex = activeCell.Column.Index;
                        oCellData.Text = strVal;
                        oCellDataList.Add(oCellData);
                        try
                        {
                            // When col runs past the last visible position, htCells returns null,
                            // the cast throws, and the catch ends this line, dropping its
                            // remaining fields. Example: with visible positions 0 to 4 and the
                            // paste starting at 3, a line a, b, c puts a at 3 and b at 4, and c is
                            // dropped.
                            do
                            {
                                col += 1;
                                activeCell = activeCell.Row.Cells[(int)htCells[col]];
                            }
                            while (activeCell.Column.Hidden);
                        }
                        catch
                        {
                            break;
                        }
                    }
                    // Lines are read one ahead, and a missing next line ends the loop here, so
                    // text ending in a line break adds no extra row. Example: a, tab, b and a line
                    // break give one line, then null.
                    strRowText = sr.ReadLine();
                    if (strRowText == null)
                        break;
                    sDataList = SplitClipboardLine(strRowText, chrDelim);
                    // An empty line, or one holding only a NUL character, ends the loop at the
                    // while test below, after the move to the next row has been made.
                    if (strRowText == "\0")
                        strRowText = "";
                    // When the current row is the last, a new DataRow is added to the bound table
                    // so that GetSibling below has a next row to move to.
                    if (!activeCell.Row.HasNextSibling())
                    {
                        DataRow dr = dtDataTable.NewRow();
                        dtDataTable.Rows.Add(dr);
                    }
                    // Each new line starts in the column where the paste began, at position
                    // intInd.
                    activeCell = activeCell.Row.GetSibling(SiblingRow.Next).Cells[(int)htCells[intInd]];
                    col = intInd;
                    intRow += 1;
                }
                while (strRowText != "");

                //***Checks for duplicate column data when unique value column 
                if (uniqueColIndex.Count > 0)
                {
                    // Each unique column is checked on a fresh copy of the table holding that
                    // column's pasted values, so they are compared with each other and with the
                    // rows they do not replace. The copy is indexed by grid row index and column
                    // Index, so the grid's rows and columns must be in the table's order.
                    foreach (int colIndex in uniqueColIndex)
                    {
                        DataTable dtTempData = dtDataTable.Copy();
                        //***Load new data (not yet written to DataTable) into temp DataTable
                        foreach (clsCellData cd2 in oCellDataList)
                        {
                            if (cd2.ColIndex == colIndex)
                                dtTempData.Rows[(int)cd2.rowIndex][(int)cd2.ColIndex] = cd2.Text;
                        }
                        //***Filter tempDataTable for unique value column added new paste data
                        DataView tempDV = new DataView(dtTempData);
                        foreach (clsCellData cd2 in oCellDataList)
                        {
                            // Pasted values of other columns are skipped; they have no filter.
                            if (cd2.ColIndex != colIndex)
                                continue;
                            // In the filter a ] in the column name is escaped with a backslash and
                            // a single quote in the value is doubled, so O'Neil is matched as
                            // 'O''Neil'. More than one match means the value would appear twice.
                            // Example: with column values A and B, pasting B into the first row
                            // leaves two B rows and the paste stops before any cell is written.
                            tempDV.RowFilter = "[" + dtTempData.Columns[colIndex].ColumnName.Replace("]", "\\]") + "]='" + cd2.Text.Replace("'", "''") + "'";
                            if (tempDV.Count > 1)
                            {
                                MessageBox.Show("The data that is being pasted into the grid would cause a Unique Value violation on " +
                                    "the following Column: " + dtTempData.Columns[colIndex].ColumnName + "\n" +
                                    " All values in this column must be Unique.", "Paste Error",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                                return;
                            }
                        }
                    }

                }

                //***Write new data to DataTable
                foreach (clsCellData cd2 in oCellDataList)
                {
                    // Empty fields leave their cells unchanged rather than clearing them.
                    if (cd2.Text != "")
                    {
                        ugGrid.ActiveRow = ugGrid.Rows[(int)cd2.rowIndex];
                        if (ugGrid.Rows[(int)cd2.rowIndex].Cells[(int)cd2.ColIndex].Column.ValueList != null)
                        {
                            ValueList vList = (ValueList)ugGrid.Rows[(int)cd2.rowIndex].Cells[(int)cd2.ColIndex].Column.ValueList;
                            // For a value-list column the pasted text is looked up with
                            // FindString, and the matching item's data value, cast to int, is
                            // written; text that matches no item leaves the cell unchanged. This
                            // reverses CopyFromGrid's copying of shown text for such columns.
                            int ind = vList.FindString(cd2.Text, -1);
                            if (ind > -1)
                            {
                                int newval = (int)vList.ValueListItems[ind].DataValue;
                                ugGrid.Rows[(int)cd2.rowIndex].Cells[(int)cd2.ColIndex].Value = newval.ToString();
                            }
                        }
                        else
                        {
                            // Other columns get the pasted text as the cell value.
                            ugGrid.Rows[(int)cd2.rowIndex].Cells[(int)cd2.ColIndex].Value = cd2.Text;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Grid Paste Error");
            }
        }
    }
}
