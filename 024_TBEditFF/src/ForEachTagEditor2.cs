/*
 * Splits a field's tag text into its for-each tag, the sort tags that follow it, and the other
 * tags, so that sorting and grouping can be edited and the text rebuilt. The constructor runs
 * TagParser into mAr, and parse() copies every tag to mArNew except the sorts that follow the
 * first for-each, which go to mSortAr. The wrapper properties read and write the first TagForEach
 * in mArNew and create one when none exists. Callers read the original sorts with getSort and
 * replace them with clearSorts and setSort, and getTagStr then writes mArNew with the new sorts
 * placed after the for-each.
 */
using System;
using System.Collections.Generic;

namespace TBEditFF
{
    class ForEachTagEditor2
    {
        /// <summary>
        /// Only this many sorts are taken from mSortArNew, and getTagStr carries over the original
        /// sorts past this position unchanged.
        /// </summary>
        private const int SUPPORTED_SORT_NUMBER = 4;
        private string mTagStr = "";

        private List<Tag> mAr;
        private List<Tag> mArNew;

        private List<TagSort> mSortAr;
        private List<TagSort> mSortArNew;

        private bool _IsValid = true;
        private bool _IsManuallyUpdated;

        public bool IsAlreadySorted
        {
            set { 
                getForEachTagClass().IsAlreadySorted = value;
            }
            get
            {
                return getForEachTagClass().IsAlreadySorted;
            }
        }

        public bool SectionBreak
        {
            set
            {
                getForEachTagClass().SectionBreak = value;
            }
            get
            {
                return getForEachTagClass().SectionBreak;
            }
        }

        public bool IsOnGroup
        {
            set
            {
                getForEachTagClass().IsOnGroup = value;
            }
            get
            {
                return getForEachTagClass().IsOnGroup;
            }
        }

        public string ForEachNode
        {
            set
            {
                getForEachTagClass().ForEachNode = value;
            }
            get
            {
                return getForEachTagClass().ForEachNode;
            }
        }

        public string GroupByNode
        {
            set
            {
                getForEachTagClass().GroupByNode = value;
            }
            get
            {
                return getForEachTagClass().GroupByNode;
            }
        }

        public ForEachATDef AtDefinition
        {
            set
            {
                getForEachTagClass().AtDefinition = value;
            }
            get
            {
                return getForEachTagClass().AtDefinition;
            }
        }
        public bool IsValid
        {
            get
            {
                return _IsValid;
            }
        }
        public bool IsManuallyUpdated
        {
            get
            {
                return _IsManuallyUpdated;
            }
        }

        public ForEachTagEditor2(string pStr)
        {
            mTagStr = pStr;
            setup();
        }

        public string getTagStr()
        {
            bool awaitIfNeeded = false;

            string ret = "";

            bool isOnGroup = false;
            // Reading GroupByNode goes through getForEachTagClass, which inserts an empty for-each
            // at the front of mArNew when none exists, so that tag then appears in the output as
            // well.
            if (GroupByNode.Length > 0)
            {
                isOnGroup = true;
            }

            foreach (Tag t in mArNew)
            {
                ret += t.generate();

                // Sorts are written once, right after the first for-each, and the flag keeps a
                // later for-each from repeating them.
                if (t is TagForEach && !awaitIfNeeded)
                {
                    int sortCount = SUPPORTED_SORT_NUMBER;
                    if (SUPPORTED_SORT_NUMBER > mSortArNew.Count)
                    {
                        sortCount = mSortArNew.Count;
                    }


				    for (int f=0; f<sortCount; f++){
					    TagSort s = mSortArNew[f];
					    s.Grouping = isOnGroup;
					    ret += s.generate();
				    }
				    // Example: with six original sorts and two given through setSort, the two new
				    // sorts are written, then originals 4 and 5. Originals 0 to 3 appear only if
				    // they were passed back through setSort.
				    for (int g=(int)SUPPORTED_SORT_NUMBER; g<mSortAr.Count; g++){
					    TagSort s = mSortAr[g];
					    s.Grouping = isOnGroup;
					    ret += s.generate();
				    }

                    awaitIfNeeded = true;

                }
            }
            return ret;
        }

        private void setup()
        {
            mSortAr = new List<TagSort>();
            mSortArNew = new List<TagSort>();
            mArNew = new List<Tag>();
            mAr = new List<Tag>();

            TagParser t = new TagParser(mTagStr, ref mAr);
            t.parse();
            _IsValid = t.IsValid;

            parse();
        }
        protected TagForEach getForEachTagClass()
        {
            for (int n = 0; n < mArNew.Count; n++)
            {
                if (mArNew[n] is TagForEach)
                {
                    return mArNew[n] as TagForEach;
                }
            }

            // The new empty for-each goes to index 0, so later calls find and return this same
            // instance.
            TagForEach tf = new TagForEach("");
            mArNew.Insert(0,tf);
            return mArNew[0] as TagForEach;
        }
        public bool hasForEachInsideField()
        {
            int forEachCount = 0;
            for (int n = 0; n < mArNew.Count; n++)
            {
                if (mArNew[n] is TagForEach)
                {
                    forEachCount++;
                }
            }
            if (forEachCount > 1)
            {
                return true;
            }
            return false;
        }
        public string getForEachNode()
        {
            TagForEach t = getForEachTagClass();
            return t.ForEachNode;
        }
        private void parse()
        {
            int forEachnum = 0;
            int sortnum = 0;

            // A sort counts as editable only while exactly one for-each has been seen. A sort that
            // comes before any for-each or after a second one stays in mArNew and marks the field
            // as manually updated, and so does a tag of any other kind.
            for (int n = 0; n < mAr.Count; n++)
            {
                Tag t = mAr[n];
                if (t is TagForEach)
                {
                    forEachnum++;
                }
                else if (t is TagSort && forEachnum == 1)
                {
                    mSortAr.Add(t as TagSort);
                    sortnum++;
                    continue;

                }else{
                    _IsManuallyUpdated = true;
                }

                mArNew.Add(t);
            }
            // Several for-each tags, or more sorts than the four the editor writes back, also mark
            // the field as manually updated.
            if (forEachnum > 1 || sortnum > 4)
            {
                _IsManuallyUpdated = true;
            }
        }

        public void clearSorts()
        {
            mSortArNew.Clear();
        }

        public void setSort(TagSort pS)
        {
            mSortArNew.Add(pS);
        }

        public TagSort getSort(int pIndex)
        {

            // An index past the end returns an empty sort instead of throwing, so callers can ask
            // for all four slots.
            if (mSortAr.Count <= pIndex)
            {
                return new TagSort("");
            }

            return mSortAr[pIndex];
        }
    }
}
