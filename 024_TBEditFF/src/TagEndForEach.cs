/*
 * Represents the closing tag of a for-each or for-each-group block and turns it back into text.
 * The constructor first tries the XSL form through parseXsl and falls back to parse only when that
 * leaves mIsSet false. generate then emits either the XSL closing tag as a literal or the base end
 * tag, after storing the matching element name in mEndFor.
 */
using System;

namespace TBEditFF
{
    class TagEndForEach : TagEnd
    {
        public const string FE = "for-each";
        public const string FEG = "for-each-group";
        public const string XSLFEG = "</xsl:for-each-group>";
        private bool mIsGroup;
        private bool _IsXsl = false;

        public bool IsXsl
        {
            get { return _IsXsl; }
            set { _IsXsl = value; }
        }


        public bool IsGroup
        {
            get { return mIsGroup; }
            set { mIsGroup = value; }
        }

        public TagEndForEach(string pStr)
            : base(pStr)
        {
            // parseXsl removes every space before comparing, so "</xsl: for-each-group >" also
            // matches XSLFEG.
            parseXsl(pStr);
            if (mIsSet) return;
            parse();
        }

        public override string generate()
        {
            // The XSL form is returned as the fixed constant and never goes through getEndTag.
            if (_IsXsl) return XSLFEG;
            if (mIsGroup)
            {
                mEndFor = FEG;
            }
            else
            {
                mEndFor = FE;
            }

            return getEndTag();
        }

        protected void parse()
        {
            // Only trailing whitespace is trimmed, so a leading space stops either name from
            // matching and leaves mIsSet unchanged.
            string es = mEndFor.TrimEnd();
            if (es == FE)
            {
                mIsGroup = false;
                mIsSet = true;
                return;
            }

            if (es == FEG)
            {
                mIsGroup = true;
                mIsSet = true;
                return;
            }
        }

        protected void parseXsl(string pStr)
        {
            string bodystr = pStr.Replace(" ", "");
            if (bodystr == XSLFEG)
            {
                mIsGroup = true;
                mIsSet = true;
                _IsXsl = true;
                return;
            }

        }

    }
}
