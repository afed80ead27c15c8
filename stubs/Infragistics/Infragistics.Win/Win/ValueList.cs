// Stand-in for Infragistics.Win.ValueList / IValueList / ValueListItem(s) (Infragistics WinForms):
// a list of (data value, display text) pairs that a grid cell shows as a drop-down.
using System;
using System.Collections;
using System.Collections.Generic;
using Infragistics.Shared;

namespace Infragistics.Win
{
    public interface IValueList
    {
        int SelectedItemIndex { get; set; }
        int ItemCount { get; }
        /// <summary>Data value of the item at index (null when out of range).</summary>
        object GetValue(int index);
        /// <summary>Data value of the item whose text is text; index gets its position or -1.</summary>
        object GetValue(string text, ref int index);
        /// <summary>Display text of the item holding dataValue; index gets its position or -1.</summary>
        string GetText(object dataValue, ref int index);
        string GetText(int index);
        void MoveFirstItemLastItem(bool moveToLast);
    }

    public class ValueListItem
    {
        public ValueListItem(object dataValue) : this(dataValue, dataValue == null ? "" : dataValue.ToString()) { }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }

        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public override string ToString() { return DisplayText; }
    }

    public class ValueListItemsCollection : IEnumerable
    {
        readonly List<ValueListItem> items = new List<ValueListItem>();

        public int Count { get { return items.Count; } }
        public ValueListItem this[int index] { get { return items[index]; } }

        public ValueListItem Add(object dataValue) { return Add(new ValueListItem(dataValue)); }
        public ValueListItem Add(object dataValue, string displayText) { return Add(new ValueListItem(dataValue, displayText)); }
        public ValueListItem Add(ValueListItem item) { items.Add(item); return item; }
        public void Clear() { items.Clear(); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ValueList : KeyedSubObjectBase, IValueList
    {
        int selectedIndex = -1;

        public ValueList() { }
        public ValueList(string key) { Key = key; }

        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();

        public int SelectedIndex
        {
            get { return selectedIndex < ValueListItems.Count ? selectedIndex : -1; }
            set { selectedIndex = value >= 0 && value < ValueListItems.Count ? value : -1; }
        }

        public int SelectedItemIndex { get { return SelectedIndex; } set { SelectedIndex = value; } }
        public int ItemCount { get { return ValueListItems.Count; } }

        public object GetValue(int index)
        {
            return index >= 0 && index < ValueListItems.Count ? ValueListItems[index].DataValue : null;
        }

        public object GetValue(string text, ref int index)
        {
            for (int i = 0; i < ValueListItems.Count; i++)
                if (string.Equals(ValueListItems[i].DisplayText, text, StringComparison.CurrentCultureIgnoreCase))
                {
                    index = i;
                    return ValueListItems[i].DataValue;
                }
            index = -1;
            return null;
        }

        public string GetText(int index)
        {
            return index >= 0 && index < ValueListItems.Count ? ValueListItems[index].DisplayText : null;
        }

        public string GetText(object dataValue, ref int index)
        {
            for (int i = 0; i < ValueListItems.Count; i++)
                if (SameValue(ValueListItems[i].DataValue, dataValue))
                {
                    index = i;
                    return ValueListItems[i].DisplayText;
                }
            index = -1;
            return null;
        }

        /// <summary>Index of the first item whose text starts with text (case-insensitive), searching after startIndex; -1 if none.</summary>
        public int FindString(string text, int startIndex)
        {
            for (int i = Math.Max(startIndex + 1, 0); i < ValueListItems.Count; i++)
                if ((ValueListItems[i].DisplayText ?? "").StartsWith(text ?? "", StringComparison.CurrentCultureIgnoreCase))
                    return i;
            return -1;
        }

        /// <summary>Selects the last item when moveToLast is true, else the first.</summary>
        public void MoveFirstItemLastItem(bool moveToLast)
        {
            SelectedIndex = moveToLast ? ValueListItems.Count - 1 : 0;
        }

        /// <summary>Data values of different numeric types (Int16 3, Int32 3, 3.0) count as the same.</summary>
        public static bool SameValue(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull;
            if (b == null || b is DBNull) return false;
            if (a.Equals(b)) return true;
            if (a is IConvertible && b is IConvertible && !(a is string) && !(b is string))
            {
                try { return Convert.ToDecimal(a) == Convert.ToDecimal(b); } catch { return false; }
            }
            return string.Equals(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }
    }
}
