/*
 * Holds one cell's row index, column index, text and position, and supplies a comparer that orders
 * such cells by row index first and column index second, so a collection of them can be sorted row
 * by row.
 */
using System;

namespace PRIVERIO.Common
{
    /// <summary>
    /// A class that holds cell data
    /// </summary>
    public class clsCellData
    {
        private long lngRowIndex;
        public long ColIndex;
        public string Text;
        private int x;
        public clsCellData()
        {
        }
        public int Position
        {
            get
            {
                return x;
            }
            set
            {
                x = value;
            }
        }
        /// <summary>
        /// Row index is the primary key the comparer uses.
        /// </summary>
        public long rowIndex
        {
            get
            {
                return lngRowIndex;
            }
            set
            {
                lngRowIndex = value;
            }
        }
    }
    /// <summary>
    /// A class that sorts the cell clipboard array by row index, then by column index
    /// </summary>
    internal class CMySort : System.Collections.IComparer
    {
         private int intCompType;
        public CMySort(int sortOrder) 
        {
              intCompType = sortOrder;
        }
        /// <summary>
        /// Casts both arguments to clsCellData, so any other type throws InvalidCastException.
        /// Example: (row 2, col 5) against (row 2, col 7) returns -1, while (row 3, col 0) against
        /// (row 2, col 9) returns 1, because row decides before column.
        /// </summary>
        public int Compare(Object x, Object y)
        {
            clsCellData first = (clsCellData)x;
            clsCellData second = (clsCellData)y;
            if (first.rowIndex < second.rowIndex)
            {
                return -1;
            }
            else
            {
                // Only when rows tie are columns compared, and only an identical row and column
                // returns 0.
                if (first.rowIndex == second.rowIndex)
                {
                    if (first.ColIndex < second.ColIndex)
                    {
                        return -1;
                    }
                    else
                    {
                        if (first.ColIndex == second.ColIndex)
                        {
                            return 0;
                        }
                        else
                        {
                            return 1;
                        }

                    }
                }
                else
                {
                    return 1;
                }

            }
        }
    }
}
