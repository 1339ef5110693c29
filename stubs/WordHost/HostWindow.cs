// Stand-in for Word's main window and its add-in loader: it starts the Word stand-in with a new
// document (or opens the .rtf given as first argument), loads the Word add-in the way Office loads a
// managed add-in (its start gets the application, then the ribbon is asked for its markup), draws
// that ribbon (labels, enabled state, images and actions through the named callbacks, redrawn on
// Invalidate), shows the active document as the stand-in holds it (text, form fields with their
// tags, tables, pictures with their alternative text), passes double-clicks to
// WindowBeforeDoubleClick, opens the right-click menus the add-in built, and opens, switches and
// saves documents.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Word = Microsoft.Office.Interop.Word;

namespace WordHost
{
    public class HostWindow : Form
    {
        private readonly Word.Application _app = new Word.Application();
        private readonly RibbonHost _ribbonPanel = new RibbonHost();
        private readonly RichTextBox _view = new RichTextBox { Dock = DockStyle.Fill, Name = "document", HideSelection = false, Font = new Font(FontFamily.GenericSansSerif, 10) };
        private readonly Label _status = new Label { Dock = DockStyle.Bottom, Height = 22, Name = "status" };
        private readonly MenuStrip _menu = new MenuStrip();
        private readonly ToolStripMenuItem _window = new ToolStripMenuItem("&Window");
        private bool _drawing;

        /// <summary>One shown piece of the document: a character, or a whole form field.</summary>
        private class Item { public int DispStart, DispEnd, Start, End; public Word.FormField Field; public Word.InlineShape Shape; }
        private readonly List<Item> _items = new List<Item>();
        private readonly List<int> _itemAt = new List<int>();

        [STAThread]
        public static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.Run(new HostWindow(args.Length > 0 ? args[0] : null));
        }

        public HostWindow(string document)
        {
            Text = "Word";
            Size = new Size(1200, 800);
            ToolStripMenuItem file = new ToolStripMenuItem("&File");
            file.DropDownItems.Add("&New", null, (s, e) => _app.Documents.Add());
            file.DropDownItems.Add("&Open...", null, (s, e) => OpenDocument());
            file.DropDownItems.Add("&Save", null, (s, e) => SaveDocument(false));
            file.DropDownItems.Add("Save &As...", null, (s, e) => SaveDocument(true));
            file.DropDownItems.Add("E&xit", null, (s, e) => Close());
            _window.DropDownOpening += (s, e) => FillWindowMenu();
            _menu.Items.AddRange(new ToolStripItem[] { file, _window });

            _view.SelectionChanged += (s, e) => SelectInDocument();
            _view.KeyPress += TypeInDocument;
            _view.KeyDown += (s, e) => { if (e.KeyCode == Keys.Delete) { e.SuppressKeyPress = true; _app.Selection.Range.Delete(); Redraw(); } };
            _view.MouseDoubleClick += ViewDoubleClick;
            _view.MouseUp += ViewMouseUp;

            Controls.Add(_view);
            Controls.Add(_status);
            Controls.Add(_ribbonPanel);
            Controls.Add(_menu);
            MainMenuStrip = _menu;

            _app.DocumentChange += () => Redraw();
            _ribbonPanel.Acted += (s, e) => Redraw();
            // Only this one add-in is loaded, by name, while Word loads every add-in registered
            // for it.
            _ribbonPanel.LoadAddIn("TBWord2007AddIn", _app, "Microsoft.Word.Document");
            if (document != null) _app.Documents.Open(Path.GetFullPath(document)); else _app.Documents.Add();
            Redraw();
        }

        // ---- documents ----

        private void OpenDocument()
        {
            using (OpenFileDialog d = new OpenFileDialog { Filter = "RTF (*.rtf)|*.rtf|All files|*.*" })
                if (d.ShowDialog(this) == DialogResult.OK) _app.Documents.Open(d.FileName);
        }

