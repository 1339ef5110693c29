/*
 * Turns the answers collected by a sequence of wizard pages into an XML table description and
 * saves it to a file. generate reads each page by its position in the list given to the
 * constructor and builds the list of grouping levels in _fitems. It then calls createFor to nest
 * one element per level under group/result, and addSort to put the sort attributes on the
 * innermost level, where the data column elements are finally appended. Every node is created
 * through the shared XmlDocument, so each one belongs to it. outputFile must be set before
 * generate runs, because the document is saved to that path.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.IO;
using System.Xml.Serialization;
using System.Xml.Schema;
using System.Xml.XPath;
using System.Windows.Forms;
using TBTableWizard;
using TBRTFTemplate;

namespace TBTableWizard
{
    public class Wizard2XML
    {
        /// <summary>
        /// Wizard pages in fixed order: generate casts index 0 to F1, 1 to F2, 2 to F3, 3 to F4 and
        /// 4 to F5, so the list needs at least five entries of those types.
        /// </summary>
        private List<TBTableWizard.ParentForm> _fs = new List<TBTableWizard.ParentForm>();
        private XmlDocument _doc;
        private string _file = "";
        /// <summary>
        /// Holds whichever page generate is reading at the moment; it is only used as a temporary
        /// during the casts.
        /// </summary>
        private ParentForm _f;
        /// <summary>
        /// Grouping levels from outermost to innermost: the foreach node first, then the group
        /// items. generate fills it and never clears it, and both createFor and the column loop
        /// read it.
        /// </summary>
        private List<WzListItem> _fitems = new List<WzListItem>();
        /// <summary>
        /// Set from the first page; createFor uses it to pick the direction of the innermost level.
        /// </summary>
        private string _tabletype;
        private string _bvfile = "";
        public Wizard2XML(List<TBTableWizard.ParentForm> pfs)
        {
            _fs = pfs;
            _doc = new XmlDocument();
        }
        public string bvfile
        {
            get
            {
                return _bvfile;
            }
            set
            {
                _bvfile = value;
            }

        }
        /// <summary>
        /// Exposes the document being built, which stays empty until generate runs.
        /// </summary>
        public XmlDocument TableXML
        {
            get
            {
                return _doc;
            }
        }
        public string outputFile
        {
            get
            {
                return _file;
            }
            set
            {
                _file = value;
            }
        }
        /// <summary>
        /// Writes a root "group" holding one "result" element, nests one element per group level
        /// under it, then adds the data columns to the innermost level. Save runs only when
        /// building succeeds; an exception is passed on to the caller.
        /// </summary>
        public void generate()
        {
            try
            {
                XmlElement xgroup = _doc.CreateElement("group");
                _doc.AppendChild(xgroup);
                XmlElement xresult = _doc.CreateElement("result");
                TableGenerator tg = new TableGenerator();

                _f = _fs[1];

                // The last segment of the foreach path names the outermost level; for example
                // "root/Orders/Order" gives "Order", while the full path is kept as the item's
                // Path.
                string gnp = ((F2)_f).ForeachNodePath;
                string[] dat = gnp.Split('/');
                string gne = dat[dat.Length - 1];

                bool bv = ((F2)_f).bvflg;


                addAttribute(xresult, "bv", "on");

                xgroup.AppendChild(xresult);


                _f = _fs[0];

                _tabletype = ((F1)_f).TableType;

                _f = _fs[2];
                List<WzListItem> fitems = ((F3)_f).Items;
                _f = _fs[3];
                List<WzListItem> gitmes = ((F4)_f).GroupItems;
                _f = _fs[4];
                List<WzListItem> sortitems = ((F5)_f).SortItems;
                List<WzListItem> rtitems = new List<WzListItem>();
                // The foreach node becomes the first and outermost grouping level, ahead of the
                // group items.
                WzListItem wii = new WzListItem(gne, gnp);
                _fitems.Add(wii);

             
                for (int i = 0; i < gitmes.Count;i++)
                {
                    _fitems.Add(gitmes[i]);
                }
                // Columns with a running total name are gathered so that createFor can list their
                // names on the outermost level.
                for (int i = 0; i < fitems.Count; i++)
                {
                    if (fitems[i].RandomValueName.Length > 0)
                    {
                        rtitems.Add(fitems[i]);
                    }
                }
                // createFor needs group/result already in the document, because it attaches the
                // first level to _doc.FirstChild.FirstChild. It returns the innermost level, which
                // then receives the sort attributes and the columns.
                XmlElement forex = createFor(rtitems);
                addSort(forex,sortitems);

                for (int i = 0; i < fitems.Count; i++)
                {
                    bool sg = false;
                    // Reference comparison: a column is skipped only when it is the very same
                    // instance as a grouping level, since WzListItem does not override Equals.
                    for (int j = 0; j < _fitems.Count; j++)
                    {
                        if((object)fitems[i] == (object)_fitems[j])
                        {
                            sg = true;
                            break;
                        }
                    }
                    string sitext = fitems[i].Text;
                    //2011/6/7 Object,Tag等はマクロ名のため@を含められない
                    sitext = sitext.Replace("@", "AATTMMAARRKK");
                    if (!sg)
                    {
                        if (fitems[i].RandomValueName.Length > 0)
                        {

                            // A running total column gets its element name prefixed with
                            // Running_Total_ and is always typed as a number.
                            XmlElement xm21 = _doc.CreateElement("Running_Total_" + sitext);
                            addAttribute(xm21, "xslstr", fitems[i].Xsl);
                            addAttribute(xm21, "datatype", "number");
                            addAttribute(xm21, "prefix", fitems[i].Prefix);
                            forex.AppendChild(xm21);
                        }
                        else
                        {
                            XmlElement xm21 = _doc.CreateElement(sitext);
                            // The substring checks run in order and the first match wins; for
                            // example a Type of "xs:double" gives "number". A label is written
                            // only when no date or numeric type matched.
                            if (fitems[i].Type.IndexOf("date") > -1)
                            {
                                addAttribute(xm21, "datatype", "date");
                            }
                            else if (fitems[i].Type.IndexOf("int") > -1)
                            {
                                addAttribute(xm21, "datatype", "number");
                            }
                            else if (fitems[i].Type.IndexOf("long") > -1)
                            {
                                addAttribute(xm21, "datatype", "number");
                            }
                            else if (fitems[i].Type.IndexOf("double") > -1)
                            {
                                addAttribute(xm21, "datatype", "number");
                            }
                            else if (fitems[i].Type.IndexOf("short") > -1)
                            {
                                addAttribute(xm21, "datatype", "number_short");
                            }
                            else if (fitems[i].DispText.Length > 0)
                            {
                                addAttribute(xm21, "label", fitems[i].DispText);
                            }
                            //2.02
                            addAttribute(xm21, "prefix", fitems[i].Prefix);
                            forex.AppendChild(xm21);
                        }
                    }
                }


            }
            catch (Exception e0)
            {
                System.Console.WriteLine(e0.Message);
                // A bare throw keeps the original stack trace after the message has been printed.
                throw;
            }
            // outputFile must hold a usable path by this point.
            _doc.Save(_file);

        }
        /// <summary>
        /// Writes up to four sort keys onto pel as attributes numbered by position: the first item
        /// uses sort-key, sort-order and sort-datatype, and the second to fourth add the suffixes 2
        /// to 4. From the fifth item on, the unsuffixed names are reused, and because appending an
        /// attribute with an existing name replaces it, such an item overwrites the first item's
        /// values.
        /// </summary>
        private void addSort(XmlElement pel, List<WzListItem> pws)
        {
            for (int i = 0; i < pws.Count; i++)
            {

                string so,so1, so2,so3;
                switch (i)
                {
                    case 0:
                        so1 = "sort-key";
                        so2 = "sort-order";
                        so3 = "sort-datatype";
                        break;
                    case 1:
                        so1 = "sort-key2";
                        so2 = "sort-order2";
                        so3 = "sort-datatype2";
                        break;
                    case 2:
                        so1 = "sort-key3";
                        so2 = "sort-order3";
                        so3 = "sort-datatype3";
                        break;
                    case 3:
                        so1 = "sort-key4";
                        so2 = "sort-order4";
                        so3 = "sort-datatype4";
                        break;
                    default:
                        so1 = "sort-key";
                        so2 = "sort-order";
                        so3 = "sort-datatype";
                        break;
                }

                if (pws[i].Sort_Ascending)
                {
                    so = "ascending";
                }
                else
                {
                    so = "descending";
                }
                string so11;
                if(pws[i].Sort_DateText)
                {
                    so11 = "text";
                }
                else
                {
                    so11 = "number";
                }
                // The prefix attribute written below has a single name, so each sort item replaces
                // the previous one's and the last item's prefix remains. It also replaces the
                // prefix that createFor set on this innermost level.
                addAttribute(pel, so1, pws[i].Text);
                addAttribute(pel, so2, so);

                //2.01
                addAttribute(pel, so3, so11);
                //2.02
                addAttribute(pel, "prefix", pws[i].Prefix);
            }
        }
        /// <summary>
        /// Creates the attribute through _doc so that it belongs to this document. Append replaces
        /// any attribute of the same name already on pel.
        /// </summary>
        private void addAttribute(XmlElement pel, string pat, string pval)
        {
            XmlAttribute xa3 = _doc.CreateAttribute(pat);
            xa3.Value = pval;
            pel.Attributes.Append(xa3);

        }
        /// <summary>
        /// Builds the nested level elements from _fitems and returns the innermost one. xold0
        /// tracks the previous level's element and starts as a "dummy" element that is never
        /// attached to the document. Each level gets an element named after its Text and is
        /// attached under result if it is first, or under the previous level otherwise. With an
        /// empty _fitems the dummy is returned.
        /// </summary>
        private XmlElement createFor(List<WzListItem> rtitems)
        {
            XmlElement xold = _doc.CreateElement("dummy");
            XmlElement xold0 = xold;
			for(int i=0;i<_fitems.Count;i++)
			{
                xold = _doc.CreateElement(_fitems[i].Text);
                //2.02
                addAttribute(xold, "prefix", _fitems[i].Prefix);
                addAttribute(xold, "path", _fitems[i].Path);

                // Only the outermost level lists the running totals, joined by colons; for example
                // the names a and b give rtv="a:b".
                if (i == 0 && rtitems.Count > 0)
                {
                    StringBuilder sb = new StringBuilder();

                    for (int j = 0; j < rtitems.Count; j++)
                    {
                        if (j > 0)
                        {
                            sb.Append(":");
                        }
                        sb.Append(rtitems[j].RandomValueName);
                    }
                    addAttribute(xold, "rtv", sb.ToString());
                }

                // The break attribute goes on the previous level's element, xold0, which for the
                // first level is the detached dummy. A Breaks value other than PAGE or SECTION
                // writes an empty string.
                if (_fitems[i].Break != Breaks.NONE)
                {
                    string bbr = "";
                    if (_fitems[i].Break == Breaks.PAGE)
                    {
                        bbr = "page";
                    }
                    else if (_fitems[i].Break == Breaks.SECTION)
                    {
                        bbr = "section";
                    }
                    addAttribute(xold0, "break", bbr);
                }

                // A level that has a next level groups and sorts by that level's name and takes
                // already-sorted and direction from it: IsGroupAbove gives down_free, otherwise
                // across with a header. Only the innermost level falls through to the table type.
                if (i + 1 < _fitems.Count)
                {
                    XmlElement xm2 = _doc.CreateElement(_fitems[i + 1].Text);

                    xold.AppendChild(xm2);
                    addAttribute(xold, "group-by", _fitems[i + 1].Text);
                    addAttribute(xold, "sort-key", _fitems[i + 1].Text);

                    if (_fitems[i + 1].AlreadySorted)
                    {
                        addAttribute(xold, "already-sorted", "on");
                    }

                    if (_fitems[i + 1].IsGroupAbove)
                    {
                        addAttribute(xold, "direction", "down_free");
                    }
                    else
                    {
                        addAttribute(xold, "direction", "across");
                        addAttribute(xold, "header", "on");
                    }
                }

                else if (_tabletype == "down")
                {
                    // On the innermost level, "down" adds a header, "down_free" does not, and any
                    // other table type is treated as across with a header.
                    addAttribute(xold, "direction", "down");
                    addAttribute(xold, "header", "on");
                }
                else if (_tabletype == "down_free")
                {
                    addAttribute(xold, "direction", "down_free");
                }
                else
                {
                    addAttribute(xold, "direction", "across");
                    addAttribute(xold, "header", "on");
                }

                if (i == 0)
                {
                    // The first level goes under result, which is the first child of the root
                    // group element.
                    _doc.FirstChild.FirstChild.AppendChild(xold);
                }
                else
                {
                    xold0.AppendChild(xold);
                }

                xold0 = xold;

            }
			// Returns the innermost level; for example, with _fitems Order then Region, Order sits
			// under result with group-by="Region", and Region, nested inside it, is returned.
			return xold;
		}	}


}
