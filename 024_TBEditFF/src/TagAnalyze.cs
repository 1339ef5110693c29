using System;

using TalmeTix;
using TelvaNia;

namespace TBEditFF
{
    /// <summary>
    /// This is the tag representation
    /// </summary>
    public class Tag : TagI
    {
        /// <summary>
        /// The start of the tag document
        /// </summary>
		public const string SB = "<?";

        /// <summary>
        /// The end of the tag document
        /// </summary>
        public const string EB = "?>";

        /// <summary>
        /// <para>The current-group string - code modified to remove...</para>
        /// Although we've made code for layouts to support indexing with
        /// more than one field, we decided not to publish that feature.  The
        /// interface will remove the index option.  Also do not publish the
        /// use of the exact key words which are reserved here...
        /// "kwd:" and "ref:".  Layouts will reject them with an error 
        /// message.  Custom scripts could use "ref..." but that's not likely.
        /// <blockquote>
        /// current-group()[1] <br />
        /// current-group() <br />
        /// ref:*id*  (ex ref:100) <br />
        /// kwd:*keyword* (ex kwd:"ProductName") <br />
        /// </blockquote>
        /// </summary>
        public const string CG = "current-group()";

        /// <summary>
        /// Reference (ref:*id*) key words in the spec. 
        /// </summary>
        public const string REF = "ref:";

        protected bool mIsSet = false;
        public bool IsNotTag { get; set; }
        public string InsideText { get { return mInsideStr; } }
        public bool IsSet { get { return mIsSet; } }
        protected int mFieldIndex = 0;
        public int FieldIndex { get { return mFieldIndex; } set { mFieldIndex = value; } }
        protected int mFieldInsideIndex = -1;
        public int FieldInsideIndex { get { return mFieldInsideIndex; } set { mFieldInsideIndex = value; } }

        protected string mTag = "";
        protected string mInsideStr = "";

        public Tag(string pTag)
        {
            mTag = pTag;
            mInsideStr = stripTag(mTag);
        }

        /// <summary>
        /// Return the tag representing this tag...
        /// </summary>
        /// <returns></returns>
        public virtual string generate()
        {
            // Text that is not a tag is written back exactly as it was read, with no "<?" and "?>"
            // wrapper.
            if ( IsNotTag )
            {
                return mTag;
            }
            return getTag(mInsideStr);
        }

        /// <summary>
        /// Wraps inside text in the tag delimiters, for example "if:x" becomes "&lt;?if:x?&gt;".
        /// </summary>
        protected string getTag(string pStr)
        {
            string s = SB + pStr + EB;
            return s;
        }

        /// <summary>
        /// Returns the inside of the tag.
        /// </summary>
        /// <param name="pTag"></param>
        /// <returns></returns>
		public string stripTag(string pTag)
		{
            // Empty input gives an empty inside text. Text with no "<?" at all is returned
            // unchanged.
            if ( pTag.Length <= 0 )
            {
                return "";
            }
            //
			string s = pTag;
			if (s.IndexOf(SB) < 0)
			{
				return pTag;
			}
            //
			try
			{
				// Drops everything up to and including the first "<?". If no "?>" follows, the
				// next Substring throws and the catch keeps this remainder.
				s = s.Substring(s.IndexOf(SB) + SB.Length);
				s = s.Substring(0, s.IndexOf(EB));
                TalmeTix.TBProperty tbProp = new TBProperty();
                // With the XSL 2.0 property on, a tag holding ")[1]" is cut down to the text
                // between its first "(" and that ")[1]".
                if ( tbProp.IsXsl20 && s.IndexOf(")[1]") > 0 )
                {
                    s = s.Substring(s.IndexOf("(") + "(".Length);
                    s = s.Substring(0, s.IndexOf(")[1]"));
                }
			}
			catch {}
			return s;
		}

        /// <summary>
        /// Strips any leading or trailing double quotes, single quotes and braces, in any mix.
        /// </summary>
        protected string trimQuotes(string pstr)
        {
            char[] chars = new char[4] { '"', '\'', '{', '}' };
            return pstr.Trim(chars);
        }
    }

