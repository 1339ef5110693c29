/*
 * Runs a five-step wizard and then generates tables from the user's choices. It builds five dialog
 * forms that share one owner form and shows them one at a time by position, moving forward or back
 * according to the button each dialog was closed with. Choices pass forward between steps: the
 * table type from the first step goes to the fourth, the foreach path from the second goes to the
 * third, and the item lists from the third and fourth go to later steps. On finish, the forms are
 * written to an XML file, which is reloaded and passed to a table generator with the configured
 * options. Afterwards every form and the owner are closed.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

using System.Xml;

using TelvaNia;
using TBRTFTemplate;

namespace TBTableWizard
{
    public enum BResult{ NEXT, BACK, FINISH, CANCEL, ERROR};
    public enum Breaks{ NONE, PAGE, SECTION };
    public class FormHandler
    {
        /// <summary>
        /// This is a one-based index into _fs, so OpenForm reads _fs[_pos - 1]; the value 1 opens
        /// the first dialog.
        /// </summary>
        int _pos = 1;
        BResult _br;
        List<ParentForm> _fs = new List<ParentForm>();
        string _foreachPath = "";
        List<WzListItem> _items = new List<WzListItem>();
        List<WzListItem> _gitems = new List<WzListItem>();
        List<WzListItem> _sitems = new List<WzListItem>();
        Form _pf = new Form_dummy();
        ParentForm _f;
        /// <summary>
        /// These hold where the last dialog was left. An X of zero is taken to mean no position
        /// yet, so the next dialog is centered.
        /// </summary>
        int _x = 0, _y = 0;
        XliffTranslator _translator;
        string _header_color;
        bool _abbreviated;
        bool _hidden;
        string _file;
        string _imagefile;
        string _tabletype;

        public string file { get { return _file; } set { _file = value; } }
        public string imagefile { get { return _imagefile; } set { _imagefile = value; } }
        public XliffTranslator Translator { get { return _translator; } set { _translator = value; } }
        public string HeaderColor { get { return _header_color; } set { _header_color = value; } }
        public bool Abbreviated { get { return _abbreviated; } set { _abbreviated = value; } }
        public bool Hidden { get { return _hidden; } set { _hidden = value; } }


        /// <summary>
        /// The translator and image file are passed to each form's constructor here, so those
        /// properties must be set before calling start.
        /// </summary>
        public void start(string ppath)
        {
            _pf.Show();

            _pf.Activate();

            _fs.Add(new F1(ppath, _translator, _imagefile, _pf));
            _fs.Add(new F2(ppath, _translator, _imagefile, _pf));
            _fs.Add(new F3(ppath, _translator, _imagefile, _pf));
            _fs.Add(new F4(ppath, _translator, _imagefile, _pf));
            _fs.Add(new F5(ppath, _translator, _imagefile, _pf));

            // Only FINISH leads to generation; CANCEL or ERROR go straight to closing the forms.
            if (handle_forms() == BResult.FINISH)
            {
                Wizard2XML w2x = new Wizard2XML(_fs);
                w2x.outputFile = _file;
                w2x.generate();

                XmlDocument doc = new XmlDocument();
                // The generator works on a DOM freshly loaded from the file just written, so the
                // file setting must name a writable and readable path.
                doc.Load(w2x.outputFile);

                TableGenerator tg = new TableGenerator();
                tg.Abbreviated = _abbreviated;
                tg.setTranslator(_translator);
                tg.TableHeaderColor = _header_color;
                tg.FontHidden = _hidden;
                tg.setDomDoc(doc);
                tg.CreateTables();
            }
            foreach(ParentForm f in _fs)
            {
                f.Close();
            }
            _pf.Close();
        }


        private BResult handle_forms()
        {
            bool loop = true;
            BResult is_fin = BResult.CANCEL;

            while (loop)
            {
                _br = OpenForm();
                if (_br == BResult.FINISH)
                {
                    loop = false;
                    is_fin = BResult.FINISH;
                }
                else if (_br == BResult.ERROR || _br == BResult.CANCEL)
                {
                    loop = false;
                    is_fin = BResult.CANCEL;
                }
                else
                {
                    // At position 8 the position is left unchanged; at any other position NEXT
                    // adds one and BACK subtracts one.
                    switch (_pos)
                    {
                        case 8:
                            break;
                        default:
                            if (_br == BResult.NEXT)
                                _pos++;
                            else if (_br == BResult.BACK)
                                _pos--;
                            break;
                    }
                }
                // Recording the location makes the next dialog open where the user left this one.
                _x = _f.Location.X;
                _y = _f.Location.Y;
            }
            return is_fin;
        }

        private BResult OpenForm()
        {
            _f = _fs[_pos - 1];
            // ERROR is the default, so an exception caught below returns ERROR, and handle_forms
            // treats that as a cancel.
            BResult br = BResult.ERROR;
            try
            {
                if (_x != 0)
                {
                    _f.StartPosition = FormStartPosition.Manual;
                    _f.Location = new Point(_x, _y);
                }
                else
                    _f.StartPosition = FormStartPosition.CenterScreen;
                if (_f is F1)
                {
                    // Finish is offered only after the third step has produced at least one item.
                    if (_items.Count > 0) ((F1)_f).enableFinish = true;
                    else ((F1)_f).enableFinish = false;
                    ((F1)_f).ShowDlg();
                    _tabletype = ((F1)_f).TableType;
                }
                else if (_f is F2)
                {
                    if (_items.Count > 0) ((F2)_f).enableFinish = true;
                    else ((F2)_f).enableFinish = false;
                    ((F2)_f).ShowDlg();
                    _foreachPath = ((F2)_f).ForeachNodePath;
                }
                else if (_f is F3)
                {

                    List<WzListItem> old = _items;

                    ((F3)_f).ForeachPath = _foreachPath;
                    ((F3)_f).ShowDlg();
                    _items = ((F3)_f).Items;

                    // If the item list differs from the one before this dialog, the group and sort
                    // choices made from the old list are cleared. For example, a group chosen from
                    // an item that has since been removed would otherwise reach the fourth and
                    // fifth steps.
                    if (!ParentForm.isListEqual(old, _items))
                    {
                        _gitems.Clear();
                        _sitems.Clear();
                    }
                }
                else if (_f is F4)
                {
                    List<WzListItem> old = _gitems;

                    ((F4)_f).Items = _items;
                    ((F4)_f).TableType = _tabletype;
                    ((F4)_f).ShowDlg();
                    _gitems = ((F4)_f).GroupItems;

                    // A changed group list likewise clears the sort choices that depended on it.
                    if (!ParentForm.isListEqual(old, _gitems))
                        _sitems.Clear();
                }
                else if (_f is F5)
                {
                    ((F5)_f).Items = _items;
                    ((F5)_f).GroupItems = _gitems;
                    ((F5)_f).ShowDlg();
                    _sitems = ((F5)_f).SortItems;
                }
                // button_res tells handle_forms which way to move next.
                br = _f.button_res;
            }
            catch { }
            return br;
        }
    }
}