        private void SaveDocument(bool saveAs)
        {
            if (_app.Documents.Count == 0) return;
            Word.Document doc = _app.ActiveDocument;
            if (saveAs || doc.Path.Length == 0)
            {
                // Only RTF is offered and written here, while Word's Save As also offers its own
                // document formats.
                using (SaveFileDialog d = new SaveFileDialog { Filter = "RTF (*.rtf)|*.rtf", FileName = doc.Name })
                    if (d.ShowDialog(this) == DialogResult.OK) doc.SaveAs(d.FileName, Word.WdSaveFormat.wdFormatRTF);
            }
            else doc.Save();
            Redraw();
        }

        private void FillWindowMenu()
        {
            _window.DropDownItems.Clear();
            foreach (Word.Document doc in _app.Documents)
            {
                Word.Document d = doc;
                ToolStripMenuItem item = new ToolStripMenuItem(doc.Name, null, (s, e) => d.Activate());
                item.Checked = _app.ActiveDocument == doc;
                _window.DropDownItems.Add(item);
            }
        }

        // ---- the active document ----

        /// <summary>Draws the active document: form fields as [result] {tag}, cells split by " | ", rows
        /// and paragraphs on their own lines, pictures as [picture: alternative text].</summary>
        private void Redraw()
        {
            if (_app.Documents.Count == 0) return;
            _drawing = true;
            Word.Document doc = _app.ActiveDocument;
            Text = doc.Name + " - Word";
            _items.Clear();
            _itemAt.Clear();
            _view.Clear();
            int len = doc.Content.End;
            Dictionary<int, Word.FormField> fields = new Dictionary<int, Word.FormField>();
            foreach (Word.FormField f in doc.FormFields) fields[f.Range.Start] = f;
            Dictionary<int, Word.InlineShape> shapes = new Dictionary<int, Word.InlineShape>();
            foreach (Word.InlineShape s in doc.InlineShapes) shapes[s.Range.Start] = s;
            HashSet<int> cellMarks = new HashSet<int>();
            foreach (Word.Table t in doc.Tables)
                foreach (Word.Cell c in t.Range.Cells) cellMarks.Add(c.Range.End - 1);
            int p = 0;
            while (p < len)
            {
                Word.FormField f;
                if (fields.TryGetValue(p, out f))
                {
                    Item it = Add("[" + f.Result.Replace('\u2002', ' ') + "]", Color.DarkRed, p, f.Range.End);
                    it.Field = f;
                    Add("{" + f.StatusText + "}", Color.Blue, p, f.Range.End).Field = f;
                    p = f.Range.End;
                    continue;
                }
                int q = p;
                while (q < len && !fields.ContainsKey(q)) q++;
                string run = doc.Range(p, q).Text;
                for (int i = 0; i < run.Length; i++, p++)
                {
                    char ch = run[i];
                    Word.InlineShape shape;
                    if (ch == '\u0001' && shapes.TryGetValue(p, out shape))
                        Add("[picture: " + shape.AlternativeText.Split('\r', '\n')[0] + "]", Color.DarkGreen, p, p + 1).Shape = shape;
                    else if (ch == '\a') Add(cellMarks.Contains(p) ? " | " : "\n", Color.Gray, p, p + 1);
                    else Add(ch == '\r' || ch == '\v' ? "\n" : ch.ToString(), Color.Black, p, p + 1);
                }
            }
            ShowSelection();
            _drawing = false;
        }

        private Item Add(string text, Color color, int start, int end)
        {
            int at = _view.TextLength;
            _view.AppendText(text);
            _view.Select(at, _view.TextLength - at);
            _view.SelectionColor = color;
            Item it = new Item { DispStart = at, DispEnd = _view.TextLength, Start = start, End = end };
            for (int i = at; i < it.DispEnd; i++) _itemAt.Add(_items.Count);
            _items.Add(it);
            return it;
        }

        private Item ItemAt(int disp) { return disp < _itemAt.Count ? _items[_itemAt[disp]] : null; }

        /// <summary>The document position where a selection starting (or ending) at this display index lies.</summary>
        private int StartAt(int disp) { Item it = ItemAt(disp); return it == null ? _app.ActiveDocument.Content.End - 1 : it.Start; }
        private int EndAt(int disp) { Item it = ItemAt(disp); return it == null ? _app.ActiveDocument.Content.End - 1 : (it.DispStart == disp ? it.Start : it.End); }

