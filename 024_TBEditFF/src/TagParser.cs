/*
 * Splits one field string into Tag objects and appends them to a list supplied by the caller.
 * parse cuts the string after each "?>" and sends any text before "<?" to XSLparse, which adds
 * XSL, for-each and end-for-each tags found there. Well-formed "<?…?>" pieces go to getTag, which
 * tries tag types in a fixed order. Malformed pieces that are not XSL become plain Tags and clear
 * IsValid. FieldIndex must be set before parse, since every tag records it. A bidi-override flag
 * set by XSL text is copied to later TagNormal tags.
 */
using System;
using System.Collections.Generic;

namespace TBEditFF
{
    public class TagParser
    {

        public int FieldIndex
        {
            get { return mFieldIndex; }
            set { mFieldIndex = value; }
        }
        public bool IsValid
        {
            get { return _IsValid; }
            set { _IsValid = value; }
        }

        private string[] mSAr;
        private string mTagStr="";
        private List<Tag> mAR;
        private int mFieldIndex = 0;
        private bool _IsValid = true;
        private bool mForceLTR_flg = false;

        public TagParser(
            string pStr,
            ref List<Tag> pL
        )
        {
            mTagStr = pStr;
            // The caller's list itself is kept, so parsed tags appear in it directly.
            mAR = pL;
        }
        public void parse()
        {
            try
            {
                // A null string adds no tags and leaves IsValid true.
                if (mTagStr == null) return;
                // Example: "a<?x?>b<?y?>" splits into "a<?x", "b<?y" and "". The loop below
                // restores "?>" on all but the last piece, which follows the final delimiter.
                mSAr = mTagStr.Split(new string[] { "?>" }, StringSplitOptions.None);
                
                //restroe " ?>"
                for (int i = 0; i < mSAr.Length - 1;i++)
                {
                    mSAr[i] = mSAr[i] + "?>";
                }
                
                for (int i = 0; i < mSAr.Length; i++)
                {
                    if (mSAr[i].Length > 0)
                    {
                        //inspect <? and ?>
                        string striped = mSAr[i];
                        // This copy, without spaces or quotes, is used only to locate "<?" and
                        // "?>".
                        striped = striped.Replace(" ", "");
                        striped = striped.Replace("\"", "");
                        striped = striped.Replace("'", "");
                        
                        //inspect multi line xsl
                        string tmpstr = mSAr[i];

                        tmpstr = tmpstr.Replace("\"", "");
                        tmpstr = tmpstr.Replace("'", "");

                        string xsltest=tmpstr;

                        // XSL markup is looked for only in the text before "<?". With no "<?", the
                        // whole original piece is checked.
                        if (tmpstr.IndexOf("<?") >= 0)
                        {
                            xsltest = tmpstr.Substring(0, tmpstr.IndexOf("<?"));
                        }
                        else
                        {
                            xsltest = mSAr[i];
                        }

                        bool isXsl = false;
                        if (xsltest.Length > 0)
                        {
                            //check xsl
                            isXsl = XSLparse(xsltest);
                        }
                        

                        //Check Place check
                        int placeOpen = striped.IndexOf("<?");
                        int placeClose = striped.IndexOf("?>");

                        // A piece missing either delimiter is invalid unless it held XSL markup.
                        // In that case nothing more is added for it.
                        if (placeOpen < 0 || placeClose < 0)
                        {
                            //and xslTest
                            if (!isXsl)
                            {
                                _IsValid = false;
                                Tag t = new Tag(mSAr[i]);
                                t.FieldIndex = mFieldIndex;
                                t.FieldInsideIndex = i;
                                mAR.Add(t);
                                continue;
                            }
                        }
                        else if(placeClose<=placeOpen)
                        {
                            if (!isXsl)
                            {
                                _IsValid = false;
                                Tag t = new Tag(mSAr[i]);
                                t.FieldIndex = mFieldIndex;
                                t.FieldInsideIndex = i;
                                mAR.Add(t);
                                continue;
                            }
                        }
                        else
                        {
                            //scan and analize
                            Tag t = getTag(mSAr[i]);
                            t.FieldIndex = mFieldIndex;
                            t.FieldInsideIndex = i;
                            // Uses the flag as XSLparse left it after the text earlier in this
                            // same piece.
                            if (t is TagNormal) ((TagNormal)t).BidiOverride = mForceLTR_flg;
                            mAR.Add(t);
                            continue;
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                // Parsing stops at the first exception; tags already added stay in the list.
                _IsValid = false;
            }
        }

        /// <summary>
        /// Reports whether pStr contains any recognised XSL markup and adds the matching tags.
        /// Splitting on "&gt;" (and on existing newlines) gives segments, and "&gt;" is restored on
        /// each one except the last. The loop stops before the last segment, so text after the
        /// final "&gt;" is never examined.
        /// </summary>
        public bool XSLparse(string pStr)
        {
            bool isXSL = false;
            Tag preGroup = new Tag("");

            string[] tabId = pStr.Replace(">", "\n").Split('\n');

            try
            {
                //restore ">"
                for (int i = 0; i < tabId.Length - 1; i++)
                {
                    tabId[i] = tabId[i] + ">";
                }

                for (int i = 0; i < tabId.Length - 1; i++)
                {
                    string striped = tabId[i];
                    striped = striped.Replace(" ", "");
                    // The bidi-override open and close markers are compared with spaces removed.
                    // They only toggle the flag used for later TagNormal tags and add no tag.
                    if (striped == "<fo:bidi-overridedirection=ltrunicode-bidi=bidi-override>")
                    {
                        mForceLTR_flg = true;
                        isXSL = true;
                    }
                    else if (striped == "</fo:bidi-override>")
                    {
                        mForceLTR_flg = false;
                        isXSL = true;
                    }
                    else
                    {
                        Tag xs = getXSLTag(tabId[i]);
                        if (xs.IsSet)
                        {
                            isXSL = true;
                            // A segment that is a for-each or end-for-each is added as that type
                            // instead of as the XSL tag.
                            if (!parseXSLforeachAndEnd(tabId[i], i))
                            {
                                xs.FieldIndex = mFieldIndex;
                                xs.FieldInsideIndex = i;
                                mAR.Add(xs);
                                // preGroup starts as a blank Tag and then follows the most recent
                                // TagXSL added in this call. An XSL end carrying a NodeValue
                                // copies it back onto that tag in the list.
                                if (xs is TagXSLEnd && ((TagXSLEnd)xs).NodeValue.Length>0 && preGroup.IsSet)
                                {
                                    int xsIndex = mAR.LastIndexOf(preGroup);
                                    if (xsIndex >= 0)
                                    {
                                        ((TagXSL)mAR[xsIndex]).NodeValue = ((TagXSLEnd)xs).NodeValue;
                                    }
                                }
                                else if (xs is TagXSL)
                                {
                                    preGroup = (TagXSL)xs;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _IsValid = false;
            }
            return isXSL;
        }

        /// <summary>
        /// Adds the segment as a TagForEach, or failing that as a TagEndForEach, and returns true.
        /// If neither matches, it returns false and adds nothing. FieldInsideIndex here is the
        /// segment index, not the piece index.
        /// </summary>
        private bool parseXSLforeachAndEnd(string pStr,int index)
        {
            bool isForeach = false;
            Tag tForEach = new TagForEach(pStr);
            if (tForEach.IsSet)
            {
                isForeach = true;
            }
            else
            {
                tForEach = new TagEndForEach(pStr);
                if (tForEach.IsSet)
                {
                    isForeach = true;
                    
                }
            }
            if (isForeach)
            {
                tForEach.FieldIndex = mFieldIndex;
                tForEach.FieldInsideIndex = index;
                mAR.Add(tForEach);
                
                return true;
            }
            return false;
        }


        /// <summary>
        /// Tries each tag type in order and returns the first whose IsSet is true, so the order
        /// decides the type of ambiguous text. TagNormal is the fallback.
        /// </summary>
        private Tag getTag(string pStr)
        {

            //Normal Tag
            Tag x = new TagForEach(pStr);
            if (x.IsSet)
            {
                return x;
            }
            x = new TagEndForEach(pStr);
            if (x.IsSet)
            {
                return x;
            }

            x = new TagIf(pStr);
            if (x.IsSet)
            {
                return x;
            }
            x = new TagEndIf(pStr);
            if (x.IsSet)
            {
                return x;
            }
            
           
            x = new TagNormal(pStr);
            // Text starting with "xdoxslt:" is kept as a TagNormal, except for "xdoxslt:maximum"
            // and "xdoxslt:minimum", which go on to the checks below.
            if (x.InsideText.StartsWith("xdoxslt:") && !x.InsideText.StartsWith("xdoxslt:maximum") && !x.InsideText.StartsWith("xdoxslt:minimum"))
            {
                return x;
            }

            x = new TagCalc(pStr);
            if (x.IsSet)
            {
                return x;
            }
            x = new TagAttribute(pStr);
            if (x.IsSet)
            {
                return x;
            }
            x = new TagSort(pStr);
            if (x.IsSet)
            {
                return x;
            }
            x = new TagPageBreak(pStr);
            if (x.IsSet)
            {
                return x;
            }
            
            x = new TagNormal(pStr);
            return x;
        }

        /// <summary>
        /// Returns a TagXSL if it matches. Otherwise it returns the TagXSLEnd attempt, even when
        /// that is unset, so the caller must check IsSet.
        /// </summary>
        private Tag getXSLTag(string pStr)
        {
            //Normal Tag
            Tag x = new TagXSL(pStr);
            if (x.IsSet)
            {
                return x;
            }
            x = new TagXSLEnd(pStr);
            if (x.IsSet)
            {
                return x;
            }
            return x;
        }
    }
}
