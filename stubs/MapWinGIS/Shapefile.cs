// Stand-in for MapWinGIS.Shapefile: reads and writes ESRI shapefiles (.shp, .shx, .dbf) itself.
// The whole file is held in memory; edits are written when editing stops with applyChanges, or by Save/SaveAs.
// Points are written in the order they were inserted (rings are closed, never re-oriented), so a
// file read back gives its corners in the same order.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace MapWinGIS
{
    public class Shapefile : MapWindow.Interfaces.Layer
    {
        public const int tkNO_ERROR = 0, tkCANT_OPEN_FILE = 1, tkCANT_WRITE_FILE = 2, tkNOT_EDITING = 3,
            tkINDEX_OUT_OF_BOUNDS = 4, tkINCOMPATIBLE_SHAPE_TYPE = 5, tkINVALID_FILE = 6, tkINVALID_PARAMETER = 7;

        static readonly string[] messages =
        {
            "No error", "Cannot open the file", "Cannot write the file", "The shapefile is not in editing mode",
            "Index out of bounds", "The shape type does not match the shapefile type", "The file is not a valid shapefile",
            "Invalid parameter"
        };

        static readonly Encoding Latin1 = Encoding.GetEncoding("ISO-8859-1");
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        readonly List<Shape> shapes = new List<Shape>();
        readonly List<Field> fields = new List<Field>();
        readonly List<List<object>> rows = new List<List<object>>();
        int lastError;

        public string Filename { get; private set; } = "";
        public ShpfileType ShapefileType { get; private set; } = ShpfileType.SHP_NULLSHAPE;
        public bool EditingShapes { get; private set; }
        public int NumShapes => shapes.Count;
        public int NumFields => fields.Count;

        /// <summary>The last error code; reading it resets it to tkNO_ERROR.</summary>
        public int LastErrorCode { get { int e = lastError; lastError = tkNO_ERROR; return e; } }

        public string ErrorMsg(int errorCode) =>
            errorCode >= 0 && errorCode < messages.Length ? messages[errorCode] : "Unknown error " + errorCode;

        public Extents Extents
        {
            get
            {
                var all = new List<Point>();
                foreach (var s in shapes) all.AddRange(s.Points);
                return Extents.Of(all) ?? new Extents();
            }
        }

        public Shape Shape(int shapeIndex) => InRange(shapeIndex, shapes.Count) ? shapes[shapeIndex] : null;
        public Field Field(int fieldIndex) => InRange(fieldIndex, fields.Count) ? fields[fieldIndex] : null;

        public object CellValue(int fieldIndex, int shapeIndex) =>
            InRange(shapeIndex, rows.Count) && InRange(fieldIndex, fields.Count) ? rows[shapeIndex][fieldIndex] : null;

        bool InRange(int i, int count)
        {
            if (i >= 0 && i < count) return true;
            lastError = tkINDEX_OUT_OF_BOUNDS;
            return false;
        }

        bool Fail(int code) { lastError = code; return false; }

        public bool CreateNew(string shapefileName, ShpfileType shapefileType)
        {
            Close();
            Filename = shapefileName ?? "";
            ShapefileType = shapefileType;
            EditingShapes = true;
            return true;
        }

        public bool Open(string shapefileName, object cBack = null)
        {
            Close();
            try
            {
                Read(BaseName(shapefileName));
                Filename = shapefileName;
                return true;
            }
            catch (IOException) { Close(); return Fail(tkCANT_OPEN_FILE); }
            catch (UnauthorizedAccessException) { Close(); return Fail(tkCANT_OPEN_FILE); }
            catch (Exception) { Close(); return Fail(tkINVALID_FILE); }
        }

        /// <summary>
        /// This stub uses one flag for both shape and table editing and ignores startEditTable and
        /// cBack. MapWinGIS keeps table editing separate, through StartEditingTable and
        /// EditingTable.
        /// </summary>
        public bool StartEditingShapes(bool startEditTable = true, object cBack = null)
        {
            EditingShapes = true;
            return true;
        }

        /// <summary>Ends editing; with applyChanges the shapefile is written to its file, else it is read again.</summary>
        public bool StopEditingShapes(bool applyChanges = true, bool stopEditTable = true, object cBack = null)
        {
            if (!EditingShapes) return Fail(tkNOT_EDITING);
            EditingShapes = false;
            if (Filename == "") return true;
            if (applyChanges) return Save();
            if (File.Exists(BaseName(Filename) + ".shp")) return Open(Filename);
            return true;
        }

        public bool EditInsertField(Field newField, ref int fieldIndex, object cBack = null)
        {
            if (!EditingShapes) return Fail(tkNOT_EDITING);
            if (newField == null) return Fail(tkINVALID_PARAMETER);
            fieldIndex = Math.Max(0, Math.Min(fieldIndex, fields.Count));
            fields.Insert(fieldIndex, newField);
            foreach (var row in rows) row.Insert(fieldIndex, null);
            return true;
        }

        public bool EditInsertShape(Shape shape, ref int shapeIndex)
        {
            if (!EditingShapes) return Fail(tkNOT_EDITING);
            if (shape == null) return Fail(tkINVALID_PARAMETER);
            if (shape.ShapeType != ShpfileType.SHP_NULLSHAPE && Family(shape.ShapeType) != Family(ShapefileType))
                return Fail(tkINCOMPATIBLE_SHAPE_TYPE);
            shapeIndex = Math.Max(0, Math.Min(shapeIndex, shapes.Count));
            shapes.Insert(shapeIndex, shape);
            rows.Insert(shapeIndex, new List<object>(new object[fields.Count]));
            return true;
        }

        public bool EditDeleteShape(int shapeIndex)
        {
            if (!EditingShapes) return Fail(tkNOT_EDITING);
            if (!InRange(shapeIndex, shapes.Count)) return false;
            shapes.RemoveAt(shapeIndex);
            rows.RemoveAt(shapeIndex);
            return true;
        }

        public bool EditCellValue(int fieldIndex, int shapeIndex, object newVal)
        {
            if (!EditingShapes) return Fail(tkNOT_EDITING);
            if (!InRange(shapeIndex, rows.Count) || !InRange(fieldIndex, fields.Count)) return false;
            rows[shapeIndex][fieldIndex] = newVal is DBNull ? null : newVal;
            return true;
        }

        public bool Save(object cBack = null) => SaveAs(Filename, cBack);

        public bool SaveAs(string shapefileName, object cBack = null)
        {
            if (string.IsNullOrEmpty(shapefileName)) return Fail(tkINVALID_PARAMETER);
            try
            {
                Write(BaseName(shapefileName));
                Filename = shapefileName;
                return true;
            }
            catch (Exception) { return Fail(tkCANT_WRITE_FILE); }
        }

        public bool Close()
        {
            shapes.Clear(); fields.Clear(); rows.Clear();
            EditingShapes = false;
            ShapefileType = ShpfileType.SHP_NULLSHAPE;
            Filename = "";
            return true;
        }

        /// <summary>The path without a .shp/.shx/.dbf extension (either slash counts as a separator).</summary>
        static string BaseName(string path)
        {
            int dot = path.LastIndexOf('.');
            if (dot > path.LastIndexOfAny(new[] { '/', '\\' }) &&
                ".shp.shx.dbf".IndexOf(path.Substring(dot).ToLowerInvariant(), StringComparison.Ordinal) >= 0 &&
                path.Length - dot == 4)
                return path.Substring(0, dot);
            return path;
        }

        /// <summary>The plain type of a Z or M type: points, lines, polygons, multipoints, or multipatch.</summary>
        internal static ShpfileType Family(ShpfileType t) => t == ShpfileType.SHP_MULTIPATCH ? t : (ShpfileType)((int)t % 10);
        static bool HasZ(ShpfileType t) => t == ShpfileType.SHP_POINTZ || t == ShpfileType.SHP_POLYLINEZ || t == ShpfileType.SHP_POLYGONZ || t == ShpfileType.SHP_MULTIPOINTZ || t == ShpfileType.SHP_MULTIPATCH;
        static bool HasM(ShpfileType t) => HasZ(t) || (t >= ShpfileType.SHP_POINTM && t <= ShpfileType.SHP_MULTIPOINTM);

        // ---------------------------------------------------------------- reading

        void Read(string baseName)
        {
            byte[] shp = File.ReadAllBytes(baseName + ".shp");
            if (shp.Length < 100 || BigInt(shp, 0) != 9994) throw new InvalidDataException();
            ShapefileType = (ShpfileType)BitConverter.ToInt32(shp, 32);
            int pos = 100;
            while (pos + 12 <= shp.Length)
            {
                int len = BigInt(shp, pos + 4) * 2;
                shapes.Add(ReadShape(shp, pos + 8));
                pos += 8 + len;
            }
            string dbf = baseName + ".dbf";
            if (File.Exists(dbf)) ReadDbf(File.ReadAllBytes(dbf));
            while (rows.Count < shapes.Count) rows.Add(new List<object>(new object[fields.Count]));
        }

        static Shape ReadShape(byte[] b, int p)
        {
            // Only x and y are read from each record; any Z and M values are skipped. MapWinGIS
            // points keep their Z and M values.
            var s = new Shape { ShapeType = (ShpfileType)BitConverter.ToInt32(b, p) };
            ShpfileType fam = Family(s.ShapeType);
            if (s.ShapeType == ShpfileType.SHP_NULLSHAPE) return s;
            if (fam == ShpfileType.SHP_POINT)
            {
                s.Points.Add(new Point { x = BitConverter.ToDouble(b, p + 4), y = BitConverter.ToDouble(b, p + 12) });
                return s;
            }
            int numParts = 0, numPoints, first;
            if (fam == ShpfileType.SHP_MULTIPOINT) { numPoints = BitConverter.ToInt32(b, p + 36); first = p + 40; }
            else
            {
                numParts = BitConverter.ToInt32(b, p + 36);
                numPoints = BitConverter.ToInt32(b, p + 40);
                for (int i = 0; i < numParts; i++) s.Parts.Add(BitConverter.ToInt32(b, p + 44 + 4 * i));
                first = p + 44 + 4 * numParts * (fam == ShpfileType.SHP_MULTIPATCH ? 2 : 1);
            }
            for (int i = 0; i < numPoints; i++)
                s.Points.Add(new Point { x = BitConverter.ToDouble(b, first + 16 * i), y = BitConverter.ToDouble(b, first + 16 * i + 8) });
            return s;
        }

        void ReadDbf(byte[] b)
        {
            int numRecords = BitConverter.ToInt32(b, 4), headerLen = BitConverter.ToInt16(b, 8), recordLen = BitConverter.ToInt16(b, 10);
            var types = new List<char>();
            var widths = new List<int>();
            for (int p = 32; p + 32 <= headerLen && b[p] != 0x0D; p += 32)
            {
                string name = Latin1.GetString(b, p, 11);
                int nul = name.IndexOf('\0');
                char type = (char)b[p + 11];
                int width = b[p + 16], dec = b[p + 17];
                types.Add(type); widths.Add(width);
                fields.Add(new Field
                {
                    Name = nul >= 0 ? name.Substring(0, nul) : name.Trim(),
                    Type = type == 'N' || type == 'F' ? (dec == 0 ? FieldType.INTEGER_FIELD : FieldType.DOUBLE_FIELD) : FieldType.STRING_FIELD,
                    Width = width,
                    Precision = dec
                });
            }
            for (int r = 0; r < numRecords; r++)
            {
                int p = headerLen + r * recordLen + 1;
                if (p + recordLen - 1 > b.Length) break;
                var row = new List<object>();
                for (int f = 0; f < fields.Count; f++)
                {
                    row.Add(ParseValue(Latin1.GetString(b, p, widths[f]), types[f], fields[f].Type));
                    p += widths[f];
                }
                rows.Add(row);
            }
        }

        static object ParseValue(string text, char dbfType, FieldType type)
        {
            switch (dbfType)
            {
                case 'N':
                case 'F':
                    text = text.Trim();
                    if (type == FieldType.INTEGER_FIELD && int.TryParse(text, NumberStyles.Integer, Inv, out int i)) return i;
                    if (double.TryParse(text, NumberStyles.Float, Inv, out double d)) return d;
                    return null;
                case 'D':
                    return DateTime.TryParseExact(text.Trim(), "yyyyMMdd", Inv, DateTimeStyles.None, out DateTime dt) ? (object)dt : null;
                case 'L':
                    text = text.Trim().ToUpperInvariant();
                    return text == "T" || text == "Y" ? true : text == "F" || text == "N" ? (object)false : null;
                default:
                    return text.TrimEnd(' ', '\0');
            }
        }

        static int BigInt(byte[] b, int p) => (b[p] << 24) | (b[p + 1] << 16) | (b[p + 2] << 8) | b[p + 3];

        // ---------------------------------------------------------------- writing

        void Write(string baseName)
        {
            int type = (int)ShapefileType;
            var records = new List<byte[]>();
            foreach (var s in shapes) records.Add(ShapeRecord(s, ShapefileType));

            var ext = Extents;
            using (var shp = new BinaryWriter(File.Create(baseName + ".shp")))
            using (var shx = new BinaryWriter(File.Create(baseName + ".shx")))
            {
                int shpWords = 50;
                foreach (var r in records) shpWords += 4 + r.Length / 2;
                WriteHeader(shp, shpWords, type, ext);
                WriteHeader(shx, 50 + 4 * records.Count, type, ext);
                int offset = 50;
                for (int i = 0; i < records.Count; i++)
                {
                    WriteBig(shp, i + 1); WriteBig(shp, records[i].Length / 2); shp.Write(records[i]);
                    WriteBig(shx, offset); WriteBig(shx, records[i].Length / 2);
                    offset += 4 + records[i].Length / 2;
                }
            }
            WriteDbf(baseName + ".dbf");
        }

        static void WriteHeader(BinaryWriter w, int fileWords, int type, Extents e)
        {
            WriteBig(w, 9994);
            for (int i = 0; i < 5; i++) WriteBig(w, 0);
            WriteBig(w, fileWords);
            w.Write(1000); w.Write(type);
            w.Write(e.xMin); w.Write(e.yMin); w.Write(e.xMax); w.Write(e.yMax);
            for (int i = 0; i < 4; i++) w.Write(0.0);
        }

        static void WriteBig(BinaryWriter w, int v)
        {
            w.Write((byte)(v >> 24)); w.Write((byte)(v >> 16)); w.Write((byte)(v >> 8)); w.Write((byte)v);
        }

        /// <summary>One record's content, in the file's shape type; polygon rings are closed.</summary>
        static byte[] ShapeRecord(Shape s, ShpfileType type)
        {
            var ms = new MemoryStream();
            var w = new BinaryWriter(ms);
            ShpfileType fam = Family(type);
            if (s.Points.Count == 0) { w.Write(0); return ms.ToArray(); }
            w.Write((int)type);
            var pts = new List<Point>();
            var parts = new List<int>();
            if (fam == ShpfileType.SHP_POINT) pts.Add(s.Points[0]);
            else
            {
                foreach (var part in s.PartList())
                {
                    parts.Add(pts.Count);
                    pts.AddRange(part);
                    var a = part[0]; var z = part[part.Count - 1];
                    if ((fam == ShpfileType.SHP_POLYGON || fam == ShpfileType.SHP_MULTIPATCH) && (a.x != z.x || a.y != z.y)) pts.Add(a);
                }
                var e = Extents.Of(pts);
                w.Write(e.xMin); w.Write(e.yMin); w.Write(e.xMax); w.Write(e.yMax);
                if (fam != ShpfileType.SHP_MULTIPOINT) w.Write(parts.Count);
                w.Write(pts.Count);
                foreach (int p in parts) w.Write(p);
                if (type == ShpfileType.SHP_MULTIPATCH) foreach (int p in parts) w.Write(5); // each part a ring
            }
            foreach (var p in pts) { w.Write(p.x); w.Write(p.y); }
            // This stub's points carry only x and y, so every Z and M value, and their ranges, is
            // written as 0. MapWinGIS writes each point's own Z and M.
            if (HasZ(type))
            {
                if (fam != ShpfileType.SHP_POINT) { w.Write(0.0); w.Write(0.0); }
                foreach (var p in pts) w.Write(0.0);
            }
            if (HasM(type))
            {
                if (fam != ShpfileType.SHP_POINT) { w.Write(0.0); w.Write(0.0); }
                foreach (var p in pts) w.Write(0.0);
            }
            return ms.ToArray();
        }

        void WriteDbf(string path)
        {
            var text = new string[rows.Count, fields.Count];
            var widths = new int[fields.Count];
            var decs = new int[fields.Count];
            for (int f = 0; f < fields.Count; f++)
            {
                var fld = fields[f];
                decs[f] = fld.Type == FieldType.DOUBLE_FIELD ? Math.Max(1, Math.Min(fld.Precision, 15)) : 0;
                int longest = 1;
                for (int r = 0; r < rows.Count; r++)
                {
                    text[r, f] = FormatValue(rows[r][f], fld.Type);
                    longest = Math.Max(longest, text[r, f].Length);
                }
                widths[f] = Math.Min(254, fld.Width > 0 ? fld.Width : Math.Max(longest, decs[f] + 2));
            }
            int recordLen = 1;
            foreach (int wd in widths) recordLen += wd;
            using (var w = new BinaryWriter(File.Create(path)))
            {
                var now = DateTime.Now;
                w.Write((byte)3); w.Write((byte)(now.Year - 1900)); w.Write((byte)now.Month); w.Write((byte)now.Day);
                w.Write(rows.Count); w.Write((short)(33 + 32 * fields.Count)); w.Write((short)recordLen);
                var reserved = new byte[20];
                reserved[17] = 0x57; // language driver: Windows ANSI
                w.Write(reserved);
                for (int f = 0; f < fields.Count; f++)
                {
                    var name = new byte[11];
                    var n = Latin1.GetBytes(fields[f].Name ?? "");
                    Array.Copy(n, name, Math.Min(10, n.Length));
                    w.Write(name);
                    w.Write((byte)(fields[f].Type == FieldType.STRING_FIELD ? 'C' : 'N'));
                    w.Write(new byte[4]);
                    w.Write((byte)widths[f]); w.Write((byte)decs[f]);
                    w.Write(new byte[14]);
                }
                w.Write((byte)0x0D);
                for (int r = 0; r < rows.Count; r++)
                {
                    w.Write((byte)' ');
                    for (int f = 0; f < fields.Count; f++)
                    {
                        string s = text[r, f];
                        if (s.Length > widths[f]) s = fields[f].Type == FieldType.STRING_FIELD ? s.Substring(0, widths[f]) : new string('*', widths[f]);
                        s = fields[f].Type == FieldType.STRING_FIELD ? s.PadRight(widths[f]) : s.PadLeft(widths[f]);
                        w.Write(Latin1.GetBytes(s));
                    }
                }
                w.Write((byte)0x1A);
            }
        }

        static string FormatValue(object v, FieldType type)
        {
            if (v == null || v is DBNull) return "";
            if (type == FieldType.STRING_FIELD) return Convert.ToString(v, Inv);
            double d;
            try { d = Convert.ToDouble(v, Inv); }
            catch (Exception) { return ""; }
            if (type == FieldType.INTEGER_FIELD) return Math.Round(d).ToString("0", Inv);
            string s = d.ToString("R", Inv);
            return s.IndexOf('E') >= 0 ? d.ToString("F15", Inv).TrimEnd('0') : s;
        }
    }
}
