/*
 * Holds the data for one entry of the wizard lists, such as a field or a grouping node, together
 * with a small pairing of a Breaks value with its label. WzListItem keeps the element name and
 * source path passed to the constructor, plus the options the pages set: break, already sorted,
 * grouping direction, sort order and type, running total name and XSL, display text and type.
 * Wizard2XML reads these properties to build element names and attribute values.
 */
using System;

namespace TBTableWizard
{
    public class WzListItem
    {
        private string _fullpath;
        private string _text;
        private string _prefix;
        /// <summary>
        /// The constructor does not set Prefix, so it stays null until it is assigned.
        /// </summary>
        public string Prefix
        {
            get
            {
                return _prefix;
            }
            set
            {
                _prefix = value;
            }
        }
        public WzListItem(string pText,string pPath)
        {
            _text = pText;
            _fullpath = pPath;
        }
        private Breaks _break;
        private bool _already_sorted;
        /// <summary>
        /// Defaults to true, which Wizard2XML writes as direction down_free on the enclosing level.
        /// </summary>
        private bool _g_above = true;
        /// <summary>
        /// A non-empty running total name turns the item into a Running_Total_ column in
        /// Wizard2XML.
        /// </summary>
        public string RandomValueName
        {
            get
            {
                return _randam_value_name;
            }
            set
            {
                _randam_value_name = value;
            }
        }
        public string Xsl
        {
            get
            {
                return _xsl;
            }
            set
            {
                _xsl = value;
            }
        }
        public bool IsGroupAbove
        {
            get
            {
                return _g_above;
            }
            set
            {
                _g_above = value;
            }
        }

        public string Text            
        {
            get
            {
                return _text;
            }
            set
            {
                _text = value;
            }
        }
        public string Path
        {
            get
            {
                return _fullpath;
            }
            set
            {
                _fullpath = value;
            }
        }
        public Breaks Break
        {
            get
            {
                return _break;
            }
            set
            {
                _break = value;
            }
        }
        public bool AlreadySorted
        {
            get
            {
                return _already_sorted;
            }
            set
            {
                _already_sorted = value;
            }
        }
        public bool Sort_Ascending
        {
            get
            {
                return _radio_ascending;
            }
            set
            {
                _radio_ascending = value;
            }
        }
        /// <summary>
        /// True makes addSort write "text" as the sort datatype, false makes it write "number".
        /// </summary>
        public bool Sort_DateText
        {
            get
            {
                return _radio_text;
            }
            set
            {
                _radio_text = value;
            }
        }
        public string DispText
        {
            get
            {
                return _disp_text;
            }
            set
            {
                _disp_text = value;
            }
        }
        public string Type
        {
            get
            {
                return _type;
            }
            set
            {
                _type = value;
            }
        }

        /// <summary>
        /// Sorting defaults to ascending and text. These strings start empty, so the Length checks
        /// in Wizard2XML work until someone assigns null.
        /// </summary>
        private bool _radio_ascending = true;
        private bool _radio_text = true;
        private string _disp_text = "";
        private string _type = "";
        private string _xsl = "";
        private string _randam_value_name = "";
        /// <summary>
        /// Shows the display text when there is one, otherwise the element name.
        /// </summary>
        public override string ToString()
        {
            if (_disp_text.Length > 0)
            {
                return _disp_text;
            }
            return _text;
        }
    }
    /// <summary>
    /// Pairs a Breaks value with the label that ToString returns; the value cannot change after
    /// construction.
    /// </summary>
    public class WzBreak
    {
        private string _text;
        private Breaks _b;

        public Breaks Break
        {
            get
            {
                return _b;
            }
        }

        public WzBreak(Breaks pB, string pT )
        {
            _b = pB;
            _text = pT;
        }
        public override string ToString()
        {
            return _text;
        }
    }
}
