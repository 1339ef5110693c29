// Stand-in for Microsoft Word (Microsoft.Office.Interop.Word): Application with its .NET events,
// Documents, Document, Window and View. CreateObject("Word.Application") makes a new instance
// (ProgId); every instance registers itself so that GetObject(, "Word.Application") finds the first.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// Imitates the Word application object. Application keeps the list of open documents and the
    /// active one. Documents, Document and Window change that state through Application's internal
    /// members, which also raise the matching .NET events. Documents builds a new wrapper over
    /// Application's list on each access and holds no state of its own. Document reads a file as
    /// RTF when it starts with an RTF header and as plain text otherwise, and it writes RTF on
    /// save.
    /// </summary>
    public enum WdSaveFormat
    {
        wdFormatDocument = 0,
        wdFormatTemplate = 1,
        wdFormatText = 2,
        wdFormatRTF = 6,
        wdFormatHTML = 8,
        wdFormatXMLDocument = 12,
        wdFormatDocumentDefault = 16,
    }

    public delegate void ApplicationEvents4_DocumentChangeEventHandler();
    public delegate void ApplicationEvents4_DocumentOpenEventHandler(Document Doc);
    public delegate void ApplicationEvents4_DocumentBeforeCloseEventHandler(Document Doc, ref bool Cancel);
    public delegate void ApplicationEvents4_DocumentBeforeSaveEventHandler(Document Doc, ref bool SaveAsUI, ref bool Cancel);
    public delegate void ApplicationEvents4_WindowActivateEventHandler(Document Doc, Window Wn);
    public delegate void ApplicationEvents4_WindowBeforeDoubleClickEventHandler(Selection Sel, ref bool Cancel);

    /// <summary>Holds the Application property, which a class cannot declare under its own name.</summary>
    public class _Application
    {
        public Application Application { get { return (Application)this; } }
    }

    [ComVisible(true)]
    [ProgId("Word.Application")]
    public class Application : _Application
    {
        internal readonly List<Document> Docs = new List<Document>();
        internal Document Active;
        private int _newCount;

        public event ApplicationEvents4_DocumentChangeEventHandler DocumentChange;
        public event ApplicationEvents4_DocumentOpenEventHandler DocumentOpen;
        public event ApplicationEvents4_DocumentBeforeCloseEventHandler DocumentBeforeClose;
        public event ApplicationEvents4_DocumentBeforeSaveEventHandler DocumentBeforeSave;
        public event ApplicationEvents4_WindowActivateEventHandler WindowActivate;
        public event ApplicationEvents4_WindowBeforeDoubleClickEventHandler WindowBeforeDoubleClick;

        public Application()
        {
            Caption = "Word";
            CommandBars = new CommandBars();
            foreach (string name in new[] { "Menu Bar", "Form Fields", "Table Cells", "Tables", "Whole Table", "Text" })
            {
                CommandBar bar = CommandBars.Add(name);
                if (name != "Menu Bar")
                    foreach (string item in new[] { "Cut", "Copy", "Paste" }) bar.Controls.Add(MsoControlType.msoControlButton).Caption = item;
            }
            RunningInstances.Register("Word.Application", this);
        }

        public string Name { get { return "Word"; } }
        /// <summary>
        /// A fixed value in this stub; real Word reports the version that is installed.
        /// </summary>
        public string Version { get { return "12.0"; } }
        public string Caption { get; set; }
        public bool Visible { get; set; }
        public CommandBars CommandBars { get; private set; }
        public Documents Documents { get { return new Documents(this); } }

        public Document ActiveDocument
        {
            get { if (Active == null) throw new InvalidOperationException("No document is open."); return Active; }
        }

        public Window ActiveWindow { get { return ActiveDocument.Window; } }
        public Selection Selection { get { return ActiveDocument.Window.Selection; } }

        /// <summary>Macros do not exist here: Run reports the name it was asked for.</summary>
        public object Run(string MacroName, params object[] args)
        {
            throw new COMException("Unable to run the macro \"" + MacroName + "\".");
        }

        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            // Each document is closed without saving, whatever SaveChanges holds; real Word saves,
            // discards or prompts as that argument says.
            foreach (Document d in Docs.ToList()) d.Close(false);
            RunningInstances.Revoke(this);
        }

        internal string NewName() { return "Document" + (++_newCount); }

        internal void Activate(Document d)
        {
            if (Active == d) return;
            Active = d;
            RaiseActivated(d);
        }

        internal void RaiseActivated(Document d)
        {
            if (d != null) { ApplicationEvents4_WindowActivateEventHandler wa = WindowActivate; if (wa != null) wa(d, d.Window); }
            RaiseDocumentChange();
        }

        internal void RaiseDocumentChange() { ApplicationEvents4_DocumentChangeEventHandler h = DocumentChange; if (h != null) h(); }
        internal void RaiseDocumentOpen(Document d) { ApplicationEvents4_DocumentOpenEventHandler h = DocumentOpen; if (h != null) h(d); }

        internal bool RaiseBeforeClose(Document d)
        {
            bool cancel = false;
            ApplicationEvents4_DocumentBeforeCloseEventHandler h = DocumentBeforeClose;
            if (h != null) h(d, ref cancel);
            return cancel;
        }

        internal bool RaiseBeforeSave(Document d, bool saveAsUI)
        {
            bool cancel = false;
            ApplicationEvents4_DocumentBeforeSaveEventHandler h = DocumentBeforeSave;
            if (h != null) h(d, ref saveAsUI, ref cancel);
            return cancel;
        }

        /// <summary>The host window calls this on a double-click in the document; true = handled (Cancel).</summary>
        public bool DoubleClick()
        {
            bool cancel = false;
            ApplicationEvents4_WindowBeforeDoubleClickEventHandler h = WindowBeforeDoubleClick;
            if (h != null && Active != null) h(Active.Window.Selection, ref cancel);
            return cancel;
        }
    }

    public class Documents : IEnumerable
    {
        private readonly Application _app;
        internal Documents(Application app) { _app = app; }

        public int Count { get { return _app.Docs.Count; } }

        [IndexerName("Item")]
        public Document this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    Document d = _app.Docs.FirstOrDefault(x => string.Equals(x.Name, (string)Index, StringComparison.OrdinalIgnoreCase)
                                                           || string.Equals(x.FullName, (string)Index, StringComparison.OrdinalIgnoreCase));
                    if (d == null) throw new ArgumentException("No open document " + Index);
                    return d;
                }
                return _app.Docs[Convert.ToInt32(Index) - 1];
            }
        }

        /// <summary>
        /// Template, NewTemplate, DocumentType and Visible are ignored here; real Word bases the
        /// new document on the named template.
        /// </summary>
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            Document d = new Document(_app, null);
            _app.Docs.Add(d);
            _app.Activate(d);
            return d;
        }

        /// <summary>Opens an RTF (or plain text) file; an open one is activated, or read again with Revert.</summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null,
            object PasswordDocument = null, object PasswordTemplate = null, object Revert = null, object WritePasswordDocument = null,
            object WritePasswordTemplate = null, object Format = null, object Encoding = null, object Visible = null)
        {
            // ReadOnly, the passwords, Format and Encoding are ignored here; real Word honours
            // them, for instance by opening a file as read-only when asked.
            string path = Document.Full(Convert.ToString(FileName));
            Document d = _app.Docs.FirstOrDefault(x => x.Path.Length > 0 && Document.Same(x.FullName, path));
            if (d != null && !Arg.Bool(Revert, false)) { _app.Activate(d); return d; }
            // as in Word, an untouched new document that is the only one open gives way to the opened file
            if (d == null && _app.Docs.Count == 1 && _app.Docs[0].Path.Length == 0 && _app.Docs[0].Saved) _app.Docs.RemoveAt(0);
            if (d == null) { d = new Document(_app, path); _app.Docs.Add(d); }
            d.Load(path);
            // the opened document is active while DocumentOpen runs; the window switch follows
            _app.Active = d;
            _app.RaiseDocumentOpen(d);
            _app.RaiseActivated(d);
            return d;
        }

        public IEnumerator GetEnumerator() { return _app.Docs.ToList().GetEnumerator(); }
    }

    public class Document
    {
        private readonly Application _app;
        internal Story Main, Header, Footer;
        internal readonly Dictionary<string, string> Vars = new Dictionary<string, string>();
        internal readonly Dictionary<string, object> Props = new Dictionary<string, object>();
        internal Window Window;
        private string _path;
        private string _name;
        private bool _saved = true;

        internal Document(Application app, string path)
        {
            _app = app;
            Clear();
            _path = path;
            _name = path == null ? app.NewName() : FilePart(path);
            Window = new Window(this);
        }

        internal void Clear()
        {
            Main = new Story(this); Header = new Story(this); Footer = new Story(this);
            Vars.Clear(); Props.Clear();
            if (Window != null) Window.Selection.Place(Main, 0, 0);
        }

        internal void Touch() { _saved = false; }

        public Application Application { get { return _app; } }
        public string Name { get { return _name; } }
        public string FullName { get { return _path ?? _name; } }
        public string Path { get { return _path == null ? "" : _path.Substring(0, Math.Max(0, _path.Length - _name.Length - 1)); } }

        // Paths are kept as the callers write them (with '\' here); '/' and '\' both separate.
        internal static string Full(string p)
        {
            bool rooted = p.StartsWith("/") || p.StartsWith("\\") || (p.Length > 1 && p[1] == ':');
            return rooted ? p : System.IO.Path.Combine(Directory.GetCurrentDirectory(), p);
        }

        internal static string FilePart(string p) { return p.Substring(p.LastIndexOfAny(new[] { '/', '\\' }) + 1); }

        internal static bool Same(string a, string b)
        {
            return string.Equals(a.Replace('\\', '/'), b.Replace('\\', '/'), StringComparison.OrdinalIgnoreCase);
        }
        public bool Saved { get { return _saved; } set { _saved = value; } }
        public Window ActiveWindow { get { return Window; } }

        public Range Range(object Start = null, object End = null)
        {
            return new Range(Main, Arg.Int(Start, 0), Arg.Int(End, Main.Length));
        }

        public Range Content { get { return Range(); } }
        public FormFields FormFields { get { return new FormFields(Main, 0, Main.Length, true); } }
        public Tables Tables { get { return new Tables(Main, 0, Main.Length, true); } }
        public InlineShapes InlineShapes { get { return new InlineShapes(Main, 0, Main.Length, null); } }
        public Paragraphs Paragraphs { get { return new Paragraphs(Main, 0, Main.Length); } }
        public Variables Variables { get { return new Variables(this); } }
        public object CustomDocumentProperties { get { return new DocumentProperties(this); } }
        public Sections Sections { get { return new Sections(this); } }
        public Styles Styles { get { return new Styles(); } }

        public void Activate() { _app.Activate(this); }

        public void Save()
        {
            // Here a document that has never been saved throws; real Word shows the Save As dialog
            // instead.
            if (_path == null) throw new COMException("The document has no file yet: use SaveAs.");
            if (_app.RaiseBeforeSave(this, false)) return;
            Write(_path);
        }

        /// <summary>Writes the document as RTF, whatever the format asked for, and takes the new name.</summary>
        public void SaveAs(object FileName = null, object FileFormat = null, object LockComments = null, object Password = null,
            object AddToRecentFiles = null, object WritePassword = null, object ReadOnlyRecommended = null,
            object EmbedTrueTypeFonts = null, object SaveNativePictureFormat = null, object SaveFormsData = null,
            object SaveAsAOCELetter = null, object Encoding = null, object InsertLineBreaks = null,
            object AllowSubstitutions = null, object LineEnding = null, object AddBiDiMarks = null)
        {
            string path = Full(Arg.Str(FileName, FullName));
            if (_app.RaiseBeforeSave(this, false)) return;
            Write(path);
            _path = path;
            _name = FilePart(path);
        }

        private void Write(string path)
        {
            File.WriteAllText(path, Rtf.Write(this), System.Text.Encoding.ASCII);
            _saved = true;
        }

        internal void Load(string path)
        {
            Clear();
            string text = File.ReadAllText(path, System.Text.Encoding.GetEncoding(1252));
            if (text.TrimStart().StartsWith("{\\rtf")) Rtf.Read(this, text);
            else { Main.Insert(0, text, null); }
            Window.Selection.Place(Main, 0, 0);
            _saved = true;
        }

        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            if (_app.RaiseBeforeClose(this)) return;
            if (Arg.Bool(SaveChanges, false) && _path != null) Write(_path);
            _app.Docs.Remove(this);
            if (_app.Active == this)
            {
                _app.Active = null;
                Document next = _app.Docs.LastOrDefault();
                if (next != null) _app.Activate(next); else _app.RaiseDocumentChange();
            }
        }
    }

    public class Window
    {
        private readonly Document _doc;
        internal Window(Document doc) { _doc = doc; View = new View(); Selection = new Selection(doc); }
        public Document Document { get { return _doc; } }
        public Selection Selection { get; private set; }
        public View View { get; private set; }
        public string Caption { get { return _doc.Name; } }
        /// <summary>
        /// Empty in this stub; real Word moves the keyboard focus to the window.
        /// </summary>
        public void SetFocus() { }
        public void Activate() { _doc.Activate(); }
    }

    public class View
    {
        public bool ShowHiddenText { get; set; }
        public bool ShowFieldCodes { get; set; }
    }
}
