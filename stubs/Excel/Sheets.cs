// Stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel): sheets, cells and ranges of the
// Excel stand-in's workbook model.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>The sheets of one workbook (Workbook.Worksheets / Sheets, Application.Worksheets).</summary>
    public class Sheets : IEnumerable
    {
        private readonly Workbook _wb;
        internal Sheets(Workbook wb) { _wb = wb; }

        public int Count { get { return _wb._sheets.Count; } }

        /// <summary>By 1-based number or by sheet name.</summary>
        public object this[object Index]
        {
            get
            {
                if (Index is string s)
                {
                    Worksheet ws = _wb._sheets.Find(x => string.Equals(x.Name, s, StringComparison.OrdinalIgnoreCase));
                    if (ws == null) throw new IndexOutOfRangeException("Subscript out of range: " + s);
                    return ws;
                }
                return _wb._sheets[Convert.ToInt32(Index) - 1];
            }
        }

        /// <summary>A new empty sheet before Before, after After, or else before the active sheet; it becomes active.</summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            // Count and Type are ignored in this stub, which always adds exactly one worksheet,
            // unlike Excel, which adds Count sheets of the given Type.
            int n = _wb._sheets.Count + 1;
            while (_wb._sheets.Exists(x => string.Equals(x.Name, "Sheet" + n, StringComparison.OrdinalIgnoreCase))) n++;
            Worksheet ws = new Worksheet(_wb, "Sheet" + n);
            int at = After is Worksheet a ? _wb._sheets.IndexOf(a) + 1
                   : _wb._sheets.IndexOf(Before as Worksheet ?? _wb._active);
            _wb._sheets.Insert(Math.Max(at, 0), ws);
            _wb._active = ws;
            _wb.Changed();
            return ws;
        }

        public IEnumerator GetEnumerator() { return _wb._sheets.ToList().GetEnumerator(); }
    }

    internal class Cell
    {
        public object Value;
        public double? Interior, Font;
        public double?[] Borders = new double?[4];
    }

    public class Worksheet
    {
        internal const int MaxRow = 1048576, MaxColumn = 16384;
        internal readonly Workbook _wb;
        internal readonly Dictionary<long, Cell> _cells = new Dictionary<long, Cell>();
        internal readonly List<ListObject> _tables = new List<ListObject>();
        internal Range Selection;
        private string _name;
        private XlSheetVisibility _visible = XlSheetVisibility.xlSheetVisible;

        internal Worksheet(Workbook wb, string name)
        {
            _wb = wb;
            _name = name;
            Selection = new Range(this, 1, 1, 1, 1);
        }

        internal static long Key(int r, int c) { return ((long)r << 16) | (uint)c; }
        internal Cell GetCell(int r, int c, bool create)
        {
            Cell cell;
            if (!_cells.TryGetValue(Key(r, c), out cell) && create) _cells[Key(r, c)] = cell = new Cell();
            return cell;
        }

        /// <summary>
        /// Setting Name or Visible checks nothing in this stub, unlike Excel, which rejects a
        /// duplicate or invalid sheet name and refuses to hide the last visible sheet.
        /// </summary>
        public string Name { get { return _name; } set { _name = value; _wb.Changed(); } }
        public XlSheetVisibility Visible { get { return _visible; } set { _visible = value; _wb.Changed(); } }
        public bool AutoFilterMode { get; set; }
        public ListObjects ListObjects { get { return new ListObjects(this); } }

        /// <summary>All cells of the sheet; Cells(row, column) is one cell.</summary>
        public Range Cells { get { return new Range(this, 1, 1, MaxRow, MaxColumn); } }

        /// <summary>An address such as "A11:C11" or "$B$7", or the span of two cells/ranges.</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            Range a = Cell1 as Range ?? Parse(Cell1.ToString());
            if (Cell2 == null) return a;
            Range b = Cell2 as Range ?? Parse(Cell2.ToString());
            return new Range(this, Math.Min(a._r1, b._r1), Math.Min(a._c1, b._c1), Math.Max(a._r2, b._r2), Math.Max(a._c2, b._c2));
        }

        /// <summary>The block from the first to the last cell holding a value or a colour (A1 on an empty sheet).</summary>
        public Range UsedRange
        {
            get
            {
                if (_cells.Count == 0) return new Range(this, 1, 1, 1, 1);
                int r1 = _cells.Keys.Min(k => (int)(k >> 16)), r2 = _cells.Keys.Max(k => (int)(k >> 16));
                int c1 = _cells.Keys.Min(k => (int)(k & 0xFFFF)), c2 = _cells.Keys.Max(k => (int)(k & 0xFFFF));
                return new Range(this, r1, c1, r2, c2);
            }
        }

        public void Activate()
        {
            _wb._active = this;
        }

        public void Select() { Activate(); }

        public void Delete()
        {
            // Nothing stops the last visible sheet from being deleted in this stub, unlike Excel,
            // which refuses.
            _wb._sheets.Remove(this);
            if (_wb._active == this) _wb._active = _wb._sheets.FirstOrDefault(s => s.Visible == XlSheetVisibility.xlSheetVisible);
            _wb.Changed();
        }

        internal Range Parse(string address)
        {
            // Only a single cell or a two-cell span such as "B7:D9" parses in this stub, whereas
            // Excel also accepts whole columns or rows such as "A:A", defined names and
            // sheet-qualified references.
            Match m = Regex.Match(address.Replace("$", "").ToUpperInvariant(), @"^([A-Z]+)(\d+)(?::([A-Z]+)(\d+))?$");
            if (!m.Success) throw new ArgumentException("Not a cell address: " + address);
            int r1 = int.Parse(m.Groups[2].Value), c1 = ColumnNumber(m.Groups[1].Value);
            if (!m.Groups[3].Success) return new Range(this, r1, c1, r1, c1);
            int r2 = int.Parse(m.Groups[4].Value), c2 = ColumnNumber(m.Groups[3].Value);
            return new Range(this, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2));
        }

        internal static int ColumnNumber(string letters)
        {
            int n = 0;
            foreach (char ch in letters) n = n * 26 + (ch - 'A' + 1);
            return n;
        }

        internal static string ColumnLetters(int n)
        {
            string s = "";
            for (; n > 0; n = (n - 1) / 26) s = (char)('A' + (n - 1) % 26) + s;
            return s;
        }
    }

    /// <summary>A block of cells r1..r2 x c1..c2 of one sheet (1-based, inclusive).</summary>
    public class Range : IEnumerable
    {
        internal readonly Worksheet _ws;
        internal readonly int _r1, _c1, _r2, _c2;

        internal Range(Worksheet ws, int r1, int c1, int r2, int c2)
        {
            _ws = ws; _r1 = r1; _c1 = c1; _r2 = r2; _c2 = c2;
        }

        public Worksheet Worksheet { get { return _ws; } }
        public int Row { get { return _r1; } }
        public int Column { get { return _c1; } }
        public Range Cells { get { return this; } }
        public Interior Interior { get { return new Interior(this); } }
        public Font Font { get { return new Font(this); } }
        public Borders Borders { get { return new Borders(this); } }

        /// <summary>The cell at (RowIndex, ColumnIndex) counted from this range's top-left cell.</summary>
        public Range this[object RowIndex, object ColumnIndex]
        {
            get
            {
                int r = _r1 + Convert.ToInt32(RowIndex) - 1, c = _c1 + Convert.ToInt32(ColumnIndex) - 1;
                return new Range(_ws, r, c, r, c);
            }
        }

        internal IEnumerable<Cell> ExistingCells()
        {
            foreach (KeyValuePair<long, Cell> kv in _ws._cells.ToList())
            {
                int r = (int)(kv.Key >> 16), c = (int)(kv.Key & 0xFFFF);
                if (r >= _r1 && r <= _r2 && c >= _c1 && c <= _c2) yield return kv.Value;
            }
        }

        internal IEnumerable<Cell> AllCells()
        {
            for (int r = _r1; r <= _r2; r++)
                for (int c = _c1; c <= _c2; c++) yield return _ws.GetCell(r, c, true);
        }

        /// <summary>One cell's value (Nothing when empty); a block gives a 1-based 2-D array.
        /// Setting stores numbers as Double; "" or Nothing empties the cells.</summary>
        public object Value
        {
            get
            {
                if (_r1 == _r2 && _c1 == _c2) return _ws.GetCell(_r1, _c1, false)?.Value;
                object[,] a = (object[,])Array.CreateInstance(typeof(object), new[] { _r2 - _r1 + 1, _c2 - _c1 + 1 }, new[] { 1, 1 });
                for (int r = _r1; r <= _r2; r++)
                    for (int c = _c1; c <= _c2; c++) a[r - _r1 + 1, c - _c1 + 1] = _ws.GetCell(r, c, false)?.Value;
                return a;
            }
            set
            {
                // Excel spreads an assigned 2-D array over the cells, one element each, but this
                // stub stores the whole assigned object in every cell of the range.
                object v = value;
                if (v is string s && s.Length == 0) v = null;
                else if (v != null && v.GetType().IsPrimitive && !(v is bool) && !(v is char)) v = Convert.ToDouble(v);
                if (v == null) { foreach (Cell cell in ExistingCells()) cell.Value = null; }
                else foreach (Cell cell in AllCells()) cell.Value = v;
                _ws._wb.Changed();
                _ws._wb._app.OnSheetChange(this);
            }
        }

        /// <summary>The defined name that refers to exactly this range (throws when there is none);
        /// setting a string defines that workbook name for this range.</summary>
        public object Name
        {
            get
            {
                Name n = _ws._wb.Names.Find(this);
                if (n == null) throw new InvalidOperationException("The range has no name.");
                return n;
            }
            set { _ws._wb.Names.Define(value.ToString(), this); }
        }

        public string Address(bool RowAbsolute = true, bool ColumnAbsolute = true, XlReferenceStyle ReferenceStyle = XlReferenceStyle.xlA1,
            bool External = false, object RelativeTo = null)
        {
            // ReferenceStyle, External and RelativeTo are ignored in this stub, which always
            // writes an A1 address without a sheet or workbook prefix, unlike Excel.
            string cr = ColumnAbsolute ? "$" : "", rr = RowAbsolute ? "$" : "";
            string a = cr + Worksheet.ColumnLetters(_c1) + rr + _r1;
            if (_r1 != _r2 || _c1 != _c2) a += ":" + cr + Worksheet.ColumnLetters(_c2) + rr + _r2;
            return a;
        }

        public Range Offset(int RowOffset = 0, int ColumnOffset = 0)
        {
            return new Range(_ws, _r1 + RowOffset, _c1 + ColumnOffset, _r2 + RowOffset, _c2 + ColumnOffset);
        }

        /// <summary>Makes this the sheet's selection (its top-left cell the active cell).</summary>
        public void Select()
        {
            _ws.Selection = this;
            _ws._wb._app.OnSelectionChange(this);
        }

        /// <summary>Removes the cells and moves the cells below up (xlShiftUp, the only shift the code uses).</summary>
        public void Delete(object Shift = null)
        {
            // Shift is ignored in this stub, which always moves cells up, unlike Excel, which with
            // no Shift picks the direction from the range's shape.
            int h = _r2 - _r1 + 1;
            foreach (long k in _ws._cells.Keys.ToList())
            {
                int r = (int)(k >> 16), c = (int)(k & 0xFFFF);
                if (c < _c1 || c > _c2 || r < _r1) continue;
                Cell cell = _ws._cells[k];
                _ws._cells.Remove(k);
                if (r > _r2) _ws._cells[Worksheet.Key(r - h, c)] = cell;
            }
            _ws._wb.Changed();
        }

        public IEnumerator GetEnumerator()
        {
            for (int r = _r1; r <= _r2; r++)
                for (int c = _c1; c <= _c2; c++) yield return new Range(_ws, r, c, r, c);
        }

        internal bool SameAs(Range o) { return o._ws == _ws && o._r1 == _r1 && o._c1 == _c1 && o._r2 == _r2 && o._c2 == _c2; }
    }

    /// <summary>Fill colour of a range: white (16777215) where none is set.</summary>
    public class Interior
    {
        private readonly Range _r;
        internal Interior(Range r) { _r = r; }
        public object Color
        {
            // This stub reads only the top-left cell, unlike Excel, which gives null when the
            // cells of the range differ; Font and Border do the same.
            get { return _r._ws.GetCell(_r._r1, _r._c1, false)?.Interior ?? 16777215d; }
            set { foreach (Cell c in _r.AllCells()) c.Interior = Convert.ToDouble(value); _r._ws._wb.Changed(); }
        }
    }

    /// <summary>Font colour of a range: black (0) where none is set.</summary>
    public class Font
    {
        private readonly Range _r;
        internal Font(Range r) { _r = r; }
        public object Color
        {
            get { return _r._ws.GetCell(_r._r1, _r._c1, false)?.Font ?? 0d; }
            set { foreach (Cell c in _r.AllCells()) c.Font = Convert.ToDouble(value); _r._ws._wb.Changed(); }
        }
    }

    public class Borders
    {
        private readonly Range _r;
        internal Borders(Range r) { _r = r; }
        /// <summary>
        /// Only the four edge borders map to a slot here. A diagonal or inside index, which Excel
        /// accepts, falls outside the four-slot array and throws once Color is set.
        /// </summary>
        public Border this[XlBordersIndex Index] { get { return new Border(_r, (int)Index - (int)XlBordersIndex.xlEdgeLeft); } }
    }

    /// <summary>Colour of one edge border: black (0) where none is set.</summary>
    public class Border
    {
        private readonly Range _r;
        private readonly int _edge;
        internal Border(Range r, int edge) { _r = r; _edge = edge; }
        public object Color
        {
            get { return _r._ws.GetCell(_r._r1, _r._c1, false)?.Borders[_edge] ?? 0d; }
            set { foreach (Cell c in _r.AllCells()) c.Borders[_edge] = Convert.ToDouble(value); _r._ws._wb.Changed(); }
        }
    }

    public class ListObjects : IEnumerable
    {
        private readonly Worksheet _ws;
        internal ListObjects(Worksheet ws) { _ws = ws; }
        public int Count { get { return _ws._tables.Count; } }
        public IEnumerator GetEnumerator() { return _ws._tables.ToList().GetEnumerator(); }
    }

    /// <summary>A table on a sheet; deleting it clears its cells' values, as the host does.</summary>
    public class ListObject
    {
        internal ListObject(string name, Range range) { Name = name; Range = range; }
        public string Name { get; }
        public Range Range { get; }

        public void Delete()
        {
            foreach (Cell c in Range.ExistingCells()) c.Value = null;
            Range._ws._tables.Remove(this);
            Range._ws._wb.Changed();
        }
    }
}
