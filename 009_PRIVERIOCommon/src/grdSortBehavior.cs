/*
 * Orders Infragistics grid cells for custom sorting. clsSortOrder keeps the sort direction in a
 * static indicator. SortComparer reads that indicator through its own clsSortOrder instance on
 * every comparison, so setting the direction anywhere changes all comparers at once. Compare
 * places DBNull cells after values when ascending and before them otherwise. It then compares the
 * two values by the data type of the first cell's column: double, int, case-insensitive string or
 * bool.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Shared;
using Infragistics.Win;

namespace PRIVERIO.Common
{
    /// <summary>
    /// Summary description for clsSortOrder.
    /// </summary>
    public class clsSortOrder
    {
        /// <summary>
        /// Static, so one direction is shared by every clsSortOrder instance and every SortComparer
        /// in the process; it starts as Ascending.
        /// </summary>
        public static SortIndicator psSortIndicator = SortIndicator.Ascending;

        public clsSortOrder()
        {
        }

        /// <summary>
        /// Reads and writes the shared static field rather than per-instance state, so assigning
        /// through one instance is seen by all others.
        /// </summary>
        public Infragistics.Win.UltraWinGrid.SortIndicator SortIndic
        {
            get
            {
                return psSortIndicator;
            }
            set
            {
                psSortIndicator = value;
            }
        }
    }
    /// <summary>
    /// Compares UltraGridCell objects; a negative result means x comes before y.
    /// </summary>
    public class SortComparer : IComparer
    {
        /// <summary>
        /// Holds no state of its own and is used only to read the shared direction.
        /// </summary>
        clsSortOrder psSortOrd2 = new clsSortOrder();

        public SortComparer()
        {
	   	
        }

        /// <summary>
        /// Every branch yields -1, 0 or 1 except the string branches, which return whatever
        /// string.Compare gives.
        /// </summary>
        int IComparer.Compare(object x, object y)
        {

            // Starts at 0, so any column type not handled below compares as equal.
            int RetVal = 0;
            // Both arguments must be UltraGridCell; any other object throws InvalidCastException
            // here.
            UltraGridCell xgrd = (UltraGridCell)x;
            UltraGridCell ygrd = (UltraGridCell)y;

            // Direction is read on each call, so changing the shared indicator between sorts takes
            // effect without creating a new comparer.
            if (psSortOrd2.SortIndic == SortIndicator.Ascending)
            {
                // Ascending puts empty cells last: x empty and y holding 5 gives 1, so x sorts
                // after y.
                if ((xgrd.Value == System.DBNull.Value) & (ygrd.Value == System.DBNull.Value))
                {
                    RetVal = 0;
                }
                else if (xgrd.Value == System.DBNull.Value)
                {
                    RetVal = 1;
                }
                else if (ygrd.Value == System.DBNull.Value)
                {
                    RetVal = -1;
                }
                else if (xgrd.Value == ygrd.Value)
                {
                    RetVal = 0;
                }
                else if (xgrd.Column.DataType == (typeof(double)))
                {
                    // The column type comes from x alone and y is unboxed to the same type, so y
                    // must hold exactly that type; a boxed int in a double column would throw.
                    if ((double)xgrd.Value == (double)ygrd.Value)
                    {
                        RetVal = 0;
                    }
                    else if ((double)xgrd.Value < (double)ygrd.Value)
                    {
                        RetVal = -1;
                    }
                    else if ((double)xgrd.Value > (double)ygrd.Value)
                    {
                        RetVal = 1;
                    }
                }
                else if (xgrd.Column.DataType == (typeof(int)))
                {
                    if ((int)xgrd.Value == (int)ygrd.Value)
                    {
                        RetVal = 0;
                    }
                    else if ((int)xgrd.Value < (int)ygrd.Value)
                    {
                        RetVal = -1;
                    }
                    else if ((int)xgrd.Value > (int)ygrd.Value)
                    {
                        RetVal = 1;
                    }
                }
                else if (xgrd.Column.DataType == (typeof(string)))
                {
                    // Ignores case under the current culture, so "apple" and "Apple" compare as 0.
                    RetVal = string.Compare(((string)xgrd.Value), ((string)ygrd.Value), true);
                }
                else if (xgrd.Column.DataType == (typeof(bool)))
                {
                    // True sorts before false: x true and y false gives -1; both false matches no
                    // branch and leaves 0.
                    if ((bool)xgrd.Value & (bool)ygrd.Value)
                    {
                        RetVal = 0;
                    }
                    else if ((bool)xgrd.Value)
                    {
                        RetVal = -1;
                    }
                    else if ((bool)ygrd.Value)
                    {
                        RetVal = 1;
                    }
                }
            }
            else
            {
                // Descending puts empty cells first: x empty and y holding 5 gives -1.
                if ((xgrd.Value == System.DBNull.Value) & (ygrd.Value == System.DBNull.Value))
                {
                    RetVal = 0;
                }
                else if (xgrd.Value == System.DBNull.Value)
                {
                    RetVal = -1;
                }
                else if (ygrd.Value == System.DBNull.Value)
                {
                    RetVal = 1;
                }
                else if (xgrd.Column.DataType == (typeof(double)))
                {
                    // Same typed comparisons as the ascending branch, giving the same signs for
                    // the same values; only the placement of empty cells differs.
                    if ((double)xgrd.Value == (double)ygrd.Value)
                    {
                        RetVal = 0;
                    }
                    else if ((double)xgrd.Value < (double)ygrd.Value)
                    {
                        RetVal = -1;
                    }
                    else if ((double)xgrd.Value > (double)ygrd.Value)
                    {
                        RetVal = 1;
                    }
                }
                else if (xgrd.Column.DataType == (typeof(int)))
                {
                    if ((int)xgrd.Value == (int)ygrd.Value)
                    {
                        RetVal = 0;
                    }
                    else if ((int)xgrd.Value < (int)ygrd.Value)
                    {
                        RetVal = -1;
                    }
                    else if ((int)xgrd.Value > (int)ygrd.Value)
                    {
                        RetVal = 1;
                    }
                }
                else if (xgrd.Column.DataType == (typeof(string)))
                {
                    RetVal = string.Compare(((string)xgrd.Value), ((string)ygrd.Value), true);
                }
                else if (xgrd.Column.DataType == (typeof(bool)))
                {
                    if ((bool)xgrd.Value & (bool)ygrd.Value)
                    {
                        RetVal = 0;
                    }
                    else if ((bool)xgrd.Value)
                    {
                        RetVal = -1;
                    }
                    else if ((bool)ygrd.Value)
                    {
                        RetVal = 1;
                    }
                }
            }
            // Unhandled column types return 0 here, leaving their relative order to the sort
            // routine that uses this comparer.
            return RetVal;
        }
    }
}
