using System;
using System.Drawing;

namespace TBEditFF
{
    class Colors
    {

        /// <summary>
        /// Names starting with "#" are read as HTML colours and anything else as a known colour
        /// name. Parse errors give white.
        /// </summary>
        public static Color getColor(string pstr)
        {
            Color returnColor = Color.White;
            try
            {
                if (pstr.IndexOf("#") == 0)
                {
                    returnColor = System.Drawing.ColorTranslator.FromHtml(pstr);
                }
                else
                {
                    returnColor = Color.FromName(pstr);
                }
            }
            catch
            {
            }
            return returnColor;
        }
    }
}
