/*
 * Provides two helpers for tag text: a length check that warns the user with a localized message
 * box, and a parenthesis matcher. getClosePosition walks the delimiters from left to right and
 * tracks nesting depth. getValueInParenthesis uses that position to cut out the contents of the
 * first opening parenthesis and its matching close.
 */
using System;

using System.Windows.Forms;
using TalmeTix;

using TelvaNia;

namespace TBEditFF
{
    public class CommonUtil
    {
        /// <summary>
        /// Returns true when the text is over 393 characters, after showing the translated
        /// "message3" text, and false otherwise. Any exception, including a null argument, is
        /// swallowed and also yields true.
        /// </summary>
        public static bool checkFFTextTooLong(string txt)
        {
            try
            {
                if (txt.Length > 393)
                {
                    XliffTranslator xtran = new XliffTranslator();
                    TBProperty tbp = new TBProperty();
                    FileTranslationAgent fta = new FileTranslationAgent();
                    xtran.addTranslationAgent(fta);
                    xtran.setCurrentLocale(tbp.UILocale);
                    string s = xtran.GetTranslation("message3");

                    MessageBox.Show(s);
                    return true;
                }
                return false;
            }
            catch
            {
            }

            return true;
        }
        public string getValueInParenthesis(string pStr)
        {
            // The -1 turns the close index into the last index inside the brackets, and a -1 from
            // getClosePosition becomes -2, which gives an empty string. Example: for "sum(a(b))"
            // the close is 8 and s is 3, so Substring(4, 4) returns "a(b)".
            int res = getClosePosition(pStr, "(", ")") - 1;
            if (res < 0)
            {
                return "";
            }
            int s = pStr.IndexOf("(");

            return pStr.Substring(s + 1, res - s);
        }

        public int getClosePosition(string pStr, string pS, string pE)
        {
            int sp = -1;
            int ep = -1;
            string nst = pStr;

            int po = 0;
            int laststp = 0;

            // Each pass consumes one delimiter, so -1 comes back when the first delimiter is a
            // close, a start is never closed, none is present, or more than 100 delimiters come
            // before balance.
            for (int n = 0; n < 100; n++)
            {
                sp = nst.IndexOf(pS, laststp);
                ep = nst.IndexOf(pE, laststp);

              
                if (ep == -1 && sp == -1)
                {
                    break;
                }
                else if (sp < ep && sp != -1)
                {
                    po++;
                    laststp = sp+1;
                }
                else if (ep < sp && ep != -1)
                {
                    po--;
                    laststp = ep + 1;
                }
                else if (sp != -1 && ep == -1)
                {
                    break;
                }
                else if (sp == -1 && ep != -1)
                {
                    po--;
                    laststp = ep + 1;
                }
                if (po == 0)
                {
                    return ep;
                }
                if (po < 0)
                {
                    break;
                }

            }

            return -1;


        }
    }
}
