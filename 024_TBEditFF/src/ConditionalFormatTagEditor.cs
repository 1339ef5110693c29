/*
 * Parses a tag string into a list of Tag objects and finds the If…EndIf blocks that contain only
 * known formatting attributes (background-color, color, font-weight, font-style). Each such block
 * becomes an IfAttributeSet. Blocks whose If has an empty data value, or a data value other than
 * the first one kept, are then dropped. Callers read the surviving sets with getAttribute and
 * queue replacements with setAttribute or clearAttributes. getTagStr then rebuilds the string: the
 * nth queued set takes the place of the nth parsed block, and a set with no position is appended
 * at the end.
 */
using System;
using System.Collections.Generic;

namespace TBEditFF
{
    /// <summary>
    /// One If…EndIf block: its TagIf, the positions of the If and EndIf in the parsed tag list, and
    /// the formatting values found inside it. The *On flags decide which attributes getTagStr
    /// writes back.
    /// </summary>
    class IfAttributeSet
    {
        public TagIf IfTag { get { return mIfTag; } set { mIfTag = value; } }
        public int IfIndex { get { return mIfIndex; } set { mIfIndex = value; } }
        public int EndIfIndex { get { return mIfEndIndex; } set { mIfEndIndex = value; } }
        public string BgColor { get { return mBgColor; } set { mBgColor = value; } }
        public string FrColor { get { return mFrColor; } set { mFrColor = value; } }
        public FontWeight FtWeigt { get { return mFtWeigt; } set { mFtWeigt = value; } }
        public bool BgColorOn { get { return mBgColorOn; } set { mBgColorOn = value; } }
        public bool FrColorOn { get { return mFrColorOn; } set { mFrColorOn = value; } }
        public bool FontOn { get { return mFontOn; } set { mFontOn = value; } }

        /// <summary>
        /// A value of -1 means the block has no position yet; getTagStr then appends it after all
        /// existing tags.
        /// </summary>
        private int mIfIndex = -1;
        private int mIfEndIndex = -1;
        private string mBgColor = "white";
        private string mFrColor = "black";
        /// <summary>
        /// Left unset, this reads as FontWeight.REGULAR, the enum's zero value.
        /// </summary>
        private FontWeight mFtWeigt;
        private bool mBgColorOn = false;
        private bool mFrColorOn = false;
        private bool mFontOn = false;
        private TagIf mIfTag = null;

        public IfAttributeSet(TagIf tif, int iIndex, int eIndex)
        {
            mIfIndex = iIndex;
            mIfEndIndex = eIndex;
            mIfTag = tif;
        }
    }

    /// <summary>
    /// Thrown by getAttribute when the index is not below IfSetCount.
    /// </summary>
    class NoIfAttributeSetException : Exception
    {
        public NoIfAttributeSetException() : base("IfAttributeSet Not Found.") { }
    }

    class ConditionalFormatTagEditor
    {
        private const string COLORS = "color";
        private const string FONT_WEIGHTS = "font-weight";
        private const string FONT_STYLES = "font-style";
        private const string BACKGROUND_COLORS = "background-color";

        public string DataValue
        {
            get { return mDataValue; }
            set { mDataValue = value; }
        }

        /// <summary>
        /// Counts only the blocks that survived the filtering in parse and checkCondtions.
        /// </summary>
        public int IfSetCount { get { return mTsAr.Count; } }

        private List<Tag> mAr;
        private string mTagStr = "";
        private List<IfAttributeSet> mTsAr;
        private List<IfAttributeSet> mTsNewAr;
        private string mDataValue = "";
        private const int SUPPORTED_CONDITON_NUMBER = 2;

        /// <summary>
        /// Parsing happens here. The replacement list starts empty, so getTagStr returns the
        /// original tags regenerated until setAttribute is called.
        /// </summary>
        public ConditionalFormatTagEditor(string pStr)
        {
            mTagStr = pStr;
            mAr = new List<Tag>();
            setup();
            mTsNewAr = new List<IfAttributeSet>();
        }

