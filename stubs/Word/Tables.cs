// Stand-in for Microsoft Word (Microsoft.Office.Interop.Word): tables, cells, borders, inline
// pictures, document variables and properties, sections with header and footer, styles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

namespace Microsoft.Office.Interop.Word
{
    public class Tables : IEnumerable
    {
        private readonly Story _st;
        private readonly int _s, _e;
        private readonly bool _all;
        internal Tables(Story st, int s, int e, bool all) { _st = st; _s = s; _e = e; _all = all; }

        private List<TableData> List()
        {
            IEnumerable<TableData> l = _all ? _st.Tables
                : _st.Tables.Where(t => (t.Start <= _s && _s < t.End) || (t.Start < _e && t.End > _s));
            List<TableData> list = l.ToList();
            // only the outermost of those found
            return list.Where(t => !list.Any(o => o != t && o.Start <= t.Start && t.End <= o.End && (o.End - o.Start) > (t.End - t.Start)))
                       .OrderBy(t => t.Start).ToList();
        }

        public int Count { get { return List().Count; } }

        [IndexerName("Item")]
        public Table this[int Index] { get { return new Table(_st, List()[Index - 1]); } }

        /// <summary>Puts a table in place of the range, in its own paragraph; the selection goes to cell 1.</summary>
        public Table Add(Range Range, int NumRows, int NumColumns, object DefaultTableBehavior = null, object AutoFitBehavior = null)
        {
            // DefaultTableBehavior and AutoFitBehavior are ignored here, while Word uses them to
            // choose the new table's default formatting and autofit.
            TableData t = Range.St.AddTable(Range.S, Range.E, NumRows, NumColumns);
            CellData c = t.Rows[0].Cells[0];
            Range.St.Doc.Window.Selection.Place(Range.St, c.Start, c.Start);
            return new Table(Range.St, t);
        }

        public IEnumerator GetEnumerator() { return List().Select(t => new Table(_st, t)).GetEnumerator(); }
    }

    public class Table
    {
        internal readonly Story St;
        internal readonly TableData D;
        internal Table(Story st, TableData d) { St = st; D = d; }

        public Range Range { get { return new Range(St, D.Start, D.End); } }
        public Rows Rows { get { return new Rows(D); } }
        public Columns Columns { get { return new Columns(D); } }
        public Borders Borders { get { return new Borders(null, D); } }
        public Shading Shading { get { return new Shading(D.AllCells.ToList()); } }
        public bool ApplyStyleHeadingRows { get { return D.ApplyStyleHeadingRows; } set { D.ApplyStyleHeadingRows = value; } }
        public Tables Tables { get { return new Tables(St, D.Start, D.End, false); } }

        public Cell Cell(int Row, int Column)
        {
            D.ComputeGrid();
            return new Cell(St, D.Rows[Row - 1].Cells[Column - 1]);
        }

        public void Select() { St.Doc.Window.Selection.Place(St, D.Start, D.End); }
        public void Delete() { St.Delete(D.Start, D.End - D.Start); }
    }

    public class Rows : IEnumerable
    {
        private readonly TableData _t;
        internal Rows(TableData t) { _t = t; }
        public int Count { get { return _t.Rows.Count; } }
        [IndexerName("Item")]
        public Row this[int Index] { get { return new Row(_t.Rows[Index - 1]); } }
        public IEnumerator GetEnumerator() { return _t.Rows.Select(r => new Row(r)).GetEnumerator(); }
    }

    public class Row
    {
        private readonly RowData _r;
        internal Row(RowData r) { _r = r; }
        public bool HeadingFormat { get { return _r.HeadingFormat; } set { _r.HeadingFormat = value; } }
    }

    public class Columns : IEnumerable
    {
        private readonly TableData _t;
        internal Columns(TableData t) { _t = t; }
        public int Count { get { _t.ComputeGrid(); return _t.AllCells.Select(c => c.GridCol + c.Span).DefaultIfEmpty(0).Max(); } }
        [IndexerName("Item")]
        public Column this[int Index] { get { return new Column(_t, Index - 1); } }
        public IEnumerator GetEnumerator() { return Enumerable.Range(0, Count).Select(i => new Column(_t, i)).GetEnumerator(); }
    }

