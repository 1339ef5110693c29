/*
 * Handles an XSL closing tag such as "abc</xsl:if>". It captures the element name, and any text
 * before the "<" becomes NodeValue.
 */
using System;

namespace TBEditFF
{
    class TagXSLEnd : TagXSL
    {
        private string mFullString = "";
        /// <summary>
        /// base("") already runs this overridden parse while mFullString still holds "" and
        /// mInsideStr is still empty. The fields are therefore set here and parse is run again on
        /// the real input.
        /// </summary>
        public TagXSLEnd(string pStr)
            : base("")
        {
            mFullString = pStr;
            mInsideStr = stripTag(pStr);
            parse();
        }

        protected override  void parse()
        {
            try
            {
                string t = mInsideStr;
                if (t.StartsWith("/xsl:"))
                {
                    mIsSet = true;
                    t = t.Substring(t.IndexOf(":") + 1);
                    mElement = t;
                    if (mFullString.IndexOf("<") > 0)
                    {
                        mValue = mFullString.Substring(0, mFullString.IndexOf("<"));
                    }
                }
            }
            catch { }

        }

        public override string generate()
        {
            string ss = "";
            ss = "/xsl:" + mElement;
            // Only the closing tag is produced; the captured mValue is not written out.
            return getTag(ss) ;
        }

    }
}
