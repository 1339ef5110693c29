// Stand-in for Microsoft Word (Microsoft.Office.Interop.Word): the Selection of a document window:
// typing, moving by characters, cells and lines, extending over table cells.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Office.Interop.Word
{
    public enum WdSelectionType
    {
        wdNoSelection = 0,
        wdSelectionIP = 1,
        wdSelectionNormal = 2,
        wdSelectionFrame = 3,
        wdSelectionColumn = 4,
        wdSelectionRow = 5,
        wdSelectionBlock = 6,
        wdSelectionInlineShape = 7,
        wdSelectionShape = 8,
    }

    public class Selection
    {
        internal Range R;
        internal CharFmt InsertFmt = new CharFmt();
        internal ShapeData PendingPicture;
        private readonly Document _doc;

        internal Selection(Document doc) { _doc = doc; R = new Range(doc.Main, 0, 0); }

        internal Story St { get { return R.St; } }

        internal void Place(Story st, int s, int e)
        {
            if (st != R.St) R = new Range(st, s, e); else R.SetRange(s, e);
            InsertFmt = st.FmtAt(R.S).Clone();
            PendingPicture = null;
        }

        public Application Application { get { return _doc.Application; } }
        public Document Document { get { return _doc; } }
        public int Start { get { return R.S; } set { Place(St, value, Math.Max(value, R.E)); } }
        public int End { get { return R.E; } set { Place(St, Math.Min(R.S, value), value); } }
        public string Text { get { return R.Text; } set { R.Text = value; } }
        public Range Range { get { return new Range(St, R.S, R.E); } }
        public void SetRange(int Start, int End) { Place(St, Start, End); }
        public void Collapse(object Direction = null) { R.Collapse(Direction); InsertFmt = St.FmtAt(R.S).Clone(); }
        public void Select() { }

        public WdSelectionType Type
        {
            get
            {
                // Only three kinds come back here: insertion point, a single inline-shape marker,
                // or normal. Word also reports row, column, block, frame and shape selections,
                // which this stub never returns.
                if (R.S == R.E) return WdSelectionType.wdSelectionIP;
                if (R.E - R.S == 1 && St.T[R.S] == '\u0001') return WdSelectionType.wdSelectionInlineShape;
                return WdSelectionType.wdSelectionNormal;
            }
        }

        public Font Font { get { return new Font(St, R.S, R.E, this); } }
        public ParagraphFormat ParagraphFormat { get { return new ParagraphFormat(St, R.S, R.E); } }
        public FormFields FormFields { get { return new FormFields(St, R.S, R.E, false); } }
        public InlineShapes InlineShapes { get { return new InlineShapes(St, R.S, R.E, this); } }
        public Cells Cells { get { return new Cells(St, St.TableAt(R.S) != null || St.CellAt(R.S) != null ? St.CellsIn(R.S, R.E) : new List<CellData>()); } }
        public Tables Tables { get { return new Tables(St, R.S, R.E, false); } }
        public Find Find { get { return R.Find; } }

        /// <summary>Typing replaces a selection; the insertion point ends after the text.</summary>
        public void TypeText(string Text)
        {
            DeleteSelected();
            string v = (Text ?? "").Replace("\r\n", "\r").Replace('\n', '\r');
            int p = St.Fix(R.S);
            St.Insert(p, v, InsertFmt, R);
            R.SetRange(p + v.Length, p + v.Length);
            PendingPicture = null;
        }

        public void TypeParagraph() { TypeText("\r"); }

        public void TypeBackspace()
        {
            ShapeData pic = PendingPicture;
            if (R.S != R.E) DeleteSelected();
            else if (pic == null && R.S > 0 && St.T[R.S - 1] != '\a') { St.Delete(R.S - 1, 1); }
            if (pic != null && St.Shapes.Contains(pic)) Place(St, pic.Pos, pic.Pos + 1);
            PendingPicture = null;
        }

        private void DeleteSelected()
        {
            if (R.S == R.E) return;
            // table marks stay: only the text between them goes
            int s = R.S, e = R.E;
            for (int i = e - 1; i >= s; i--)
            {
                if (St.T[i] == '\a') continue;
                int j = i;
                while (j > s && St.T[j - 1] != '\a') j--;
                St.Delete(j, i - j + 1);
                i = j;
            }
            R.SetRange(s, s);
        }

        private int Clamp(int p) { return Math.Max(0, Math.Min(p, St.Length - 1)); }

        /// <summary>Unit 1 = character, 12 = cell (next cell, its content selected); Extend 1 keeps the start.</summary>
        public int MoveRight(object Unit = null, object Count = null, object Extend = null)
        {
            int unit = Arg.Int(Unit, 1), n = Arg.Int(Count, 1);
            bool ext = Arg.Int(Extend, 0) == 1;
            // Apart from the cell unit, every Unit value moves by characters here, whereas Word
            // also moves by words, sentences and other units.
            if (unit == 12)
            {
                int moved = 0;
                for (int k = 0; k < n; k++)
                {
                    CellData c = St.CellAt(R.S);
                    if (c == null) break;
                    List<CellData> all = c.Table.AllCells.ToList();
                    int i = all.IndexOf(c);
                    if (i + 1 >= all.Count) break;
                    CellData nx = all[i + 1];
                    Place(St, nx.Start, nx.Mark);
                    moved++;
                }
                return moved;
            }
            if (ext)
            {
                // inside a table, extending takes whole cells of the row
                CellData sc = St.CellAt(R.S);
                if (sc != null)
                {
                    int k = n;
                    CellData ec = null;
                    if (R.S == R.E) { ec = sc; k--; }
                    else ec = sc.Table.AllCells.FirstOrDefault(c => c.Mark + 1 == R.E);
                    if (ec != null)
                    {
                        RowData row = sc.Table.Rows.First(r => r.Cells.Contains(ec));
                        int i = row.Cells.IndexOf(ec);
                        CellData last = row.Cells[Math.Min(row.Cells.Count - 1, i + k)];
                        R.SetRange(R.S, last.Mark + 1);
                        return n;
                    }
                }
                // When clamping shortens the extension, the full Count is still returned, whereas
                // Word returns the number of units actually moved.
                R.SetRange(R.S, Clamp(R.E + n));
                return n;
            }
            int p = R.E;
            if (R.S != R.E) n--;
            Place(St, Clamp(p + n), Clamp(p + n));
            return n;
        }

        public int MoveLeft(object Unit = null, object Count = null, object Extend = null)
        {
            // Unit is ignored in this stub, so MoveLeft always goes by characters, whereas Word
            // honours the unit, including cells.
            int n = Arg.Int(Count, 1);
            bool ext = Arg.Int(Extend, 0) == 1;
            if (ext) { R.SetRange(Clamp(R.S - n), R.E); return n; }
            int p = R.S;
            if (R.S != R.E) n--;
            for (int k = 0; k < n && p > 0; k++)
            {
                p--;
                // over a row end mark: on to the end of the row's last cell text
                if (p > 0 && St.Tables.Any(t => t.Rows.Any(r => r.Mark == p))) p--;
            }
            Place(St, p, p);
            return n;
        }

        /// <summary>Unit 5 = line. Inside a table, a line is a row: extends down over the cells of the column.</summary>
        public int MoveDown(object Unit = null, object Count = null, object Extend = null)
        {
            int n = Arg.Int(Count, 1);
            bool ext = Arg.Int(Extend, 0) == 1;
            CellData sc = St.CellAt(R.S);
            if (sc != null)
            {
                TableData t = sc.Table;
                t.ComputeGrid();
                CellData ec = t.AllCells.LastOrDefault(c => c.Start < Math.Max(R.E, R.S + 1)) ?? sc;
                int row = Math.Min(t.Rows.Count - 1, ec.GridRow + ec.RowSpan - 1 + n);
                CellData target = t.AllCells.Where(c => c.GridRow <= row && row < c.GridRow + c.RowSpan && c.GridCol <= ec.GridCol && ec.GridCol < c.GridCol + c.Span).FirstOrDefault();
                if (target == null) return 0;
                if (ext) R.SetRange(R.S, target.Mark + 1); else Place(St, target.Start, target.Start);
                return n;
            }
            int p = R.E;
            // Outside a table, each step jumps to a paragraph end whatever the Unit, unlike Word,
            // which moves by displayed lines for the line unit.
            for (int k = 0; k < n; k++) p = St.ParaEnd(p);
            p = Clamp(p);
            if (ext) R.SetRange(R.S, p); else Place(St, p, p);
            return n;
        }
    }
}
