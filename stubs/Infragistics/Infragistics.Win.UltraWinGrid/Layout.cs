// Stand-in for Infragistics.Win.UltraWinGrid (Infragistics WinForms grid): the layout object model
// (layout, bands, columns, headers, groups, value lists, override). Setting a member re-applies it
// to the DataGridView that shows the grid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridOverride
    {
        public HeaderClickAction HeaderClickAction { get; set; }
        public FixedHeaderIndicator FixedHeaderIndicator { get; set; }
    }

    public class UltraGridLayout
    {
        internal UltraGridLayout(UltraGridBase grid) { Grid = grid; Bands = new BandsCollection(this); }

        public UltraGridBase Grid { get; }
        public BandsCollection Bands { get; }
        public ValueListsCollection ValueLists { get; } = new ValueListsCollection();
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        /// <summary>
        /// UseFixedHeaders, Header.Fixed and FixedHeaderIndicator are only stored; no column is
        /// frozen here, unlike the real grid's fixed headers.
        /// </summary>
        public bool UseFixedHeaders { get; set; }

        AutoFitStyle autoFit;
        /// <summary>
        /// Only ResizeAllColumns changes the view (a fill mode); ExtendLastColumn leaves widths
        /// alone, whereas the real grid stretches the last column to the grid's width.
        /// </summary>
        public AutoFitStyle AutoFitStyle { get { return autoFit; } set { autoFit = value; Grid.ApplyLayout(); } }

        Scrollbars scrollbars = Scrollbars.Default;
        public Scrollbars Scrollbars { get { return scrollbars; } set { scrollbars = value; Grid.ApplyLayout(); } }

        /// <summary>
        /// sizeHiddenColumns is ignored in this stub; the real layout uses it to choose whether
        /// hidden columns are sized too.
        /// </summary>
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type) { Grid.AutoResizeColumns(type); }
    }

    public class BandsCollection : IEnumerable
    {
        readonly List<UltraGridBand> bands = new List<UltraGridBand>();
        internal BandsCollection(UltraGridLayout layout) { Layout = layout; }
        internal UltraGridLayout Layout { get; }
        internal void Set(UltraGridBand band) { bands.Clear(); if (band != null) bands.Add(band); }

        public int Count { get { return bands.Count; } }
        public UltraGridBand this[int index] { get { return bands[index]; } }
        public IEnumerator GetEnumerator() { return bands.GetEnumerator(); }
    }

    public class UltraGridBand
    {
        internal UltraGridBand(UltraGridLayout layout, string key)
        {
            Layout = layout; Key = key;
            Columns = new ColumnsCollection(this);
            Groups = new GroupsCollection(this);
        }

        public UltraGridLayout Layout { get; }
        public string Key { get; }
        /// <summary>
        /// Always 0 here, as the stub keeps one band at most; the real grid numbers the bands of a
        /// hierarchy.
        /// </summary>
        public int Index { get { return 0; } }
        public ColumnsCollection Columns { get; }
        public GroupsCollection Groups { get; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        internal void Changed() { Layout.Grid.ApplyColumns(); }
    }

    public class ColumnsCollection : KeyedSubObjectsCollectionBase
    {
        internal ColumnsCollection(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }
        internal void Add(UltraGridColumn column) { InternalAdd(column); }

        public UltraGridColumn this[string key] { get { return (UltraGridColumn)GetItem(key); } }
        public UltraGridColumn this[int index] { get { return (UltraGridColumn)GetItem(index); } }
    }

    public class ColumnHeader
    {
        internal ColumnHeader(UltraGridColumn column) { Column = column; }
        public UltraGridColumn Column { get; }

        string caption;
        public string Caption { get { return caption ?? Column.Key; } set { caption = value; Column.Band.Changed(); } }
        public bool Fixed { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();

        /// <summary>Position among the columns of its group (or of the band when there are no groups).</summary>
        public int VisiblePosition
        {
            // Read-only in this stub, derived from group or band order; in the real grid it can be
            // set to move the column.
            get { return Column.Group != null ? Column.Group.Columns.IndexOf(Column) : Column.Index; }
        }
    }

    public class UltraGridColumn : KeyedSubObjectBase
    {
        internal UltraGridColumn(UltraGridBand band, string key, int index, Type dataType)
        {
            Band = band; Key = key; Index = index; DataType = dataType;
            Header = new ColumnHeader(this);
        }

        public UltraGridBand Band { get; }
        public int Index { get; }
        public Type DataType { get; }
        public ColumnHeader Header { get; }
        public UltraGridGroup Group { get; internal set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public Nullable Nullable { get; set; }
        /// <summary>An IComparer given two UltraGridCell objects; used when the header is clicked to sort.</summary>
        public IComparer SortComparer { get; set; }
        /// <summary>
        /// Setting this sorts nothing here (only a header click sorts, and it sets this value); the
        /// real grid sorts the rows when it is set.
        /// </summary>
        public SortIndicator SortIndicator { get; set; }

        bool hidden;
        public bool Hidden { get { return hidden; } set { hidden = value; Band.Changed(); } }

        int width = -1;
        public int Width { get { return width >= 0 ? width : Band.Layout.Grid.ColumnWidth(this); } set { width = value; Band.Changed(); } }

        Activation activation;
        public Activation CellActivation { get { return activation; } set { activation = value; Band.Changed(); } }

        ColumnStyle style;
        public ColumnStyle Style { get { return style; } set { style = value; Band.Changed(); } }

        IValueList valueList;
        public IValueList ValueList { get { return valueList; } set { valueList = value; Band.Changed(); } }

        public bool IsFirstVisibleColumnOnLevel { get { return Band.Layout.Grid.FirstVisibleColumn() == this; } }

        public override string ToString() { return Key; }
    }

    public class GroupHeader
    {
        internal GroupHeader(UltraGridGroup group) { Group = group; }
        public UltraGridGroup Group { get; }
        string caption;
        public string Caption { get { return caption ?? ""; } set { caption = value; Group.Band.Changed(); } }
        public bool Fixed { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public class GroupColumnsCollection : IEnumerable
    {
        readonly List<UltraGridColumn> columns = new List<UltraGridColumn>();
        internal GroupColumnsCollection(UltraGridGroup group) { Group = group; }
        public UltraGridGroup Group { get; }
        public int Count { get { return columns.Count; } }
        public UltraGridColumn this[int index] { get { return columns[index]; } }
        public int IndexOf(UltraGridColumn column) { return columns.IndexOf(column); }

        public void Add(UltraGridColumn column)
        {
            if (column.Group != null) column.Group.Columns.columns.Remove(column);
            columns.Add(column);
            column.Group = Group;
            Group.Band.Changed();
        }

        public IEnumerator GetEnumerator() { return columns.GetEnumerator(); }
    }

    public class UltraGridGroup : KeyedSubObjectBase
    {
        internal UltraGridGroup(UltraGridBand band, string key)
        {
            Band = band; Key = key; Header = new GroupHeader(this); Columns = new GroupColumnsCollection(this);
        }
        public UltraGridBand Band { get; }
        public int Index { get { return Band.Groups.IndexOf(this); } }
        public GroupHeader Header { get; }
        public GroupColumnsCollection Columns { get; }
        public override string ToString() { return Key; }
    }

    public class GroupsCollection : KeyedSubObjectsCollectionBase
    {
        internal GroupsCollection(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }

        public UltraGridGroup Add(string key) { return Add(key, key); }
        public UltraGridGroup Add(string key, string caption)
        {
            var g = new UltraGridGroup(Band, key);
            InternalAdd(g);
            g.Header.Caption = caption;
            return g;
        }

        public UltraGridGroup this[string key] { get { return (UltraGridGroup)GetItem(key); } }
        public UltraGridGroup this[int index] { get { return (UltraGridGroup)GetItem(index); } }
    }

    public class ValueListsCollection : KeyedSubObjectsCollectionBase
    {
        public ValueList Add(string key) { var v = new ValueList(key); InternalAdd(v); return v; }
        public void Clear() { InternalClear(); }
        public ValueList this[string key] { get { return (ValueList)GetItem(key); } }
        public ValueList this[int index] { get { return (ValueList)GetItem(index); } }
    }
}