    public class Column
    {
        private readonly TableData _t;
        private readonly int _i;
        internal Column(TableData t, int i) { _t = t; _i = i; }

        private IEnumerable<CellData> Cells() { _t.ComputeGrid(); return _t.AllCells.Where(c => c.GridCol == _i && c.Span == 1); }

        public float Width
        {
            get { CellData c = Cells().FirstOrDefault(); return c == null ? 0 : c.Width; }
            set { foreach (CellData c in Cells()) c.Width = value; }
        }
    }

    public class Cells : IEnumerable
    {
        private readonly Story _st;
        private readonly List<CellData> _cells;
        internal Cells(Story st, List<CellData> cells) { _st = st; _cells = cells; }

        public int Count { get { return _cells.Count; } }

        /// <summary>Row-major and 1-based over the cells that exist (merged cells count once).</summary>
        [IndexerName("Item")]
        public Cell this[int Index] { get { return new Cell(_st, _cells[Index - 1]); } }

        public Shading Shading { get { return new Shading(_cells); } }
        public Borders Borders { get { return new Borders(_cells, null); } }

        public int VerticalAlignment
        {
            get { return _cells.Count > 0 ? _cells[0].VerticalAlignment : 0; }
            set { foreach (CellData c in _cells) c.VerticalAlignment = value; }
        }

        public float Width
        {
            get { return _cells.Count > 0 ? _cells[0].Width : 0; }
            set { foreach (CellData c in _cells) c.Width = value; }
        }

        /// <summary>Merges the cells into the first; their contents join it as paragraphs.</summary>
        public void Merge(object MergeTo = null)
        {
            CellData c = _st.Merge(_cells);
            if (c != null) _st.Doc.Window.Selection.Place(_st, c.Start, c.Mark + 1);
        }

        public IEnumerator GetEnumerator() { return _cells.Select(c => new Cell(_st, c)).GetEnumerator(); }
    }

    public class Cell
    {
        internal readonly Story St;
        internal readonly CellData D;
        internal Cell(Story st, CellData d) { St = st; D = d; }

        public Range Range { get { return new Range(St, D.Start, D.Mark + 1); } }
        public float Width { get { return D.Width; } set { D.Width = value; } }
        public int VerticalAlignment { get { return D.VerticalAlignment; } set { D.VerticalAlignment = value; } }
        public Shading Shading { get { return new Shading(new List<CellData> { D }); } }
        public Borders Borders { get { return new Borders(new List<CellData> { D }, null); } }
        public int RowIndex { get { D.Table.ComputeGrid(); return D.GridRow + 1; } }
        public int ColumnIndex { get { return D.Table.Rows.First(r => r.Cells.Contains(D)).Cells.IndexOf(D) + 1; } }
        public void Select() { St.Doc.Window.Selection.Place(St, D.Start, D.Mark + 1); }
    }

    /// <summary>Borders of cells (by wdBorder index) or of a whole table.</summary>
    public class Borders : IEnumerable
    {
        private readonly List<CellData> _cells;
        private readonly TableData _t;
        internal Borders(List<CellData> cells, TableData t) { _cells = cells ?? (t != null ? t.AllCells.ToList() : new List<CellData>()); _t = t; }

        [IndexerName("Item")]
        public Border this[int Index] { get { return new Border(_cells, Index); } }

        public int OutsideLineStyle
        {
            // For a set of cells, this getter gives a fixed 1 and the setter below does nothing,
            // while Word reads and sets the outside borders of those cells.
            get { return _t != null ? _t.OutsideLineStyle : 1; }
            set { if (_t != null) _t.OutsideLineStyle = value; }
        }

        public int InsideLineStyle
        {
            get { return _t != null ? _t.InsideLineStyle : 1; }
            set { if (_t != null) _t.InsideLineStyle = value; }
        }

        public IEnumerator GetEnumerator() { return new[] { -1, -2, -3, -4 }.Select(i => new Border(_cells, i)).GetEnumerator(); }
    }

