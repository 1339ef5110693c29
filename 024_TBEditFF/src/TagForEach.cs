/*
 * Represents a for-each tag that is read from and written back to one of three text forms:
 * 'for-each[@x]:node', 'for-each-group[@x]:node;group', or an xsl:for-each-group element. The
 * constructor parses the base tag's inside text; parse handles the two short forms and hands
 * anything else to parseXSL. generate picks the output form from the parsed state: XSL when that
 * form was parsed, the group form when a group node is set, and the plain form otherwise. The
 * @section, @column or @cell suffix is kept in mAt and written only while SectionBreak is true.
 */
using System;

namespace TBEditFF
{
    class TagForEach:Tag
    {
        public const String FE = "for-each";
        public const String FEG = "for-each-group";
        public const String ATSECTION = "@section";
        public const String ATCOLUMNS = "@column";
        public const String ATCELL = "@cell";
        public const String GA = "group-adjacent";
        private bool mIsOnGroup; // current-groupで出力するかどうか
        private String mForEachNode = "";
        private String mGroupByNode = "";
        private bool mIsSectionBreak; // 改段用タグ群@section;@column;@cell
        private bool _IsAlreadySorted; // xslのfor-each-groupタグを解析したときにセットする
        private ForEachATDef mAt;

        public bool IsAlreadySorted
        {
            get
            {
                return _IsAlreadySorted;
            }
            set
            {
                _IsAlreadySorted = value;
            }
        }
        public ForEachATDef AtDefinition
        {
            get
            {
                return mAt;
            }
            set
            {
                mAt = value;
            }
        }
        public bool SectionBreak
        {
            get
            {
                return mIsSectionBreak;
            }
            set
            {
                mIsSectionBreak = value;
            }
        }
        public bool IsOnGroup
        {
            get
            {
                return mIsOnGroup;
            }
            set
            {
                mIsOnGroup = value;
                // Clearing the flag leaves ForEachNode at CG; only setting it to true changes the
                // node.
                if (value)
                {
                    mForEachNode = CG;
                }
            }
        }
        public String ForEachNode
        {
            get
            {
                return mForEachNode;
            }
            set
            {
                mForEachNode = value;
            }
        }
        public String GroupByNode
        {
            get
            {
                return mGroupByNode;
            }
            set
            {
                mGroupByNode = value;
            }
        }

        /// <param name="pStr">中身だけのタグ</param>
        public TagForEach(String pStr)
            :base(pStr)
        {
            parse();
        }
        public override string generate()
        {
            // Once an XSL element has been parsed, the output stays XSL whatever the group node or
            // section-break settings are.
            if (_IsAlreadySorted)
            {
                return getXslForEachTag();
            }
            if (mGroupByNode.Length > 0)
            {
                return getForEachGroupTag();
            }
            return getForEachTag();
        }
        protected String getForEachTag()
        {
            string fe = FE;
            if (mIsSectionBreak)
            {
                fe = FE + getAt();
            }
            // Example: node 'item' with a cell break gives 'for-each@cell:item', which getTag then
            // wraps.
            return getTag(fe + ":" + mForEachNode);
        }
        protected String getForEachGroupTag()
        {
            String fn = mGroupByNode;
            String slash = "";
            // A group node with no backslash and no "./" prefix is made relative with "./".
            if (fn.IndexOf('\\') == -1 && !fn.StartsWith("./"))
            {
                slash = "./";
            }
            String fegStr = FEG;
            if (mIsSectionBreak)
            {
                fegStr = FEG + getAt();
            }
            // Example: node 'item', group 'key' and section break on give
            // 'for-each-group@section:item;./key'.
            return getTag(fegStr + ":" + mForEachNode + 
                ";" + slash + mGroupByNode);
        }
        private String getAt()
        {
            if(mAt == ForEachATDef.SECTION)
            {
                return ATSECTION;
            }
            if(mAt == ForEachATDef.COLUMN)
            {
                return ATCOLUMNS;
            }
            if(mAt == ForEachATDef.CELL)
            {
                return ATCELL;
            }
            // No suffix is added when mAt is none of the three, so turning on SectionBreak alone
            // adds nothing.
            return "";
        }

