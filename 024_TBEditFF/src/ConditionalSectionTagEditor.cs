/*
 * Wraps one parsed tag string and exposes the condition fields of its first TagIf tag. Every
 * property except AtDefinition reads or writes through getIfTagClass. getTagStr regenerates the
 * whole tag list, so changes made through the properties show up in its output.
 */
using System.Collections.Generic;

namespace TBEditFF
{
    class ConditionalSectionTagEditor
    {
        public string DataValue
        {
            get { return getIfTagClass().DataValue; }
            set { getIfTagClass().DataValue = value; }
        }
        /// <summary>
        /// Only stored here; getTagStr does not write it out.
        /// </summary>
        public ATDef AtDefinition
        {
            get { return mAt; }
            set { mAt = value; }
        }
        public IfDataType DataType
        {
            get { return getIfTagClass().DataType; }
            set { getIfTagClass().DataType = value; }
        }
        public bool IsElementName
        {
            get { return getIfTagClass().IsElementName; }
            set { getIfTagClass().IsElementName = value; }
        }
        public string ConditionText
        {
            get { return getIfTagClass().ConditionText; }
            set { getIfTagClass().ConditionText = value; }
        }
        public string ConditionValue
        {
            get { return getIfTagClass().ConditionValue; }
            set { getIfTagClass().ConditionValue = value; }
        }
        public ConditionalFormatCondition Condition
        {
            get { return getIfTagClass().Condition; }
            set { getIfTagClass().Condition = value; }
        }

        private string mTagStr = "";

        public ConditionalSectionTagEditor(string pStr)
        {
            mTagStr = pStr;
            setup();
        }

        public string getTagStr()
        {
            string str = "";
            foreach (Tag t in mAr) { str += t.generate(); }
            return str;
        }

        private void setup()
        {
            mAr = new List<Tag>();
            TagParser tp = new TagParser(mTagStr, ref mAr);
            tp.parse();
            parse();
        }

        private void parse()
        {

        }
        /// <summary>
        /// Returns the first TagIf in the list. If there is none, it inserts a blank TagIf at the
        /// front. Reading any forwarding property on a string without an If therefore adds a tag to
        /// the output of getTagStr.
        /// </summary>
        protected TagIf getIfTagClass()
        {
            //Get TagIf list

            int cnt = 0;
            for (cnt = 0; cnt < mAr.Count; cnt++)
            {
                if (mAr[cnt] is TagIf)
                {
                    return mAr[cnt] as TagIf;
                }
            }

            TagIf t = new TagIf("");
            mAr.Insert(0, t);
            return (TagIf)mAr[0];
        }

        private ATDef mAt;
        private List<Tag> mAr;
    }
}
