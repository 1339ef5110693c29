/*
 * Recognizes and writes aggregate expressions inside a tag: sum, count, minimum, maximum, average
 * and a plain field. The constructor's parse() reads the inner text left by the base classes and
 * sets CalcType, the data field and the group flag. generate() turns these back into the
 * expression form that parse() accepts and wraps it with getTag.
 */
using System;

using TalmeTix;


namespace TBEditFF
{
    class TagCalc : TagNormal
    {
        protected const string SUM_STR = "sum";
        protected const string COUNT_STR = "count";

        public const string MIN_STR = "xdoxslt:minimum";
        public const string MAX_STR = "xdoxslt:maximum";
        protected Calc mCType;

        public Calc CalcType
        {
            set
            {
                mCType = value;
            }
            get
            {
                return mCType;
            }
        }

        public TagCalc(String pStr)
            : base(pStr)
        {
            parse();
        }
        /// <summary>
        /// Prefixes the field with CG and a slash when the calculation runs over the current group,
        /// which is the same prefix that parse() strips.
        /// </summary>
        protected string getDataFielsString()
        {
            if (mIsOnGroup)
            {
                return CG + "/" + mDataField;
            }
            else
            {
                return mDataField;
            }
 
        }
        public override string generate()
        {
            string df = getDataFielsString();
            string ret = "";

            TBProperty prop;

            switch (mCType)
            {
                // The plain case uses the field without the group prefix, and when
                // TBProperty.IsXsl20 is set it wraps the field as (field)[1] to select the first
                // item.
                case Calc.DEFAULT:
                    {
                        prop = new TBProperty();
                        if (prop.IsXsl20)
                        {
                            ret = "(" + mDataField + ")[1]";
                        }
                        else
                        {
                            ret = mDataField;
                        }
                        break;
                    }
                case Calc.SUM:
                    {
                        ret = "sum(" + df + ")";
                        break;
                    }
                case Calc.COUNT:
                    {
                        ret = "count(" + df + ")";
                        break;
                    }
                case Calc.MAX:
                    {
                        ret = "xdoxslt:maximum(" + df + ")";
                        break;
                    }
                case Calc.MIN:
                    {
                        ret = "xdoxslt:minimum(" + df + ")";
                        break;
                    }
                case Calc.AVERAGE:
                    {
                        // After parse() removes the spaces, this text reads as sum(x)divcount(x),
                        // which is the form it matches for AVERAGE.
                        ret = "sum(" + df + ") div count(" + df + ")";
                        break;
                    }

            }

            return getTag(ret);
        }

        private void parse(){

            String str = mInsideStr;


            string val = "";
            // Spaces are removed before matching, so the data field that is extracted also loses
            // any spaces.
            str = str.Replace(" ", "");
            if (!str.EndsWith(")"))
            {
                return;
            }

            CommonUtil u = new CommonUtil();

            val = u.getValueInParenthesis(str);

            if (val.Length == 0)
            {
                return;
            }

            {
                // Expressions that use concat are left unparsed: CalcType keeps its previous value
                // and this method does not set mIsSet.
                if (str.IndexOf("concat") >= 0)
                {
                    return;
                }

                // DEFAULT is assigned before the prefix checks. Any form that matches none of
                // them, including a sum that is neither plain nor an average, returns with DEFAULT
                // and keeps the data field set by the base constructor.
                mCType = Calc.DEFAULT;



                if (str.StartsWith("count("))
                {
                    mCType = Calc.COUNT;

                }
                else if (str.StartsWith(TagCalc.MIN_STR + "("))
                {
                    mCType = Calc.MIN;

                }
                else if (str.StartsWith(TagCalc.MAX_STR + "("))
                {
                    mCType = Calc.MAX;

                }
                else if (str.StartsWith("sum("))
                {
                    if (str == "sum(" + val + ")")
                    {
                        mCType = Calc.SUM;

                    }
                    else if (str == "sum(" + val + ")divcount(" + val + ")")
                    {
                        // Example: "sum(AMOUNT) div count(AMOUNT)" becomes
                        // sum(AMOUNT)divcount(AMOUNT), and val is AMOUNT from the first brackets,
                        // so this branch sets AVERAGE.
                        mCType = Calc.AVERAGE;

                    }
                    else
                    {
                        return;
                    }

                }

                if (mCType == Calc.DEFAULT)
                {
                    return;
                }

                if (val.StartsWith(CG + "/"))
                {
                    val = val.Substring(CG.Length + 1);
                    mIsOnGroup = true;
                }

                mDataField = val;

                mIsSet = true;
            }

        }
    }
}
