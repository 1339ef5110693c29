/*
 * Serves as the base for tags that write a single data expression. The data field starts as the
 * tag's inner text and generate() passes it to getTag, while IsOnGroup and DataField let
 * subclasses such as TagCalc and other callers change that output.
 */
using System;

namespace TBEditFF
{
    class TagNormal : Tag
    {
        protected bool mIsOnGroup;
        protected string mDataField = "";
        protected bool mBidiOverride;

        public bool BidiOverride
        {
            get { return mBidiOverride; }
            set { mBidiOverride = value; }
        }

        public bool IsOnGroup
        {
            get { return mIsOnGroup; }
            set { mIsOnGroup = value; }
        }
        public string DataField
        {
            set
            {
                mDataField = value;
            }
            get
            {
                return mDataField;
            }
        }

        public TagNormal(String pStr) : base(pStr)
        {
            mDataField = mInsideStr;

        }

        public override string generate()
        {
            return getTag(mDataField);
        }
    }
}
