/*
 * Parses a tag string into a list of tags, lets callers read and change the settings of the first
 * for-each tag, and rebuilds the string from the list. Every property goes through
 * getForEachTagClass. When the list has no for-each tag, that method inserts a new empty one at
 * the front, so even reading a property can add that tag to getTagStr's output.
 */
using System;
using System.Collections.Generic;

using TalmeTix;

namespace TBEditFF
{
    class ForEachTagEditor
    {
        private String mTagStr = "";
        private List<Tag> mAr;

        public bool SectionBreak
        {
            get
            {
                return getForEachTagClass().SectionBreak;
            }
            set
            {
                getForEachTagClass().SectionBreak = value;
            }
        }
        public bool IsOnGroup
        {
            get
            {
                return getForEachTagClass().IsOnGroup;
            }
            set
            {
                getForEachTagClass().IsOnGroup = value;
            }
        }
        public String ForEachNode
        {
            get
            {
                return getForEachTagClass().ForEachNode;
            }
            set
            {
                getForEachTagClass().ForEachNode = value;
            }
        }
        public String GroupByNode
        {
            get
            {
                return getForEachTagClass().GroupByNode;
            }
            set
            {
                getForEachTagClass().GroupByNode = value;
            }
        }

        public ForEachTagEditor(String pStr)
        {
            mTagStr = pStr;
            // The list is built once here. Later edits change the parsed tag objects, and
            // getTagStr reflects them by calling generate on each tag in order.
            setup();
        }
        public String getTagStr()
        {
            String ret = "";
            foreach (Tag t in mAr)
            {
                ret = ret + t.generate();
            }
            return ret;
        }

        private void setup()
        {
            mAr = new List<Tag>();
            TagParser p = new TagParser(mTagStr, ref mAr);
            p.parse();
        }
        protected TagForEach getForEachTagClass()
        {
            // Only the first for-each tag in the list is edited; any later ones are left alone.
            for (int i = 0; i < mAr.Count; i++)
            {
                if (mAr[i] is TagForEach)
                {
                    return mAr[i] as TagForEach;
                }
            }
            TagForEach tfe = new TagForEach("");
            mAr.Insert(0, tfe);
            return (TagForEach)mAr[0];
        }

        public String getForEachNode()
        {
            return getForEachTagClass().ForEachNode;
        }

    }
}
