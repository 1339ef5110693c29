/*
 * Represents a sort tag holding an element name, an order, a data type and a flag for sorting
 * within the current group. The constructor parses the base tag's inside text of the form
 * sort:path;'order';data-type='type'. generate writes the same form back from the properties, so a
 * parsed tag can be edited and regenerated.
 */
using System;

namespace TBEditFF
{
    class TagSort:Tag
    {
        public const String SORTS = "sort";
        public const String ASCENDINGS = "ascending";
        public const String DESCENDINGS = "descending";
        public const String DATATYPES = "data-type";
        public const String TEXTS = "text";
        public const String NUMBERS = "number";

        protected SortOrder mOrder;
        protected SortType mType;
        protected string mElementName = "";
        protected bool mGrouping;

        public bool Grouping
        {
            get
            {
                return mGrouping;
            }
            set
            {
                mGrouping = value;
            }
        }
        public string ElementName
        {
            get
            {
                return mElementName;
            }
            set
            {
                mElementName = value;
            }
        }
        public SortOrder Order
        {
            get
            {
                return mOrder;
            }
            set
            {
                mOrder = value;
            }
        }
        public SortType Type
        {
            get
            {
                return mType;
            }
            set
            {
                mType = value;
            }
        }
        
        public TagSort(String pStr):base(pStr)
        {
            parse();
        }
        public override string generate()
        {
            String outStr = "";
            String order = "";

            if (mOrder == SortOrder.DESCENDINGS)
            {
                order = DESCENDINGS;
            }
            else
            {
                order = ASCENDINGS;
            }
            String type = "";
            if (mType == SortType.NUMBER)
            {
                type = NUMBERS;
            }
            else
            {
                type = TEXTS;
            }
            // Example: element 'price', descending, number and grouping on give
            // sort:current-group()/price;'descending';data-type='number' before getTag wraps it.
            String currentGroup = "";
            if(mGrouping)
            {
                currentGroup = "current-group()/";
            }

            outStr = SORTS + ":" + currentGroup + mElementName + ";'" + order + "';" + DATATYPES + "='" + type + "'";
            return getTag(outStr);
        }
        protected void parse()
        {
            string t = mInsideStr;

            // Text without the 'sort:' prefix leaves every field and mIsSet untouched. Unlike
            // TagForEach, spaces are not removed first.
            if (t.StartsWith(SORTS + ":"))
            {
                String insideStr = t.Substring(t.IndexOf(":") + 1);
                mElementName = insideStr.Substring(0, insideStr.IndexOf(";"));
                insideStr = insideStr.Substring(insideStr.IndexOf(";") + 1);
                String order = insideStr.Substring(0, insideStr.IndexOf(";"));
                // The order is quoted, so IndexOf > 0 finds 'descending' just after the opening
                // quote at index 1. Any other value leaves mOrder as it was.
                if (order.IndexOf(DESCENDINGS) > 0)
                {
                    mOrder = SortOrder.DESCENDINGS;
                }
                // Takes the text after 'data-type' plus one character for '='. The quoted value
                // then puts 'number' at index 1, as with the order.
                String type = insideStr.Substring(insideStr.IndexOf(DATATYPES) + DATATYPES.Length + 1);
                if (type.IndexOf(NUMBERS) > 0)
                {
                    mType = SortType.NUMBER;
                }
                // A leading current-group()/ is removed and remembered in mGrouping so that
                // generate can put it back.
                if (mElementName.StartsWith("current-group()/"))
                {
                    mElementName = mElementName.Substring(CG.Length + 1);
                    mGrouping = true;
                }
                // Only the last path segment is kept, so 'a/b/price' becomes 'price'; generate
                // does not write the removed segments back.
                if (mElementName.IndexOf("/") >= 0)
                {
                    mElementName = mElementName.Substring(mElementName.LastIndexOf("/") + 1);
                }

                mIsSet = true;
            }
            return;
        }
    }
}