        /// <summary>
        /// Only indexes at or above the count raise this exception; a negative index fails inside
        /// List with ArgumentOutOfRangeException.
        /// </summary>
        public IfAttributeSet getAttribute(int pIndex)
        {
            if (mTsAr.Count <= pIndex)
            {
                throw new NoIfAttributeSetException();
            }
            return mTsAr[pIndex];
        }

        /// <summary>
        /// The order of calls matters: the nth set queued here replaces the nth parsed block.
        /// </summary>
        public void setAttribute(IfAttributeSet pIas)
        {
            //Don' think about duplication
            mTsNewAr.Add(pIas);
        }

        public void clearAttributes()
        {
            mTsNewAr.Clear();
        }

        private void setup()
        {
            TagParser tp = new TagParser(mTagStr, ref mAr);
            tp.parse();
            parse();
        }

        /// <summary>
        /// Rebuilds the tag text. Without queued sets, it regenerates the parsed tags unchanged.
        /// Otherwise it copies the parsed tags and swaps each block's range for the tags built from
        /// the matching queued set.
        /// </summary>
        internal string getTagStr()
        {
            string returnStr = "";
            for (int i = 0; i < mTsAr.Count; i++)
            {
                // The queued set takes over the positions of the parsed block with the same index.
                // Queued sets beyond the parsed count keep the positions they were constructed
                // with.
                if (mTsNewAr.Count > i)
                {
                    //ReWrite and Check
                    mTsNewAr[i].IfIndex = mTsAr[i].IfIndex;
                    mTsNewAr[i].EndIfIndex = mTsAr[i].EndIfIndex;

                }
            }
            if (mTsNewAr.Count > 0)
            {
                List<Tag> newAr = new List<Tag>();

                int ifIndex = 0;
                int ifInsideIndex = 0;
                int nextIndex = 0;
                int edIndex = 0;
                edIndex = 0;
                for (edIndex = 0; edIndex < mTsNewAr.Count; edIndex++)
                {
                    ifIndex = mTsNewAr[edIndex].IfIndex;
                    ifInsideIndex = mTsNewAr[edIndex].EndIfIndex;
                    // Example: with 5 parsed tags, tags from nextIndex to 4 are copied, then the
                    // new block follows. nextIndex becomes 6, so the final copy loop adds nothing.
                    if (ifIndex == -1)
                    {
                        ifIndex = mAr.Count;
                        ifInsideIndex = mAr.Count;
                        //Add at bottom
                    }
                    //Copy other tags
                    int indxw = 0;
                    // Copies the untouched tags between the previous block and this one. If
                    // IfIndex is below nextIndex, nothing is copied.
                    for (indxw = nextIndex; indxw < ifIndex; indxw++)
                    {
                        newAr.Add(mAr[indxw]);
                    }

                    //Here newAr is genrated from mTsNewAr
                    if (mTsNewAr[edIndex].BgColorOn || mTsNewAr[edIndex].FrColorOn || mTsNewAr[edIndex].FontOn)
                    {
                        //Just add new attribute
                        newAr.Add(mTsNewAr[edIndex].IfTag);

                        if (mTsNewAr[edIndex].BgColorOn)
                            newAr.Add(getAtTag(BACKGROUND_COLORS, mTsNewAr[edIndex].BgColor));
                        if (mTsNewAr[edIndex].FrColorOn)
                            newAr.Add(getAtTag(ConditionalFormatTagEditor.COLORS, mTsNewAr[edIndex].FrColor));
                        if (mTsNewAr[edIndex].FontOn)
                        {
                            FontWeight fw = mTsNewAr[edIndex].FtWeigt;
                            switch (fw)
                            {
                                case FontWeight.REGULAR:
                                    newAr.Add(getAtTag(FONT_WEIGHTS, Fonts.getWeightString(FontWeight.REGULAR)));
                                    break;
                                case FontWeight.BOLD:
                                    newAr.Add(getAtTag(FONT_WEIGHTS, Fonts.getWeightString(FontWeight.BOLD)));
                                    break;
                                // BOLD_ITALIC is written as a bold weight plus an italic style,
                                // the pair that parse merges back into BOLD_ITALIC. The single
                                // string "bolditalic" would be read back by parse as REGULAR.
                                case FontWeight.BOLD_ITALIC:
                                    newAr.Add(getAtTag(FONT_WEIGHTS, Fonts.getWeightString(FontWeight.BOLD)));
                                    newAr.Add(getAtTag(FONT_STYLES, Fonts.getWeightString(FontWeight.ITALIC)));
                                    break;
                                case FontWeight.ITALIC:
                                    newAr.Add(getAtTag(FONT_STYLES, Fonts.getWeightString(FontWeight.ITALIC)));
                                    break;
                            }
                        }
                        newAr.Add(new TagEndIf(""));
                    }
                    // Skips the replaced range. Example: IfIndex 2 and EndIfIndex 5 replace tags 2
                    // to 5, and copying resumes at 6.
                    nextIndex = ifInsideIndex + 1;
                }
                //Copy remaining tags
                for (int i = nextIndex; i < mAr.Count; i++)
                {
                    newAr.Add(mAr[i]);
                }

                foreach (Tag t in newAr)
                {
                    //Write all attributes
                    returnStr += t.generate();
                }
                return returnStr;
            }
            else
            {
                foreach (Tag t in mAr)
                {
                    returnStr += t.generate();
                }
                return returnStr;
            }
        }

