/*
 * Builds a fixed-size parameter dialog for a report. Parameter definitions come from the web
 * client for the stored report path, and each one becomes a row with a caption label and an input
 * control, stacked in a scrolling panel. A change in a drop-down or checked list reads the current
 * picks into a parameter list, asks the client to refresh the parameters with them, rebuilds every
 * row and then restores the earlier picks. Submitting gathers the picks the same way, asks the
 * client for the report data and raises the run event when that call returns true. Callers set
 * webclient, reportpath and filepath, then call setup before showDlg, because showDlg reads the
 * list that setup fills.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

using TalmeTix;
using TBCommon2;
using FenvoNix;
using TelvaNia;

namespace TBParameterPreview
{
    public class Form_param : Form
    {
        /// <summary>
        /// uitype value for a parameter that has a list of values. createRows turns it into a
        /// drop-down or a checked list, and setItems2Params writes it back for drop-downs only.
        /// </summary>
        private const string MENUSTR = "Menu";

        /// <summary>
        /// Raised only by runViewReport, and only after getReportData returns true.
        /// </summary>
        public event eclickedRun Eclickrunview;
        public delegate void eclickedRun(object sender, EventArgs data);

        #region class paramRow

        /// <summary>
        /// One parameter shown as a caption label plus a value control. set places both on the
        /// owning form's panel at the form's running _y and then advances _y, so rows must be set
        /// one after another in display order.
        /// </summary>
        public class paramRow
        {
            /// <summary>
            /// Label height. set raises it to h3 when the value control is a CheckedListBox, so the
            /// caption is as tall as the list beside it.
            /// </summary>
            public const int h  = 21;
            public const int h2 = 13; 
            /// <summary>
            /// Height used for text boxes, checked lists and any other value control that is not a
            /// ComboBox.
            /// </summary>
            public const int h3 = 80; 
            public const int nameW = 180;
            public const int valW = 200;
            /// <summary>
            /// 180 + 200 = 380 pixels, which fits inside the 395-pixel-wide panel.
            /// </summary>
            public const int rowW = nameW + valW;

            protected const int margin = 1;

            protected int _index;
            /// <summary>
            /// Left edge of the row. At its default of 0, the label starts at x=0 and the value
            /// control at x=180.
            /// </summary>
            protected int startx;
            protected Form_param f;
            /// <summary>
            /// set turns this on when the value control is a checked list or an unrecognised
            /// control type. createRows then makes the refresh button visible.
            /// </summary>
            private bool _showrefresh;
            public bool showrefresh
            {
                get { return _showrefresh; }
                set { _showrefresh = value; }
            }

            protected Label _name = new Label();
            /// <summary>
            /// Parameter key. set copies it into Name on both controls, and setItems2Params and
            /// setPreviousSelections match controls to parameters by that Name.
            /// </summary>
            private string _paramname = "";
            public string name
            {
                get { return _paramname; }
                set { _paramname = value; }
            }
            public string nameText
            {
                get { return _name.Text; }
                set 
                { 
                    _name.Text = value;
                    // The tooltip shows the full caption when the text is wider than the 180-pixel
                    // label.
                    setTip(ref _name, value);
                }
            }

            protected Control _val;
            public Control val
            {
                get { return _val; }
                set {_val = value; }
            }

            /// <summary>
            /// Reads return "" and writes are ignored while no value control is assigned.
            /// </summary>
            public string valText
            {
                get { 
                    if (_val == null) return "";
                    return _val.Text; 
                }
                set {
                    if (_val == null) return;
                    _val.Text = value; 
                }
            }


            /// <summary>
            /// pindex comes from the form's getRow counter. pf supplies the panel and the shared _y
            /// that set uses.
            /// </summary>
            public paramRow(int pindex, Form_param pf)
            {
                _index = pindex;
                f = pf;
            }


            protected void setTip(ref Label pl, string str)
            {
                ToolTip ttip = new ToolTip();
                ttip.SetToolTip(pl, str);
            }

            /// <summary>
            /// Requires val to be assigned, because its Width is set unconditionally. The label and
            /// then the value are placed left to right, with x advancing by each width. Only the
            /// value control moves f._y down, by its height plus one, so both controls share one
            /// top edge. Example: with _y=0 and a TextBox value, the label sits at (0,0), the box
            /// at (180,0), and _y becomes 81.
            /// </summary>
            public virtual void set()
            {
                Control[] clist = new Control[] { _name, _val };
                    
                _name.Width = nameW;
                
                _val.Width = valW;
                
                int x = startx;

                for (int i = 0; i < clist.Length; i++)
                {
                    Control ct = clist[i];
                    ct.BackColor = System.Drawing.Color.White;
                    ct.Padding = new Padding(0, 0, 0, 0);
                    ct.Margin = new Padding(0,0,0,0);
                    // Labels get the parameter name too. Every later lookup skips Labels, so only
                    // the value control answers to that name.
                    ct.Name = _paramname;
                    int indexup = 0;

                    if (ct is Label)
                    {
                        ((Label)ct).BorderStyle = BorderStyle.None;
                        ct.Height = h;
                        if (clist[1] is CheckedListBox)
                        {
                            ct.Height = h3;
                            _showrefresh = true;
                        }

                    }
                    else
                    if (ct is ComboBox)
                    {
                        ct.Height = h2;
                        // The extra pixel leaves a one-pixel gap before the next row. Wiring the
                        // control to paramChanged makes each pick start a parameter refresh.
                        indexup = 1;
                        ((ComboBox)ct).SelectedIndexChanged += new EventHandler(f.paramChanged);
                    }
                    else
                    if (ct is TextBox)
                    {
                        ct.Height = h3;
                        indexup = 1;
                        ((TextBox)ct).TextChanged += new EventHandler(f.paramChanged);
                    }
                    else
                    if (ct is CheckedListBox)
                    {
                        ct.Height = h3;
                        indexup = 1;
                        ((CheckedListBox)ct).SelectedIndexChanged += new EventHandler(f.paramChanged);
                    }
                    else
                    {
                        // Unrecognised control types get the tall height and turn on the refresh
                        // button. They get no change handler, so only that button refreshes them.
                        ct.Height = h3;
                        indexup = 1;
                        _showrefresh = true;
                    }

                    ct.Location = new Point(x, f._y);

                    // Controls are added as label, then value, row by row. setItems2Params walks
                    // Controls in that order, so the collected parameters keep the row order.
                    f.panel_param.Controls.Add(ct);

                    x = ct.Location.X + ct.Width;

                    if (!(ct is Label)) f._y = f._y + ct.Height + indexup;
                }

                f.ResumeLayout(true);
 
            }
        }

        #endregion
        
        /// <summary>
        /// Value of the synthetic "All" entry at index 0 of every checked list. setItems2Params
        /// never sends it as a parameter value.
        /// </summary>
        const string CHECKITEM_ALL = "XDO_CHECKITEM_ALL";

        private IContainer components;
        private Panel panel_param;
        private Button button_submit;
        private Button button_close;
        private Button button_refresh;

        /// <summary>
        /// Counts rows ever created. It is never reset, so row indices keep rising across rebuilds.
        /// </summary>
        private int _gindex;
        /// <summary>
        /// Current parameter definitions from the client; createRows builds the rows from this
        /// list.
        /// </summary>
        private List<ParamItem> _lpi;
        protected int starty;
        /// <summary>
        /// Running top coordinate for the next row. createRows resets it to starty, and
        /// paramRow.set advances it.
        /// </summary>
        protected int _y;


        private BipPublicSC _bweb;
        public BipPublicSC webclient
        {
            get { return _bweb; }
            set { _bweb = value; }
        }

        private string _reportpath;
        public string reportpath
        {
            get { return _reportpath; }
            set { _reportpath = value; }
        }

        private string _filepath;
        public string filepath
        {
            get { return _filepath; }
            set { _filepath = value; }
        }

        /// <summary>
        /// Picks last read by setItems2Params. They are sent to the client on refresh and submit,
        /// and replayed by setPreviousSelections.
        /// </summary>
        List<ParamItem> _prev_lpi;

        /// <summary>
        /// Every row createRows builds is appended here, across rebuilds as well.
        /// </summary>
        private List<paramRow> _lpa = new List<paramRow>();


        string _focus = "";
        public string _reporttitle;
        public string reporttitle
        {
            get { return _reporttitle; }
            set { _reporttitle = value; }
        }

        /// <summary>
        /// Re-entry guard. While it is true, paramChanged returns at once, so checks set in code
        /// and selections restored during a rebuild do not start another refresh.
        /// </summary>
        bool paramchangeflg = false;

        /// <summary>
        /// Keeps a second submit from starting while runViewReport is still running.
        /// </summary>
        bool rvflg = false;




        public Form_param()
        {
            InitializeComponent();
        }


        private paramRow getRow()
        {
            paramRow pr = new paramRow(_gindex, this);
            _gindex++;
            return pr;
        }


        /// <summary>
        /// Text boxes never trigger a refresh here. In a checked list, picking "All" checks every
        /// item, and picking any other item unchecks item 0 ("All"). After that the guarded refresh
        /// rebuilds all rows, including the sender. Any exception is swallowed, and the flag is
        /// cleared so later changes still work.
        /// </summary>
        protected void paramChanged(object sender, EventArgs e)
        {
            try
            {
                if (paramchangeflg) return;

                if (sender is TextBox) return;


                if (sender is CheckedListBox)
                {
                    int si = ((ListBox)sender).SelectedIndex;
                    ComboItem ci = (ComboItem)((ListBox)sender).SelectedItem;

                    paramchangeflg = true;

                    // Example: with All, A and B listed, clicking B unchecks All and leaves A and
                    // B as they were; clicking All checks all three.
                    if ((string)ci.Value == CHECKITEM_ALL)
                    {
                        for (int i = 0; i < ((CheckedListBox)sender).Items.Count; i++)
                        {
                            ((CheckedListBox)sender).SetItemChecked(i, true);
                        }
                    }
                    else
                    {
                        ((CheckedListBox)sender).SetItemChecked(0, false);
                    }

                    paramchangeflg = false;
                }

                paramchangeflg = true;
                Logger.log("paramChanged");
                // The sender control is discarded by this rebuild, because createRows clears the
                // panel.
                refreshParams();

                paramchangeflg = false;
            }
            catch
            {
                paramchangeflg = false;
            }
        }

        /// <summary>
        /// Fills _lpi from the client. A failure is swallowed and _lpi is left as it was. On the
        /// first call that leaves it null, so createRows throws inside setup and setup returns
        /// false.
        /// </summary>
        public void setParamItems()
        {
            try
            {
                _lpi = _bweb.getParameters(_reportpath);
                Logger.log("parameterPreview lpi.count: "+_lpi.Count.ToString());

                Logger.log("length " + _lpi.Count.ToString());
            }
            catch
            {
            }
        }

        /// <summary>
        /// The order matters. The picks must be read before createRows clears the panel, and they
        /// can only be restored after the new controls exist.
        /// </summary>
        public void refreshParams()
        {
            setItems2Params();

            _lpi = _bweb.refreshParameters(_reportpath, _prev_lpi);
            Logger.log("setParams lpi.count: " + _lpi.Count.ToString());
            createRows();

            setPreviousSelections();
        }




        /// <summary>
        /// Builds one ParamItem per value control in panel order, named after the control. A text
        /// box gives one value if it is non-empty and none otherwise. A ComboBox is marked MENUSTR
        /// and single-valued, and gives its selected value. A checked list is marked multi-valued
        /// and gives every checked value except "All". Other control types give an empty list.
        /// </summary>
        public void setItems2Params()
        {
            Logger.log("setParams start","blue");
            List<ParamItem> lp = new List<ParamItem>();
            Logger.log("setParams 1");

            try
            {
                foreach(Control ct in panel_param.Controls)
                {
                    Logger.log("setParams 2");

                    if (ct is Label)
                        continue;
                    Logger.log("setParams 3");
                    ParamItem pi = new ParamItem();
                    pi.name = ct.Name;

                    Logger.log("setParams ct.Name: "+ct.Name);

                    List<ParamLovItem> lpl = new List<ParamLovItem>();
                    if (ct is TextBox)
                    {
                        Logger.log("setParams 5");
                        if (ct.Text != "")
                        {
                            ParamLovItem pli = new ParamLovItem();
                            pli.value = ct.Text;
                            lpl.Add(pli);
                        }
                    }
                    else

                    if (ct is ComboBox)
                    {
                        Logger.log("setParams 6");
                        pi.uitype = MENUSTR;

                        pi.multivaluesallowed = false;
                        Logger.log("setParams 6.1");
                        try
                        {
                            // ID 0 is the blank entry that createRows inserts at the top, so a
                            // blank pick sends no value. With nothing selected, the cast yields
                            // null, reading ID throws, and the catch leaves the list empty.
                            if (((ComboItem)((ComboBox)ct).SelectedItem).ID != 0)
                            {
                                Logger.log("setParams 6.2");
                                ParamLovItem pli = new ParamLovItem();
                                Logger.log("setParams SelectedItem).Text: "+((ComboItem)((ComboBox)ct).SelectedItem).Text);
                                pli.value = (string)((ComboItem)((ComboBox)ct).SelectedItem).Value;
                                Logger.log("setParams 6.5");
                                lpl.Add(pli);
                            }
                        } catch
                        {
                        }
                    }
                    else
                    if (ct is CheckedListBox)
                    {
                        Logger.log("setParams 7");
                        pi.multivaluesallowed = true;

                        // Example: with All, A and B where All and B are checked, the stored
                        // values are just [B].
                        foreach (ComboItem ci in ((CheckedListBox)ct).CheckedItems)
                        {
                            if ((string)ci.Value == CHECKITEM_ALL) 
                                continue;
                            ParamLovItem pli = new ParamLovItem();
                            pli.value = (string)ci.Value;
                            Logger.log("setParams CheckedListBox: " + pli.value);
                            lpl.Add(pli);
                        }
                    }

                    pi.lovl = lpl;

                    lp.Add(pi);
                }

                Logger.log("setParams 8");
                // Assigned only after every control has been read, so an exception keeps the
                // previous _prev_lpi.
                _prev_lpi = lp;
            }
            catch(Exception ex)
            {
                Logger.log("setParams: "+ex, "red");
            }
            Logger.log("setParams end","blue");

        }


        /// <summary>
        /// Replays the stored picks in order on the rebuilt controls. A text box gets the first
        /// stored value. A ComboBox selects the first option whose value matches the stored value.
        /// A checked list starts fully checked from createRows and is narrowed as described below.
        /// </summary>
        private void setPreviousSelections()
        {
            Logger.log("setPreviousSelections start","blue");

            try
            {
                bool brk = false;
                foreach (ParamItem pi in _prev_lpi)
                {
                    if (brk)
                    {
                        Logger.log("break by flg");
                        break;
                    }
                    Control ctr = null;
                    foreach (Control ct in panel_param.Controls)
                    {
                        if (ct is Label)
                        {
                            continue;
                        }
                        if (pi.name == ct.Name)
                        {
                           
                            Logger.log("name:"+ct.Name);
                            ctr = ct;
                            break;
                        }

                    }
                    // A stored parameter with no matching control ends the whole restore, not just
                    // this item.
                    if (ctr == null) return;

                    if (ctr is TextBox)
                    {
                        Logger.log("TextBox start");
                        try
                        {
                            if (pi.lovl != null)
                            {
                                // With an empty value list, indexing throws and the catch leaves
                                // the box blank.
                                ctr.Text = pi.lovl[0].value;
                            }
                        }
                        catch
                        {
                        }
                        Logger.log("TextBox end");
                    }
                    else
                    if (ctr is ComboBox)
                    {
                        Logger.log("ComboBox start");
                        if (pi.lovl != null)
                        {
                            Logger.log("setPreviousSelections ComboBox count: "+((ComboBox)ctr).Items.Count);
                            bool f = true;
                            for (int i = 0; i < ((ComboBox)ctr).Items.Count; i++)
                            {
                                Logger.log("ComboBox index:" + i.ToString());
                                try
                                {
                                    Logger.log("ComboBox 1");
                                    ComboItem cb = (ComboItem)((ComboBox)ctr).Items[i];
                                    Logger.log("ComboBox 2");
                                    Logger.log("ComboBox cb.Value: " + cb.Value.ToString());
                                    Logger.log("ComboBox  pi.lovl.Count: " + pi.lovl.Count);
                                    Logger.log("ComboBox pi.lovl[0].value: " + pi.lovl[0].value);
                                    // Compared as strings, because ComboItem.Value is held as
                                    // object.
                                    if (cb.Value.ToString() == pi.lovl[0].value)
                                    {
                                        ((ComboBox)ctr).SelectedIndex = i;

                                        Logger.log("ComboBox selected i:" + i.ToString());
                                        f = false;
                                        break;
                                    }
                                }
                                catch
                                {
                                }
                            }
                            // When no option matches the stored value, restoring stops for every
                            // later parameter, and those keep the defaults from the rebuild. A
                            // blank pick stores no value; the rebuilt list is blank too, and
                            // restoring goes on with the next parameter.
                            brk = f && pi.lovl.Count > 0;
                        }
                        Logger.log("ComboBox end");
                    }
                    else
                    if (ctr is CheckedListBox)
                    {
                        Logger.log("setPreviousSelections CheckedListBox pi.lovl.Count: " + pi.lovl.Count);
                        Logger.log("setPreviousSelections CheckedListBox count: " + ((CheckedListBox)ctr).Items.Count);

                        // When the stored count equals the number of options, excluding "All",
                        // everything stays checked, including "All". Otherwise every option whose
                        // value was not stored is unchecked, and that always includes "All".
                        // Example: options All, A, B, C with stored [A] gives 1 ≠ 3, so All, B and
                        // C are unchecked.
                        if (((CheckedListBox)ctr).Items.Count -1 != pi.lovl.Count)
                        {


                            Dictionary<string, bool> ldc = new Dictionary<string,bool>();

                            for (int i = 0; i < pi.lovl.Count; i++)
                            {
                                // A duplicate stored value makes Add throw, and the outer catch
                                // ends the restore.
                                ldc.Add(pi.lovl[i].value, true);
                            }


                            for (int i = 0; i < ((CheckedListBox)ctr).Items.Count; i++)
                            {
                                ComboItem cb = (ComboItem)((CheckedListBox)ctr).Items[i];
                                if(!ldc.ContainsKey(cb.Value.ToString()))
                                {
                                    ((CheckedListBox)ctr).SetItemChecked(i, false);
                                }
                            }
                        }
                    }
                }

            }
            catch(Exception ex)
            {
                Logger.log("setPreviousSelections:" + ex.Message);
            }
            Logger.log("setPreviousSelections end", "blue");
        }



        /// <summary>
        /// Shows the dialog non-modally. The refresh button is disabled when the report has no
        /// parameters. _lpi must already be loaded by setup.
        /// </summary>
        public void showDlg()
        {
            if (_lpi.Count == 0)
            {
                button_refresh.Enabled = false;
            }

            this.Show();
        }



        /// <summary>
        /// Returns true only when the report has at least one parameter. Any exception while
        /// loading or building the rows also gives false.
        /// </summary>
        public bool setup(XliffTranslator translator)
        {
            bool ret = false;
            try
            {
                setParamItems();

                createRows();

                setTranslators(translator);

                if(_lpi.Count > 0)
                {
                    ret = true;
                }
            }
            catch
            {
            }   

            return ret;
        }

        /// <summary>
        /// Clears the panel and rebuilds one row per definition from the top. MENUSTR with values
        /// and multivaluesallowed gives a checked list, with "All" first and every item checked.
        /// MENUSTR with values but single-valued gives a drop-down list with a blank entry at index
        /// 0. MENUSTR with an empty list gives a text box. Every other uitype also gives a text
        /// box.
        /// </summary>
        private void createRows()
        {
            Logger.log("CreateRows start");
            panel_param.Controls.Clear();

            _y = starty;
            foreach (ParamItem pi in _lpi)
            {
                paramRow pr = getRow();

                pr.nameText = pi.label;
                pr.name = pi.name;

                Logger.log("CreateRows  pi.value: "+pi.name + " / pi.label: "+pi.label);
                Logger.log("CreateRows uitype: " + pi.uitype);

                switch (pi.uitype)
                {
                    case MENUSTR:

                        try
                        {
                            if (pi.lovl.Count > 0)
                            {

                                if (pi.multivaluesallowed)
                                {
                                    try
                                    {
                                        CheckedListBox cbx = new CheckedListBox();
                                        cbx.CheckOnClick = true;
                                        pr.val= cbx;

                                        // One slot more than the values, for "All". IDs are 0 for
                                        // All and then i+1, so the first real option gets 2.
                                        // Example: values [A,B] give IDs 0, 2 and 3.
                                        ComboItem[] ca = new ComboItem[pi.lovl.Count + 1];
                                        ComboItem ici = new ComboItem(0, "All", CHECKITEM_ALL);
                                        ca[0] = ici;
                                        for (int i = 1; i < pi.lovl.Count + 1; i++)
                                        {
                                            ParamLovItem pli = pi.lovl[i - 1];

                                            ca[i] = new ComboItem(i + 1, pli.label, pli.value);
                                            Logger.log("CreateRows  pli.value: " + pli.value + " / pli.label: " + pli.label);
                                        }
                                        ((CheckedListBox)pr.val).Items.AddRange(ca);

                                        // A fresh list starts with everything checked, which means
                                        // every value is selected.
                                        for (int i = 0; i < ((CheckedListBox)pr.val).Items.Count; i++)
                                        {
                                            ((CheckedListBox)pr.val).SetItemChecked(i, true);
                                        }
                                        // This break leaves the switch from inside the try.
                                        break;
                                    }
                                    catch (Exception ex)
                                    {
                                        Logger.log("CreateRows multivaluesallowed: "+ex.Message);
                                        break;
                                    }
                                }
                                else
                                {
                                    iComboBox2 cmb = new iComboBox2();
                                    pr.val = cmb;

                                    ((ComboBox)pr.val).DropDownStyle = ComboBoxStyle.DropDownList;

                                    // Example: values [X,Y] get IDs 1 and 2. After the blank is
                                    // inserted, the items are [blank(0), X(1), Y(2)].
                                    ComboItem[] ca = new ComboItem[pi.lovl.Count ];
                                    for (int i = 0; i < pi.lovl.Count; i++)
                                    {
                                        ParamLovItem pli = pi.lovl[i];
                                        Logger.log("CreateRows  pli.value: " + pli.value + " / pli.label: " + pli.label);
                                        ca[i] = new ComboItem(i + 1, pli.label, pli.value);
                                    }
                                    ((ComboBox)pr.val).Items.AddRange(ca);
                                    ((ComboBox)pr.val).Items.Insert(0, new ComboItem(0, ""));
                                }
                            }
                            else
                            {
                                pr.val = new TextBox();
                            }

                            break;
                        }
                        catch
                        {
                            // Reading lovl failed, for example because it was null. The row still
                            // appears, but with a disabled text box.
                            pr.val = new TextBox();
                            pr.val.Enabled = false;
                            break;
                        }
                    default:
                        pr.val = new TextBox();
                        break;

                }





                // val is assigned on every path above, which set requires.
                pr.set();

                // Rebuilds only ever show the refresh button here; none of them hides it again.
                if (pr.showrefresh)
                {
                    button_refresh.Visible = true;
                }

                _lpa.Add(pr);

            }
            Logger.log("CreateRows end");
        }

        /// <summary>
        /// Takes the button captions and the title suffix from the translator by fixed keys. On any
        /// failure the design-time texts stay.
        /// </summary>
        private void setTranslators(XliffTranslator translator)
        {
            try
            {
                button_refresh.Text = translator.GetTranslation("button_refresh");
                button_submit.Text = translator.GetTranslation("button_submit");
                button_close.Text = translator.GetTranslation("button_close");

                this.Text = _reporttitle + " " + translator.GetTranslation("parameters");
            }
            catch(Exception ex)
            {
                Logger.log("setTranslators " + ex.Message);
            }
        }

        /// <summary>
        /// Reads the current picks and hands them to the client with the report path and file path.
        /// The event is raised only when that call returns true. Exceptions are swallowed, and
        /// rvflg is cleared after the catch so later submits still run.
        /// </summary>
        private void runViewReport()
        {
            if (rvflg) return;
            rvflg = true;

            Logger.log("runViewReport  _filepath:" + _filepath);
            try
            {
                setItems2Params();
                
                Logger.log("runViewReport   _prev_lpi.Count:" + _prev_lpi.Count.ToString());
                if(_bweb.getReportData(_reportpath, _filepath, _prev_lpi))
                {
                    Eclickrunview(this, new EventArgs());
                }
            }
            catch
            {
            }
            rvflg = false;
        }



        private void button_close_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        
        private void button_submit_Click(object sender, EventArgs e)
        {
            runViewReport();
        }



        /// <summary>
        /// Runs the same read, refresh, rebuild and restore sequence as a pick in a list, but
        /// without setting the change guard.
        /// </summary>
        private void button_refresh_Click(object sender , EventArgs e)
        {
            refreshParams();
        }

        /// <summary>
        /// Disposes the designer container, if any, before the base form is disposed.
        /// </summary>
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
        /// A 395×196 auto-scrolling panel holds the rows, with the buttons along y=205 below it.
        /// The refresh button starts hidden until a row asks for it.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel_param = new System.Windows.Forms.Panel();
            this.button_submit = new System.Windows.Forms.Button();
            this.button_close = new System.Windows.Forms.Button();
            this.button_refresh = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // panel_param
            // 
            this.panel_param.AutoScroll = true;
            this.panel_param.Location = new System.Drawing.Point(2, 3);
            this.panel_param.Name = "panel_param";
            this.panel_param.Size = new System.Drawing.Size(395, 196);
            this.panel_param.TabIndex = 0;
            // 
            // button_submit
            // 
            this.button_submit.Location = new System.Drawing.Point(221, 205);
            this.button_submit.Name = "button_submit";
            this.button_submit.Size = new System.Drawing.Size(75, 23);
            this.button_submit.TabIndex = 1;
            this.button_submit.Text = "submit";
            this.button_submit.UseVisualStyleBackColor = true;
            this.button_submit.Click += new System.EventHandler(this.button_submit_Click);
            // 
            // button_close
            // 
            this.button_close.Location = new System.Drawing.Point(309, 205);
            this.button_close.Name = "button_close";
            this.button_close.Size = new System.Drawing.Size(75, 23);
            this.button_close.TabIndex = 2;
            this.button_close.Text = "close";
            this.button_close.UseVisualStyleBackColor = true;
            this.button_close.Click += new System.EventHandler(this.button_close_Click);
            // 
            // button_refresh
            // 
            this.button_refresh.Location = new System.Drawing.Point(12, 205);
            this.button_refresh.Name = "button_refresh";
            this.button_refresh.Size = new System.Drawing.Size(75, 23);
            this.button_refresh.TabIndex = 3;
            this.button_refresh.Text = "button1";
            this.button_refresh.UseVisualStyleBackColor = true;
            this.button_refresh.Visible = false;
            this.button_refresh.Click += new System.EventHandler(this.button_refresh_Click);
            // 
            // Form_param
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(409, 240);
            this.Controls.Add(this.button_refresh);
            this.Controls.Add(this.button_close);
            this.Controls.Add(this.button_submit);
            this.Controls.Add(this.panel_param);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form_param";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.TopMost = true;
            this.ResumeLayout(false);
        }

        #endregion
    }
}
