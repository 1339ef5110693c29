// Stand-in for Microsoft Excel (the Microsoft.Office.Interop.Excel object model): an in-process
// application object with workbooks, sheets, cells, defined names, a 56-colour palette and the
// application events, saving to and opening from the stand-in's own plain workbook file
// (WorkbookFile.cs). Only the members the project calls, with the host's behaviour they rely on.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlReferenceStyle { xlR1C1 = -4150, xlA1 = 1 }
    public enum XlSheetVisibility { xlSheetHidden = 0, xlSheetVeryHidden = 2, xlSheetVisible = -1 }
    public enum XlBordersIndex { xlEdgeLeft = 7, xlEdgeTop = 8, xlEdgeBottom = 9, xlEdgeRight = 10 }
    public enum XlFileFormat { xlWorkbookNormal = -4143 }
    public enum XlSaveAsAccessMode { xlNoChange = 1, xlShared = 2, xlExclusive = 3 }

    public delegate void AppEvents_SheetBeforeDoubleClickEventHandler(object Sh, Range Target, ref bool Cancel);
    public delegate void AppEvents_SheetChangeEventHandler(object Sh, Range Target);
    public delegate void AppEvents_SheetSelectionChangeEventHandler(object Sh, Range Target);
    public delegate void AppEvents_WorkbookActivateEventHandler(Workbook Wb);
    public delegate void AppEvents_WorkbookBeforeCloseEventHandler(Workbook Wb, ref bool Cancel);
    public delegate void AppEvents_WorkbookBeforeSaveEventHandler(Workbook Wb, bool SaveAsUI, ref bool Cancel);
    public delegate void AppEvents_WindowActivateEventHandler(Workbook Wb, Window Wn);

    public interface Application
    {
        Application Application { get; }
        Workbooks Workbooks { get; }
        Workbook ActiveWorkbook { get; }
        Sheets Worksheets { get; }
        Sheets Sheets { get; }
        Window ActiveWindow { get; }
        object ActiveSheet { get; }
        object Selection { get; }
        Range ActiveCell { get; }
        Names Names { get; }
        string Caption { get; set; }
        CommandBars CommandBars { get; }
        void Quit();
        event AppEvents_SheetBeforeDoubleClickEventHandler SheetBeforeDoubleClick;
        event AppEvents_SheetChangeEventHandler SheetChange;
        event AppEvents_SheetSelectionChangeEventHandler SheetSelectionChange;
        event AppEvents_WorkbookActivateEventHandler WorkbookActivate;
        event AppEvents_WorkbookBeforeCloseEventHandler WorkbookBeforeClose;
        event AppEvents_WorkbookBeforeSaveEventHandler WorkbookBeforeSave;
        event AppEvents_WindowActivateEventHandler WindowActivate;
    }

    /// <summary>The application object that CreateObject("Excel.Application") makes.</summary>
    [ComVisible(true)]
    [ProgId("Excel.Application")]
    public class ApplicationClass : Application
    {
        internal int _bookCount;

        /// <summary>A new instance runs until Quit: GetObject(, "Excel.Application") finds the first one still running.</summary>
        public ApplicationClass()
        {
            Workbooks = new Workbooks(this);
            CommandBars.Add("Cell");
            RunningInstances.Register("Excel.Application", this);
        }

        public Application Application { get { return this; } }
        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook { get { return Workbooks._active; } }
        public Sheets Worksheets { get { return ActiveWorkbook?.Worksheets; } }
        public Sheets Sheets { get { return ActiveWorkbook?.Sheets; } }
        public Window ActiveWindow { get { return ActiveWorkbook?.Window; } }
        public object ActiveSheet { get { return ActiveWorkbook?.ActiveSheet; } }
        public object Selection { get { return ActiveWindow?.RangeSelection; } }
        /// <summary>
        /// Always the top-left cell of the selection here; in Excel the active cell can be any cell
        /// inside the selected range.
        /// </summary>
        public Range ActiveCell { get { return ActiveWindow?.RangeSelection.Cells[1, 1]; } }
        public Names Names { get { return ActiveWorkbook?.Names; } }
        public string Caption { get; set; } = "Excel";
        /// <summary>The host's context menus; "Cell" is the one shown on a right-click in the grid.</summary>
        public CommandBars CommandBars { get; } = new CommandBars();

        /// <summary>
        /// Only removes the instance from the running list. Unlike Excel, no workbook is closed,
        /// WorkbookBeforeClose is not raised, and the user is not asked about unsaved changes.
        /// </summary>
        public void Quit()
        {
            RunningInstances.Revoke(this);
        }

        public event AppEvents_SheetBeforeDoubleClickEventHandler SheetBeforeDoubleClick;
        public event AppEvents_SheetChangeEventHandler SheetChange;
        public event AppEvents_SheetSelectionChangeEventHandler SheetSelectionChange;
        public event AppEvents_WorkbookActivateEventHandler WorkbookActivate;
        public event AppEvents_WorkbookBeforeCloseEventHandler WorkbookBeforeClose;
        public event AppEvents_WorkbookBeforeSaveEventHandler WorkbookBeforeSave;
        public event AppEvents_WindowActivateEventHandler WindowActivate;

        /// <summary>What the host window does on a double-click in the grid: raises
        /// SheetBeforeDoubleClick and returns whether a handler cancelled cell editing.</summary>
        public bool DoubleClick(Range Target)
        {
            return Raise(SheetBeforeDoubleClick, Target.Worksheet, Target, false);
        }

        /// <summary>Calls each handler in turn; as with the host's event sinks, a handler's
        /// exception goes no further. Returns the last argument (Cancel) as the handlers left it.</summary>
        private static bool Raise(Delegate d, params object[] args)
        {
            if (d == null) return false;
            foreach (Delegate h in d.GetInvocationList())
            {
                try { h.DynamicInvoke(args); }
                catch (System.Reflection.TargetInvocationException) { }
            }
            return args[args.Length - 1] is bool b && b;
        }

        internal void OnSheetChange(Range target) { Raise(SheetChange, target.Worksheet, target); }
        internal void OnSelectionChange(Range target) { Raise(SheetSelectionChange, target.Worksheet, target); }

        internal void OnActivate(Workbook wb)
        {
            Raise(WorkbookActivate, wb);
            Raise(WindowActivate, wb, wb.Window);
        }

        internal bool OnBeforeClose(Workbook wb) { return Raise(WorkbookBeforeClose, wb, false); }
        internal bool OnBeforeSave(Workbook wb, bool saveAsUI) { return Raise(WorkbookBeforeSave, wb, saveAsUI, false); }
    }

    public class Workbooks : IEnumerable
    {
        private readonly ApplicationClass _app;
        private readonly List<Workbook> _items = new List<Workbook>();
        internal Workbook _active;

        internal Workbooks(ApplicationClass app) { _app = app; }

        public int Count { get { return _items.Count; } }

        /// <summary>By 1-based number or by workbook name.</summary>
        public Workbook this[object Index]
        {
            get
            {
                // A name that matches no open workbook gives null here, whereas Excel throws a
                // subscript-out-of-range error. A number out of range throws in both.
                if (Index is string s) return _items.Find(w => string.Equals(w.Name, s, StringComparison.OrdinalIgnoreCase));
                return _items[Convert.ToInt32(Index) - 1];
            }
        }

        /// <summary>A new workbook "BookN" with three empty sheets; it becomes the active one.</summary>
        public Workbook Add()
        {
            Workbook wb = new Workbook(_app, "Book" + (++_app._bookCount));
            for (int i = 1; i <= 3; i++) wb._sheets.Add(new Worksheet(wb, "Sheet" + i));
            wb._active = wb._sheets[0];
            _items.Add(wb);
            wb.Activate();
            return wb;
        }

        /// <summary>Opens a workbook file written by SaveAs/Save and makes it active; a workbook that
        /// is already open is only activated.</summary>
        public Workbook Open(string Filename)
        {
            string full = Workbook.HostPath(Filename);
            Workbook wb = _items.Find(w => string.Equals(w.FullName.Replace('/', '\\'), full.Replace('/', '\\'), StringComparison.OrdinalIgnoreCase));
            // as in Excel, an untouched new workbook that is the only one open gives way to the opened file
            if (wb == null && _items.Count == 1 && _items[0].Path == "" && _items[0].Saved) Remove(_items[0]);
            if (wb == null)
            {
                wb = new Workbook(_app, null);
                WorkbookFile.Read(wb, Workbook.LocalPath(full));
                wb._fullName = full;
                wb.Saved = true;
                _items.Add(wb);
            }
            wb.Activate();
            return wb;
        }

        internal void Remove(Workbook wb)
        {
            _items.Remove(wb);
            if (_active == wb)
            {
                _active = null;
                if (_items.Count > 0) _items[_items.Count - 1].Activate();
            }
        }

        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public interface _Workbook
    {
        void Activate();
    }

    public class Workbook : _Workbook
    {
        internal readonly ApplicationClass _app;
        internal readonly List<Worksheet> _sheets = new List<Worksheet>();
        internal Worksheet _active;
        internal string _fullName;

        internal Workbook(ApplicationClass app, string name)
        {
            _app = app;
            _fullName = name;
            Names = new Names(this);
            Colors = new Palette(this);
            Window = new Window(this);
            Saved = true;
        }

        /// <summary>Excel reports a full path with "\" separators; one the code built with "\" is kept as it was
        /// given (the code finds its workbooks by the paths it built).</summary>
        internal static string HostPath(string p)
        {
            bool rooted = p.StartsWith("/") || p.StartsWith("\\") || (p.Length > 1 && p[1] == ':');
            return rooted && p.Contains("\\") ? p : System.IO.Path.GetFullPath(LocalPath(p)).Replace('/', '\\');
        }
        internal static string LocalPath(string p) { return p.Replace('\\', System.IO.Path.DirectorySeparatorChar); }

        public Application Application { get { return _app; } }
        public string FullName { get { return _fullName; } }
        public string Name { get { return _fullName.Substring(_fullName.LastIndexOfAny(new[] { '\\', '/' }) + 1); } }
        public string Path { get { int i = _fullName.LastIndexOfAny(new[] { '\\', '/' }); return i < 0 ? "" : _fullName.Substring(0, i); } }
        public bool Saved { get; set; }
        public Sheets Worksheets { get { return new Sheets(this); } }
        public Sheets Sheets { get { return Worksheets; } }
        public object ActiveSheet { get { return _active; } }
        public Names Names { get; }
        public Palette Colors { get; }
        public Window Window { get; }
        public Microsoft.Vbe.Interop.VBProject VBProject { get; } = new Microsoft.Vbe.Interop.VBProject();

        public void Activate()
        {
            if (_app.Workbooks._active == this) return;
            _app.Workbooks._active = this;
            _app.OnActivate(this);
        }

        /// <summary>
        /// Only Filename is used. Unlike in Excel, FileFormat, Password, AccessMode and the other
        /// arguments have no effect, and the file is always written in this stub's own format.
        /// </summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange,
            object ConflictResolution = null, object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            if (_app.OnBeforeSave(this, false)) return;
            string local = System.IO.Path.GetFullPath(LocalPath(Filename.ToString()));
            WorkbookFile.Write(this, local);
            _fullName = HostPath(Filename.ToString());
            Saved = true;
        }

        /// <summary>A workbook never saved is written under its name in the current directory, as the host does.</summary>
        public void Save()
        {
            if (_app.OnBeforeSave(this, false)) return;
            string local = System.IO.Path.GetFullPath(LocalPath(_fullName));
            WorkbookFile.Write(this, local);
            _fullName = HostPath(_fullName);
            Saved = true;
        }

        /// <summary>
        /// A SaveChanges that is missing or not a bool closes without saving, where Excel would ask
        /// the user about unsaved changes; RouteWorkbook is ignored.
        /// </summary>
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (_app.OnBeforeClose(this)) return;
            if (SaveChanges is bool save && save)
            {
                if (Filename != null) SaveAs(Filename); else Save();
            }
            _app.Workbooks.Remove(this);
        }

        internal void Changed() { Saved = false; }
    }

    /// <summary>Workbook.Colors: the 56-slot palette, 1-based, colours as BGR numbers.</summary>
    public class Palette
    {
        private static readonly string[] Default = { "000000", "FFFFFF", "FF0000", "00FF00", "0000FF", "FFFF00", "FF00FF", "00FFFF",
            "800000", "008000", "000080", "808000", "800080", "008080", "C0C0C0", "808080", "9999FF", "993366", "FFFFCC", "CCFFFF",
            "660066", "FF8080", "0066CC", "CCCCFF", "000080", "FF00FF", "FFFF00", "00FFFF", "800080", "800000", "008080", "0000FF",
            "00CCFF", "CCFFFF", "CCFFCC", "FFFF99", "99CCFF", "FF99CC", "CC99FF", "FFCC99", "3366FF", "33CCCC", "99CC00", "FFCC00",
            "FF9900", "FF6600", "666699", "969696", "003366", "339966", "003300", "333300", "993300", "993366", "333399", "333333" };
        private readonly Workbook _wb;
        internal readonly double[] _colors = new double[56];

        internal Palette(Workbook wb)
        {
            _wb = wb;
            for (int i = 0; i < 56; i++)
            {
                int rgb = Convert.ToInt32(Default[i], 16);
                _colors[i] = ((rgb >> 16) & 0xFF) | (rgb & 0xFF00) | ((rgb & 0xFF) << 16);
            }
        }

        public object this[object Index]
        {
            get { return _colors[Convert.ToInt32(Index) - 1]; }
            set { _colors[Convert.ToInt32(Index) - 1] = Convert.ToDouble(value); _wb.Changed(); }
        }
    }

    /// <summary>The workbook's window: its active sheet and that sheet's selection.</summary>
    public class Window
    {
        private readonly Workbook _wb;
        internal Window(Workbook wb) { _wb = wb; }
        public object ActiveSheet { get { return _wb._active; } }
        public Range RangeSelection { get { return _wb._active.Selection; } }
    }
}