        protected String getXslForEachTag()
        {
            // Both 'item' and '/item' become './/item', because a leading slash switches the
            // prefix to './'. parseXSL strips './/' again, so the node read back is 'item'.
            String node = ".//";
            if (mForEachNode.StartsWith("/"))
            {
                node = "./";
            }
            return "<xsl:for-each-group select=\"" + node + mForEachNode + "\" group-adjacent=\"" + mGroupByNode + "\">";
        }

        protected void parse()
        {
            string t = mInsideStr;
            // All spaces are removed before matching, so 'for-each : item' parses like
            // 'for-each:item'.
            t = t.Replace(" ", "");
            // The group form is checked first because 'for-each-group' also starts with
            // 'for-each'. This form expects ':' before the node and ';' between the node and the
            // group node.
            if (t.StartsWith(FEG))
            {
                int iCol = t.IndexOf(":") + 1;
                mForEachNode = t.Substring(iCol, t.IndexOf(";") - iCol);
                mGroupByNode = t.Substring(t.IndexOf(";") + 1);
                mIsSet = true;
            }
            else if (t.StartsWith(FE))
            {
                mForEachNode = t.Substring(t.IndexOf(":") + 1);
                mIsSet = true;
            }
            else
            {
                parseXSL();
                return;
            }
            if (mForEachNode == CG)
            {
                mIsOnGroup = true;
            }
            // Only the text before the first ':' is searched for a suffix, and IndexOf > 0 skips
            // index 0, where the keyword itself sits. Example: 'for-each-group@section:item;key'
            // yields SECTION; the first of section, column and cell that is found wins.
            int iAt = t.IndexOf(":");
            if (iAt > 0)
            {
                if (t.Substring(0, iAt).IndexOf(ATSECTION) > 0)
                {
                    mIsSectionBreak = true;
                    mAt = ForEachATDef.SECTION;
                    return;
                }
                if (t.Substring(0, iAt).IndexOf(ATCOLUMNS) > 0)
                {
                    mIsSectionBreak = true;
                    mAt = ForEachATDef.COLUMN;
                    return;
                }
                if (t.Substring(0, iAt).IndexOf(ATCELL) > 0)
                {
                    mIsSectionBreak = true;
                    mAt = ForEachATDef.CELL;
                }
            }
        }
        /// <summary>
        /// xslのfor-each-groupタグを解析する
        /// </summary>
        protected void parseXSL()
        {
            string fn = mInsideStr;
            fn = fn.Replace(" ", "");
            // Every './/' is removed from the whole element, which drops the prefix that
            // getXslForEachTag writes in front of the select path.
            fn = fn.Replace(".//", "");
            if (fn.StartsWith("<xsl:for-each-group"))
            {
                _IsAlreadySorted = true;
                mIsSet = true;
            }
            else
            {
                // Text in none of the three forms leaves every field at its default, and mIsSet is
                // not set here.
                return;
            }
            // node
            String selForEach = "select=\"";
            int s = fn.IndexOf(selForEach);
            int es = s + selForEach.Length;
            int ee = fn.IndexOf("\"", es);
            // Each attribute value runs from just after its opening quote up to the next quote.
            // The whole element is searched for each attribute name.
            mForEachNode = fn.Substring(es, ee - es);
            
            String selGroup = "group-adjacent=\"";
            s = fn.IndexOf(selGroup);
            es = s + selGroup.Length;
            ee = fn.IndexOf("\"", es);
            mGroupByNode = fn.Substring(es, ee - es);

            if (mForEachNode == CG)
            {
                mIsOnGroup = true;
            }
        }
    }
}
