/*
 * Shows a modal dialog that builds an editable table of configuration properties from one or more
 * property-definition XML files. Each row's current value comes from a separate config XML file,
 * and edited values are written back to that file on save. showDlg first runs setup, which creates
 * the column headers, reads the skip lists, loads or creates the config document and sets up the
 * translators. It then runs showTable, which adds a gray title row per category and a data row per
 * property. Title and data rows share one running index that sets their vertical position. Only
 * data rows are kept for saving.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using TelvaNia;
using TalmeTix;
using System.IO;
using TBEditFF;

namespace TBPropertyEditor
{
    public class Form_properties : Form
    {
        /// <summary>
        /// Height of the column header labels; it equals the row height, so createHeaderLabel
        /// places the headers exactly one row above the panel.
        /// </summary>
        protected const int h = 21;

        /// <summary>
        /// One table line: a name label, a key label, a value editor and a default-value label,
        /// placed left to right inside the owning form's panel_properties.
        /// </summary>
        public class propertyRow
        {
            public const int h = 21;
            public const int h2 = 13;

            public const int nameW = 300;
            public const int keyW = 250;
            public const int valW = 200;
            public const int defaultvalW = 200;
            /// <summary>
            /// Full row width, the sum of the four column widths: 300 + 250 + 200 + 200 = 950; used
            /// by the title row's single label.
            /// </summary>
            public const int rowW = 950;

            protected const int margin = 1;
            protected int _index;
            /// <summary>
            /// Offsets added to every control's location in set(); nothing here assigns them, so
            /// they stay 0 and rows start at the panel's top-left corner.
            /// </summary>
            protected int startx;
            protected int starty;

            protected System.Windows.Forms.Label _name = new System.Windows.Forms.Label();
            protected System.Windows.Forms.Label _key = new System.Windows.Forms.Label();
            protected System.Windows.Forms.Label _defaultval = new System.Windows.Forms.Label();
            /// <summary>
            /// Editor control chosen by createRows from the property type: a combo box for
            /// truefalse or choice, otherwise a TextBox. It is null until assigned, which is why
            /// valText guards against null.
            /// </summary>
            protected System.Windows.Forms.Control _val;

            protected Form_properties f;

            public string nameText 
            { 
                get
                {
                    return _name.Text;
                }
                set
                {
                    _name.Text = value; 
                    // The tooltip shows the full text on hover when the fixed-width label cuts it
                    // off.
                    setTip(ref _name, value);
                }
            }
            public string keyText
            {
                get
                {
                    return _key.Text;
                }
                set
                {
                    _key.Text = value;
                    setTip(ref _key, value);
                }
            }
            public Control val
            {
                get
                {
                    return _val;
                }
                set 
                {
                    _val = value;
                }
            }
            public string valText
            {
                // With no editor assigned, the getter returns an empty string and the setter does
                // nothing.
                get
                {
                    if (_val == null)
                        return "";

                    return _val.Text; ;
                }
                set
                {
                    if (_val == null)
                        return;
                    _val.Text = value; 
                }
            }
            public string defaultValText
            {
                get
                {
                    return _defaultval.Text;
                }
                set
                {
                    _defaultval.Text = value;
                    setTip(ref _defaultval, value);
                }

            }

            /// <summary>
            /// Only stores the row index and owning form; no control is placed until set() runs.
            /// </summary>
            public propertyRow(int pindex, Form_properties pf)
            {

                _index = pindex;
                f =  pf;
            }

            /// <summary>
            /// Attaches the text as the label's tooltip through a new ToolTip component on every
            /// call.
            /// </summary>
            protected void setTip(ref System.Windows.Forms.Label pl, string str)
            {
                System.Windows.Forms.ToolTip tt = new System.Windows.Forms.ToolTip();
                tt.SetToolTip(pl, str);

            }

            /// <summary>
            /// Lays the four controls side by side, each starting at the right edge of the previous
            /// one. For index 3 the y is 0 + 22 * 3 = 66, and the x positions are 0, 300, 550 and
            /// 750. The 22-pixel row pitch is the 21-pixel label height plus a 1-pixel gap. _val
            /// must be assigned before this runs, because its Width is set here.
            /// </summary>
            public virtual void set()
            {
                
                System.Windows.Forms.Control[] cs = { _name, _key, _val, _defaultval };
                _name.Width = nameW;
                _key.Width = keyW;
                _val.Width = 200;
                _defaultval.Width = 200;

                int x = startx;
                foreach (Control p in cs)
                {
                    p.BackColor = Color.White;
                    p.Padding = new System.Windows.Forms.Padding(0, 0, 0, 0);
                    p.Margin = new System.Windows.Forms.Padding(0, 0, 0, 0);
                    int extra = 0;
                    if (p is System.Windows.Forms.Label)
                    {
                        ((System.Windows.Forms.Label)p).BorderStyle = BorderStyle.Fixed3D;
                        // Labels get a 3D border and the full row height; the editor branch below
                        // is shorter and shifted 1 pixel down.
                        p.Height = 21;
                    }
                    else
                    {
                        p.Height = h2;
                        extra = 1;
                    }
                    p.Location = new Point(x, starty + 22 * _index + extra);
                    f.panel_properties.Controls.Add(p);
                    // The next control starts where this one ends.
                    x = p.Location.X + p.Width;
                }

                f.ResumeLayout(true);
            }
        }

        /// <summary>
        /// Category header row: only the name label, stretched to the full 950-pixel row width on a
        /// light gray background. It uses the same y formula, so it occupies one row slot.
        /// </summary>
        public  class propertyRowTitle : propertyRow
        {
      
            public propertyRowTitle(int pindex, Form_properties pf) : base(pindex, pf)
            {

                _index = pindex;
                f = pf;
            }

            public override void set()
            {
                _name.Width = rowW;
                _name.Location = new Point(startx, starty + 22 * _index);
                _name.BackColor = Color.LightGray;
                f.panel_properties.Controls.Add(_name);
                f.ResumeLayout(true);
            }
        }


        /// <summary>
        /// Data rows only; saveXdoConfigFile walks this list, so title rows are never saved.
        /// </summary>
        private List<propertyRow> _lpr = new List<propertyRow>();
        /// <summary>
        /// Property-definition files, copied from the constructor argument so later changes to the
        /// caller's array have no effect here.
        /// </summary>
        private string[] _pfiles;
        /// <summary>
        /// XML file whose category and property child elements list the category keys and property
        /// names to hide.
        /// </summary>
        private string _sfile;
        /// <summary>
        /// Config file read for current values and overwritten on save.
        /// </summary>
        private string _xfile;

        /// <summary>
        /// Next row index, shared by title and data rows; getRow hands it out and increments it.
        /// </summary>
        private int _gindex;
        private List<string> _lskipC = new List<string>();
        private List<string> _lskipP = new List<string>();
        /// <summary>
        /// In-memory config document, either loaded from _xfile or built empty by setXdoc; edits
        /// reach it only inside saveXdoConfigFile.
        /// </summary>
        private XmlDocument _xdoc = new XmlDocument();
        private XmlNamespaceManager _xdocxnm;
        private XliffTranslator _translator;
        private XliffTranslator _translator2;

        /// <summary>
        /// Any exception here, such as one from a null pfile, is only logged, and the fields
        /// assigned after the failing statement stay unset.
        /// </summary>
        public Form_properties(string[] pfile, string sfile, string xfile)
        {
            try
            {
                InitializeComponent();
                _pfiles = new string[pfile.Length];
                pfile.CopyTo(_pfiles, 0); 
                _sfile = sfile;
                _xfile = xfile;
             
            }
                    catch (Exception e)
            {
                Logger.log("Form_properties " + e.Message);
            }
        }

        /// <summary>
        /// Order matters: createRows relies on the skip lists, _xdoc and the translators prepared
        /// by setup. ShowDialog blocks until an OK or Cancel handler calls Close.
        /// </summary>
        public void showDlg()
        {
            setup();
            showTable();

            ShowDialog();
        }

        protected Label getHeaderLabel()
        {
            Label hl = new Label();

            hl.TextAlign = ContentAlignment.MiddleCenter;
            hl.BackColor = Color.LightBlue;
            hl.BorderStyle = BorderStyle.Fixed3D;
            hl.Height = h;

            return hl;
        }

        /// <summary>
        /// Creates three headers directly above the panel. The first is 550 wide, spanning the name
        /// and key columns (300 + 250), and the others are 200 each, matching the value and default
        /// columns. With the panel at (12, 34) they sit at y 13 and x 12, 562 and 762. They must
        /// exist before setTranslators sets their text.
        /// </summary>
        protected void createHeaderLabel()
        {
            int defaultx, defaulty;
            defaultx = panel_properties.Location.X;
            defaulty = panel_properties.Location.Y - h;
            
            { 
                _headerProperty = getHeaderLabel();
                _headerProperty.Width = 550;
                _headerProperty.Location = new Point(defaultx, defaulty);

                this.Controls.Add(_headerProperty);
            }
            {

                _headerServer = getHeaderLabel();
                _headerServer.Width = 200;
                _headerServer.Location = new Point(defaultx + _headerProperty.Width, defaulty);

                this.Controls.Add(_headerServer);
            }
            {
                _headerDefault = getHeaderLabel();
                _headerDefault.Width = 200;
                _headerDefault.Location = new Point(_headerServer.Location.X + _headerServer.Width, defaulty);

                this.Controls.Add(_headerDefault);
            }
        }

        /// <summary>
        /// Load exceptions are not caught here and propagate out of showDlg. setTranslators runs
        /// last because it writes into the header labels created first.
        /// </summary>
        protected void setup()
        {

            createHeaderLabel();

            XmlDocument xdocS = new XmlDocument();
            // Disables resolution of external DTDs and entities while loading.
            xdocS.XmlResolver = null;
            xdocS.Load(_sfile);
            // Only direct children of the root are read, and their inner text is used as the key.
            XmlNodeList lscat = xdocS.DocumentElement.SelectNodes("category");
            foreach (XmlNode c in lscat)
            {
                _lskipC.Add(c.InnerText);
            }

            XmlNodeList lsProp = xdocS.DocumentElement.SelectNodes("property");
            foreach (XmlNode c in lsProp)
            {
                _lskipP.Add(c.InnerText);
            }

            setXdoc();
            setTranslators();
            
        }

        /// <summary>
        /// The namespace manager is built on _xdoc's name table before the load-or-create branch,
        /// so the xdoc: queries work on either path. When the file is absent, a new
        /// config/properties skeleton is built; it is written to disk only on save.
        /// </summary>
        protected void setXdoc()
        {
            string xnmuri = "http://xmlns.oracle.com/oxp/config/";
  
            {

                _xdocxnm = new XmlNamespaceManager(_xdoc.NameTable);
                _xdocxnm.AddNamespace("xdoc", xnmuri);
            }

            if (File.Exists(_xfile))
            {
                _xdoc.XmlResolver = null;
                _xdoc.Load(_xfile);
                return;
            }

            XmlElement docroot = createXdocElement("config");
            XmlElement p = createXdocElement("properties");
            docroot.AppendChild(p);

            _xdoc.AppendChild(docroot);

        }

        /// <summary>
        /// Elements are created in the config namespace so that later //xdoc:property and
        /// //xdoc:properties queries match them.
        /// </summary>
        protected XmlElement createXdocElement(string ename)
        {
            string xnmuri = "http://xmlns.oracle.com/oxp/config/";
            return  _xdoc.CreateElement(ename, xnmuri);
        }

        protected void showTable()
        {
            foreach (string pfile in _pfiles)
            {
                createRows(pfile);
            }

        }

        /// <summary>
        /// A missing definition file is skipped silently. Definition files use their own namespace,
        /// bound to the xdop prefix. Categories are found anywhere in the document. A category
        /// whose key is in _lskipC is dropped with all its properties, and a property whose name is
        /// in _lskipP is dropped alone.
        /// </summary>
        void createRows(string pfile)
        {
            if (!File.Exists(pfile))
            {
                return;
            }

            XmlDocument xdocp = new XmlDocument();
            xdocp.XmlResolver = null;
            xdocp.Load(pfile);
            XmlNamespaceManager xnm = new XmlNamespaceManager(xdocp.NameTable);
            xnm.AddNamespace("xdop", "http://xmlns.oracle.com/oxp/config/xdocfgproperties/");

            XmlNodeList lscat = xdocp.DocumentElement.SelectNodes("//xdop:category", xnm);
            foreach (XmlNode cat in lscat)
            {
                bool skipc = false;
                foreach (string s in _lskipC)
                {
                    if (s == cat.Attributes["key"].InnerText)
                    {
                        skipc = true;
                        break;
                    }
                }

                if (skipc)
                    continue;

                propertyRow pr;
                // The title row's label shows the translated category key; the row is not added to
                // _lpr.
                pr = getRow(false);
                pr.nameText = getTranslationString(cat.Attributes["key"].InnerText);
                pr.set();

                XmlNodeList lsProps = cat.SelectNodes (".//xdop:property", xnm);
                foreach (XmlNode prop in lsProps)
                {
                    bool skip = false;
                    foreach (string s in _lskipP)
                    {
                        if (s == prop.Attributes["name"].InnerText)
                        {
                            skip = true;
                            break;
                        }

                    }

                    if (skip)
                        continue;

                    // The index is taken only after the skip check, so skipped properties leave no
                    // gaps.
                    pr = getRow(true);
                    _lpr.Add(pr);
                    
                    XmlAttributeCollection xac = prop.Attributes;
                    // Attributes are handled in document order: name fills the key and label, type
                    // creates the editor, and default fills the default column. Any other
                    // attribute, including text, is ignored.
                    foreach (XmlAttribute a in xac)
                    {
                        switch (a.Name)
                        {
                            case "text":
                                break;
                            case "name":
                                // The raw name is kept as the key for config lookup and saving;
                                // only the label is translated.
                                pr.keyText = a.InnerText;
                                pr.nameText = getTranslationString(a.InnerText);
                                break;
                            case "type":
                                // Shows the translated true and false texts, while each item's
                                // Value holds the literal string that is compared with and saved
                                // to the config file.
                                if (a.InnerText == "truefalse")
                                {
                                    pr.val = new TalmeTix.iComboBox();
                                    ((ComboBox)pr.val).DropDownStyle = ComboBoxStyle.DropDownList;
                                    TalmeTix.ComboItem[] cis = { new TalmeTix.ComboItem(0, getTranslationString("true")), new TalmeTix.ComboItem(1, getTranslationString("false")) };
      
                                    cis[0].Value = "true";
                                    cis[1].Value = "false";
                                    ((ComboBox)pr.val).Items.AddRange(cis);
                                    // Preselects the item whose Value matches the stored config
                                    // value.
                                    setComboSelect((ComboBox)pr.val, getXdocValue(prop.Attributes["name"].InnerText));

                                    break;
                                }

                                // Each option's translated key is shown, and its value attribute
                                // becomes the item's Value. On any exception, such as a missing
                                // attribute, a plain TextBox is used instead, without any config
                                // value filled in.
                                if (a.InnerText == "choice")
                                {
                                    try
                                    {

                                        pr.val = new iComboBox();
                                        ((ComboBox)pr.val).DropDownStyle = ComboBoxStyle.DropDownList;
                                        XmlNodeList lsOptsk = prop.SelectNodes("./xdop:options/xdop:option", xnm);


                                        foreach (XmlNode opk in lsOptsk)
                                        {
                                            string t = getTranslationString(opk.Attributes["key"].InnerText);

                                            ComboItem item = new TalmeTix.ComboItem(0, t);
                                            item.Value = opk.Attributes["value"].InnerText;
                                            ((ComboBox)pr.val).Items.Add(item);
                                        }

                                        setComboSelect((ComboBox)pr.val, getXdocValue(prop.Attributes["name"].InnerText));

                                    }
                                    catch (Exception )
                                    {
                                        pr.val = new TextBox();
                                    }

                                    break;
                                }
                             
                                // Any other type gets a text box prefilled with the stored value,
                                // or empty when none is stored.
                                pr.val = new TextBox();
                                ((TextBox)pr.val).Text = getXdocValue(prop.Attributes["name"].InnerText);
                                break;
                            // For choice, the default column shows the translated key of the
                            // option whose value equals the default, and stays empty if none
                            // matches. A truefalse default is translated. Other defaults are
                            // translated only when they contain an underscore. If the property has
                            // no type attribute, reading it throws and the raw default is shown.
                            case "default":
                                try
                                {
                                    if (prop.Attributes["type"].InnerText == "choice")
                                    {
                                        XmlNodeList lsOpts = prop.SelectNodes("./xdop:options/xdop:option", xnm);
                                        foreach (XmlNode op in lsOpts)
                                        {
                                            if (op.Attributes["value"].InnerText == a.InnerText)
                                            {
                                                pr.defaultValText = getTranslationString(op.Attributes["key"].InnerText);
                                                break;
                                            }

                                        }
                                    }
                                    else if (prop.Attributes["type"].InnerText == "truefalse")
                                    {
                                        pr.defaultValText = getTranslationString(a.InnerText);
                                    }
                                    else
                                    {

                                        if (a.InnerText.Contains("_"))
                                        {
                                            pr.defaultValText = getTranslationString(a.InnerText);
                                        }
                                        else
                                        {
                                            pr.defaultValText = a.InnerText;
                                        }

                                    }
                                }
                                catch
                                {
                                    pr.defaultValText = a.InnerText;
                                }

                                break;
                            default:
                                break;
                        }
                    }
                    // A property without a type attribute still gets a text box here, which set()
                    // requires.
                    if (pr.val == null)
                    {
                        pr.val = new TextBox();
                        pr.val.Text = getXdocValue(pr.keyText);
                    }
                    pr.set();
                }
            }
        }

        /// <summary>
        /// The server translator is tried first with a normalized key: dashes become underscores
        /// and the key is upper-cased, so "a-b" becomes "A_B". The comparison uses the
        /// untransformed input, so the second translator is used, with the original string, only
        /// when the server result equals that input exactly.
        /// </summary>
        private string getTranslationString (string str)
        {
            string s2 = _translator2.GetTranslation(str.Replace('-','_').ToUpper());
            if (s2 == str)
                return _translator.GetTranslation(str);

            return s2;
        }

        /// <summary>
        /// An empty value leaves the combo unselected. Otherwise the first item whose Value string
        /// equals val is selected; with no match the selection is left as it was.
        /// </summary>
        private void setComboSelect(ComboBox cb, string val)
        {
            if (val == "")
                return;

            for (int i = 0; i < cb.Items.Count; i++)
            {
                if ((string)((ComboItem)cb.Items[i]).Value == val)
                {
                    cb.SelectedIndex = i;
                    return;
                }
                    
            }
        }
                

        /// <summary>
        /// Searches every config property element in the namespace on each call and returns the
        /// inner text of the first one whose name matches. It returns an empty string when none
        /// matches.
        /// </summary>
        private string getXdocValue(string key)
        {
             XmlNodeList lsP = _xdoc.DocumentElement.SelectNodes("//xdoc:property", _xdocxnm);
             foreach (XmlNode p in lsP)
             {
                 if (p.Attributes["name"].InnerText == key)
                     return p.InnerText;
             }

             return "";
        }

        /// <summary>
        /// Returns a data row or a title row, using the current _gindex, so rows stack in creation
        /// order.
        /// </summary>
        private propertyRow getRow(bool isDatarow)
        {
            propertyRow pr;
            if (isDatarow)
                pr = new propertyRow(_gindex, this);
            else
                pr = new propertyRowTitle(_gindex, this);

            _gindex++;
            return pr;
        }

        /// <summary>
        /// For each data row, an empty editor is skipped, so clearing a field leaves any stored
        /// entry unchanged. For combos the selected item's Value is stored, not its displayed text.
        /// The value updates the first property element with a matching name or is appended as a
        /// new element under properties. Any per-row exception is swallowed and the loop moves on.
        /// The document is saved after the loop, outside the try, so a save failure propagates to
        /// the caller.
        /// </summary>
        private void saveXdoConfigFile()
        {
            foreach (propertyRow pr in _lpr)
            {
                try
                {
                    TBPath tbpath = new TBPath();
                    // The user config directory is checked and created inside the loop, once for
                    // each row that reaches this point.
                    if (!Directory.Exists(tbpath.getUSERCONFIGPath()))
                    {
                        Directory.CreateDirectory(tbpath.getUSERCONFIGPath());
                    }

                    if (pr.val.Text == "")
                        continue;

                    XmlNodeList lsP = _xdoc.DocumentElement.SelectNodes("//xdoc:property", _xdocxnm);

                    bool findit = false;

                    string val = pr.val.Text;
                    if (pr.val is ComboBox)
                    {
                        val = ((ComboItem)((ComboBox)pr.val).SelectedItem).Value.ToString() ;
                    }


                    foreach (XmlNode p in lsP)
                    {
                        if (p.Attributes["name"].InnerText == pr.keyText)
                        {
                            p.InnerText = val;
                            findit = true;
                            break;
                        }

                    }
                    if (!findit)
                    {
                        XmlText t = _xdoc.CreateTextNode(val);
                        XmlElement p = createXdocElement("property");
                        p.SetAttribute("name", pr.keyText);
                        p.AppendChild(t);
                        // If the loaded file has no properties element in the namespace, this
                        // throws and the row is dropped by the catch.
                        _xdoc.DocumentElement.SelectSingleNode("//xdoc:properties", _xdocxnm).AppendChild(p);
                    }
                }
                catch (Exception )
                { }

            }

            _xdoc.Save(_xfile);

        }

        /// <summary>
        /// Both translators use file agents and the same UI locale; only the second agent is
        /// flagged IsServerXliff. The buttons use the first translator directly, the headers go
        /// through getTranslationString, and the window title copies the first header's text. Any
        /// failure is only logged.
        /// </summary>
        private void setTranslators()
        {
            try
            {
                TBProperty props = new TBProperty();
                _translator = new XliffTranslator();

                FileTranslationAgent f1 = new FileTranslationAgent();
                _translator.addTranslationAgent(f1);

                _translator.setCurrentLocale(props.UILocale);
  
                _translator2 = new XliffTranslator();
                FileTranslationAgent f2 = new FileTranslationAgent();
                f2.IsServerXliff = true;
                _translator2.addTranslationAgent(f2);
                _translator2.setCurrentLocale(props.UILocale);

                button_ok.Text = _translator.GetTranslation("button_save");
                button_cancel.Text = _translator.GetTranslation("button_cancel");
                _headerProperty.Text = getTranslationString("RUNTIME_PROPERTIES_PAGE_TITLE");
                _headerServer.Text = getTranslationString("SERVER_LEVEL_CONFIG_VALUE");
                _headerDefault.Text = getTranslationString("CONFIG_PROPERTY_DEFAULT");

                this.Text = _headerProperty.Text;
                
            }
            catch (Exception e)
            {

                Logger.log("setTranslators " + e.Message);
            
            }
        }

        private void button_ok_Click(object sender, EventArgs e)
        {
            // Saving happens before Close, which ends the ShowDialog call in showDlg.
            saveXdoConfigFile();

            Close();

        }

        private void button_cancel_Click(object sender, EventArgs e)
        {
            // Closes without writing, so edits are discarded; _xdoc is changed only during saving.
            Close();
        }

        /// <summary>
        /// Scrollable container that receives every row control added by set().
        /// </summary>
        private Panel panel_properties;
        private Button button_ok;
        private Button button_cancel;

       /// <summary>
       /// Column headers created by createHeaderLabel and captioned by setTranslators.
       /// </summary>
       protected Label _headerProperty;
       protected Label _headerServer;
       protected Label _headerDefault;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel_properties = new System.Windows.Forms.Panel();
            this.button_ok = new System.Windows.Forms.Button();
            this.button_cancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // panel_properties
            //
            this.panel_properties.AutoScroll = true;
            this.panel_properties.Location = new System.Drawing.Point(12, 34);
            this.panel_properties.Name = "panel_properties";
            this.panel_properties.Size = new System.Drawing.Size(973, 418);
            this.panel_properties.TabIndex = 0;
            // 
            // button_ok
            // 
            this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_ok.Location = new System.Drawing.Point(830, 462);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.TabIndex = 1;
            this.button_ok.Text = "button_ok";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
            // 
            // button_cancel
            // 
            this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_cancel.Location = new System.Drawing.Point(911, 462);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new System.Drawing.Size(75, 23);
            this.button_cancel.TabIndex = 2;
            this.button_cancel.Text = "button1";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
            // 
            // Form_properties
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(997, 494);
            this.ControlBox = false;
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.button_ok);
            this.Controls.Add(this.panel_properties);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "Form_properties";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Form_properties";
            this.ResumeLayout(false);

        }
        #endregion
    }
}
