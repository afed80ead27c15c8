// Stand-in for the Excel interop types (Microsoft.Office.Interop.Excel): Application, Workbooks, Workbook, Sheets,
// Worksheet and Range with the members BEACHfx calls. A workbook (.xls or .xlsx) is read through ExcelDataReader;
// cell values come back as the reader gives them (numbers as Double, dates as DateTime, text as String).
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using ExcelDataReader;

namespace Microsoft.Office.Interop.Excel
{
    public class Application
    {
        public Workbooks Workbooks { get; } = new Workbooks();
        public void Quit() { }
    }

    public class Workbooks
    {
        /// <summary>Reads every sheet of the workbook at <paramref name="filename"/>.</summary>
        public Workbook Open(string filename)
        {
            var sheets = new Dictionary<string, Worksheet>(StringComparer.OrdinalIgnoreCase);
            using (var stream = File.Open(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var reader = ExcelReaderFactory.CreateReader(stream))
                do
                {
                    var rows = new List<object[]>();
                    while (reader.Read())
                    {
                        var row = new object[reader.FieldCount];
                        for (int i = 0; i < row.Length; i++) row[i] = reader.GetValue(i);
                        rows.Add(row);
                    }
                    sheets[reader.Name] = new Worksheet(rows);
                } while (reader.NextResult());
            return new Workbook(new Sheets(sheets));
        }
    }

    public class Workbook
    {
        internal Workbook(Sheets sheets) { Worksheets = sheets; }
        public Sheets Worksheets { get; }
        public void Close() { }
    }

    public class Sheets
    {
        private readonly Dictionary<string, Worksheet> byName;
        internal Sheets(Dictionary<string, Worksheet> byName) { this.byName = byName; }

        /// <summary>A sheet by name.</summary>
        public Worksheet this[string name] =>
            byName.TryGetValue(name, out var sheet) ? sheet : throw new COMException("Worksheet '" + name + "' not found.");
    }

    public class Worksheet
    {
        private readonly List<object[]> rows;
        internal Worksheet(List<object[]> rows) { this.rows = rows; }
        /// <summary>The sheet's used rows (Rows.Count is their number).</summary>
        public Range Rows => new Range(null, rows.Count);
        /// <summary>A cell by its A1 address, as in Range("B7").</summary>
        public CellRanges Range => new CellRanges(this);

        internal object Cell(int row, int column) =>
            row >= 1 && row <= rows.Count && column >= 1 && column <= rows[row - 1].Length ? rows[row - 1][column - 1] : null;
    }

    public class CellRanges
    {
        private readonly Worksheet sheet;
        internal CellRanges(Worksheet sheet) { this.sheet = sheet; }

        public Range this[string address]
        {
            get
            {
                int i = 0, column = 0;
                address = address.Replace("$", "").Trim().ToUpperInvariant();
                while (i < address.Length && char.IsLetter(address[i])) column = column * 26 + (address[i++] - 'A' + 1);
                if (column == 0 || !int.TryParse(address.Substring(i), out int row)) throw new COMException("Bad cell address '" + address + "'.");
                return new Range(sheet.Cell(row, column), 1);
            }
        }
    }

    public class Range
    {
        internal Range(object value, int count) { Value = value; Count = count; }
        public object Value { get; }
        public int Count { get; }
    }
}
