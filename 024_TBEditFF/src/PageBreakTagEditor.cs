/*
 * Finds the page-break tag that belongs to one for-each range of a TagManager and produces the
 * text to write back. setup must run after construction, or FieldIndex stays -1 and the editor
 * behaves as if no page break exists. getTagString then returns a new page break, nothing, or the
 * text of the field holding the found break, with or without it depending on IsPageBreakOn.
 */
using System.Text;

namespace TBEditFF
{
    class PageBreakTagEditor
    {
        public int FieldIndex
        {
            get { return mPbTag.FieldIndex; }
            set { mPbTag.FieldIndex = value; }
        }
        public int FieldInsideIndex
        {
            get { return mPbTag.FieldInsideIndex; }
            set { mPbTag.FieldInsideIndex = value; }
        }
        public bool IsPageBreakOn
        {
            get { return mPBAddFlg; }
            set { mPBAddFlg = value; }
        }
        /// <summary>
        /// Holds either the page-break tag found in the TagManager or a blank one. FieldIndex and
        /// FieldInsideIndex are read from and written to this tag.
        /// </summary>
        private TagPageBreak mPbTag = new TagPageBreak("");
        private TagManager mTm;

        private int mForEachFieldIndex;
        private int mForEachFieldInsideIndex;
        private int mEndFieldIndex;
        private int mEndFieldInsideIndex;
        private bool mPBAddFlg = false;

        public PageBreakTagEditor(ref TagManager tm, int pForEachFieldIndex, int pForEachFieldInsideIndex, int pEndFieldIndex, int pEndFieldInsideIndex)
        {
            mForEachFieldIndex = pForEachFieldIndex;
            mForEachFieldInsideIndex = pForEachFieldInsideIndex;
            mEndFieldIndex = pEndFieldIndex;
            mEndFieldInsideIndex = pEndFieldInsideIndex;

            mTm = tm;
            // -1 marks "no page break found"; getPageBreakTag replaces mPbTag when it finds one.
            FieldIndex = -1;
        }

        public void setup()
        {
            getPageBreakTag();
        }

        public string getTagString()
        {
            // No break exists in the range, so the text is either a freshly generated break or
            // empty.
            if (FieldIndex == -1)
            {
                //None existed and don't writing
                if (mPBAddFlg)
                {
                    //Create new page break
                    return mPbTag.generate();
                }
                return "";
            }
            else
            {
                // A break exists. Keeping it returns its field unchanged; switching it off returns
                // the field without that tag.
                if (mPBAddFlg)
                {
                    return FieldStringjustReturn(false);
                }
                else
                {
                    return FieldStringjustReturn(true);
                }
            }
        }

        protected string FieldStringjustReturn(bool removeFlg)
        {
            StringBuilder sb = new StringBuilder();
            foreach (Tag t in mTm[FieldIndex])
            {
                if (removeFlg)
                {
                    // The tag is matched by its field position, not by reference.
                    if (t.FieldIndex == FieldIndex && t.FieldInsideIndex == FieldInsideIndex)
                    {
                        continue;
                    }
                }
                sb.Append(t.generate());
            }
            return sb.ToString();
        }

        private void getPageBreakTag()
        {
            try
            {
                // Walks every field from the for-each to its end. Each page break seen becomes the
                // candidate, so the last one wins.
                for (int findex = mForEachFieldIndex; findex <= mEndFieldIndex; findex++)
                {
                    for (int findint = 0; mTm[findex].Count > findint; findint++)
                    {
                        Tag t = mTm[findex, findint];

                        if (t is TagPageBreak)
                        {
                            mPbTag = (TagPageBreak)mTm[findex, findint];
                        }
                        else if (t is TagEndForEach)
                        {
                            // Reaching the range's own end tag stops the search with the current
                            // candidate kept.
                            if (findex == mEndFieldIndex && t.FieldInsideIndex == mEndFieldInsideIndex)
                            {
                                return;
                            }
                            else
                            {
                                // Any other end tag closes an inner for-each, so a break seen
                                // before it is discarded. Only a break after the last inner end
                                // counts.
                                mPbTag = new TagPageBreak("");
                                mPbTag.FieldIndex = -1;
                            }
                        }
                    }
                }
            }
            catch
            {
            }
        }
    }
}
