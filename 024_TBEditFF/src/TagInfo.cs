/*
 * Answers structural questions about a field by scanning the TagManager's tags in order. Rows are
 * read as mTm[i] and single tags as mTm[i, j]. The first two queries rebuild the stack of open
 * for-each tags that come before the field. Each opening TagForEach is pushed and each
 * TagEndForEach pops one. The queries then inspect whatever is still open. Any exception, such as
 * popping an empty stack after an unmatched end tag, is caught and reported as false.
 */
using System.Collections.Generic;

namespace TBEditFF
{
    internal class TagInfo
    {
        private TagManager mTm;
        public TagInfo(ref TagManager tm)
        {
            mTm = tm;
        }

        /// <summary>
        /// Returns true when any for-each still open at pFieldIndex has a non-empty GroupByNode.
        /// For example, if row 0 opens a grouped for-each and row 1 opens a plain one, then
        /// querying row 2 pops the plain tag first, then the grouped one, and returns true.
        /// </summary>
        public bool IsOnGouping(int pFieldIndex)
        {
            try
            {
                Stack<TagForEach> aStack = new Stack<TagForEach>();

                for (int i = 0; i < mTm.Count; ++i)
                {
                    for (int j = 0; mTm[i].Count > j; ++j)
                    {
                        // The check sits inside the inner loop, so a row at pFieldIndex with no
                        // tags is skipped. The scan then runs to the end and returns false.
                        if (i == pFieldIndex)
                        {
                            bool aBol = false;
                            while (aStack.Count > 0)
                            {
                                TagForEach t = aStack.Pop();
                                if (t.GroupByNode.Length > 0)
                                {
                                    aBol = true;
                                    break;
                                }
                            }
                            return aBol;
                        }
                        Tag aTag = mTm[i, j];
                        if (aTag is TagForEach)
                        {
                            aStack.Push((TagForEach)aTag);
                        }
                        else if (aTag is TagEndForEach)
                        {
                            aStack.Pop();
                        }
                    }
                }
                return false;
            }
            catch
            {
                return false;
            }


        }

        public bool isTopForEach(int pFieldIndex)
        {
            try
            {
                Stack<TagForEach> aStack = new Stack<TagForEach>();

                for (int i = 0; i < mTm.Count; ++i)
                {
                    for (int j = 0; mTm[i].Count > j; ++j)
                    {
                        // True when no for-each opened in earlier rows is still unclosed. As
                        // above, the row at pFieldIndex must contain at least one tag to be
                        // checked at all.
                        if (i == pFieldIndex)
                        {
                            bool aBol = false;
                            if (aStack.Count == 0)
                            {
                                aBol = true;
                            }
                            return aBol;
                        }
                        Tag aTag = mTm[i, j];
                        if (aTag is TagForEach)
                        {
                            aStack.Push((TagForEach)aTag);
                        }
                        else if (aTag is TagEndForEach)
                        {
                            aStack.Pop();
                        }
                    }
                }
                return false;
            }
            catch
            {
                return false;
            }
        }

        public bool hasForEachInside(int pFieldIndex)
        {
            try
            {
                // The scan starts at pFieldIndex itself and runs to the last row. Any TagForEach
                // found there counts, whether or not it is nested under this field.
                for (int i = pFieldIndex; i < mTm.Count; ++i)
                {
                    for (int j = 0; mTm[i].Count > j; ++j)
                    {
                        Tag aTag = mTm[i, j];
                        if (aTag is TagForEach)
                        {
                           return true;
                        }
                    }
                }
                return false;
            }
            catch
            {
                return false;
            }

        }

    }
}
