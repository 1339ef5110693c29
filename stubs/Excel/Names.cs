// Stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel): a workbook's defined names.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Excel
{
    public interface Name
    {
        string Name { get; }
        /// <summary>The reference as Excel writes it, e.g. "=Sheet1!$B$7:$D$9".</summary>
        string Value { get; }
        Range RefersToRange { get; }
        void Delete();
    }

    public class DefinedName : Name
    {
        private readonly Names _names;
        internal Range _range;

        internal DefinedName(Names names, string name, Range range) { _names = names; Name = name; _range = range; }

        public string Name { get; }

        public string Value
        {
            get
            {
                string sheet = _range._ws.Name;
                if (!_names._wb._sheets.Contains(_range._ws)) sheet = "#REF";
                else if (!Regex.IsMatch(sheet, @"^[A-Za-z_][A-Za-z0-9_.]*$")) sheet = "'" + sheet.Replace("'", "''") + "'";
                return "=" + sheet + "!" + _range.Address();
            }
        }

        /// <summary>Throws when the name's sheet was deleted.</summary>
        public Range RefersToRange
        {
            get
            {
                if (!_names._wb._sheets.Contains(_range._ws)) throw new InvalidOperationException("The name refers to a deleted sheet.");
                return _range;
            }
        }

        public void Delete() { _names.Remove(this); }
    }

    /// <summary>The workbook's names, kept in alphabetical order as the host lists them.</summary>
    public class Names : IEnumerable
    {
        internal readonly Workbook _wb;
        private readonly List<DefinedName> _items = new List<DefinedName>();

        internal Names(Workbook wb) { _wb = wb; }

        public int Count { get { return _items.Count; } }

        /// <summary>By 1-based number or by name.</summary>
        public Name Item(object Index = null, object IndexLocal = null, object RefersTo = null)
        {
            // IndexLocal and RefersTo are ignored in this stub, unlike Excel, which can look a
            // name up by either. An unknown name throws IndexOutOfRangeException here rather than
            // Excel's COM error.
            if (Index is string s)
            {
                DefinedName n = _items.Find(x => string.Equals(x.Name, s, StringComparison.OrdinalIgnoreCase));
                if (n == null) throw new IndexOutOfRangeException("No such name: " + s);
                return n;
            }
            return _items[Convert.ToInt32(Index) - 1];
        }

        internal Name Find(Range r) { return _items.Find(x => x._range.SameAs(r)); }

        /// <summary>Defines the name for the range, replacing a name spelled the same.</summary>
        internal DefinedName Define(string name, Range range)
        {
            _items.RemoveAll(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
            DefinedName n = new DefinedName(this, name, range);
            int at = _items.FindIndex(x => string.Compare(x.Name, name, StringComparison.OrdinalIgnoreCase) > 0);
            _items.Insert(at < 0 ? _items.Count : at, n);
            _wb.Changed();
            return n;
        }

        internal void Remove(DefinedName n)
        {
            _items.Remove(n);
            _wb.Changed();
        }

        public IEnumerator GetEnumerator() { return _items.ToArray().GetEnumerator(); }
    }
}
