// Stand-in for Infragistics.Win.UltraWinGrid (Infragistics WinForms grid): rows, cells and the
// selection, each a view onto a row of the bound DataTable as the DataGridView shows it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class RowsCollection : IEnumerable
    {
        internal RowsCollection(UltraGridBase grid) { Grid = grid; }
        internal UltraGridBase Grid { get; }
        public int Count { get { return Grid.RowList.Count; } }
        public UltraGridRow this[int index] { get { return Grid.RowList[index]; } }
        public IEnumerator GetEnumerator() { return Grid.RowList.ToArray().GetEnumerator(); }
    }

    public class UltraGridRow
    {
        readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();

        internal UltraGridRow(UltraGridBase grid, DataRow row) { Grid = grid; DataRow = row; Cells = new CellsCollection(this); }

        public UltraGridBase Grid { get; }
        internal DataRow DataRow { get; }
        /// <summary>
        /// Always the first band: this stub has no child rows, unlike the real grid's hierarchy of
        /// bands.
        /// </summary>
        public UltraGridBand Band { get { return Grid.DisplayLayout.Bands[0]; } }
        public int Index { get; internal set; }
        /// <summary>The bound item: the DataRowView of this row in the grid's view, whatever order the grid shows.</summary>
        public object ListObject { get { foreach (DataRowView v in Grid.data) if (v.Row == DataRow) return v; return null; } }
        public CellsCollection Cells { get; }

        internal UltraGridCell Cell(UltraGridColumn column)
        {
            UltraGridCell c;
            if (!cells.TryGetValue(column, out c)) cells[column] = c = new UltraGridCell(this, column);
            return c;
        }

        /// <summary>True while the row holds edits not yet written to the data source (Update).</summary>
        public bool DataChanged { get { return DataRow.RowState != DataRowState.Detached && DataRow.HasVersion(DataRowVersion.Proposed); } }

        public bool Update() { return Grid.CommitRow(this); }
        public void Activate() { Grid.ActiveRow = this; }
        public void Delete() { Delete(true); }
        public bool Delete(bool displayPrompt) { return Grid.DeleteRows(new[] { this }, displayPrompt); }

        public bool Selected { get { return Grid.IsRowSelected(this); } set { Grid.SelectRow(this, value); } }

        public bool HasNextSibling() { return Index < Grid.RowList.Count - 1; }

        public UltraGridRow GetSibling(SiblingRow which)
        {
            var list = Grid.RowList;
            int i = which == SiblingRow.First ? 0 : which == SiblingRow.Last ? list.Count - 1 : which == SiblingRow.Next ? Index + 1 : Index - 1;
            return i >= 0 && i < list.Count ? list[i] : null;
        }
    }

    public class CellsCollection : IEnumerable
    {
        internal CellsCollection(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
        public int Count { get { return Row.Band.Columns.Count; } }
        public UltraGridCell this[int index] { get { return Row.Cell(Row.Band.Columns[index]); } }
        public UltraGridCell this[string key] { get { return Row.Cell(Row.Band.Columns[key]); } }
        public UltraGridCell this[UltraGridColumn column] { get { return Row.Cell(column); } }

        public IEnumerator GetEnumerator()
        {
            var list = new List<UltraGridCell>();
            for (int i = 0; i < Count; i++) list.Add(this[i]);
            return list.GetEnumerator();
        }
    }

    public class UltraGridCell
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        UltraGridBase Grid { get { return Row.Grid; } }

        public object Value
        {
            get { return Row.DataRow.RowState == DataRowState.Deleted || Row.DataRow.RowState == DataRowState.Detached ? DBNull.Value : Row.DataRow[Column.Key]; }
            set { Grid.SetCellValue(this, value); }
        }

        /// <summary>The value the data source held before the row's pending edit.</summary>
        public object OriginalValue
        {
            get
            {
                var r = Row.DataRow;
                return r.HasVersion(DataRowVersion.Proposed) && r.HasVersion(DataRowVersion.Current) ? r[Column.Key, DataRowVersion.Current] : Value;
            }
        }

        /// <summary>The shown text: the editor's text in edit mode, else the value's display text.</summary>
        public string Text { get { return IsInEditMode ? Grid.EditorText : Grid.DisplayText(this, Value); } }

        public bool IsInEditMode { get { return Grid.IsEditing(this); } }

        IValueList valueList;
        public IValueList ValueList { get { return valueList; } set { valueList = value; Grid.InvalidateCell(this); } }
        public IValueList ValueListResolved { get { return valueList ?? Column.ValueList; } }

        public ColumnStyle StyleResolved
        {
            get
            {
                if (Column.Style != ColumnStyle.Default) return Column.Style;
                if (Column.DataType == typeof(bool)) return ColumnStyle.CheckBox;
                return ValueListResolved != null ? ColumnStyle.DropDown : ColumnStyle.Edit;
            }
        }

        /// <summary>
        /// Only BackColor and ForeColor of this appearance, and of the column's CellAppearance,
        /// reach the screen here, through the grid's cell formatting; the real grid applies its
        /// other settings, such as the font, too.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();

        public bool Selected { get { return Grid.IsCellSelected(this); } set { Grid.SelectCell(this, value); } }
        public void Activate() { Grid.ActiveCell = this; }

        public string SelText { get { return Grid.EditorSelText(this); } }
        public int SelStart { get { return Grid.EditorSelStart(this); } }

        public bool DroppedDown { get { return Grid.EditorDroppedDown(this); } set { Grid.SetEditorDroppedDown(this, value); } }
    }

    public class SelectedRowsCollection : IEnumerable
    {
        readonly List<UltraGridRow> rows;
        internal SelectedRowsCollection(List<UltraGridRow> rows) { this.rows = rows; }
        public int Count { get { return rows.Count; } }
        public UltraGridRow this[int index] { get { return rows[index]; } }
        public IEnumerator GetEnumerator() { return rows.GetEnumerator(); }
    }

    public class SelectedCellsCollection : IEnumerable
    {
        readonly List<UltraGridCell> cells;
        internal SelectedCellsCollection(List<UltraGridCell> cells) { this.cells = cells; }
        public int Count { get { return cells.Count; } }
        public UltraGridCell this[int index] { get { return cells[index]; } }
        public IEnumerator GetEnumerator() { return cells.GetEnumerator(); }
    }

    /// <summary>The grid's selection; each read gives the selection as it is at that moment.</summary>
    public class Selected
    {
        internal Selected(UltraGridBase grid) { Grid = grid; }
        UltraGridBase Grid { get; }
        /// <summary>
        /// Each read copies the DataGridView's current selection into a new read-only list, so
        /// there is no Add or Clear as on the real collection and it does not follow later changes;
        /// select through Row.Selected instead.
        /// </summary>
        public SelectedRowsCollection Rows { get { return new SelectedRowsCollection(Grid.SelectedRowList()); } }
        public SelectedCellsCollection Cells { get { return new SelectedCellsCollection(Grid.SelectedCellList()); } }
    }
}
