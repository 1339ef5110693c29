// Stand-in for Microsoft Word (Microsoft.Office.Interop.Word): Range, Find, Font, ParagraphFormat,
// Shading, Paragraphs, form fields and text input, over the plain document model in Model.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Presents the story model through Word-shaped public classes. A Range is a start and an end
    /// that its Story keeps in step with insertions and deletions. Find, Font, ParagraphFormat,
    /// Paragraphs, FormFields, InlineShapes, Tables and Cells each build a new view over that span
    /// on every access, and that view reads or changes the story directly. Optional COM arguments
    /// come in as object and pass through Arg, where null or Missing selects the default. Text,
    /// InsertAfter and InsertBefore pass the range itself to Story.Insert, so the story leaves that
    /// range alone and the method then sets its bounds.
    /// </summary>
    internal static class Arg
    {
        internal static bool Given(object o) { return o != null && !(o is System.Reflection.Missing); }
        internal static int Int(object o, int def) { return Given(o) ? Convert.ToInt32(o) : def; }
        internal static bool Bool(object o, bool def) { return Given(o) ? Convert.ToBoolean(o) : def; }
        internal static string Str(object o, string def) { return Given(o) ? Convert.ToString(o) : def; }
    }

    public class Range
    {
        internal readonly Story St;
        internal int S, E;
        internal int LastMatchS = -1, LastMatchE = -1;

        internal Range(Story st, int s, int e)
        {
            St = st;
            S = Math.Max(0, Math.Min(s, st.Length));
            E = Math.Max(S, Math.Min(e, st.Length));
            st.Track(this);
        }

        public Application Application { get { return St.Doc.Application; } }
        public Document Document { get { return St.Doc; } }

        public int Start
        {
            get { return S; }
            set { S = Math.Max(0, Math.Min(value, St.Length)); if (E < S) E = S; }
        }

        public int End
        {
            get { return E; }
            set { E = Math.Max(0, Math.Min(value, St.Length)); if (S > E) S = E; }
        }

        public string Text
        {
            // as in Word, a form field gives its result text without the field's own marks
            get { return St.T.ToString(S, E - S).Replace("\u0013", "").Replace("\u0015", ""); }
            set
            {
                int s = S;
                CharFmt fmt = St.FmtAt(s + 1 <= E ? s + 1 : s);
                St.Delete(S, E - S);
                string v = (value ?? "").Replace("\r\n", "\r").Replace('\n', '\r');
                St.Insert(s, v, fmt, this);
                S = s; E = s + v.Length;
            }
        }

        public void SetRange(int Start, int End)
        {
            S = Math.Max(0, Math.Min(Start, St.Length));
            E = Math.Max(S, Math.Min(End, St.Length));
        }

        /// <summary>1 = to the start, 0 = to the end (wdCollapseStart / wdCollapseEnd).</summary>
        public void Collapse(object Direction = null)
        {
            if (Arg.Int(Direction, 1) == 0) S = E; else E = S;
        }

        public void InsertAfter(string Text)
        {
            string v = (Text ?? "").Replace("\r\n", "\r").Replace('\n', '\r');
            int s = S, e = E;
            St.Insert(e, v, St.FmtAt(e), this);
            S = s; E = e + v.Length;
        }

        public void InsertBefore(string Text)
        {
            string v = (Text ?? "").Replace("\r\n", "\r").Replace('\n', '\r');
            int s = S, e = E;
            St.Insert(s, v, St.FmtAt(s), this);
            S = s; E = e + v.Length;
        }

        /// <summary>
        /// Unit and Count are ignored here: the whole range is deleted, or one character when it is
        /// collapsed, whereas Word deletes Count units of the given Unit.
        /// </summary>
        public object Delete(object Unit = null, object Count = null)
        {
            int n = E - S;
            if (n == 0 && S < St.Length - 1) n = 1;
            St.Delete(S, n);
            E = S;
            return n;
        }

        public void Select()
        {
            Selection sel = St.Doc.Window.Selection;
            sel.Place(St, S, E);
        }

        public bool InRange(Range Range)
        {
            return Range != null && Range.St == St && S >= Range.S && E <= Range.E;
        }

        /// <summary>
        /// Each access gives a new Find, so settings made through one access are gone at the next;
        /// in Word the range's Find keeps its settings between accesses.
        /// </summary>
        public Find Find { get { return new Find(this); } }
        public Font Font { get { return new Font(St, S, E, null); } }
        public ParagraphFormat ParagraphFormat { get { return new ParagraphFormat(St, S, E); } }
        public Paragraphs Paragraphs { get { return new Paragraphs(St, S, E); } }
        public FormFields FormFields { get { return new FormFields(St, S, E, false); } }
        public InlineShapes InlineShapes { get { return new InlineShapes(St, S, E, null); } }
        public Tables Tables { get { return new Tables(St, S, E, false); } }
        public Cells Cells { get { return new Cells(St, St.CellsIn(S, E)); } }

        private Shading _shading;
        public Shading Shading
        {
            get
            {
                List<CellData> cells = St.CellsIn(S, E);
                if (cells.Count > 0 && St.TableAt(S) != null) return new Shading(cells);
                return _shading ?? (_shading = new Shading(null));
            }
        }

        public object Style
        {
            get { return St.FmtAt(S + 1).Style; }
            set { St.SetFmt(St.ParaStart(S), St.ParaEnd(Math.Max(S, E - 1)), f => f.Style = value); }
        }
    }

    public class Find
    {
        private readonly Range _r;
        internal Find(Range r) { _r = r; Text = ""; Forward = true; }

        public bool MatchFuzzy { get; set; }
        public bool MatchWildcards { get; set; }
        public bool MatchCase { get; set; }
        public bool MatchWholeWord { get; set; }
        public bool Forward { get; set; }
        public string Text { get; set; }
        public bool Found { get; private set; }

        /// <summary>
        /// No formatting or fuzzy criteria exist in this stub, so both do nothing; in Word they
        /// clear the formatting and fuzzy options set for the search.
        /// </summary>
        public void ClearFormatting() { }
        public void ClearAllFuzzyOptions() { }

        /// <summary>
        /// Searches the range; a collapsed range, or one still holding the last match, searches on to
        /// the end of the story (backwards: from the start). On success the range becomes the match.
        /// </summary>
        public bool Execute(object FindText = null, object MatchCase = null, object MatchWholeWord = null,
            object MatchWildcards = null, object MatchSoundsLike = null, object MatchAllWordForms = null,
            object Forward = null, object Wrap = null, object Format = null, object ReplaceWith = null,
            object Replace = null)
        {
            // MatchWholeWord, MatchWildcards, MatchSoundsLike, MatchAllWordForms, Wrap, Format,
            // ReplaceWith and Replace are read by nothing here, so no replacing or wrapping
            // happens; Word's Execute replaces text when asked to and wraps as Wrap says.
            string what = Arg.Str(FindText, Text) ?? "";
            bool fwd = Arg.Bool(Forward, this.Forward);
            bool mc = Arg.Bool(MatchCase, this.MatchCase);
            Text = what;
            Found = false;
            if (what.Length == 0) return false;
            // as Range.Text, the text searched leaves out the form fields' own marks; pos maps it back
            string raw = _r.St.T.ToString();
            StringBuilder sb = new StringBuilder();
            List<int> pos = new List<int>();
            for (int i = 0; i < raw.Length; i++)
                if (raw[i] != '\u0013' && raw[i] != '\u0015') { sb.Append(raw[i]); pos.Add(i); }
            pos.Add(raw.Length);
            string all = sb.ToString();
            Func<int, int> at0 = p => { int k = pos.BinarySearch(p); return k >= 0 ? k : ~k; };
            bool again = _r.S == _r.LastMatchS && _r.E == _r.LastMatchE;
            int from, to;
            if (fwd)
            {
                from = again || _r.S == _r.E ? _r.E : _r.S;
                to = again || _r.S == _r.E ? all.Length : _r.E;
            }
            else
            {
                from = again || _r.S == _r.E ? 0 : _r.S;
                to = _r.S == _r.E || again ? _r.S : _r.E;
            }
            from = at0(from); to = at0(to);
            StringComparison cmp = mc ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            int at = -1;
            if (to - from >= what.Length)
                at = fwd ? all.IndexOf(what, from, to - from, cmp)
                         : all.LastIndexOf(what, to - 1, to - from, cmp);
            if (at < 0) return false;
            _r.S = pos[at]; _r.E = pos[at + what.Length - 1] + 1;
            _r.LastMatchS = _r.S; _r.LastMatchE = _r.E;
            Found = true;
            return true;
        }
    }

    public class Font
    {
        private readonly Story _st;
        private readonly int _s, _e;
        private readonly Selection _sel;
        internal Font(Story st, int s, int e, Selection sel) { _st = st; _s = s; _e = e; _sel = sel; }

        private CharFmt Get()
        {
            if (_sel != null && _s == _e) return _sel.InsertFmt;
            // A range with mixed formatting reports its first character's values here, whereas
            // Word reports an undefined value for a mixed property.
            return _s < _e ? _st.F[_s] : _st.FmtAt(_s);
        }

        private void Set(Action<CharFmt> a)
        {
            if (_s < _e) _st.SetFmt(_s, _e, a);
            else if (_sel != null) { _sel.InsertFmt = _sel.InsertFmt.Clone(); a(_sel.InsertFmt); }
        }

        public float Size { get { return Get().Size; } set { Set(f => f.Size = value); } }
        public string Name { get { return Get().Name; } set { Set(f => f.Name = value); } }
        public int Color { get { return Get().Color; } set { Set(f => f.Color = value); } }
        public bool Hidden { get { return Get().Hidden; } set { Set(f => f.Hidden = value); } }
        public bool Bold { get { return Get().Bold; } set { Set(f => f.Bold = value); } }
    }

    public class ParagraphFormat
    {
        private readonly Story _st;
        private readonly int _s, _e;
        internal ParagraphFormat(Story st, int s, int e) { _st = st; _s = s; _e = e; }

        public int Alignment
        {
            get { return _st.FmtAt(_s + 1).Align; }
            set { _st.SetFmt(_st.ParaStart(_s), _st.ParaEnd(Math.Max(_s, _e - 1)), f => f.Align = value); }
        }
    }

    public class Shading
    {
        private readonly List<CellData> _cells;
        private int _bg = -16777216, _fg = -16777216, _tex;
        internal Shading(List<CellData> cells) { _cells = cells; }

        public int BackgroundPatternColor
        {
            get { return _cells != null && _cells.Count > 0 ? _cells[0].Shading : _bg; }
            set { _bg = value; if (_cells != null) foreach (CellData c in _cells) c.Shading = value; }
        }
        /// <summary>
        /// These two are only stored on this object and reach no cell or text, unlike Word, where
        /// setting them changes the shading shown.
        /// </summary>
        public int ForegroundPatternColor { get { return _fg; } set { _fg = value; } }
        public int Texture { get { return _tex; } set { _tex = value; } }
    }

    public class Paragraphs : IEnumerable
    {
        private readonly List<Paragraph> _items = new List<Paragraph>();
        internal Paragraphs(Story st, int s, int e)
        {
            int p = st.ParaStart(s);
            do
            {
                int pe = st.ParaEnd(p);
                _items.Add(new Paragraph(new Range(st, p, pe)));
                if (pe <= p) break;
                p = pe;
            } while (p < e && p < st.Length);
        }
        public int Count { get { return _items.Count; } }
        [IndexerName("Item")]
        public Paragraph this[int Index] { get { return _items[Index - 1]; } }
        public Paragraph First { get { return _items[0]; } }
        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public class Paragraph
    {
        internal Paragraph(Range r) { Range = r; }
        public Range Range { get; private set; }
    }

    public class FormFields : IEnumerable
    {
        private readonly Story _st;
        private readonly int _s, _e;
        private readonly bool _all;
        internal FormFields(Story st, int s, int e, bool all) { _st = st; _s = s; _e = e; _all = all; }

        private List<FieldData> List()
        {
            return _all ? _st.Fields.OrderBy(f => f.Start).ToList() : _st.FieldsIn(_s, _e);
        }

        public int Count { get { return List().Count; } }

        [IndexerName("Item")]
        public FormField this[object Index]
        {
            get
            {
                List<FieldData> l = List();
                if (Index is string)
                {
                    // Word finds a form field by its name; this stub has no names and throws
                    // instead.
                    throw new ArgumentException("Form fields have no names here: " + Index);
                }
                return new FormField(_st, l[Convert.ToInt32(Index) - 1]);
            }
        }

        /// <summary>Replaces the range with a new form field of the type (70 = text input).</summary>
        public FormField Add(Range Range, object Type)
        {
            FieldData f = Range.St.AddField(Range.S, Range.E, Arg.Int(Type, 70));
            return new FormField(Range.St, f);
        }

        public IEnumerator GetEnumerator() { return List().Select(f => new FormField(_st, f)).GetEnumerator(); }
    }

    public class FormField
    {
        internal readonly Story St;
        internal readonly FieldData D;
        internal FormField(Story st, FieldData d) { St = st; D = d; }

        public int Type { get { return D.Type; } }
        /// <summary>
        /// Always empty in this stub; in Word a form field has a name.
        /// </summary>
        public string Name { get { return ""; } }
        public string StatusText { get { return D.StatusText; } set { D.StatusText = value ?? ""; St.Doc.Touch(); } }
        public string HelpText { get { return D.HelpText; } set { D.HelpText = value ?? ""; St.Doc.Touch(); } }
        public bool OwnHelp { get { return D.OwnHelp; } set { D.OwnHelp = value; } }
        public bool OwnStatus { get { return D.OwnStatus; } set { D.OwnStatus = value; } }
        public string EntryMacro { get { return D.EntryMacro; } set { D.EntryMacro = value ?? ""; } }
        public string ExitMacro { get { return D.ExitMacro; } set { D.ExitMacro = value ?? ""; } }
        public bool Enabled { get { return D.Enabled; } set { D.Enabled = value; } }
        public string Result { get { return St.Result(D); } set { St.SetResult(D, value); } }
        public Range Range { get { return new Range(St, D.Start, D.End); } }
        public TextInput TextInput { get { return new TextInput(this); } }
        public void Select() { St.Doc.Window.Selection.Place(St, D.Start, D.End); }
        public void Delete() { St.Delete(D.Start, D.End - D.Start); }
    }

    public class TextInput
    {
        private readonly FormField _ff;
        internal TextInput(FormField ff) { _ff = ff; }

        public bool Valid { get { return _ff.D.Type == 70; } }
        public string Default { get { return _ff.D.Default; } set { _ff.D.Default = value ?? ""; } }
        public int Type { get { return _ff.D.InputType; } }
        public string Format { get { return _ff.D.Format; } }
        public int Width { get { return _ff.D.Width; } set { _ff.D.Width = value; } }

        /// <summary>Sets the input type, default text (also shown as the result) and format.</summary>
        public void EditType(object Type, object Default = null, object Format = null, object Enabled = null)
        {
            _ff.D.InputType = Arg.Int(Type, 0);
            if (Arg.Given(Format)) _ff.D.Format = Convert.ToString(Format);
            if (Arg.Given(Enabled)) _ff.D.Enabled = Convert.ToBoolean(Enabled);
            if (Arg.Given(Default))
            {
                _ff.D.Default = Convert.ToString(Default);
                _ff.St.SetResult(_ff.D, _ff.D.Default.Length > 0 ? _ff.D.Default : new string('\u2002', 5));
            }
            _ff.St.Doc.Touch();
        }
    }
}