    /// <summary>
    /// For explaination of these tags please see the TAGSECT.cs class.  I believe that the class story board is the
    /// only method to clarify this?  Tag has a parse method which calls the tag strings ends with
    /// relationship to set the tag type.
    /// 
    /// Tag
    /// 	---> Potential Tag
    /// 	------> Not Tag (ex "some text")
    /// 	------> if tag (ex '<?if:this?>')
    /// 	---------> if values (ex 'this<2')
    /// 	------> end if tag (ex '<?end if?>')
    /// 	------> page break
    /// 	------> field
    /// </summary>
    internal class TagPageBreak :  Tag
    {
        public const string PB = "split-by-page-break:";
        public TagPageBreak(string pStr)
            :base(pStr)
        {
            parse();
        }
        /// <summary>
        /// Always writes the fixed page break tag, whatever text was parsed.
        /// </summary>
        public override string generate()
        {
            return getTag(PB);
        }
        protected virtual void parse()
        {
            string s = mInsideStr;
            s = s.TrimStart();
            if (s == PB )
            {
                mIsSet = true;
            }
        }
    }


    /// <summary>
    /// <para>
    /// The remaining tag implementations are for if statements which are not supported by MSFT Word AutoText 
    /// fields.  The TextBridge <?keep-with-previous ?> does map to MSFt paragraph formatting requirements 
    /// (thus being compatable).
    /// </para>
    /// </summary>
    internal class TagIf : Tag
    {
        public const string IFS = "if";
        public const string ATROWS = "@row";
        public const string ATINLINES = "@inline";
        public const string ATCOLUMNS = "@column";
        public const string ATBLOCKS = "@block";

        public IfDataType DataType { get { return mDataType; } set { mDataType = value; } }
        public bool IsElementName { get { return mIsElementName; } set { mIsElementName = value; } }

        protected string mConditionStr = "";
        public string ConditionText { get { return mConditionStr; } set { mConditionStr = value; } }

        protected ATDef mAt;
        public ATDef AtDefinition { get { return mAt; } set { mAt = value; } }

        ConditionalFormatCondition mCondition;
        public ConditionalFormatCondition Condition { get { return mCondition; } set { mCondition = value; } }

        private string mDataValue = "";
        public string DataValue { get { return mDataValue; } set { mDataValue = value; } }

        private string mConditionValue = "";
        public string ConditionValue { get { return mConditionValue; } set { mConditionValue = value; } }

        public const string NUMBERS = "number";       // number is wrapped around the data value if this is a number condition
        private IfDataType mDataType = IfDataType.NUMBER;
        private bool mIsElementName = false;

        public TagIf(string pStr)
            : base(pStr)
        {
            parse();
        }
        public override string generate()
        {
            string s = "";
            string at = "";
            switch (mAt)
            {
                case ATDef.ROW: at = ATROWS; break;
                case ATDef.COLUMN: at = ATCOLUMNS; break;
                case ATDef.INLINE: at = ATINLINES; break;
                case ATDef.BLOCK: at = ATBLOCKS; break;
            }
            // For example, a row condition gives "if@row:" followed by the condition. With no
            // scope set, it gives "if:" followed by the condition.
            s = IFS + at + ":" + getConditionString();
            return getTag(s);
        }

        private string getConditionString()
        {
            // With no recognised comparison, or with both sides empty, the condition text is
            // written back as it was parsed.
            if (mCondition == ConditionalFormatCondition.DEFAULT)
            {
                return mConditionStr;
            }
            if (mDataValue.Length == 0 && mConditionValue.Length == 0)
            {
                return mConditionStr;
            }
            string cv = mConditionValue;
            bool lbIsANumber = true;
            // Text literals are quoted, but element names are not. For example, ROW1 compared to
            // abc gives ROW1='abc'.
            if (!mIsElementName && mDataType == IfDataType.TEXT)
            {
                cv = "'" + cv + "'";
            }

            string dv = mDataValue;
            // For a numeric type the field is wrapped. For example, ROW1 greater than 6 gives
            // "number(ROW1)>6".
            if ( mDataType == IfDataType.NUMBER )
            {
                dv = NUMBERS + "(" + dv + ")";
            }
            try
            {
                double ld = 0.0;
                ld = double.Parse(cv);
            }
            catch
            {
                lbIsANumber = false;
            }
            // A numeric condition whose value does not parse as a double is wrapped in number()
            // too, so both sides compare as numbers.
            if (!lbIsANumber && mDataType == IfDataType.NUMBER)
            {
                cv = "number(" + cv + ")";
            }
            return dv + getComparisonString(mCondition) + cv;
        }

        private string getComparisonString(ConditionalFormatCondition pc)
        {
            string s = "";
            switch (pc)
            {
                case ConditionalFormatCondition.EQUAL_TO: s = "="; break;
                case ConditionalFormatCondition.GREATER_THAN: s = ">"; break;
                case ConditionalFormatCondition.LESS_THAN: s = "<"; break;
                case ConditionalFormatCondition.GREATER_THAN_OR_EQUAL_TO: s = ">="; break;
                case ConditionalFormatCondition.LESS_THAN_OR_EQUAL_TO: s = "<="; break;
                case ConditionalFormatCondition.NOT_EQUAL_TO: s = "!="; break;
            }
            return s;
        }