        private int DispOf(int pos)
        {
            foreach (Item it in _items) if (it.Start >= pos) return it.DispStart;
            return _view.TextLength;
        }

        private void ShowSelection()
        {
            Word.Selection sel = _app.Selection;
            int a = DispOf(sel.Start), b = sel.End > sel.Start ? DispOf(sel.End) : a;
            bool drawing = _drawing;
            _drawing = true;
            _view.Select(a, b - a);
            _drawing = drawing;
            ShowStatus();
        }

        private void ShowStatus()
        {
            Word.Selection sel = _app.Selection;
            string s = _app.ActiveDocument.FullName + "   position " + sel.Start + "-" + sel.End;
            if (sel.FormFields.Count > 0) s += "   field tag: " + sel.FormFields[1].StatusText;
            _status.Text = s;
        }

        /// <summary>A click or drag in the view selects the same stretch of the document.</summary>
        private void SelectInDocument()
        {
            if (_drawing || _app.Documents.Count == 0) return;
            int a = _view.SelectionStart, b = a + _view.SelectionLength;
            _app.Selection.SetRange(StartAt(a), b > a ? EndAt(b) : StartAt(a));
            ShowStatus();
        }

        /// <summary>Typing goes through the Selection, as in Word.</summary>
        private void TypeInDocument(object sender, KeyPressEventArgs e)
        {
            e.Handled = true;
            if (e.KeyChar == '\b') _app.Selection.TypeBackspace();
            else if (e.KeyChar == '\r') _app.Selection.TypeParagraph();
            else if (!char.IsControl(e.KeyChar)) _app.Selection.TypeText(e.KeyChar.ToString());
            else return;
            Redraw();
        }

        /// <summary>A double-click selects the field or picture under it (or the word) and goes to
        /// WindowBeforeDoubleClick.</summary>
        private void ViewDoubleClick(object sender, MouseEventArgs e)
        {
            Item it = ItemAt(_view.GetCharIndexFromPosition(e.Location));
            if (it == null) return;
            if (it.Field != null) it.Field.Select();
            else if (it.Shape != null) it.Shape.Select();
            _app.DoubleClick();
            _ribbonPanel.AfterCommand();
        }

        /// <summary>A right-click shows the command bar Word would show there as a context menu.</summary>
        private void ViewMouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right) return;
            Item it = ItemAt(_view.GetCharIndexFromPosition(e.Location));
            Word.Selection sel = _app.Selection;
            if (it != null && (sel.Start > it.Start || sel.End < it.End))
            {
                if (it.Field != null) it.Field.Select(); else sel.SetRange(it.Start, it.Start);
                ShowSelection();
            }
            ContextMenuStrip menu = new ContextMenuStrip();
            AddControls(menu.Items, _app.CommandBars[BarName()].Controls);
            menu.Show(_view, e.Location);
        }

        private string BarName()
        {
            Word.Selection sel = _app.Selection;
            if (sel.FormFields.Count > 0) return "Form Fields";
            if (sel.Tables.Count == 0) return "Text";
            Word.Range t = sel.Tables[1].Range;
            if (sel.Start <= t.Start && sel.End >= t.End) return "Whole Table";
            return sel.Cells.Count > 1 ? "Tables" : "Table Cells";
        }

        private void AddControls(ToolStripItemCollection items, CommandBarControls controls)
        {
            foreach (CommandBarControl c in controls)
            {
                if (!c.Visible) continue;
                if (c.BeginGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                ToolStripMenuItem item = new ToolStripMenuItem(c.Caption) { Enabled = c.Enabled };
                if (c is CommandBarPopup) AddControls(item.DropDownItems, ((CommandBarPopup)c).Controls);
                else { CommandBarControl cc = c; item.Click += (s, e) => { cc.Execute(); _ribbonPanel.AfterCommand(); }; }
                items.Add(item);
            }
        }
    }
}
