/*
 * Parses a single XSL start tag such as "<xsl:sort select=x>" into an element name and an
 * attribute dictionary, and writes it back out with generate. stripTag keeps the text between the
 * first "<" and the next ">". parse splits that text into the element and an attribute string,
 * which setAttributes breaks into key/value pairs. Any text stored in NodeValue is appended after
 * the generated tag.
 */
using System;
using System.Collections.Generic;

namespace TBEditFF
{
    class TagXSL : Tag
    {
        public const string XSLS = "xsl:";
        public const string SEL = "select";

        private Dictionary<string, string> mAttriDic = new Dictionary<string, string>();
        protected string mElement = "";
        protected string mValue = "";
        protected bool mNoChildren = false;

        public string this[string s] {

            get
            {
                 return  mAttriDic[s ];

            }
            set
            {
                // Dictionary.Add is used, so assigning a key that already exists throws. Reading a
                // missing key throws as well.
                mAttriDic.Add(s, value);

            }
        }

        public bool NoChildren {
            get { return mNoChildren; }
            set { mNoChildren = value; }
        }

        public  string Element
        {
            get { return mElement; }
            set { mElement = value; }
        }

        public string NodeValue
        {
            get { return mValue; }
            set { mValue = value; }
        }

        public TagXSL(string pStr)
            : base("")
        {
            mInsideStr = stripTag(pStr);
            parse();
        }

        protected String getTag(String pStr)
        {
            string aStr =  "<" + pStr + ">";
            return aStr;
        }

        protected String stripTag(String pTag)
        {
            string aStr = pTag ;
            try
            {
                // When there is no "<", IndexOf gives -1 and the +1 makes this Substring(0), which
                // keeps the whole string. When there is no ">", the next Substring throws and the
                // catch returns the text with only its leading part cut.
                aStr = aStr.Substring(aStr.IndexOf("<") + "<".Length);
                aStr = aStr.Substring(0, aStr.IndexOf(">"));
            }
            catch { }
            return aStr;
        }


        protected virtual void parse()
        {
            string t = mInsideStr;
            if (t.StartsWith(XSLS))
            {
                mIsSet = true;
                t = t.Substring (t.IndexOf(":") + 1);
                int g = t.IndexOf(" ");
                // With no space there are no attributes, so a trailing "/" is removed, the tag is
                // treated as self-closing, and NoChildren is set to true.
                if (g < 0)
                {
                    if (t.EndsWith("/"))
                    {
                        t = t.Substring(0, t.Length - 1);
                    }
                    mElement = t;
                    mAttriDic.Clear();
                    mNoChildren = true;
                    return;
                }

                mElement = t.Substring(0, g);
                string q = t.Substring(g + 1);
                setAttributes(q);
            }
        }

        protected void setAttributes(string pStr)
        {
            string bodystr = pStr;
            mAttriDic.Clear();
            string[] ssts = bodystr.Split(' ');
            foreach (string ss in ssts)
            {
                string strb = ss.Trim();
                // Tokens without "=", or that start with "=", are ignored. The value is whatever
                // follows the first "=" up to the next "=", quotes included. A repeated attribute
                // name makes Add throw.
                if (strb.IndexOf("=") >= 1)
                {
                    string[] atris = strb.Split('=');
                    mAttriDic.Add(atris[0], atris[1]);
                }

            }
        }

        public override string generate()
        {
            string ss = "";
            ss = XSLS + mElement;

            foreach (string s in mAttriDic.Keys)
            {
                // For example, element "sort" with key select and value name produces "<xsl:sort
                // select=\"name\">".
                ss += " " + s + "=\"" + mAttriDic[s] + "\"";
            }

            if (mNoChildren)
            {
                ss += "/";
            }

            return getTag(ss) + mValue;
        }

    }
}