        /// <summary>
        /// <para>
        /// <?if:@row number(ROW1) > 6 ?>
        /// </para>
        /// <para>
        /// <?if:@row 'ROW1' != '6' ?>
        /// </para>
        /// <para>
        /// if there are ascii quotes (') then the value is treated as non-numeric data.
        /// </para>
        /// </summary>
        protected void parse()
        {
            string s = mInsideStr;
            // Everything after the first ":" is the condition, and the text between "if" and ":"
            // is the scope, such as "@row". Spaces are removed from the scope only, so a quoted
            // value in the condition keeps its own.
            if (s.StartsWith(IFS))
            {            
                mConditionStr = s.Substring(s.IndexOf(":") + 1);
                // This assumes a ":" follows "if". Without one the length goes negative and
                // Substring throws.
                string s1 = s.Substring(IFS.Length, s.IndexOf(":") - IFS.Length).Replace(" ", "");
                checkAtDefinition(s1);
                mIsSet = true;
                checkCondtion(mConditionStr);
            }
        }
        /// <summary>
        /// <?if:@row ?>
        /// <?if:@inline ?>
        /// <?if:@column ?>
        /// <?if:@block ?>
        /// </summary>
        /// <param name="pStr"></param>
        protected void checkAtDefinition(string pStr)
        {
            // The first match wins. Text matching none of these leaves mAt at its default value.
            if ( pStr.StartsWith(ATROWS))
            {
                mAt = ATDef.ROW;
            }
            else if ( pStr.StartsWith(ATINLINES))
            {
                mAt = ATDef.INLINE;
            }
            else if (pStr.StartsWith(ATCOLUMNS))
            {
                mAt = ATDef.COLUMN;
            }
            else if (pStr.StartsWith(ATBLOCKS))
            {
                mAt = ATDef.BLOCK;
            }
        }

        private void checkCondtion(string pStr)
        {
            string str = pStr;
            ConditionalFormatCondition tmp;
            string tmpStr = "";
            // Two-character operators are tested before "<", ">" and "=", because they contain
            // them. "!=" is tested before "=" for the same reason. An operator at position 0 is
            // not counted, because the test is > 0.
            if (str.IndexOf("<=") > 0)
            {
                tmp = ConditionalFormatCondition.LESS_THAN_OR_EQUAL_TO;
                tmpStr = "<=";
            }
            else if ( str.IndexOf(">=") > 0)
            {
                tmp = ConditionalFormatCondition.GREATER_THAN_OR_EQUAL_TO;
                tmpStr = ">=";
            }
            else if (str.IndexOf("!=") > 0)
            {
                tmp = ConditionalFormatCondition.NOT_EQUAL_TO;
                tmpStr = "!=";
            }
            else if (str.IndexOf("=") > 0)
            {
                tmp = ConditionalFormatCondition.EQUAL_TO;
                tmpStr = "=";
            }
            else if ( str.IndexOf("<") > 0 )
            {
                tmp = ConditionalFormatCondition.LESS_THAN;
                tmpStr = "<";
            }
            else if (str.IndexOf(">") > 0)
            {
                tmp = ConditionalFormatCondition.GREATER_THAN;
                tmpStr = ">";
            }
            else
            {
                tmp = ConditionalFormatCondition.DEFAULT;
                return;
            }
            // The operator is swapped for a newline so Split cuts on the whole operator. Only the
            // first two pieces are kept.
            string tmpStr1 = str.Replace(tmpStr, "\n");
            string[] tmpStr2 = tmpStr1.Split('\n');
            string v1 = tmpStr2[0];
            string v2 = tmpStr2[1];
            bool firstNumber = true;
            bool secondNumber = true;
            v1 = v1.Trim();
            v2 = v2.Trim();
            bool firstStrippedNumber = trimNumber(ref v1);
            bool secondStrippedNumber = trimNumber(ref v2);

            try
            {
                double ld = 0;
                ld = double.Parse(v1);
            }
            catch
            {
                firstNumber = false;
            }
            try
            {
                double ld = 0;
                ld = double.Parse(v2);
            }
            catch
            {
                secondNumber = false;
            }
            // The numeric side becomes the condition value and the other side the data value.
            if ( secondNumber )
            {
                mCondition = tmp;
                mDataValue = v1;
                mConditionValue = v2;
            }
            else if (firstNumber)
            {
                // The operands are swapped, so the comparison is mirrored to keep its meaning. For
                // example, "6 < ROW1" is stored as ROW1 > 6. Equal and not-equal stay unchanged.
                mCondition = reverseCondition(tmp);
                mDataValue = v2;
                mConditionValue = v1;
            }
            else if (v2.Length > 0 && v2[0] == '"')  // pdf ascii double quote
            {
                mCondition = tmp;
                mDataValue = v1;
                mConditionValue = trimQuotes(v2);
                if (!secondStrippedNumber)
                {
                    mDataType = IfDataType.TEXT;
                }
            }
            else if (v1.Length > 0 && v1[0] == '"')
            {
                mCondition = reverseCondition(tmp);
                mDataValue = v2;
                mConditionValue = trimQuotes(v1);
                if (!firstStrippedNumber)
                {
                    mDataType = IfDataType.TEXT;
                }
            }
            else if (v2.Length > 0 && v2[0] == '\'')   // pdf ascii single quote
            {
                mCondition = tmp;
                mDataValue = v1;
                mConditionValue = trimQuotes(v2);
                if (!secondStrippedNumber)
                {
                    mDataType = IfDataType.TEXT;
                }
            }
            else if (v1.Length > 0 && v1[0] == '\'')
            {
                mCondition = reverseCondition(tmp);
                mDataValue = v2;
                mConditionValue = trimQuotes(v1);
                if (!firstStrippedNumber)
                {
                    mDataType = IfDataType.TEXT;
                }
            }
            else
            {
                // Default is to situations where there is a field name.
                mCondition = tmp;
                mDataValue = v1;
                mConditionValue = v2;
                if (!firstStrippedNumber && !secondStrippedNumber)
                {
                    mDataType = IfDataType.TEXT;
                }
                mIsElementName = true;
            }
        }