    public class Border
    {
        private readonly List<CellData> _cells;
        private readonly int _i;
        internal Border(List<CellData> cells, int i) { _cells = cells; _i = i; }

        public int LineStyle
        {
            // Only the first cell is read here, while Word reports an undefined value when the
            // cells differ.
            get { int v; return _cells.Count > 0 && _cells[0].Borders.TryGetValue(_i, out v) ? v : 1; }
            set { foreach (CellData c in _cells) c.Borders[_i] = value; }
        }
    }

    public class InlineShapes : IEnumerable
    {
        private readonly Story _st;
        private readonly int _s, _e;
        private readonly Selection _sel;
        internal InlineShapes(Story st, int s, int e, Selection sel) { _st = st; _s = s; _e = e; _sel = sel; }

        private List<ShapeData> List() { return _st.ShapesIn(_s, _e); }

        public int Count { get { return List().Count; } }

        [IndexerName("Item")]
        public InlineShape this[int Index] { get { return new InlineShape(_st, List()[Index - 1]); } }

        /// <summary>
        /// Embeds the picture after the range. Added through the selection, the selection keeps what
        /// it held until the next TypeBackspace, which removes that and leaves the new picture selected.
        /// </summary>
        public InlineShape AddPicture(string FileName, object LinkToFile = null, object SaveWithDocument = null, object Range = null)
        {
            // The picture is inserted after the range even when the range is not collapsed, while
            // Word replaces such a range; LinkToFile and SaveWithDocument are ignored.
            Range r = Range as Range;
            int p = r != null ? r.E : _e;
            ShapeData s = _st.AddShape(p, FileName);
            if (_sel != null) { _sel.Place(_st, _s, _e); _sel.PendingPicture = s; }
            return new InlineShape(_st, s);
        }

        public IEnumerator GetEnumerator() { return List().Select(s => new InlineShape(_st, s)).GetEnumerator(); }
    }

    public class InlineShape
    {
        private readonly Story _st;
        internal readonly ShapeData D;
        internal InlineShape(Story st, ShapeData d) { _st = st; D = d; }

        public float Height { get { return D.Height; } set { D.Height = value; _st.Doc.Touch(); } }
        public float Width { get { return D.Width; } set { D.Width = value; _st.Doc.Touch(); } }
        /// <summary>
        /// Setting either scale only stores the number, so Height and Width stay as they were,
        /// while Word resizes the picture.
        /// </summary>
        public float ScaleHeight { get { return D.ScaleHeight; } set { D.ScaleHeight = value; } }
        public float ScaleWidth { get { return D.ScaleWidth; } set { D.ScaleWidth = value; } }
        public string AlternativeText { get { return D.AlternativeText; } set { D.AlternativeText = value ?? ""; _st.Doc.Touch(); } }
        public Range Range { get { return new Range(_st, D.Pos, D.Pos + 1); } }
        public void Select() { _st.Doc.Window.Selection.Place(_st, D.Pos, D.Pos + 1); }
        public void Delete() { _st.Delete(D.Pos, 1); }
    }

    public class Variables : IEnumerable
    {
        internal readonly Document Doc;
        internal Variables(Document doc) { Doc = doc; }

        public int Count { get { return Doc.Vars.Count; } }