        /// <summary>
        /// Builds an in-context TagAttribute tag holding one attribute and its value.
        /// </summary>
        private TagAttribute getAtTag(string pAt, string pValue)
        {
            TagAttribute at = new TagAttribute("");
            at.Attribute = pAt;
            at.AttributeValue = pValue;
            at.CtxSet = CTX.INCONTEXT;

            return at;
        }

        private void parse()
        {
            // Rebuilt on every parse, so the list holds only blocks from the current tag string.
            mTsAr = new List<IfAttributeSet>();

            bool ifFlg = false;
            int attIndex = -1;
            int edgIndex = -1;
            TagIf tempTagIf=new TagIf("");

            //Pick up all value tags
            for (int i = 0; i < mAr.Count; i++)
            {
                // A later If before the next EndIf replaces the earlier one, so each block starts
                // at the last If before its EndIf.
                if (mAr[i] is TagIf)
                {
                    attIndex = i;
                    ifFlg = true;
                    tempTagIf = (TagIf)mAr[i];
                }
                else if (mAr[i] is TagEndIf)
                {
                    // An EndIf with no open If is ignored.
                    if (ifFlg)
                    {
                        edgIndex = i;
                    }
                }
                
                if (attIndex != -1 && edgIndex != -1)
                {
                    mTsAr.Add(new IfAttributeSet(tempTagIf, attIndex, edgIndex));
                    ifFlg = false;
                    attIndex = -1;
                    edgIndex = -1;
                }
            }

            Stack<int> removeStack = new Stack<int>();

            //Set Attribute Value
            //Find attribute tags among mTsAr
            for (int i = 0; i < mTsAr.Count; i++)
            {
                int p = -1;
                int ed = -1;
                p = mTsAr[i].IfIndex;
                // Scans strictly between If and EndIf. Example: IfIndex 3 and EndIfIndex 6 scan
                // tags 4 and 5. An If directly followed by an EndIf gives an empty range, so the
                // flag stays false and the block is removed.
                p++;//Go next tag with dataValue
                ed = mTsAr[i].EndIfIndex;
                ed--;//To before next EndIf tags

                bool at_right_flg = false;

                for (int j = p; j <= ed; j++)
                {
                    Tag t = mAr[j];
                    if (t is TagAttribute)
                    {
                        switch (((TagAttribute)t).Attribute)
                        {
                            case BACKGROUND_COLORS:
                                mTsAr[i].BgColor = ((TagAttribute)t).AttributeValue;
                                mTsAr[i].BgColorOn = true;
                                at_right_flg = true;
                                break;
                            case COLORS:
                                mTsAr[i].FrColor = ((TagAttribute)t).AttributeValue;
                                mTsAr[i].FrColorOn = true;
                                at_right_flg = true;
                                break;
                            case FONT_WEIGHTS:
                                switch (((TagAttribute)t).AttributeValue)
                                {
                                    // "normal" resets the weight to REGULAR, even after an earlier
                                    // italic.
                                    case "normal":
                                        mTsAr[i].FtWeigt = FontWeight.REGULAR;
                                        break;
                                    case "bold":
                                        // Weight and style can come in either order; the second
                                        // one seen combines with the first into BOLD_ITALIC.
                                        if (mTsAr[i].FtWeigt == FontWeight.ITALIC)
                                        {
                                            mTsAr[i].FtWeigt = FontWeight.BOLD_ITALIC;
                                        }
                                        else
                                        {
                                            mTsAr[i].FtWeigt = FontWeight.BOLD;
                                        }
                                        break;
                                    // Any other weight value becomes REGULAR, but still counts as
                                    // a font setting.
                                    default:
                                        mTsAr[i].FtWeigt = FontWeight.REGULAR;
                                        break;
                                }
                                mTsAr[i].FontOn = true;
                                at_right_flg = true;
                                break;
                            case FONT_STYLES:
                                string tStr = ((TagAttribute)t).AttributeValue;
                                switch (tStr)
                                {
                                    case "italic":
                                        if (mTsAr[i].FtWeigt == FontWeight.BOLD)
                                        {
                                            mTsAr[i].FtWeigt = FontWeight.BOLD_ITALIC;
                                        }
                                        else
                                        {
                                            mTsAr[i].FtWeigt = FontWeight.ITALIC;
                                        }
                                        break;
                                    // A style other than "italic" leaves the weight unchanged, yet
                                    // still marks the font as set.
                                    default:
                                        break;
                                }
                                mTsAr[i].FontOn = true;
                                at_right_flg = true;
                                break;
                            default:
                                // An unrecognised attribute disqualifies the whole block.
                                at_right_flg = false;
                                break;
                        }
                    }
                    else//value tag existance between If and EndIf is not acceptable
                    {
                        at_right_flg = false;
                        break;
                    }
                    if (!at_right_flg)
                    {
                        break;
                    }
                }
                //Remove
                if (!at_right_flg)
                {
                    removeStack.Push(i);
                }
            }

            //Remove uncompetitive tags
            while (removeStack.Count > 0)
            {
                int removeInt = removeStack.Pop();
                mTsAr.RemoveAt(removeInt);
            }
            //Check if dattaValue is unified
            checkCondtions();
        }

        /// <summary>
        /// Keeps only blocks whose If data value is non-empty and equal to the first non-empty
        /// value. Example: data values "A", "", "B", "A" keep the first and last blocks, and
        /// DataValue becomes "A".
        /// </summary>
        private void checkCondtions()
        {

            Stack<int> removeStack = new Stack<int>();
            for (int i = 0; i < mTsAr.Count; i++)
            {
                TagIf t = mTsAr[i].IfTag;
                if (t.DataValue.Length == 0)
                {
                    removeStack.Push(i);
                    continue;
                }
                // During construction, mDataValue is still empty here, so the first surviving
                // block with a value sets it.
                if (mDataValue.Length == 0)
                {
                    mDataValue = t.DataValue;
                }
                if (mDataValue != t.DataValue)
                {
                    removeStack.Push(i);
                    continue;
                }
            }
            while (removeStack.Count > 0)
            {
                int removeIndex = removeStack.Pop();
                mTsAr.RemoveAt(removeIndex);

            }
        }

    }
}