        /// <summary>
        /// On success, replaces pStr with the text inside the parentheses and returns true. Text
        /// without "number", or with "number(" after the first ")", is left as it is.
        /// </summary>
        private bool trimNumber(ref string pStr)
        {
            string tmp = pStr;
            bool lb = false;
            if (tmp.IndexOf(NUMBERS) < 0)
            {
                return lb;
            }
            if (tmp.IndexOf("number(") > tmp.IndexOf(")"))
            {
                return lb;
            }
            CommonUtil tmpUtil = new CommonUtil();
            string ls = tmpUtil.getValueInParenthesis(tmp);
            pStr = ls;
            return true;
        }

        /// <summary>
        /// Mirrors the ordering operators for swapped operands. Any other condition is returned
        /// unchanged.
        /// </summary>
        private ConditionalFormatCondition reverseCondition(ConditionalFormatCondition pc)
        {
            ConditionalFormatCondition tmp = pc;
            switch (pc)
            {
                case ConditionalFormatCondition.GREATER_THAN: tmp = ConditionalFormatCondition.LESS_THAN; break;
                case ConditionalFormatCondition.LESS_THAN: tmp = ConditionalFormatCondition.GREATER_THAN; break;
                case ConditionalFormatCondition.GREATER_THAN_OR_EQUAL_TO: tmp = ConditionalFormatCondition.LESS_THAN_OR_EQUAL_TO; break;
                case ConditionalFormatCondition.LESS_THAN_OR_EQUAL_TO: tmp = ConditionalFormatCondition.GREATER_THAN_OR_EQUAL_TO; break;
            }
            return tmp;
        }
    }
    //
    // The end tags...
    // each class has its own parse...
    internal class TagEnd : Tag
    {
        protected const string TAGEND = "end ";
        public string EndFor { get { return mEndFor; } set { mEndFor = value; } }
        protected string mEndFor = "";
        public TagEnd(string pStr)
            : base(pStr)
        {
            parse();
        }

        protected virtual void parse()
        {
            string s = mInsideStr;
            s = s.TrimStart();
            if (s.StartsWith(TAGEND) )
            {
                // Keeps what follows "end ", for example "if" from "end if".
                mEndFor = s.Substring(TAGEND.Length);
            }
        }

        public string getEndTag()
        {
            return getTag(TAGEND + mEndFor);
        }
    }
    internal class TagEndIf : TagEnd
    {
        public const string IFS = "if";
        public TagEndIf(string pStr)
            : base(pStr)
        {
            // The base constructor has already run TagEnd.parse to fill mEndFor, so this check
            // sees the parsed end target.
            parse();
        }
        public override string generate()
        {
            // Always writes the if end tag, whatever was parsed.
            mEndFor = IFS;
            return getEndTag();
        }
        protected void parse()
        {
            string s = mEndFor.TrimEnd();
            if (s == IFS)
            {
                mIsSet = true;
            }
        }
    }
}
