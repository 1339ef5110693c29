// Stand-in for Microsoft Word: the plain document model behind the object model. A story is a flat
// run of characters, as in Word: paragraph mark '\r', manual line break '\v', cell and row end marks
// '\a', form fields as '\u0013' result '\u0015', inline pictures as '\u0001'. Ranges, fields, cells
// and pictures hold positions that move with every insertion and deletion.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Keeps a Word-like story as one flat character buffer with a parallel list of per-character
    /// formats, and keeps form fields, tables (rows of cells whose grid row and column are worked
    /// out from their spans) and inline pictures as positions into that buffer. Story.Insert and
    /// Story.Delete shift or clip the stored positions of fields, pictures, cells, rows and every
    /// still-live tracked Range, so each keeps pointing at the same characters. Extract and
    /// InsertFragment build on those two calls to move a piece of text together with its fields and
    /// pictures. Adding a form field, table or picture, and merging cells, are likewise carried out
    /// as insertions and deletions on the story.
    /// </summary>
    internal sealed class CharFmt
    {
        internal int Color = -16777216;
        internal bool Hidden, Bold;
        internal float Size = 10;
        internal string Name = "Times New Roman";
        internal int Align;
        internal object Style;
        internal CharFmt Clone() { return (CharFmt)MemberwiseClone(); }
    }

    internal sealed class FieldData
    {
        internal int Start, End;          // '\u0013' at Start, '\u0015' at End-1
        internal int Type = 70;
        internal string StatusText = "", HelpText = "", EntryMacro = "", ExitMacro = "";
        internal bool OwnHelp, OwnStatus, Enabled = true;
        internal string Default = "", Format = "";
        internal int InputType;
        internal int Width;
    }

    internal sealed class ShapeData
    {
        internal int Pos;
        internal string FileName = "";
        internal byte[] Data;
        internal string AlternativeText = "";
        internal float Width, Height, ScaleWidth = 100, ScaleHeight = 100;
    }

    internal sealed class CellData
    {
        internal TableData Table;
        internal int Start, Mark;         // content is [Start, Mark), the cell mark sits at Mark
        internal int Span = 1, RowSpan = 1, GridRow, GridCol;
        internal int Shading = -16777216, VerticalAlignment;
        internal float Width = 72;
        internal Dictionary<int, int> Borders = new Dictionary<int, int>();
    }

    internal sealed class RowData
    {
        internal List<CellData> Cells = new List<CellData>();
        internal int Mark;                // the row end mark
        internal bool HeadingFormat;
    }

    internal sealed class TableData
    {
        internal List<RowData> Rows = new List<RowData>();
        internal int OutsideLineStyle = 1, InsideLineStyle = 1;
        internal bool ApplyStyleHeadingRows;
        internal int Start { get { return Rows[0].Cells.Count > 0 ? Rows[0].Cells[0].Start : Rows[0].Mark; } }
        internal int End { get { return Rows[Rows.Count - 1].Mark + 1; } }
        internal IEnumerable<CellData> AllCells { get { return Rows.SelectMany(r => r.Cells); } }

        internal void ComputeGrid()
        {
            HashSet<long> occ = new HashSet<long>();
            for (int r = 0; r < Rows.Count; r++)
            {
                int col = 0;
                foreach (CellData c in Rows[r].Cells)
                {
                    while (occ.Contains(((long)r << 32) | (uint)col)) col++;
                    c.GridRow = r; c.GridCol = col;
                    for (int dr = 0; dr < c.RowSpan; dr++)
                        for (int dc = 0; dc < c.Span; dc++) occ.Add(((long)(r + dr) << 32) | (uint)(col + dc));
                    col += c.Span;
                }
            }
        }
    }

    /// <summary>A piece cut out of a story, with the fields and pictures inside it.</summary>
    internal sealed class Fragment
    {
        internal string Text;
        internal List<CharFmt> Fmts;
        internal List<FieldData> Fields = new List<FieldData>();
        internal List<ShapeData> Shapes = new List<ShapeData>();
    }

    internal sealed class Story
    {
        internal readonly Document Doc;
        internal readonly StringBuilder T = new StringBuilder();
        internal readonly List<CharFmt> F = new List<CharFmt>();
        internal readonly List<FieldData> Fields = new List<FieldData>();
        internal readonly List<TableData> Tables = new List<TableData>();
        internal readonly List<ShapeData> Shapes = new List<ShapeData>();
        private readonly List<WeakReference> _ranges = new List<WeakReference>();

        internal Story(Document doc)
        {
            Doc = doc;
            T.Append('\r');
            F.Add(new CharFmt());
        }

        internal int Length { get { return T.Length; } }

        internal void Track(Range r)
        {
            if (_ranges.Count > 256) _ranges.RemoveAll(w => !w.IsAlive);
            _ranges.Add(new WeakReference(r));
        }

        private IEnumerable<Range> LiveRanges()
        {
            foreach (WeakReference w in _ranges.ToArray())
            {
                Range r = w.Target as Range;
                if (r != null) yield return r;
            }
        }

        private static int Shift(int v, int p, int n, bool atEqual)
        {
            return (v > p || (v == p && atEqual)) ? v + n : v;
        }

        private static int Cut(int v, int p, int n)
        {
            if (v >= p + n) return v - n;
            if (v > p) return p;
            return v;
        }

        /// <summary>The end-of-row position takes no text: it goes to the end of the row's last cell.</summary>
        internal int Fix(int p)
        {
            if (p > 0 && T[p - 1] == '\a' && Tables.Any(t => t.Rows.Any(r => r.Mark == p && r.Cells.Count > 0))) return p - 1;
            return p;
        }

        internal CharFmt FmtAt(int p)
        {
            if (p > 0 && p - 1 < F.Count) return F[p - 1];
            return F.Count > 0 ? F[0] : new CharFmt();
        }

        /// <summary>Inserts text at p. CR LF and LF become paragraph marks.</summary>
        internal void Insert(int p, string s, CharFmt fmt, Range self = null)
        {
            s = (s ?? "").Replace("\r\n", "\r").Replace('\n', '\r');
            if (s.Length == 0) return;
            if (p < 0) p = 0;
            if (p > T.Length) p = T.Length;
            int n = s.Length;
            if (fmt == null) fmt = FmtAt(p);
            T.Insert(p, s);
            F.InsertRange(p, Enumerable.Repeat(fmt, n));
            foreach (FieldData f in Fields) { f.Start = Shift(f.Start, p, n, true); f.End = Shift(f.End, p, n, false); }
            foreach (ShapeData sh in Shapes) sh.Pos = Shift(sh.Pos, p, n, true);
            foreach (TableData t in Tables)
                foreach (RowData r in t.Rows)
                {
                    foreach (CellData c in r.Cells) { c.Start = Shift(c.Start, p, n, false); c.Mark = Shift(c.Mark, p, n, true); }
                    r.Mark = Shift(r.Mark, p, n, true);
                }
            foreach (Range r in LiveRanges())
            {
                if (ReferenceEquals(r, self)) continue;
                // a range over the whole story (the document's own range) stays over the whole story
                bool collapsed = r.S == r.E, whole = r.S == 0 && r.E == T.Length - n;
                r.S = whole ? 0 : Shift(r.S, p, n, true);
                r.E = Shift(r.E, p, n, collapsed);
            }
            Doc.Touch();
        }

        internal void Delete(int p, int n)
        {
            if (p < 0) { n += p; p = 0; }
            if (p + n > T.Length - 1) n = T.Length - 1 - p;   // the story's last paragraph mark stays
            if (n <= 0) return;
            T.Remove(p, n);
            F.RemoveRange(p, n);
            Fields.RemoveAll(f => f.Start >= p && f.End <= p + n);
            foreach (FieldData f in Fields) { f.Start = Cut(f.Start, p, n); f.End = Cut(f.End, p, n); }
            Shapes.RemoveAll(s => s.Pos >= p && s.Pos < p + n);
            foreach (ShapeData s in Shapes) s.Pos = Cut(s.Pos, p, n);
            Tables.RemoveAll(t => t.Start >= p && t.End <= p + n);
            foreach (TableData t in Tables)
                foreach (RowData r in t.Rows)
                {
                    foreach (CellData c in r.Cells) { c.Start = Cut(c.Start, p, n); c.Mark = Cut(c.Mark, p, n); }
                    r.Mark = Cut(r.Mark, p, n);
                }
            foreach (Range r in LiveRanges()) { r.S = Cut(r.S, p, n); r.E = Cut(r.E, p, n); }
            Doc.Touch();
        }

        internal Fragment Extract(int p, int n)
        {
            Fragment fr = new Fragment { Text = T.ToString(p, n), Fmts = F.GetRange(p, n) };
            foreach (FieldData f in Fields.Where(f => f.Start >= p && f.End <= p + n).ToList())
            {
                Fields.Remove(f);
                f.Start -= p; f.End -= p;
                fr.Fields.Add(f);
            }
            foreach (ShapeData s in Shapes.Where(s => s.Pos >= p && s.Pos < p + n).ToList())
            {
                Shapes.Remove(s);
                s.Pos -= p;
                fr.Shapes.Add(s);
            }
            Delete(p, n);
            return fr;
        }

        internal void InsertFragment(int p, Fragment fr)
        {
            Insert(p, fr.Text, null);
            for (int i = 0; i < fr.Fmts.Count; i++) F[p + i] = fr.Fmts[i];
            foreach (FieldData f in fr.Fields) { f.Start += p; f.End += p; Fields.Add(f); }
            foreach (ShapeData s in fr.Shapes) { s.Pos += p; Shapes.Add(s); }
        }

        internal void SetFmt(int s, int e, Action<CharFmt> set)
        {
            for (int i = Math.Max(0, s); i < Math.Min(e, F.Count); i++)
            {
                CharFmt c = F[i].Clone();
                set(c);
                F[i] = c;
            }
            Doc.Touch();
        }

        // ---- form fields ----

        internal FieldData AddField(int s, int e, int type)
        {
            if (e > s) Delete(s, e - s);
            s = Fix(s);
            Insert(s, "\u0013\u2002\u2002\u2002\u2002\u2002\u0015", null);
            FieldData f = new FieldData { Start = s, End = s + 7, Type = type };
            Fields.Add(f);
            return f;
        }

        internal void SetResult(FieldData f, string text)
        {
            int a = f.Start + 1, n = f.End - 1 - a;
            CharFmt fmt = F[f.Start];
            if (n > 0) Delete(a, n);
            Insert(a, text ?? "", fmt);
        }

        internal string Result(FieldData f) { return T.ToString(f.Start + 1, Math.Max(0, f.End - f.Start - 2)); }

        internal List<FieldData> FieldsIn(int s, int e)
        {
            return Fields.Where(f => s == e ? (f.Start <= s && s < f.End) : (f.Start < e && f.End > s)).OrderBy(f => f.Start).ToList();
        }

        // ---- tables ----

        internal CellData CellAt(int p)
        {
            CellData best = null;
            foreach (TableData t in Tables)
                foreach (CellData c in t.AllCells)
                    if (c.Start <= p && p <= c.Mark && (best == null || c.Mark - c.Start < best.Mark - best.Start)) best = c;
            return best;
        }

        internal TableData TableAt(int p)
        {
            TableData best = null;
            foreach (TableData t in Tables)
                if (t.Start <= p && p < t.End && (best == null || t.End - t.Start < best.End - best.Start)) best = t;
            return best;
        }

        internal TableData AddTable(int s, int e, int rows, int cols)
        {
            if (e > s) Delete(s, e - s);
            int p = Fix(s);
            if (p > 0 && T[p - 1] != '\r' && T[p - 1] != '\a') { Insert(p, "\r", null); p++; }
            CellData parent = CellAt(p);
            rows = Math.Max(1, rows); cols = Math.Max(1, cols);
            Insert(p, new string('\a', rows * (cols + 1)), null);
            int after = p + rows * (cols + 1);
            if (after >= T.Length || T[after] != '\r') Insert(after, "\r", FmtAt(p));
            TableData t = new TableData();
            int q = p;
            for (int r = 0; r < rows; r++)
            {
                RowData row = new RowData();
                for (int c = 0; c < cols; c++) { row.Cells.Add(new CellData { Table = t, Start = q, Mark = q }); q++; }
                row.Mark = q++;
                t.Rows.Add(row);
            }
            t.ComputeGrid();
            Tables.Add(t);
            return t;
        }

        /// <summary>Cells a position range touches, in the innermost table at its start.</summary>
        internal List<CellData> CellsIn(int s, int e)
        {
            CellData first = CellAt(s);
            if (first == null)
            {
                TableData tt = TableAt(s);
                if (tt == null) return new List<CellData>();
                first = tt.AllCells.FirstOrDefault();
                if (first == null) return new List<CellData>();
            }
            TableData t = first.Table;
            if (e <= s) return new List<CellData> { first };
            if (s <= t.Start && e >= t.End) return t.AllCells.ToList();
            CellData last = t.AllCells.Where(c => c.Start < e).LastOrDefault() ?? first;
            t.ComputeGrid();
            int r1 = Math.Min(first.GridRow, last.GridRow), r2 = Math.Max(first.GridRow + first.RowSpan, last.GridRow + last.RowSpan) - 1;
            int c1 = Math.Min(first.GridCol, last.GridCol), c2 = Math.Max(first.GridCol + first.Span, last.GridCol + last.Span) - 1;
            return t.AllCells.Where(c => c.GridRow <= r2 && c.GridRow + c.RowSpan - 1 >= r1 && c.GridCol <= c2 && c.GridCol + c.Span - 1 >= c1).ToList();
        }

        internal CellData Merge(List<CellData> cells)
        {
            if (cells.Count == 0) return null;
            TableData t = cells[0].Table;
            t.ComputeGrid();
            CellData target = cells[0];
            int r1 = cells.Min(c => c.GridRow), r2 = cells.Max(c => c.GridRow + c.RowSpan) - 1;
            int c1 = cells.Min(c => c.GridCol), c2 = cells.Max(c => c.GridCol + c.Span) - 1;
            float width = cells.Where(c => c.GridRow == target.GridRow).Sum(c => c.Width);
            foreach (CellData c in cells.Skip(1).OrderBy(c => c.Start).ToList())
            {
                Fragment fr = Extract(c.Start, c.Mark - c.Start);
                Delete(c.Mark, 1);
                foreach (RowData r in t.Rows) r.Cells.Remove(c);
                if (fr.Text.Length > 0)
                {
                    if (target.Mark > target.Start) Insert(target.Mark, "\r", null);
                    InsertFragment(target.Mark, fr);
                }
            }
            target.Span = c2 - c1 + 1;
            target.RowSpan = r2 - r1 + 1;
            target.Width = width;
            t.ComputeGrid();
            return target;
        }

        // ---- pictures ----

        internal ShapeData AddShape(int p, string file)
        {
            p = Fix(p);
            Insert(p, "\u0001", null);
            ShapeData s = new ShapeData { Pos = p, FileName = file ?? "" };
            try
            {
                s.Data = System.IO.File.ReadAllBytes(file);
                using (System.IO.MemoryStream ms = new System.IO.MemoryStream(s.Data))
                using (System.Drawing.Image img = System.Drawing.Image.FromStream(ms))
                {
                    s.Width = img.Width * 72f / 96f;
                    s.Height = img.Height * 72f / 96f;
                }
            }
            catch (Exception) { }
            Shapes.Add(s);
            return s;
        }

        internal List<ShapeData> ShapesIn(int s, int e)
        {
            return Shapes.Where(x => x.Pos >= s && x.Pos < e).OrderBy(x => x.Pos).ToList();
        }

        // ---- paragraphs ----

        internal int ParaStart(int p)
        {
            for (int i = Math.Min(p, T.Length) - 1; i >= 0; i--)
                if (T[i] == '\r' || T[i] == '\a') return i + 1;
            return 0;
        }

        internal int ParaEnd(int p)
        {
            for (int i = Math.Max(0, p); i < T.Length; i++)
                if (T[i] == '\r' || T[i] == '\a') return i + 1;
            return T.Length;
        }
    }
}