        [IndexerName("Item")]
        public Variable this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    if (!Doc.Vars.ContainsKey((string)Index)) throw new ArgumentException("No document variable " + Index);
                    return new Variable(Doc, (string)Index);
                }
                return new Variable(Doc, Doc.Vars.Keys.ElementAt(Convert.ToInt32(Index) - 1));
            }
        }

        public Variable Add(string Name, object Value = null)
        {
            if (Doc.Vars.ContainsKey(Name)) throw new ArgumentException("The document variable exists: " + Name);
            Doc.Vars[Name] = Arg.Str(Value, "");
            Doc.Touch();
            return new Variable(Doc, Name);
        }

        public IEnumerator GetEnumerator() { return Doc.Vars.Keys.ToList().Select(k => new Variable(Doc, k)).GetEnumerator(); }
    }

    public class Variable
    {
        private readonly Document _doc;
        internal Variable(Document doc, string name) { _doc = doc; Name = name; }
        public string Name { get; private set; }
        public string Value
        {
            get { return _doc.Vars[Name]; }
            set { _doc.Vars[Name] = value ?? ""; _doc.Touch(); }
        }
        public void Delete() { _doc.Vars.Remove(Name); _doc.Touch(); }
    }

    /// <summary>Custom document properties (Document.CustomDocumentProperties).</summary>
    public class DocumentProperties : IEnumerable
    {
        private readonly Document _doc;
        internal DocumentProperties(Document doc) { _doc = doc; }

        public int Count { get { return _doc.Props.Count; } }

        [IndexerName("Item")]
        public DocumentProperty this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    if (!_doc.Props.ContainsKey((string)Index)) throw new ArgumentException("No document property " + Index);
                    return new DocumentProperty(_doc, (string)Index);
                }
                return new DocumentProperty(_doc, _doc.Props.Keys.ElementAt(Convert.ToInt32(Index) - 1));
            }
        }

        /// <summary>Type 4 is a string property (msoPropertyTypeString).</summary>
        public DocumentProperty Add(string Name, bool LinkToContent, object Type = null, object Value = null, object LinkSource = null)
        {
            // Type, LinkToContent and LinkSource are ignored and the value is stored as given,
            // while Office types the property by Type; an existing name is overwritten.
            _doc.Props[Name] = Value;
            _doc.Touch();
            return new DocumentProperty(_doc, Name);
        }

        public IEnumerator GetEnumerator() { return _doc.Props.Keys.ToList().Select(k => new DocumentProperty(_doc, k)).GetEnumerator(); }
    }

    public class DocumentProperty
    {
        private readonly Document _doc;
        internal DocumentProperty(Document doc, string name) { _doc = doc; Name = name; }
        public string Name { get; private set; }
        public object Value { get { return _doc.Props[Name]; } set { _doc.Props[Name] = value; _doc.Touch(); } }
        public void Delete() { _doc.Props.Remove(Name); _doc.Touch(); }
    }

    public class Sections : IEnumerable
    {
        private readonly Document _doc;
        internal Sections(Document doc) { _doc = doc; }
        /// <summary>
        /// There is always one section here, while Word counts each section the document has.
        /// </summary>
        public int Count { get { return 1; } }
        [IndexerName("Item")]
        public Section this[int Index] { get { if (Index != 1) throw new ArgumentOutOfRangeException("Index"); return new Section(_doc); } }
        public IEnumerator GetEnumerator() { return new[] { new Section(_doc) }.GetEnumerator(); }
    }

    public class Section
    {
        private readonly Document _doc;
        internal Section(Document doc) { _doc = doc; }
        public HeadersFooters Headers { get { return new HeadersFooters(_doc.Header); } }
        public HeadersFooters Footers { get { return new HeadersFooters(_doc.Footer); } }
        public Range Range { get { return _doc.Content; } }
    }

    /// <summary>Only the primary header or footer (index 1) is kept.</summary>
    public class HeadersFooters : IEnumerable
    {
        private readonly Story _st;
        internal HeadersFooters(Story st) { _st = st; }
        public int Count { get { return 1; } }
        [IndexerName("Item")]
        public HeaderFooter this[int Index] { get { return new HeaderFooter(_st); } }
        public IEnumerator GetEnumerator() { return new[] { new HeaderFooter(_st) }.GetEnumerator(); }
    }

    public class HeaderFooter
    {
        private readonly Story _st;
        internal HeaderFooter(Story st) { _st = st; }
        public Range Range { get { return new Range(_st, 0, _st.Length); } }
        public bool Exists { get { return true; } }
    }

    public class Styles : IEnumerable
    {
        [IndexerName("Item")]
        public Style this[object Index] { get { return new Style(Index); } }
        public int Count { get { return 0; } }
        public IEnumerator GetEnumerator() { return new Style[0].GetEnumerator(); }
    }

    public class Style
    {
        /// <summary>
        /// NameLocal is only the index as text, so a built-in style constant gives its number,
        /// while Word gives the style's localized name.
        /// </summary>
        internal Style(object id) { NameLocal = Convert.ToString(id); }
        public string NameLocal { get; private set; }
    }
}
