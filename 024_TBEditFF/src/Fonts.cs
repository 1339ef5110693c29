/*
 * Maps FontWeight values to the CSS-style weight strings and to 8-point Arial fonts used for
 * display.
 */
using System.Drawing;

namespace TBEditFF
{
    class Fonts
    {
        public const string REGULARS = "normal";
        public const string BOLDS = "bold";
        public const string ITALICS = "italic";
        public const string BOLD_ITALICS = "bolditalic";

        public string REGULAR { get { return REGULARS; } }
        public string BOLD { get { return BOLDS; } }
        public string ITALIC { get { return ITALICS; } }
        public string BOLD_ITALIC { get { return BOLD_ITALICS; } }

        /// <summary>
        /// A FontWeight with no matching case yields an empty string.
        /// </summary>
        public static string getWeightString(FontWeight pw)
        {
            string returnStr = "";
            switch (pw)
            {
                case FontWeight.REGULAR:
                    returnStr = REGULARS;
                    break;
                case FontWeight.BOLD:
                    returnStr = BOLDS;
                    break;
                case FontWeight.ITALIC:
                    returnStr = ITALICS;
                    break;
                case FontWeight.BOLD_ITALIC:
                    // This combined string is not among the values
                    // ConditionalFormatTagEditor.parse recognises for font-weight.
                    returnStr = BOLD_ITALICS;
                    break;
            }
            return returnStr;
        }

        /// <summary>
        /// Each call creates a new Font, which is IDisposable, so the caller owns it. Values
        /// outside the enum fall back to regular style.
        /// </summary>
        public static Font getFont(FontWeight pfw)
        {
            Font returnFont;
            switch (pfw)
            {
                case FontWeight.REGULAR:
                    returnFont = new Font("Arial", 8f, FontStyle.Regular);
                    break;
                case FontWeight.BOLD:
                    returnFont = new Font("Arial", 8f, FontStyle.Bold);
                    break;
                case FontWeight.ITALIC:
                    returnFont = new Font("Arial", 8f, FontStyle.Italic);
                    break;
                case FontWeight.BOLD_ITALIC:
                    returnFont = new Font("Arial", 8f, FontStyle.Bold | FontStyle.Italic);
                    break;
                default:
                    returnFont = new Font("Arial", 8f, FontStyle.Regular);
                    break;
            }
            return returnFont;
        }
    }
}
