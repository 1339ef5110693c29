// Stand-in for Microsoft Word: writes the plain document model as RTF (text, character and paragraph
// formatting, text form fields with their result and tags, tables with merged and nested cells,
// embedded pictures with their alternative text, document variables, custom properties, header
// and footer) and reads such RTF back.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Write turns a Document into an RTF string. It builds the body first, because Ctx fills the
    /// font and color tables as runs and cell shading ask for entries, and those tables must come
    /// before the body. WriteRange walks each story's characters and hands tables to WriteTable
    /// (recursing with a depth for nested cells), form fields to WriteField and picture marks to
    /// WritePicture; characters that share one format become a single run. Read is a small
    /// tokenizer that pushes a copy of the State at every opening brace. The current destination
    /// sends text to the story, to field and property buffers or to picture hex, and the table
    /// control words insert cell and row marks and then apply the collected cell definitions for
    /// merges, widths, borders and shading.
    /// </summary>
    internal static class Rtf
    {
        // ------------------------------------------------------------------ writing

        private sealed class Ctx
        {
            internal readonly List<string> Fonts = new List<string> { "Times New Roman" };
            internal readonly List<int> Colors = new List<int>();
            internal int Font(string n) { int i = Fonts.IndexOf(n ?? "Times New Roman"); if (i < 0) { Fonts.Add(n); i = Fonts.Count - 1; } return i; }
            internal int Color(int c) { if (c < 0) return 0; int i = Colors.IndexOf(c); if (i < 0) { Colors.Add(c); i = Colors.Count - 1; } return i + 1; }
        }

        internal static string Write(Document d)
        {
            Ctx c = new Ctx();
            StringBuilder body = new StringBuilder();
            foreach (var v in d.Vars) body.Append("{\\*\\docvar {").Append(Esc(v.Key, true)).Append("}{").Append(Esc(v.Value, true)).Append("}}\r\n");
            if (d.Props.Count > 0)
            {
                body.Append("{\\*\\userprops ");
                foreach (var p in d.Props)
                    body.Append("{\\propname ").Append(Esc(p.Key)).Append("}\\proptype30{\\staticval ").Append(Esc(Convert.ToString(p.Value, CultureInfo.InvariantCulture), true)).Append("}\r\n");
                body.Append("}\r\n");
            }
            if (d.Header.Length > 1) { body.Append("{\\header "); WriteStory(d.Header, c, body); body.Append("}\r\n"); }
            if (d.Footer.Length > 1) { body.Append("{\\footer "); WriteStory(d.Footer, c, body); body.Append("}\r\n"); }
            WriteStory(d.Main, c, body);
            StringBuilder sb = new StringBuilder("{\\rtf1\\ansi\\ansicpg1252\\deff0\\uc1{\\fonttbl");
            for (int i = 0; i < c.Fonts.Count; i++) sb.Append("{\\f").Append(i).Append(' ').Append(Esc(c.Fonts[i])).Append(";}");
            sb.Append("}{\\colortbl;");
            foreach (int col in c.Colors) sb.Append("\\red").Append(col & 255).Append("\\green").Append((col >> 8) & 255).Append("\\blue").Append((col >> 16) & 255).Append(';');
            sb.Append("}\r\n").Append(body).Append("}\r\n");
            return sb.ToString();
        }

        private static void WriteStory(Story st, Ctx c, StringBuilder sb)
        {
            // the story's last paragraph mark is implied
            WriteRange(st, 0, st.Length - 1, 0, new List<TableData>(), c, sb);
        }

        private static void ParaStart(Story st, int p, int depth, Ctx c, StringBuilder sb)
        {
            sb.Append("\\pard\\plain ");
            if (depth > 0) sb.Append("\\intbl\\itap").Append(depth).Append(' ');
            int a = p < st.Length ? st.F[p].Align : 0;
            if (a == 1) sb.Append("\\qc ");
            else if (a == 2) sb.Append("\\qr ");
            else if (a == 3) sb.Append("\\qj ");
        }

        private static void WriteRange(Story st, int s, int e, int depth, List<TableData> open, Ctx c, StringBuilder sb)
        {
            bool paraOpen = false;
            int p = s;
            while (p < e)
            {
                TableData t = st.Tables.Where(x => x.Start == p && !open.Contains(x) && x.End <= e).OrderByDescending(x => x.End).FirstOrDefault();
                if (t != null)
                {
                    open.Add(t);
                    WriteTable(st, t, depth + 1, open, c, sb);
                    open.Remove(t);
                    p = t.End;
                    paraOpen = false;
                    continue;
                }
                if (!paraOpen) { ParaStart(st, p, depth, c, sb); paraOpen = true; }
                FieldData f = st.Fields.FirstOrDefault(x => x.Start == p);
                if (f != null && f.End <= e)
                {
                    WriteField(st, f, c, sb);
                    p = f.End;
                    continue;
                }
                char ch = st.T[p];
                if (ch == '\r') { sb.Append("\\par\r\n"); paraOpen = false; p++; continue; }
                if (ch == '\u0001')
                {
                    ShapeData sh = st.Shapes.FirstOrDefault(x => x.Pos == p);
                    if (sh != null) WritePicture(sh, sb);
                    p++;
                    continue;
                }
                int q = p;
                while (q < e && st.F[q] == st.F[p] && st.T[q] != '\r' && st.T[q] != '\u0001' && st.T[q] != '\a'
                       && !st.Fields.Any(x => x.Start == q) && !st.Tables.Any(x => x.Start == q && !open.Contains(x))) q++;
                if (q == p) { p++; continue; }
                WriteRun(st.T.ToString(p, q - p), st.F[p], c, sb);
                p = q;
            }
        }

        private static void WriteRun(string text, CharFmt f, Ctx c, StringBuilder sb)
        {
            sb.Append("{\\f").Append(c.Font(f.Name)).Append("\\fs").Append((int)Math.Round(f.Size * 2));
            int col = c.Color(f.Color);
            if (col > 0) sb.Append("\\cf").Append(col);
            if (f.Bold) sb.Append("\\b");
            if (f.Hidden) sb.Append("\\v");
            sb.Append(' ').Append(Esc(text)).Append('}');
        }

        private static void WriteField(Story st, FieldData f, Ctx c, StringBuilder sb)
        {
            CharFmt fmt = st.F[f.Start];
            sb.Append("{\\field{\\*\\fldinst {FORMTEXT {\\*\\formfield{\\fftype0");
            if (f.OwnHelp) sb.Append("\\ffownhelp");
            if (f.OwnStatus) sb.Append("\\ffownstat");
            sb.Append("\\fftypetxt").Append(f.InputType);
            // Every field is written under the one name Text, and reading drops that name; Word
            // writes and reads each form field's own name here.
            sb.Append("{\\*\\ffname Text}");
            if (f.Default.Length > 0) sb.Append("{\\*\\ffdeftext ").Append(Esc(f.Default, true)).Append('}');
            if (f.Format.Length > 0) sb.Append("{\\*\\ffformat ").Append(Esc(f.Format, true)).Append('}');
            if (f.HelpText.Length > 0) sb.Append("{\\*\\ffhelptext ").Append(Esc(f.HelpText, true)).Append('}');
            if (f.StatusText.Length > 0) sb.Append("{\\*\\ffstattext ").Append(Esc(f.StatusText, true)).Append('}');
            sb.Append("}}}}{\\fldrslt ");
            WriteRun(st.Result(f), fmt, c, sb);
            sb.Append("}}");
        }

        private static void WritePicture(ShapeData s, StringBuilder sb)
        {
            sb.Append("{\\*\\shppict{\\pict{\\*\\picprop{\\sp{\\sn wzDescription}{\\sv ").Append(Esc(s.AlternativeText, true)).Append("}}}");
            bool jpeg = s.Data != null && s.Data.Length > 2 && s.Data[0] == 0xFF && s.Data[1] == 0xD8;
            sb.Append(jpeg ? "\\jpegblip" : "\\pngblip");
            sb.Append("\\picwgoal").Append((int)(s.Width * 20)).Append("\\pichgoal").Append((int)(s.Height * 20));
            sb.Append("\\picscalex").Append((int)s.ScaleWidth).Append("\\picscaley").Append((int)s.ScaleHeight).Append("\r\n");
            if (s.Data != null)
                for (int i = 0; i < s.Data.Length; i++) { sb.Append(s.Data[i].ToString("x2")); if (i % 64 == 63) sb.Append("\r\n"); }
            sb.Append("}}");
        }

        private static void WriteTable(Story st, TableData t, int depth, List<TableData> open, Ctx c, StringBuilder sb)
        {
            t.ComputeGrid();
            for (int r = 0; r < t.Rows.Count; r++)
            {
                // the row's grid slots: its own cells and the continuation of cells merged from above
                var slots = new List<Tuple<CellData, bool>>();
                var cover = t.AllCells.Where(x => x.GridRow < r && x.GridRow + x.RowSpan > r).ToList();
                int col = 0;
                foreach (CellData cell in t.Rows[r].Cells.Concat(new CellData[] { null }))
                {
                    int upto = cell == null ? int.MaxValue : cell.GridCol;
                    foreach (CellData above in cover.Where(x => x.GridCol >= col && x.GridCol < upto).OrderBy(x => x.GridCol))
                    { slots.Add(Tuple.Create(above, true)); col = above.GridCol + above.Span; }
                    if (cell == null) break;
                    slots.Add(Tuple.Create(cell, false));
                    col = cell.GridCol + cell.Span;
                }
                StringBuilder defs = new StringBuilder(t.Rows[r].HeadingFormat ? "\\trowd\\trhdr\\trgaph108 " : "\\trowd\\trgaph108 ");
                float x = 0;
                foreach (var sl in slots)
                {
                    CellData cell = sl.Item1;
                    float w = cell.Width / Math.Max(1, cell.Span);
                    for (int k = 0; k < cell.Span; k++)
                    {
                        if (cell.RowSpan > 1) defs.Append(sl.Item2 ? "\\clvmrg" : "\\clvmgf");
                        if (cell.Span > 1) defs.Append(k == 0 ? "\\clmgf" : "\\clmrg");
                        if (cell.VerticalAlignment == 1) defs.Append("\\clvertalc");
                        foreach (var b in new[] { Tuple.Create(-1, "t"), Tuple.Create(-2, "l"), Tuple.Create(-3, "b"), Tuple.Create(-4, "r"), Tuple.Create(3, "b") })
                        {
                            int ls;
                            if (!cell.Borders.TryGetValue(b.Item1, out ls)) ls = t.OutsideLineStyle;
                            if (ls != 0) defs.Append("\\clbrdr").Append(b.Item2).Append("\\brdrs\\brdrw10");
                            else defs.Append("\\clbrdr").Append(b.Item2).Append("\\brdrnone");
                        }
                        if (cell.Shading >= 0) defs.Append("\\clcbpat").Append(c.Color(cell.Shading));
                        x += w;
                        defs.Append("\\cellx").Append((int)(x * 20)).Append(' ');
                    }
                }
                if (depth == 1) sb.Append(defs).Append("\r\n");
                string cellEnd = depth == 1 ? "\\cell " : "\\nestcell ";
                foreach (var sl in slots)
                {
                    CellData cell = sl.Item1;
                    for (int k = 0; k < cell.Span; k++)
                    {
                        if (!sl.Item2 && k == 0 && cell.Mark > cell.Start) WriteRange(st, cell.Start, cell.Mark, depth, open, c, sb);
                        else ParaStart(st, cell.Start, depth, c, sb);
                        sb.Append(cellEnd);
                    }
                }
                if (depth == 1) sb.Append("\\row\r\n");
                else sb.Append("{\\*\\nesttableprops ").Append(defs).Append("\\nestrow}{\\nonesttables \\par}\r\n");
            }
        }

        private static string Esc(string s) { return Esc(s, false); }

        /// <summary>In destinations (variables, tags, alternative text) line ends are kept as \uN.</summary>
        private static string Esc(string s, bool dest)
        {
            StringBuilder sb = new StringBuilder();
            foreach (char ch in s ?? "")
            {
                if (ch == '\\' || ch == '{' || ch == '}') sb.Append('\\').Append(ch);
                else if (dest && ch < 32) sb.Append("\\u").Append((int)ch).Append('?');
                else if (ch == '\t') sb.Append("\\tab ");
                else if (ch == '\v') sb.Append("\\line ");
                else if (ch == '\r') sb.Append("\\par ");
                else if (ch == '\u2002') sb.Append("\\enspace ");
                else if (ch < 32) { }
                else if (ch > 126) sb.Append("\\u").Append((short)ch).Append('?');
                else sb.Append(ch);
            }
            return sb.ToString();
        }

        // ------------------------------------------------------------------ reading

        private sealed class Reader
        {
            private readonly Document _doc;
            private readonly string _s;
            private int _i;
            private Story _st;
            private readonly List<string> _fonts = new List<string>();
            private readonly List<int> _colors = new List<int>();

            private sealed class State
            {
                internal string Dest = "";      // "", skip, fonttbl, colortbl, docvar, ffdeftext, ...
                internal CharFmt Fmt = new CharFmt();
                internal int Uc = 1;
                internal State Clone() { State s = (State)MemberwiseClone(); return s; }
            }

            // paragraph and table state
            private int _align, _depth;
            private sealed class Level { internal TableData T; internal RowData Row; internal int CellStart; }
            private readonly List<Level> _levels = new List<Level>();
            private readonly Dictionary<int, List<string>> _defs = new Dictionary<int, List<string>>();
            private readonly Dictionary<int, List<float>> _defX = new Dictionary<int, List<float>>();
            private readonly Dictionary<int, bool> _hdr = new Dictionary<int, bool>();
            private List<string> _curDefs = new List<string>();
            private readonly List<string> _cellFlags = new List<string>();
            private int _defDepth = 1;

            // destination texts
            private readonly StringBuilder _dtext = new StringBuilder();
            private readonly List<string> _docvar = new List<string>();
            private string _propName;
            private FieldData _ff;
            private readonly Stack<int> _fieldStart = new Stack<int>();
            private ShapeData _pic;
            private StringBuilder _hex;
            private string _sn;

            internal Reader(Document doc, string s) { _doc = doc; _s = s; _st = doc.Main; }

            private int Pos { get { return _st.Length - 1; } }

            private void Append(string text, CharFmt f)
            {
                if (text.Length == 0) return;
                EnsureDepth();
                int p = Pos;
                _st.Insert(p, text, f);
                if (_align != 0) _st.SetFmt(p, p + text.Length, x => x.Align = _align);
            }

            private void EnsureDepth()
            {
                while (_levels.Count > _depth) _levels.RemoveAt(_levels.Count - 1);
                while (_levels.Count < _depth) _levels.Add(new Level { CellStart = Pos });
            }

            private void EndCell()
            {
                EnsureDepth();
                if (_depth == 0) return;
                Level l = _levels[_depth - 1];
                if (l.T == null) l.T = new TableData();
                if (l.Row == null) l.Row = new RowData();
                _st.Insert(Pos, "\a", _st.FmtAt(Pos));
                l.Row.Cells.Add(new CellData { Table = l.T, Start = l.CellStart, Mark = Pos - 1 });
                if (l.Row.Cells.Count == 1)
                {
                    l.Row.Mark = Pos;
                    l.T.Rows.Add(l.Row);
                    if (l.T.Rows.Count == 1) _st.Tables.Add(l.T);
                }
                l.CellStart = Pos;
            }

            private void EndRow(int depth)
            {
                _depth = depth;
                EnsureDepth();
                Level l = _levels[depth - 1];
                if (l.Row == null || l.Row.Cells.Count == 0) return;
                _st.Insert(Pos, "\a", _st.FmtAt(Pos));
                l.Row.Mark = Pos - 1;
                ApplyDefs(l.T, l.Row, depth);
                l.Row = null;
                l.CellStart = Pos;
            }

            private void ApplyDefs(TableData t, RowData row, int depth)
            {
                List<string> defs; _defs.TryGetValue(depth, out defs);
                List<float> xs; _defX.TryGetValue(depth, out xs);
                bool hdr; _hdr.TryGetValue(depth, out hdr);
                row.HeadingFormat = hdr;
                float prev = 0;
                List<CellData> cells = row.Cells.ToList();
                for (int i = 0; i < cells.Count; i++)
                {
                    CellData cell = cells[i];
                    string fl = defs != null && i < defs.Count ? defs[i] : "";
                    if (xs != null && i < xs.Count) { cell.Width = xs[i] - prev; prev = xs[i]; }
                    if (fl.Contains("clvertalc")) cell.VerticalAlignment = 1;
                    int k = fl.IndexOf("clcbpat");
                    if (k >= 0) { int ci = int.Parse(new string(fl.Substring(k + 7).TakeWhile(char.IsDigit).ToArray())); if (ci > 0 && ci <= _colors.Count) cell.Shading = _colors[ci - 1]; }
                    foreach (var b in new[] { Tuple.Create(-2, "l"), Tuple.Create(-4, "r"), Tuple.Create(3, "b") })
                        if (fl.Contains("clbrdr" + b.Item2 + "brdrnone")) cell.Borders[b.Item1] = 0;
                    if (fl.Contains("clmrg") && row.Cells.IndexOf(cell) > 0)
                    {
                        CellData left = row.Cells[row.Cells.IndexOf(cell) - 1];
                        left.Span++; left.Width += cell.Width;
                        RemoveCell(row, cell);
                    }
                    else if (fl.Contains("clvmrg"))
                    {
                        t.ComputeGrid();
                        int r = t.Rows.IndexOf(row);
                        CellData above = t.AllCells.FirstOrDefault(x => !row.Cells.Contains(x) && x.GridCol == cell.GridCol && x.GridRow + x.RowSpan == r);
                        if (above != null) { above.RowSpan++; RemoveCell(row, cell); }
                    }
                    t.ComputeGrid();
                }
            }

            private void RemoveCell(RowData row, CellData cell)
            {
                int s = cell.Start, n = cell.Mark + 1 - cell.Start;
                row.Cells.Remove(cell);
                _st.Delete(s, n);
            }

            internal void Run()
            {
                Stack<State> stack = new Stack<State>();
                State cur = new State();
                while (_i < _s.Length)
                {
                    char ch = _s[_i];
                    if (ch == '{')
                    {
                        _i++;
                        stack.Push(cur);
                        cur = cur.Clone();
                        cur.Fmt = cur.Fmt.Clone();
                        if (cur.Dest == "docvar") { cur.Dest = "docvarpart"; _dtext.Clear(); }
                        else if (cur.Dest == "field") cur.Dest = "fieldpart";
                        else if (cur.Dest == "header" || cur.Dest == "footer") cur.Dest = "";
                        else if (cur.Dest == "fonttbl") { cur.Dest = "fontentry"; _dtext.Clear(); }
                        if (_i < _s.Length - 1 && _s[_i] == '\\' && _s[_i + 1] == '*')
                        {
                            _i += 2;
                            while (_i < _s.Length && char.IsWhiteSpace(_s[_i])) _i++;
                            if (_i < _s.Length && _s[_i] == '\\') _i++;
                            string w; int? prm; ReadWord(out w, out prm);
                            BeginDest(cur, w, true);
                        }
                    }
                    else if (ch == '}')
                    {
                        _i++;
                        EndDest(cur);
                        if (stack.Count == 0) break;
                        State outer = stack.Pop();
                        cur = outer;
                    }
                    else if (ch == '\\')
                    {
                        _i++;
                        if (_i >= _s.Length) break;
                        char n = _s[_i];
                        if (n == '\\' || n == '{' || n == '}') { _i++; Text(cur, n.ToString()); }
                        else if (n == '\'')
                        {
                            string hx = _s.Substring(_i + 1, 2); _i += 3;
                            // Hex escapes are always decoded as code page 1252 here, whatever code
                            // page the file declares; RTF readers such as Word decode them by the
                            // document's code page.
                            Text(cur, Encoding.GetEncoding(1252).GetString(new[] { byte.Parse(hx, NumberStyles.HexNumber) }));
                        }
                        else if (n == '~') { _i++; Text(cur, "\u00a0"); }
                        else if (!char.IsLetter(n)) { _i++; }
                        else
                        {
                            string w; int? prm; ReadWord(out w, out prm);
                            Word(cur, w, prm);
                        }
                    }
                    else if (ch == '\r' || ch == '\n') _i++;
                    else
                    {
                        int j = _i;
                        while (j < _s.Length && _s[j] != '\\' && _s[j] != '{' && _s[j] != '}' && _s[j] != '\r' && _s[j] != '\n') j++;
                        Text(cur, _s.Substring(_i, j - _i));
                        _i = j;
                    }
                }
            }

            private void ReadWord(out string w, out int? prm)
            {
                int j = _i;
                while (j < _s.Length && char.IsLetter(_s[j])) j++;
                w = _s.Substring(_i, j - _i);
                int k = j;
                if (k < _s.Length && (_s[k] == '-' || char.IsDigit(_s[k]))) { k++; while (k < _s.Length && char.IsDigit(_s[k])) k++; }
                prm = k > j ? (int?)int.Parse(_s.Substring(j, k - j)) : null;
                if (k < _s.Length && _s[k] == ' ') k++;
                _i = k;
            }

            private void BeginDest(State cur, string w, bool star)
            {
                switch (w)
                {
                    case "docvar": cur.Dest = "docvar"; _docvar.Clear(); break;
                    case "userprops": cur.Dest = "userprops"; break;
                    case "formfield": cur.Dest = "formfield"; if (_ff == null) _ff = new FieldData(); break;
                    case "ffdeftext": case "ffformat": case "ffhelptext": case "ffstattext": case "ffname":
                        cur.Dest = w; _dtext.Clear(); break;
                    case "fldinst": cur.Dest = "fldinst"; break;
                    case "shppict": break;
                    case "picprop": cur.Dest = "picprop"; break;
                    case "nesttableprops": cur.Dest = ""; break;
                    default: if (star) cur.Dest = "skip"; break;
                }
            }

            private void EndDest(State cur)
            {
                switch (cur.Dest)
                {
                    case "docvarpart": _docvar.Add(_dtext.ToString()); _dtext.Clear(); break;
                    case "fontentry": _fonts.Add(_dtext.ToString().Trim().TrimEnd(';').Trim()); break;
                    case "docvar": if (_docvar.Count >= 2) _doc.Vars[_docvar[0]] = _docvar[1]; _docvar.Clear(); cur.Dest = ""; break;
                    case "propname": _propName = _dtext.ToString().Trim(); break;
                    case "staticval": if (_propName != null) _doc.Props[_propName] = _dtext.ToString(); _propName = null; break;
                    case "ffdeftext": _ff.Default = _dtext.ToString(); break;
                    case "ffformat": _ff.Format = _dtext.ToString(); break;
                    case "ffhelptext": _ff.HelpText = _dtext.ToString(); break;
                    case "ffstattext": _ff.StatusText = _dtext.ToString(); break;
                    case "field":
                        if (_fieldStart.Count > 0)
                        {
                            int s = _fieldStart.Pop();
                            if (_ff != null)
                            {
                                CharFmt f = _st.FmtAt(s + 1);
                                _st.Insert(s, "\u0013", f);
                                _st.Insert(Pos, "\u0015", f);
                                _ff.Start = s; _ff.End = Pos;
                                _st.Fields.Add(_ff);
                                _ff = null;
                            }
                        }
                        break;
                    case "pict":
                        if (_pic != null)
                        {
                            string h = _hex.ToString();
                            byte[] data = new byte[h.Length / 2];
                            for (int k = 0; k < data.Length; k++) data[k] = byte.Parse(h.Substring(2 * k, 2), NumberStyles.HexNumber);
                            _pic.Data = data;
                            Append("\u0001", cur.Fmt);
                            _pic.Pos = Pos - 1;
                            _st.Shapes.Add(_pic);
                            _pic = null;
                        }
                        break;
                    case "sv": if (_sn == "wzDescription" && _pic != null) _pic.AlternativeText = _dtext.ToString(); break;
                    case "sn": _sn = _dtext.ToString().Trim(); break;
                    case "header": case "footer": EnsureDepthZero(); _st = _doc.Main; break;
                }
            }

            private void EnsureDepthZero() { _depth = 0; _levels.Clear(); }

            private void Text(State cur, string t)
            {
                switch (cur.Dest)
                {
                    case "": case "fldrslt": Append(t, cur.Fmt); break;
                    case "colortbl": break;
                    case "pict": _hex.Append(new string(t.Where(Uri.IsHexDigit).ToArray())); break;
                    case "skip": case "fldinst": case "formfield": case "userprops": case "picprop": case "nonesttables": break;
                    default: _dtext.Append(t); break;
                }
            }

            private int _r, _g, _b;

            private void Word(State cur, string w, int? prm)
            {
                if (cur.Dest == "colortbl")
                {
                    if (w == "red") _r = prm ?? 0; else if (w == "green") _g = prm ?? 0; else if (w == "blue") { _b = prm ?? 0; _colors.Add(_r | (_g << 8) | (_b << 16)); }
                    return;
                }
                if (cur.Dest == "fonttbl" || cur.Dest == "fontentry") return;
                if (cur.Dest == "formfield")
                {
                    if (w == "fftypetxt") _ff.InputType = prm ?? 0;
                    else if (w == "ffownhelp") _ff.OwnHelp = true;
                    else if (w == "ffownstat") _ff.OwnStatus = true;
                    return;
                }
                if (cur.Dest == "pict")
                {
                    if (w == "picwgoal") _pic.Width = (prm ?? 0) / 20f;
                    else if (w == "pichgoal") _pic.Height = (prm ?? 0) / 20f;
                    else if (w == "picscalex") _pic.ScaleWidth = prm ?? 100;
                    else if (w == "picscaley") _pic.ScaleHeight = prm ?? 100;
                    else if (w == "bin") { }
                    return;
                }
                switch (w)
                {
                    case "fonttbl": cur.Dest = "fonttbl"; break;
                    case "colortbl": cur.Dest = "colortbl"; _colors.Clear(); break;
                    // Style sheet, document info and list tables are skipped whole here, whereas
                    // Word reads them into styles, document properties and list formatting.
                    case "stylesheet": case "info": case "listtable": case "listoverridetable": case "nonshppict": case "nonesttables":
                        cur.Dest = "skip"; break;
                    case "header": case "headerr": EnsureDepthZero(); _st = _doc.Header; cur.Dest = "header"; break;
                    case "footer": case "footerr": EnsureDepthZero(); _st = _doc.Footer; cur.Dest = "footer"; break;
                    case "propname": cur.Dest = "propname"; _dtext.Clear(); break;
                    case "staticval": cur.Dest = "staticval"; _dtext.Clear(); break;
                    case "field": cur.Dest = "field"; _fieldStart.Push(Pos); _ff = null; break;
                    case "fldrslt": cur.Dest = "fldrslt"; break;
                    case "pict": cur.Dest = "pict"; _pic = new ShapeData(); _hex = new StringBuilder(); break;
                    case "sn": cur.Dest = "sn"; _dtext.Clear(); break;
                    case "sv": cur.Dest = "sv"; _dtext.Clear(); break;
                    case "plain": cur.Fmt = new CharFmt(); break;
                    case "b": cur.Fmt.Bold = prm != 0; break;
                    case "v": cur.Fmt.Hidden = prm != 0; break;
                    case "fs": cur.Fmt.Size = (prm ?? 24) / 2f; break;
                    case "f": if (prm.HasValue && prm.Value < _fonts.Count) cur.Fmt.Name = _fonts[prm.Value]; break;
                    case "cf": cur.Fmt.Color = prm.HasValue && prm.Value > 0 && prm.Value <= _colors.Count ? _colors[prm.Value - 1] : -16777216; break;
                    case "uc": cur.Uc = prm ?? 1; break;
                    case "u":
                        Text(cur, ((char)(short)(prm ?? 63)).ToString());
                        for (int k = 0; k < cur.Uc && _i < _s.Length; k++) { if (_s[_i] == '\\') { string x; int? y; _i++; ReadWord(out x, out y); } else _i++; }
                        break;
                    case "par": if (cur.Dest == "" || cur.Dest == "header" || cur.Dest == "footer") Append("\r", cur.Fmt); else Text(cur, "\r"); break;
                    case "line": Text(cur, "\v"); break;
                    case "tab": Text(cur, "\t"); break;
                    case "enspace": Text(cur, "\u2002"); break;
                    case "pard": _align = 0; _depth = 0; break;
                    case "intbl": if (_depth == 0) _depth = 1; break;
                    case "itap": _depth = prm ?? 1; break;
                    case "qc": _align = 1; break;
                    case "qr": _align = 2; break;
                    case "qj": _align = 3; break;
                    case "ql": _align = 0; break;
                    case "trowd": _defDepth = Math.Max(1, _depth); _curDefs = new List<string>(); _defs[_defDepth] = _curDefs; _defX[_defDepth] = new List<float>(); _hdr[_defDepth] = false; _cellFlags.Clear(); break;
                    case "trhdr": _hdr[_defDepth] = true; break;
                    case "cellx": _curDefs.Add(string.Join("", _cellFlags)); _cellFlags.Clear(); if (_defX.ContainsKey(_defDepth)) _defX[_defDepth].Add((prm ?? 0) / 20f); break;
                    case "clvmgf": case "clvmrg": case "clmgf": case "clmrg": case "clvertalc": case "brdrnone":
                        _cellFlags.Add(w); break;
                    case "clbrdrl": case "clbrdrr": case "clbrdrb": case "clbrdrt": _cellFlags.Add(w); break;
                    case "clcbpat": _cellFlags.Add(w + (prm ?? 0) + "_"); break;
                    case "cell": if (_depth == 0) _depth = 1; EndCell(); break;
                    case "nestcell": EndCell(); break;
                    case "row": EndRow(1); break;
                    case "nestrow": EndRow(Math.Max(2, _defDepth)); break;
                }
            }
        }

        internal static void Read(Document d, string text)
        {
            new Reader(d, text).Run();
        }
    }
}
