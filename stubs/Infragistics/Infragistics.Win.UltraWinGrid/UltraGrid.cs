// Stand-in for Infragistics.Win.UltraWinGrid.UltraGrid / UltraDropDown (Infragistics WinForms grid):
// a control that shows a bound DataTable in a DataGridView (virtual mode) and raises the grid's
// events: InitializeLayout, BeforeEnterEditMode, BeforeCellUpdate -> AfterCellUpdate, Error,
// BeforeRowUpdate, BeforeRowsDeleted -> AfterRowsDeleted, AfterCellActivate, AfterSelectChange.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridBase : UserControl, ISupportInitialize
    {
        internal readonly GridView View;
        internal readonly List<UltraGridRow> RowList = new List<UltraGridRow>();
        object dataSource;
        string dataMember = "";
        internal DataView data;
        bool initializing, rowOnly, applying;
        UltraGridCell pendingCell, rejectedCell;
        object pendingValue;
        string rejectedText;
        UltraGridColumn sortColumn;
        bool sortDescending;

        public UltraGridBase()
        {
            View = new GridView(this)
            {
                Dock = DockStyle.Fill, VirtualMode = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                AllowUserToOrderColumns = false, SelectionMode = DataGridViewSelectionMode.RowHeaderSelect, MultiSelect = true,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2, RowHeadersWidth = 24,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing,
            };
            View.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True;
            DisplayLayout = new UltraGridLayout(this);
            Rows = new RowsCollection(this);
            Selected = new Selected(this);
            View.CellValueNeeded += (s, e) => { if (e.RowIndex < RowList.Count) { var c = CellAt(e.RowIndex, e.ColumnIndex); e.Value = DisplayText(c, c.Value); } };
            View.CellValuePushed += OnCellValuePushed;
            View.CellValidating += OnCellValidating;
            View.CellBeginEdit += OnCellBeginEdit;
            View.RowLeave += OnRowLeave;
            View.CellFormatting += OnCellFormatting;
            View.CurrentCellChanged += (s, e) => { if (!applying && View.CurrentCell != null && !rowOnly) OnAfterCellActivate(EventArgs.Empty); };
            View.CellMouseDown += (s, e) => { if (e.RowIndex >= 0) rowOnly = e.ColumnIndex < 0; };
            View.CellClick += (s, e) => { if (e.RowIndex >= 0 && e.ColumnIndex >= 0 && CellAt(e.RowIndex, e.ColumnIndex).ValueListResolved != null) View.BeginEdit(true); };
            View.SelectionChanged += (s, e) => { if (!applying) OnAfterSelectChange(new AfterSelectChangeEventArgs(View.SelectedRows.Count > 0 ? typeof(UltraGridRow) : typeof(UltraGridCell))); };
            View.ColumnHeaderMouseClick += OnHeaderClick;
            View.DataError += (s, e) => e.ThrowException = false;
            View.EditingControlShowing += (s, e) => { e.Control.VisibleChanged -= OnEditorHidden; e.Control.VisibleChanged += OnEditorHidden; };
            View.MouseClick += (s, e) => OnMouseClick(e);
            Controls.Add(View);
            Controls.Add(caption);
        }

        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 20, Visible = false, TextAlign = ContentAlignment.MiddleCenter, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };

        /// <summary>The grid's Text shows as a caption above the rows.</summary>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            caption.Text = Text;
            caption.Visible = !string.IsNullOrEmpty(Text);
        }

        // ---------------- public surface ----------------
        public UltraGridLayout DisplayLayout { get; }
        public RowsCollection Rows { get; }
        public Selected Selected { get; }
        public RowUpdateCancelAction RowUpdateCancelAction { get; set; }

        [DefaultValue(null)]
        public object DataSource { get { return dataSource; } set { dataSource = value; if (!initializing) Bind(); } }

        [DefaultValue("")]
        public string DataMember { get { return dataMember; } set { dataMember = value ?? ""; if (!initializing) Bind(); } }

        public event EventHandler<InitializeLayoutEventArgs> InitializeLayout;
        public event EventHandler<BeforeCellUpdateEventArgs> BeforeCellUpdate;
        public event EventHandler<CellEventArgs> AfterCellUpdate;
        public event EventHandler<CancelableRowEventArgs> BeforeRowUpdate;
        public event EventHandler<BeforeRowsDeletedEventArgs> BeforeRowsDeleted;
        public event EventHandler AfterRowsDeleted;
        public event EventHandler<CancelEventArgs> BeforeEnterEditMode;
        public event EventHandler AfterCellActivate;
        public event EventHandler<AfterSelectChangeEventArgs> AfterSelectChange;
        public event EventHandler<ErrorEventArgs> Error;

        protected virtual void OnInitializeLayout(InitializeLayoutEventArgs e) { InitializeLayout?.Invoke(this, e); }
        protected virtual void OnAfterCellActivate(EventArgs e) { AfterCellActivate?.Invoke(this, e); }
        protected virtual void OnAfterSelectChange(AfterSelectChangeEventArgs e) { AfterSelectChange?.Invoke(this, e); }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; if (dataSource != null) Bind(); }

        public UltraGridRow ActiveRow
        {
            get { var c = View.CurrentCell; return c == null || c.RowIndex >= RowList.Count ? null : RowList[c.RowIndex]; }
            set
            {
                if (value == null) { Try(() => View.CurrentCell = null); return; }
                var col = FirstVisibleColumn();
                // The DataGridView marks a row only through a current cell, so without a visible
                // column the row is not activated here, unlike the real grid; otherwise the row's
                // first visible cell becomes current.
                if (col == null || !LeaveRowFor(value)) return;
                // rowOnly makes ActiveCell give null while that cell is current, as on the real
                // grid, where activating a row activates no cell.
                rowOnly = true;
                Try(() => View.CurrentCell = View[col.Index, value.Index]);
            }
        }

        public UltraGridCell ActiveCell
        {
            get { var c = View.CurrentCell; return c == null || rowOnly || c.RowIndex >= RowList.Count ? null : CellAt(c.RowIndex, c.ColumnIndex); }
            set
            {
                if (value == null) { Try(() => View.CurrentCell = null); return; }
                if (!LeaveRowFor(value.Row)) return;
                bool was = rowOnly;
                rowOnly = false;
                if (View.CurrentCell != null && View.CurrentCell.RowIndex == value.Row.Index && View.CurrentCell.ColumnIndex == value.Column.Index)
                {
                    if (was) OnAfterCellActivate(EventArgs.Empty);
                    return;
                }
                if (!Try(() => View.CurrentCell = View[value.Column.Index, value.Row.Index])) rowOnly = was;
            }
        }

        public bool PerformAction(UltraGridAction action) { return PerformAction(action, false, false); }

        public bool PerformAction(UltraGridAction action, bool shift, bool control)
        {
            var cell = ActiveCell;
            var row = ActiveRow;
            switch (action)
            {
                case UltraGridAction.EnterEditMode:
                    if (cell == null || cell.Column.CellActivation != Activation.AllowEdit) return false;
                    return View.BeginEdit(true);
                case UltraGridAction.ExitEditMode:
                    return View.IsCurrentCellInEditMode && View.EndEdit();
                case UltraGridAction.NextCellByTab:
                case UltraGridAction.PrevCellByTab:
                    {
                        if (row == null) return false;
                        var cols = ActivatableColumns();
                        if (cols.Count == 0) return false;
                        int step = action == UltraGridAction.NextCellByTab ? 1 : -1;
                        int pos = cell == null ? (step > 0 ? -1 : cols.Count) : cols.IndexOf(cell.Column);
                        int r = row.Index;
                        pos += step;
                        if (pos >= cols.Count) { pos = 0; r++; }
                        if (pos < 0) { pos = cols.Count - 1; r--; }
                        if (r < 0 || r >= RowList.Count) return false;
                        return MoveTo(RowList[r].Cell(cols[pos]));
                    }
                case UltraGridAction.AboveCell:
                case UltraGridAction.BelowCell:
                    {
                        if (cell == null) return false;
                        int r = row.Index + (action == UltraGridAction.BelowCell ? 1 : -1);
                        return r >= 0 && r < RowList.Count && MoveTo(RowList[r].Cell(cell.Column));
                    }
                case UltraGridAction.AboveRow:
                case UltraGridAction.BelowRow:
                    {
                        if (row == null) return false;
                        int r = row.Index + (action == UltraGridAction.BelowRow ? 1 : -1);
                        if (r < 0 || r >= RowList.Count || !EndEdit()) return false;
                        bool sel = row.Selected;
                        ActiveRow = RowList[r];
                        if (ActiveRow != RowList[r]) return false;
                        if (sel) { View.ClearSelection(); RowList[r].Selected = true; }
                        return true;
                    }
                case UltraGridAction.ToggleCheckCell:
                    if (cell == null || cell.Column.DataType != typeof(bool) || cell.Column.CellActivation != Activation.AllowEdit) return false;
                    EndEdit();
                    cell.Value = !(cell.Value is bool && (bool)cell.Value);
                    return true;
            }
            return false;
        }

        /// <summary>Writes every row's pending edit to the data source.</summary>
        public void UpdateData()
        {
            EndEdit();
            foreach (var r in RowList.ToArray()) if (r.DataChanged) CommitRow(r);
        }

        // ---------------- binding ----------------
        internal DataTable Table { get { return data == null ? null : data.Table; } }

        void Bind()
        {
            if (data != null) data.ListChanged -= OnListChanged;
            data = null;
            applying = true;
            try
            {
                View.CancelEdit();
                View.CurrentCell = null;
                RowList.Clear();
                View.RowCount = 0;
                View.Columns.Clear();
                sortColumn = null;
                DataTable table = dataSource as DataTable;
                if (dataSource is DataSet ds)
                    table = dataMember != "" ? ds.Tables[dataMember] : ds.Tables.Count > 0 ? ds.Tables[0] : null;
                else if (dataSource is DataView dv)
                    table = dv.Table;
                if (table == null) { DisplayLayout.Bands.Set(null); return; }

                // Only this one table becomes a band; DataSet relations add no child bands here,
                // whereas the real grid shows related rows as child bands under their parents.
                var band = new UltraGridBand(DisplayLayout, table.TableName);
                foreach (DataColumn dc in table.Columns)
                {
                    band.Columns.Add(new UltraGridColumn(band, dc.ColumnName, dc.Ordinal, dc.DataType));
                    // Every view column holds text, bool ones too, so a bool shows as its text,
                    // not the check box the real grid draws; cell text comes from DisplayText and
                    // edits go back through Parse.
                    View.Columns.Add(new DataGridViewColumn(new GridCell()) { Name = dc.ColumnName, HeaderText = dc.ColumnName, ValueType = typeof(string), SortMode = DataGridViewColumnSortMode.Programmatic });
                }
                DisplayLayout.Bands.Set(band);
                // A new DataView over the table is built even when DataSource is a DataView, so
                // that view's RowFilter and Sort do not apply here, unlike the real grid, which
                // shows the bound view's rows.
                data = new DataView(table);
                data.ListChanged += OnListChanged;
                SyncRows();
            }
            finally { applying = false; }
            OnInitializeLayout(new InitializeLayoutEventArgs(DisplayLayout));
            ApplyColumns();
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) { View.Invalidate(); return; }
            if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted) { Bind(); return; }
            SyncRows();
        }

        /// <summary>Keeps the rows in their shown order, drops the removed ones and appends the new ones.</summary>
        void SyncRows()
        {
            var present = new List<DataRow>();
            foreach (DataRowView v in data) present.Add(v.Row);
            var set = new HashSet<DataRow>(present);
            var known = new HashSet<DataRow>(RowList.Select(r => r.DataRow));
            var list = RowList.Where(r => set.Contains(r.DataRow)).ToList();
            list.AddRange(present.Where(r => !known.Contains(r)).Select(r => new UltraGridRow(this, r)));
            RowList.Clear();
            RowList.AddRange(list);
            for (int i = 0; i < RowList.Count; i++) RowList[i].Index = i;
            bool was = applying;
            applying = true;
            try { if (View.RowCount != RowList.Count) View.RowCount = RowList.Count; }
            finally { applying = was; }
            View.Invalidate();
        }

        // ---------------- layout ----------------
        internal void ApplyLayout()
        {
            var l = DisplayLayout;
            View.AutoSizeColumnsMode = l.AutoFitStyle == AutoFitStyle.ResizeAllColumns ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            View.ScrollBars = l.Scrollbars == Scrollbars.None ? ScrollBars.None : l.Scrollbars == Scrollbars.Horizontal ? ScrollBars.Horizontal
                : l.Scrollbars == Scrollbars.Vertical ? ScrollBars.Vertical : ScrollBars.Both;
        }

        internal void ApplyColumns()
        {
            if (DisplayLayout.Bands.Count == 0 || View.Columns.Count == 0) return;
            var band = DisplayLayout.Bands[0];
            bool grouped = band.Groups.Count > 0;
            int pos = 0;
            bool was = applying;
            applying = true;
            try
            {
                View.ColumnHeadersHeight = (grouped ? 2 : 1) * Font.Height + 10;
                var order = new List<UltraGridColumn>();
                if (grouped) foreach (UltraGridGroup g in band.Groups) foreach (UltraGridColumn c in g.Columns) order.Add(c);
                foreach (UltraGridColumn c in band.Columns) if (!order.Contains(c)) order.Add(c);
                foreach (var c in order)
                {
                    var vc = View.Columns[c.Index];
                    vc.DisplayIndex = pos++;
                    // A group shows as a first header line over each of its columns, its caption
                    // repeated on each; the real grid draws one group header spanning the group's
                    // columns.
                    vc.HeaderText = c.Group != null && c.Group.Header.Caption != "" ? c.Group.Header.Caption + Environment.NewLine + c.Header.Caption : c.Header.Caption;
                    bool visible = !c.Hidden && (!grouped || c.Group != null);
                    if (vc.Visible != visible)
                    {
                        if (!visible && View.CurrentCell != null && View.CurrentCell.ColumnIndex == c.Index) View.CurrentCell = null;
                        vc.Visible = visible;
                    }
                    vc.ReadOnly = c.CellActivation != Activation.AllowEdit;
                    var w = c.Width;
                    if (w > 0 && vc.Width != w) vc.Width = w;
                }
            }
            finally { applying = was; }
            View.Invalidate();
        }

        internal int ColumnWidth(UltraGridColumn c) { return c.Index < View.Columns.Count ? View.Columns[c.Index].Width : 0; }

        internal void AutoResizeColumns(PerformAutoSizeType type)
        {
            if (type != PerformAutoSizeType.None) View.AutoResizeColumns(type == PerformAutoSizeType.VisibleRows ? DataGridViewAutoSizeColumnsMode.DisplayedCells : DataGridViewAutoSizeColumnsMode.AllCells);
        }

        List<UltraGridColumn> VisibleColumns()
        {
            if (DisplayLayout.Bands.Count == 0) return new List<UltraGridColumn>();
            var band = DisplayLayout.Bands[0];
            return band.Columns.Cast<UltraGridColumn>().Where(c => View.Columns[c.Index].Visible).OrderBy(c => View.Columns[c.Index].DisplayIndex).ToList();
        }

        List<UltraGridColumn> ActivatableColumns() { return VisibleColumns().Where(c => c.CellActivation != Activation.Disabled).ToList(); }

        internal UltraGridColumn FirstVisibleColumn() { return VisibleColumns().FirstOrDefault(); }

        UltraGridCell CellAt(int row, int col) { return RowList[row].Cell(DisplayLayout.Bands[0].Columns[col]); }

        internal void InvalidateCell(UltraGridCell c) { if (c.Row.Index < View.RowCount) View.InvalidateCell(c.Column.Index, c.Row.Index); }

        // ---------------- values ----------------
        internal string DisplayText(UltraGridCell cell, object value)
        {
            if (value == null || value is DBNull) return "";
            var vl = cell.ValueListResolved;
            if (vl != null)
            {
                int i = -1;
                var t = vl.GetText(value, ref i);
                if (i >= 0) return t;
            }
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        /// <summary>Turns typed text (or a value) into the column's type; throws when it can't be.</summary>
        internal object Parse(UltraGridCell cell, object input)
        {
            var type = cell.Column.DataType;
            if (input is string text)
            {
                var vl = cell.ValueListResolved;
                if (vl != null)
                {
                    int i = -1;
                    var v = vl.GetValue(text, ref i);
                    if (i >= 0) input = v;
                    else if (cell.Column.Style == ColumnStyle.DropDownList || cell.Column.Style == ColumnStyle.DropDownValidate)
                        throw new FormatException("'" + text + "' is not in the list.");
                }
                // Only a string column set to EmptyString keeps empty text as an empty string;
                // every other Nullable setting stores DBNull here, whereas the real grid stores
                // null for Nothing and rejects the entry for Disallow.
                if (input is string s && s.Length == 0)
                    return type == typeof(string) && cell.Column.Nullable == Nullable.EmptyString ? (object)"" : DBNull.Value;
            }
            if (input == null || input is DBNull) return DBNull.Value;
            if (type.IsInstanceOfType(input)) return input;
            if (type == typeof(Guid)) return new Guid(input.ToString());
            if (type == typeof(TimeSpan)) return TimeSpan.Parse(input.ToString());
            return Convert.ChangeType(input, type, CultureInfo.CurrentCulture);
        }

        /// <summary>Sets a cell's value: BeforeCellUpdate (may cancel), write into the row's pending edit, AfterCellUpdate.</summary>
        internal void SetCellValue(UltraGridCell cell, object value)
        {
            var v = Parse(cell, value);
            if (!RaiseBeforeCellUpdate(cell, v)) return;
            Write(cell, v);
            if (cell.IsInEditMode && View.EditingControl != null) View.EditingControl.Text = DisplayText(cell, v);
            AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
        }

        bool RaiseBeforeCellUpdate(UltraGridCell cell, object v)
        {
            var e = new BeforeCellUpdateEventArgs(cell, v);
            BeforeCellUpdate?.Invoke(this, e);
            return !e.Cancel;
        }

        void Write(UltraGridCell cell, object v)
        {
            var r = cell.Row.DataRow;
            if (!r.HasVersion(DataRowVersion.Proposed)) r.BeginEdit();
            r[cell.Column.Key] = v;
            InvalidateCell(cell);
        }

        /// <summary>Ends the row's pending edit after BeforeRowUpdate; false when cancelled.</summary>
        internal bool CommitRow(UltraGridRow row)
        {
            if (!row.DataChanged) return true;
            var e = new CancelableRowEventArgs(row);
            BeforeRowUpdate?.Invoke(this, e);
            if (e.Cancel)
            {
                if (RowUpdateCancelAction == RowUpdateCancelAction.CancelUpdate) { row.DataRow.CancelEdit(); View.Invalidate(); }
                return false;
            }
            // An exception thrown by EndEdit (for example a violated constraint) is not turned
            // into an Error event here and reaches the caller; the real grid reports a failed row
            // update through Error.
            row.DataRow.EndEdit();
            return true;
        }

        internal bool DeleteRows(UltraGridRow[] rows, bool prompt)
        {
            var e = new BeforeRowsDeletedEventArgs(rows, prompt);
            BeforeRowsDeleted?.Invoke(this, e);
            if (e.Cancel) return false;
            if (e.DisplayPromptMsg && MessageBox.Show("You have selected " + rows.Length + " row(s) for deletion.\nChoose Yes to delete the rows or No to exit.",
                    "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return false;
            applying = true;
            try
            {
                View.CancelEdit();
                foreach (var r in rows)
                {
                    if (r.DataRow.HasVersion(DataRowVersion.Proposed)) r.DataRow.CancelEdit();
                    if (r.DataRow.RowState != DataRowState.Deleted && r.DataRow.RowState != DataRowState.Detached) r.DataRow.Delete();
                }
            }
            finally { applying = false; }
            SyncRows();
            AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
            return true;
        }

        // ---------------- editing ----------------
        internal bool IsEditing(UltraGridCell c)
        {
            var cur = View.CurrentCell;
            return View.IsCurrentCellInEditMode && cur != null && cur.RowIndex == c.Row.Index && cur.ColumnIndex == c.Column.Index;
        }

        internal string EditorText { get { return View.EditingControl == null ? "" : View.EditingControl.Text; } }

        internal string EditorSelText(UltraGridCell c)
        {
            if (!IsEditing(c)) return "";
            if (View.EditingControl is TextBoxBase t) return t.SelectedText;
            if (View.EditingControl is ComboBox cb) return cb.DropDownStyle == ComboBoxStyle.DropDownList ? cb.Text : cb.SelectedText;
            return "";
        }

        internal int EditorSelStart(UltraGridCell c)
        {
            if (!IsEditing(c)) return 0;
            if (View.EditingControl is TextBoxBase t) return t.SelectionStart;
            if (View.EditingControl is ComboBox cb && cb.DropDownStyle != ComboBoxStyle.DropDownList) return cb.SelectionStart;
            return 0;
        }

        internal bool EditorDroppedDown(UltraGridCell c) { return IsEditing(c) && View.EditingControl is ComboBox cb && cb.DroppedDown; }

        internal void SetEditorDroppedDown(UltraGridCell c, bool value)
        {
            if (!IsEditing(c) && value) { c.Activate(); View.BeginEdit(true); }
            if (IsEditing(c) && View.EditingControl is ComboBox cb) cb.DroppedDown = value;
        }

        /// <summary>After a key handler moved a value list's selection, show it in the open drop-down.</summary>
        internal void SyncEditorFromValueList()
        {
            var c = ActiveCell;
            if (c == null || !c.IsInEditMode || !(View.EditingControl is ComboBox cb) || c.ValueListResolved == null) return;
            int i = c.ValueListResolved.SelectedItemIndex;
            if (i >= 0 && i < cb.Items.Count && cb.SelectedIndex != i) cb.SelectedIndex = i;
        }

        bool EndEdit() { return !View.IsCurrentCellInEditMode || View.EndEdit(); }

        bool MoveTo(UltraGridCell target)
        {
            if (!EndEdit()) return false;
            ActiveCell = target;
            return ActiveCell == target;
        }

        static bool Try(Action a)
        {
            try { a(); return true; } catch (InvalidOperationException) { return false; }
        }

        void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell.Column.CellActivation != Activation.AllowEdit) { e.Cancel = true; return; }
            var ce = new CancelEventArgs();
            BeforeEnterEditMode?.Invoke(this, ce);
            e.Cancel = ce.Cancel;
            if (!e.Cancel && cell.ValueListResolved != null)
            {
                int i = -1;
                cell.ValueListResolved.GetText(cell.Value, ref i);
                if (i >= 0) cell.ValueListResolved.SelectedItemIndex = i;
            }
        }

        void OnCellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            pendingCell = null;
            if (!View.IsCurrentCellInEditMode || e.RowIndex >= RowList.Count) return;
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            var text = Convert.ToString(e.FormattedValue);
            if (text == DisplayText(cell, cell.Value)) return;
            // Within one key press a rejected entry is reported once (ExitEditMode and the move both end the edit).
            if (cell == rejectedCell && text == rejectedText) { e.Cancel = true; return; }
            object v;
            try { v = Parse(cell, text); }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException || ex is ArgumentException)
            {
                var ee = new ErrorEventArgs(ErrorType.Data, "Unable to update the data value: " + ex.Message, new DataErrorInfo(cell, text, ex));
                rejectedCell = cell;
                rejectedText = text;
                Error?.Invoke(this, ee);
                if (!ee.Cancel) MessageBox.Show(ee.ErrorText, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                e.Cancel = true;
                return;
            }
            if (ValueList.SameValue(v, cell.Value) && (v is DBNull) == (cell.Value is DBNull)) return;
            if (!RaiseBeforeCellUpdate(cell, v))
            {
                // A refused update is reported once, and the cell goes back to its old value, as on a cancelled update of the real grid.
                rejectedCell = cell;
                rejectedText = text;
                if (View.EditingControl != null) View.EditingControl.Text = DisplayText(cell, cell.Value);
                e.Cancel = true;
                return;
            }
            pendingCell = cell;
            pendingValue = v;
        }

        void OnCellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            var cell = pendingCell;
            pendingCell = null;
            if (cell == null || cell.Row.Index != e.RowIndex || cell.Column.Index != e.ColumnIndex) return;
            Write(cell, pendingValue);
            AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
        }

        /// <summary>A row the user leaves with pending edits is written (BeforeRowUpdate); when that is cancelled the row is made active again.</summary>
        void OnRowLeave(object sender, DataGridViewCellEventArgs e)
        {
            if (applying || e.RowIndex >= RowList.Count) return;
            var row = RowList[e.RowIndex];
            // RowLeave cannot stop the DataGridView's move, so the user's move still completes and
            // the row is made active again afterwards through BeginInvoke; the real grid keeps the
            // row active without leaving it.
            if (!CommitRow(row) && RowUpdateCancelAction == RowUpdateCancelAction.RetainDataAndActivation && IsHandleCreated)
                BeginInvoke((Action)(() => { if (row.Index < RowList.Count && RowList[row.Index] == row) ActiveRow = row; }));
        }

        /// <summary>When the focus leaves the grid, the active row's pending edits are written.</summary>
        protected override void OnLeave(EventArgs e)
        {
            var row = ActiveRow;
            if (EndEdit() && row != null) CommitRow(row);
            base.OnLeave(e);
        }

        /// <summary>Before another row becomes active, the active row's pending edits are written.</summary>
        bool LeaveRowFor(UltraGridRow target)
        {
            var cur = ActiveRow;
            return cur == null || cur == target || CommitRow(cur) || RowUpdateCancelAction != RowUpdateCancelAction.RetainDataAndActivation;
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.RowIndex >= RowList.Count || e.ColumnIndex < 0) return;
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            var back = !cell.Appearance.BackColor.IsEmpty ? cell.Appearance.BackColor : cell.Column.CellAppearance.BackColor;
            if (!back.IsEmpty) e.CellStyle.BackColor = back;
            var fore = !cell.Appearance.ForeColor.IsEmpty ? cell.Appearance.ForeColor : cell.Column.CellAppearance.ForeColor;
            if (cell.Column.CellActivation == Activation.Disabled) fore = SystemColors.GrayText;
            if (!fore.IsEmpty) e.CellStyle.ForeColor = fore;
        }

        void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var ov = DisplayLayout.Override.HeaderClickAction != HeaderClickAction.Default ? DisplayLayout.Override.HeaderClickAction : DisplayLayout.Bands[0].Override.HeaderClickAction;
            // SortMulti sorts by the clicked column alone, as SortSingle does; the real grid adds
            // the column to the existing sort when Ctrl is held.
            if (ov != HeaderClickAction.SortSingle && ov != HeaderClickAction.SortMulti) return;
            if (!EndEdit()) return;
            var col = DisplayLayout.Bands[0].Columns[e.ColumnIndex];
            sortDescending = sortColumn == col && !sortDescending;
            sortColumn = col;
            SortRows();
        }

        /// <summary>Orders the rows by the sort column, through its SortComparer (given two cells) when it has one.</summary>
        void SortRows()
        {
            var col = sortColumn;
            IComparer cmp = col.SortComparer ?? Comparer<object>.Create((x, y) => CompareValues(((UltraGridCell)x).Value, ((UltraGridCell)y).Value));
            var sorted = RowList.OrderBy(r => r.Cell(col), Comparer<UltraGridCell>.Create((a, b) => (sortDescending ? -1 : 1) * cmp.Compare(a, b))).ToList();
            RowList.Clear();
            RowList.AddRange(sorted);
            for (int i = 0; i < RowList.Count; i++) RowList[i].Index = i;
            foreach (UltraGridColumn c in DisplayLayout.Bands[0].Columns)
            {
                c.SortIndicator = c == col ? (sortDescending ? SortIndicator.Descending : SortIndicator.Ascending) : SortIndicator.None;
                View.Columns[c.Index].HeaderCell.SortGlyphDirection = c != col ? SortOrder.None : sortDescending ? SortOrder.Descending : SortOrder.Ascending;
            }
            View.Invalidate();
        }

        static int CompareValues(object a, object b)
        {
            bool na = a == null || a is DBNull, nb = b == null || b is DBNull;
            if (na || nb) return na == nb ? 0 : na ? -1 : 1;
            if (a is IComparable ca && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }

        // ---------------- selection ----------------
        internal bool IsRowSelected(UltraGridRow r) { return r.Index < View.RowCount && View.Rows[r.Index].Selected; }

        internal void SelectRow(UltraGridRow r, bool value)
        {
            if (r.Index < View.RowCount) View.Rows[r.Index].Selected = value;
        }

        internal bool IsCellSelected(UltraGridCell c) { return c.Row.Index < View.RowCount && View[c.Column.Index, c.Row.Index].Selected; }

        internal void SelectCell(UltraGridCell c, bool value)
        {
            if (c.Row.Index < View.RowCount) View[c.Column.Index, c.Row.Index].Selected = value;
        }

        internal List<UltraGridRow> SelectedRowList()
        {
            var list = new List<UltraGridRow>();
            foreach (DataGridViewRow r in View.SelectedRows) if (r.Index >= 0 && r.Index < RowList.Count) list.Add(RowList[r.Index]);
            return list.OrderBy(r => r.Index).ToList();
        }

        /// <summary>Selected cells outside selected rows; the active cell alone while it is being edited counts as not selected.</summary>
        internal List<UltraGridCell> SelectedCellList()
        {
            var list = new List<UltraGridCell>();
            foreach (DataGridViewCell c in View.SelectedCells)
                if (c.RowIndex >= 0 && c.RowIndex < RowList.Count && c.ColumnIndex >= 0 && !View.Rows[c.RowIndex].Selected)
                    list.Add(CellAt(c.RowIndex, c.ColumnIndex));
            if (list.Count == 1 && list[0].IsInEditMode) list.Clear();
            return list.OrderBy(c => c.Row.Index).ThenBy(c => View.Columns[c.Column.Index].DisplayIndex).ToList();
        }

        // ---------------- keys ----------------
        /// <summary>Every key pressed in the grid or its cell editor comes here first, as the control's KeyDown.</summary>
        internal bool HandleKey(Keys keyData)
        {
            rejectedCell = null;
            var e = new KeyEventArgs(keyData);
            OnKeyDown(e);
            SyncEditorFromValueList();
            if (e.Handled) return true;
            if (keyData == Keys.Delete && !View.IsCurrentCellInEditMode)
            {
                var rows = SelectedRowList();
                if (rows.Count > 0) { DeleteRows(rows.ToArray(), true); return true; }
            }
            return false;
        }

        /// <summary>When the cell editor closes, the keyboard focus goes back to the grid (Mono leaves it nowhere).</summary>
        void OnEditorHidden(object sender, EventArgs e)
        {
            if (IsHandleCreated)
                BeginInvoke((Action)(() => { if (!View.IsCurrentCellInEditMode && !View.ContainsFocus && HasFocusWithin()) View.Focus(); }));
        }

        /// <summary>True when the form's active control chain reaches this grid (the cell editor may just have closed).</summary>
        bool HasFocusWithin()
        {
            for (Control c = FindForm() == null ? null : FindForm().ActiveControl; c != null; c = (c as ContainerControl)?.ActiveControl)
                if (c == this) return true;
            return false;
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); View.Focus(); }
    }

    /// <summary>The DataGridView inside the grid: routes keys to the grid's KeyDown first.</summary>
    internal class GridView : DataGridView
    {
        readonly UltraGridBase owner;
        public GridView(UltraGridBase owner) { this.owner = owner; DoubleBuffered = true; }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
            if ((msg.Msg == WM_KEYDOWN || msg.Msg == WM_SYSKEYDOWN) && owner.HandleKey(keyData)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

    }

    /// <summary>A text cell that edits through a drop-down when the cell has a value list.</summary>
    internal class GridCell : DataGridViewTextBoxCell
    {
        UltraGridCell Model
        {
            get
            {
                var g = DataGridView as GridView;
                var grid = g == null ? null : g.Parent as UltraGridBase;
                if (grid == null || RowIndex < 0 || RowIndex >= grid.RowList.Count) return null;
                return grid.Rows[RowIndex].Cells[ColumnIndex];
            }
        }

        public override Type EditType
        {
            // A cell with a value list edits in a plain ComboBox of the list's texts, so an
            // UltraDropDown gives one column of display text here, not the multi-column drop-down
            // grid of the real control.
            get { var m = Model; return m != null && m.ValueListResolved != null ? typeof(DataGridViewComboBoxEditingControl) : base.EditType; }
        }

        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle style)
        {
            var cb = DataGridView.EditingControl as ComboBox;
            if (cb == null) { base.InitializeEditingControl(rowIndex, initialFormattedValue, style); return; }
            var m = Model;
            var vl = m.ValueListResolved;
            cb.DropDownStyle = m.Column.Style == ColumnStyle.DropDown ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            cb.Font = style.Font;
            cb.Items.Clear();
            for (int i = 0; i < vl.ItemCount; i++) cb.Items.Add(vl.GetText(i) ?? "");
            var text = Convert.ToString(initialFormattedValue);
            int idx = cb.Items.IndexOf(text);
            if (idx >= 0) cb.SelectedIndex = idx; else if (cb.DropDownStyle == ComboBoxStyle.DropDown) cb.Text = text;
            cb.SelectedIndexChanged -= OnPick;
            cb.SelectedIndexChanged += OnPick;
        }

        void OnPick(object sender, EventArgs e)
        {
            var cb = (DataGridViewComboBoxEditingControl)sender;
            var m = cb.EditingControlDataGridView == null ? null : Model;
            if (m != null && m.IsInEditMode && m.ValueListResolved != null) m.ValueListResolved.SelectedItemIndex = cb.SelectedIndex;
            if (cb.EditingControlDataGridView != null) cb.EditingControlDataGridView.NotifyCurrentCellDirty(true);
        }
    }

    public class UltraGrid : UltraGridBase
    {
    }

    /// <summary>A grid used as a value list: DisplayMember gives the text, ValueMember the data value.</summary>
    public class UltraDropDown : UltraGridBase, IValueList
    {
        int selectedIndex = -1;
        public string ValueMember { get; set; }
        public string DisplayMember { get; set; }
        /// <summary>
        /// Only stored: the drop-down is a ComboBox here, so this size is not used, unlike on the
        /// real UltraDropDown.
        /// </summary>
        public Size PreferredDropDownSize { get; set; }

        object Field(int i, string member)
        {
            var t = Table;
            if (t == null || i < 0 || i >= RowList.Count) return null;
            return RowList[i].DataRow[string.IsNullOrEmpty(member) ? t.Columns[0].ColumnName : member];
        }

        public int SelectedItemIndex { get { return selectedIndex; } set { selectedIndex = value; } }
        public int ItemCount { get { return RowList.Count; } }
        public object GetValue(int index) { return Field(index, ValueMember); }
        public string GetText(int index) { var v = Field(index, DisplayMember ?? ValueMember); return v == null ? null : Convert.ToString(v); }

        public object GetValue(string text, ref int index)
        {
            for (int i = 0; i < ItemCount; i++) if (string.Equals(GetText(i), text, StringComparison.CurrentCultureIgnoreCase)) { index = i; return GetValue(i); }
            index = -1;
            return null;
        }

        public string GetText(object dataValue, ref int index)
        {
            for (int i = 0; i < ItemCount; i++) if (ValueList.SameValue(GetValue(i), dataValue)) { index = i; return GetText(i); }
            index = -1;
            return null;
        }

        public void MoveFirstItemLastItem(bool moveToLast) { selectedIndex = moveToLast ? ItemCount - 1 : 0; }
    }
}
