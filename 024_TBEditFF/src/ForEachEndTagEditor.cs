/*
 * Finds the end-for-each tag that closes a given for-each tag in a TagManager, and copies the
 * editor's IsGroup and IsXsl settings onto it. The end tag's position is found lazily:
 * updateTagManager and getTagString call setup while either cached index is still -1, and setup
 * asks getEndForEachTag to pair tags with a stack. getTagString also renders the whole field that
 * holds the end tag. A missing or unmatched end tag surfaces as EndTagNotFoundException;
 * getTagString turns it into an empty string and updateTagManager ignores it.
 */
using System;
using System.Collections.Generic;

namespace TBEditFF
{
    /// <summary>
    /// foreachのendタグが見つからないことを返す
    /// </summary>
    public class EndTagNotFoundException : Exception
    {
        public EndTagNotFoundException():base("EndTagNotFound")
        {
        }
    }

    class ForEachEndTagEditor2
    {
        private TagManager mTm;
        /// <summary>
        /// A value of -1 here or in mEndFieldInsideIndex means the end tag has not been located
        /// yet. Once both are set, setup does not run again, so later changes to the TagManager are
        /// not picked up unless the indexes are reset through the properties.
        /// </summary>
        private int mEndFieldIndex = -1;
        private int mEndFieldInsideIndex = -1;
        private bool mIsGroup;
        private int mForEachFieldIndex;
        private bool _IsXsl; // xslタグで出力するかどうか

        public bool IsXsl
        {
            get
            {
                return _IsXsl;
            }
            set
            {
                _IsXsl = value;
            }
        }
        public bool IsGroup
        {
            get
            {
                return mIsGroup;
            }
            set
            {
                mIsGroup = value;
            }
        }
        public int EndFieldIndex
        {
            get
            {
                return mEndFieldIndex;
            }
            set
            {
                mEndFieldIndex = value;
            }
        }
        public int EndFieldInsideIndex
        {
            get
            {
                return mEndFieldInsideIndex;
            }
            set
            {
                mEndFieldInsideIndex = value;
            }
        }


        public ForEachEndTagEditor2(ref TagManager tm, int pForEachFieldIndex)
        {
            mTm = tm;
            mForEachFieldIndex = pForEachFieldIndex;
        }
        /// <summary>
        /// Looks only for the end tag of the first for-each in mForEachFieldIndex (inside index 0).
        /// When there is none, it throws EndTagNotFoundException and leaves both cached indexes
        /// unchanged.
        /// </summary>
        public void setup()
        {
            Tag t = getEndForEachTag(mForEachFieldIndex,0);
            mEndFieldInsideIndex = t.FieldInsideIndex;
            mEndFieldIndex = t.FieldIndex;
        }

        /// <summary>
        /// TagManagerのタグを直接設定する
        /// </summary>
        public void updateTagManager()
        {
            // Any failure ends the method silently without changing a tag. This includes a failed
            // lookup and a null result from Find.
            try
            {
                if (mEndFieldIndex == -1 || mEndFieldInsideIndex == -1)
                {
                    setup();
                }

                TagEndForEach endTag = (TagEndForEach)mTm[mEndFieldIndex].Find(t => t is TagEndForEach && t.FieldInsideIndex == mEndFieldInsideIndex);
                endTag.IsGroup = mIsGroup;
                endTag.IsXsl = _IsXsl;
            }
            catch
            {
                return;
            }
        }
        /// <summary>
        /// TagManagerの保持しているタグをStringで返す。
        /// ForEachタグに対応するendTagを検索して、
        /// isGroupの値を反映させる
        /// </summary>
        public string getTagString()
        {
            // Besides building the string, this sets IsGroup and IsXsl on the matching end tag in
            // place, so it changes the TagManager just as updateTagManager does. Only
            // EndTagNotFoundException is caught; other exceptions reach the caller.
            string tmpStr = "";
            try
            {
                if (mEndFieldIndex == -1 || mEndFieldInsideIndex == -1)
                {
                    setup();
                }

                foreach (Tag t in mTm[mEndFieldIndex])
                {
                    if (t is TagEndForEach && t.FieldInsideIndex == mEndFieldInsideIndex )
                    {
                        ((TagEndForEach)t).IsGroup = mIsGroup;
                        ((TagEndForEach)t).IsXsl = _IsXsl;
                    }
                    // Every tag in the end tag's field is rendered, not only the end tag, so the
                    // result is that field's full text.
                    tmpStr += t.generate();
                }
            }
            catch (EndTagNotFoundException)
            {
                return "";
            }

            return tmpStr;
        }

        /// <summary>
        /// Tagmanager上で、引数のポジションのendForEachを取得
        /// </summary>
        public Tag getEndForEachTag(int pForEachFieldIndex, int pFInsideIndex)
        {
            try
            {
                // A fresh dummy that no TagManager entry is reference-equal to, so no end tag can
                // match until the wanted for-each has been seen.
                TagForEach tS = new TagForEach("");
                Stack<TagForEach> s = new Stack<TagForEach>();
                int count = 0;

                // Scanning starts at the for-each's field and continues through later fields, so a
                // for-each may be closed in another field. Example: field 3 holds [ForEach A,
                // ForEach B, EndForEach, EndForEach] and the inside index is 0, so A is the
                // target; the first end pops B and is skipped, and the second pops A and is
                // returned.
                for (int i = pForEachFieldIndex; i < mTm.Count; i++)
                {
                    for (int j = 0; j < mTm[i].Count; j++)
                    {
                        Tag t = mTm[i, j];
                        if (t is TagForEach)
                        {
                            // count numbers for-each tags in scan order. Because the field check
                            // keeps matches in the starting field, pFInsideIndex is the position
                            // among that field's for-each tags.
                            if (i == pForEachFieldIndex && count == pFInsideIndex)
                            {
                                tS = (TagForEach)t;
                            }
                            s.Push((TagForEach)t);
                            count++;
                        }
                        else if (t is TagEndForEach)
                        {
                            // An end tag with no open for-each left makes Pop throw, which the
                            // catch below reports as EndTagNotFoundException.
                            Tag tmp = s.Pop();
                            if (object.ReferenceEquals(tmp, tS))
                            {
                                return mTm[i, j];
                            }
                        }
                    }
                }
                throw new EndTagNotFoundException();
            }
            catch
            {
                // Every failure, including an out-of-range field index, is reported as this one
                // exception type.
                throw new EndTagNotFoundException();
            }
        }
    }
}
