/*
 * TagManager copies an array of field strings and parses each one into its own Tag list, tagging
 * every tag with its field's position. The indexers expose a field's list or a single tag.
 * ForEachEndTagEditor builds on this to find the end tag matching a for-each across fields, set
 * its grouping flag, and regenerate that field's text.
 */
using System;
using System.Collections.Generic;

namespace TBEditFF
{
    public class TagManager
    {
        public List<List<Tag>> FieldList = new List<List<Tag>>();
        public List<Tag> this[int pIndex] { get{return FieldList[pIndex];} }
        public Tag this[int pIndex1,int pIndex2] { get{return FieldList[pIndex1][pIndex2];} }

        private string[] mFields;
        public int Count { get { return FieldList.Count; } }

        public TagManager(string[] pSArr)
        {
            mFields = new string[pSArr.Length];
            // The array is copied, so later changes to the caller's array do not affect parsing or
            // FieldList.
            pSArr.CopyTo(mFields,0);
            parse();
        }

        protected void parse()
        {
            for (int f = 0; f < mFields.Length; f++)
            {
                List<Tag> tAr = new List<Tag>();
                TagParser tp = new TagParser(mFields[f], ref tAr);
                // Records the field's position on every tag it produces, which the editors later
                // use to locate tags.
                tp.FieldIndex = f;
                tp.parse();
                FieldList.Add(tAr);
            }
        }
    }

    class ForEachEndTagEditor:TagManager
    {
        public bool IsGroup
        {
            get { return mIsGroup; }
            set { mIsGroup = value; }
        }

        public int EndFieldIndex
        {
            get { return mEndFieldIndex; }
            set { mEndFieldIndex = value; }
        }

        public ForEachEndTagEditor(string[] p) : base(p) { }

        /// <summary>
        /// Locates the end of the first for-each in the given field and records its field in
        /// EndFieldIndex. It returns that field's regenerated text, or an empty string when no
        /// matching end exists.
        /// </summary>
        public string getTagString(int pForEachFieldIndex)
        {
            string retStr = "";

            int findex = 0;
            Tag temp = null;
            try
            {
                temp = getEndForEachTag(pForEachFieldIndex, 0);

                findex = temp.FieldIndex;
                mEndFieldIndex = findex;
            }
            catch (EndTagNotFoundException)
            {
                return "";
            }
            foreach (Tag t in this.FieldList[findex])
            {
                // Only the matched end tag receives IsGroup; other end tags in the same field are
                // left as they are.
                if (t is TagEndForEach && object.ReferenceEquals(t, temp))
                {
                    TagEndForEach tEFE = (TagEndForEach)t;
                    tEFE.IsGroup = mIsGroup;
                }
                retStr += t.generate();
            }

            return retStr;
        }

        /// <summary>
        /// pFInsideIndex picks the nth (zero-based) for-each in the starting field. A stack pairs
        /// each end tag with the most recent open for-each, across field boundaries. Example: field
        /// 0 holds for-each A then B, and field 1 holds two end tags. The first end pops B, the
        /// second pops A, so for A the second end tag of field 1 is returned.
        /// </summary>
        public Tag getEndForEachTag(int pForEachFieldIndex, int pFInsideIndex)
        {
            try
            {
                TagForEach tf = new TagForEach("");
                Stack<TagForEach> sf = new Stack<TagForEach>();
                int findInside = 0;
                for (int findex = pForEachFieldIndex; findex < this.FieldList.Count; findex++)
                {
                    for (int findint = 0; this.FieldList[findex].Count > findint; findint++)
                    {
                        Tag t = this.FieldList[findex][findint];
                        if (t is TagForEach)
                        {
                            // findInside counts for-each tags from the starting field onward.
                            // Because the scan begins in that field, the count there is the
                            // position within that field.
                            if (findex == pForEachFieldIndex && findInside == pFInsideIndex)
                                tf = (TagForEach)t;
                            sf.Push((TagForEach)t);

                            findInside++;
                        }
                        else if (t is TagEndForEach)
                        {
                            // An end tag with no open for-each makes Pop throw. That error is
                            // caught below and reported as EndTagNotFoundException.
                            Tag at = sf.Pop();
                            // Tags are matched by reference. If no for-each was
                            // chosen, tf stays a blank tag that no real tag matches.
                            if (object.ReferenceEquals(at, tf))
                            {
                                return this.FieldList[findex][findint];
                            }
                        }

                    }
                }
                throw new EndTagNotFoundException();

            }
            catch
            {
                throw new EndTagNotFoundException();
            }
        }
        private bool mIsGroup = false;
        private int mEndFieldIndex = 0;
    }
}
