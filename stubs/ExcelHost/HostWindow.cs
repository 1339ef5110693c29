// Stand-in for Excel's main window and its add-in loader: it starts the Excel stand-in with a
// workbook (new, or opened from the first argument), loads the Excel add-in the way Office loads a
// managed add-in (its start gets the application, then the ribbon is asked for its markup), draws
// that ribbon (labels, enabled state and actions through the named callbacks, redrawn on
// Invalidate), shows the active sheet as a grid (select cells, double-click, the "Cell" right-click
// menu the add-in built), and opens, switches and saves workbooks.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelHost
{
    public class HostWindow : Form
    {
        /// <summary>
        /// Only the first 60 rows and 16 columns (A to P) of the active sheet are drawn and can be
        /// selected, unlike Excel, whose sheets go far beyond that; a selection that reaches past
        /// them is clipped when it is drawn.
        /// </summary>
        private const int ROWS = 60, COLS = 16;
        private readonly Excel.ApplicationClass _app = new Excel.ApplicationClass();
        private readonly RibbonHost _ribbonPanel = new RibbonHost();
        private readonly DataGridView _grid = new DataGridView { Dock = DockStyle.Fill, Name = "grid" };
        private readonly TextBox _nameBox = new TextBox { Width = 200, ReadOnly = true, Name = "namebox" };
        private readonly ComboBox _sheets = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 160, Name = "sheets" };
        private readonly MenuStrip _menu = new MenuStrip();
        private readonly ToolStripMenuItem _window = new ToolStripMenuItem("&Window");
        private bool _drawing;

        [STAThread]
        public static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.Run(new HostWindow(args.Length > 0 ? args[0] : null));
        }

        public HostWindow(string workbook)
        {
            Text = "Excel";
            Size = new Size(1100, 760);
            ToolStripMenuItem file = new ToolStripMenuItem("&File");
            file.DropDownItems.Add("&New", null, (s, e) => { _app.Workbooks.Add(); Redraw(); });
            file.DropDownItems.Add("&Open...", null, (s, e) => OpenWorkbook());
            file.DropDownItems.Add("&Save", null, (s, e) => SaveWorkbook(false));
            file.DropDownItems.Add("Save &As...", null, (s, e) => SaveWorkbook(true));
            file.DropDownItems.Add("E&xit", null, (s, e) => Close());
            _window.DropDownOpening += (s, e) => FillWindowMenu();
            _menu.Items.AddRange(new ToolStripItem[] { file, _window });
            FlowLayoutPanel bar = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
            bar.Controls.AddRange(new Control[] { _nameBox, _sheets });
            _sheets.SelectedIndexChanged += (s, e) => { if (!_drawing) { ((Excel.Worksheet)_app.ActiveWorkbook.Worksheets[_sheets.SelectedItem.ToString()]).Activate(); Redraw(); } };

            _grid.AllowUserToAddRows = false;
            _grid.AllowUserToDeleteRows = false;
            // Cell editing starts only after a double-click that no SheetBeforeDoubleClick handler
            // cancels; unlike Excel, typing into a selected cell does not start an edit.
            _grid.EditMode = DataGridViewEditMode.EditProgrammatically;
            _grid.ColumnCount = COLS;
            for (int c = 0; c < COLS; c++) { _grid.Columns[c].HeaderText = ((char)('A' + c)).ToString(); _grid.Columns[c].SortMode = DataGridViewColumnSortMode.NotSortable; }
            _grid.RowCount = ROWS;
            for (int r = 0; r < ROWS; r++) _grid.Rows[r].HeaderCell.Value = (r + 1).ToString();
            _grid.RowHeadersWidth = 56;
            _grid.SelectionChanged += (s, e) => SelectInSheet();
            _grid.CellDoubleClick += GridDoubleClick;
            _grid.CellEndEdit += (s, e) => { SheetRange(e.RowIndex, e.ColumnIndex, e.RowIndex, e.ColumnIndex).Value = _grid[e.ColumnIndex, e.RowIndex].Value; Redraw(); };
            _grid.CellMouseDown += GridMouseDown;

            Controls.Add(_grid);
            Controls.Add(bar);
            Controls.Add(_ribbonPanel);
            Controls.Add(_menu);
            MainMenuStrip = _menu;

            if (workbook != null) _app.Workbooks.Open(Path.GetFullPath(workbook)); else _app.Workbooks.Add();
            _ribbonPanel.Acted += (s, e) => Redraw();
            _ribbonPanel.LoadAddIn("SELNORIAAddIn", _app, "Microsoft.Excel.Workbook");
            Redraw();
        }

        // ---- workbooks ----

        private void OpenWorkbook()
        {
            using (OpenFileDialog d = new OpenFileDialog())
                if (d.ShowDialog(this) == DialogResult.OK) { _app.Workbooks.Open(d.FileName); Redraw(); }
        }

        private void SaveWorkbook(bool saveAs)
        {
            Excel.Workbook wb = _app.ActiveWorkbook;
            if (wb == null) return;
            if (saveAs || !wb.FullName.Contains("\\"))
            {
                using (SaveFileDialog d = new SaveFileDialog())
                    if (d.ShowDialog(this) == DialogResult.OK) wb.SaveAs(d.FileName);
            }
            else wb.Save();
            Redraw();
        }

        private void FillWindowMenu()
        {
            _window.DropDownItems.Clear();
            foreach (Excel.Workbook wb in _app.Workbooks)
            {
                Excel.Workbook w = wb;
                ToolStripMenuItem item = new ToolStripMenuItem(wb.Name, null, (s, e) => { w.Activate(); Redraw(); });
                item.Checked = wb == _app.ActiveWorkbook;
                _window.DropDownItems.Add(item);
            }
        }

        // ---- the active sheet ----

        private Excel.Range SheetRange(int r1, int c1, int r2, int c2)
        {
            Excel.Worksheet ws = (Excel.Worksheet)_app.ActiveSheet;
            return ws.Range(ws.Cells[r1 + 1, c1 + 1], ws.Cells[r2 + 1, c2 + 1]);
        }

        /// <summary>Draws the active workbook's active sheet, its visible sheets and its selection.</summary>
        private void Redraw()
        {
            Excel.Workbook wb = _app.ActiveWorkbook;
            if (wb == null) return;
            _drawing = true;
            Text = wb.Name + " - Excel";
            Excel.Worksheet ws = (Excel.Worksheet)_app.ActiveSheet;
            _sheets.Items.Clear();
            foreach (Excel.Worksheet s in wb.Worksheets)
                if (s.Visible == Excel.XlSheetVisibility.xlSheetVisible) _sheets.Items.Add(s.Name);
            _sheets.SelectedItem = ws.Name;
            for (int r = 0; r < ROWS; r++)
                for (int c = 0; c < COLS; c++)
                {
                    Excel.Range cell = ws.Cells[r + 1, c + 1];
                    _grid[c, r].Value = cell.Value;
                    _grid[c, r].Style.BackColor = FromBgr(Convert.ToInt32(cell.Interior.Color));
                    _grid[c, r].Style.ForeColor = FromBgr(Convert.ToInt32(cell.Font.Color));
                }
            Excel.Range sel = _app.ActiveWindow.RangeSelection;
            _grid.ClearSelection();
            for (int r = sel.Row; r < sel.Row + RowsOf(sel) && r <= ROWS; r++)
                for (int c = sel.Column; c < sel.Column + ColsOf(sel) && c <= COLS; c++) _grid[c - 1, r - 1].Selected = true;
            ShowName(sel);
            _drawing = false;
        }

        private static int RowsOf(Excel.Range r) { string[] a = r.Address(false, false).Split(':'); return a.Length < 2 ? 1 : ((Excel.Worksheet)r.Worksheet).Range(a[1]).Row - r.Row + 1; }
        private static int ColsOf(Excel.Range r) { string[] a = r.Address(false, false).Split(':'); return a.Length < 2 ? 1 : ((Excel.Worksheet)r.Worksheet).Range(a[1]).Column - r.Column + 1; }
        private static Color FromBgr(int bgr) { return Color.FromArgb(bgr & 0xFF, (bgr >> 8) & 0xFF, (bgr >> 16) & 0xFF); }

        /// <summary>The name box: the defined name of the selection, or else its address.</summary>
        private void ShowName(Excel.Range sel)
        {
            try { _nameBox.Text = ((Excel.Name)sel.Name).Name; }
            catch (InvalidOperationException) { _nameBox.Text = sel.Address(false, false); }
        }

        /// <summary>A click or drag in the grid selects the block on the sheet.</summary>
        private void SelectInSheet()
        {
            if (_drawing || _grid.SelectedCells.Count == 0) return;
            int r1 = int.MaxValue, c1 = int.MaxValue, r2 = 0, c2 = 0;
            foreach (DataGridViewCell c in _grid.SelectedCells)
            {
                r1 = Math.Min(r1, c.RowIndex); r2 = Math.Max(r2, c.RowIndex);
                c1 = Math.Min(c1, c.ColumnIndex); c2 = Math.Max(c2, c.ColumnIndex);
            }
            Excel.Range sel = SheetRange(r1, c1, r2, c2);
            sel.Select();
            ShowName(sel);
        }

        /// <summary>A double-click goes to SheetBeforeDoubleClick; unless a handler cancels, the cell is edited.</summary>
        private void GridDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            bool cancel = _app.DoubleClick(SheetRange(e.RowIndex, e.ColumnIndex, e.RowIndex, e.ColumnIndex));
            _ribbonPanel.AfterCommand();
            if (!cancel) { _grid.CurrentCell = _grid[e.ColumnIndex, e.RowIndex]; _grid.BeginEdit(true); }
        }

        /// <summary>A right-click on a cell outside the selection selects that cell, as in Excel, then
        /// shows the "Cell" command bar as a context menu.</summary>
        private void GridMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            if (!_grid[e.ColumnIndex, e.RowIndex].Selected)
            {
                SheetRange(e.RowIndex, e.ColumnIndex, e.RowIndex, e.ColumnIndex).Select();
                Redraw();
            }
            ContextMenuStrip menu = new ContextMenuStrip();
            AddControls(menu.Items, _app.CommandBars["Cell"].Controls);
            menu.Show(_grid, _grid.PointToClient(Cursor.Position));
        }

        private void AddControls(ToolStripItemCollection items, CommandBarControls controls)
        {
            foreach (CommandBarControl c in controls)
            {
                if (!c.Visible) continue;
                ToolStripMenuItem item = new ToolStripMenuItem(c.Caption) { Enabled = c.Enabled };
                if (c is CommandBarPopup) AddControls(item.DropDownItems, ((CommandBarPopup)c).Controls);
                else { CommandBarControl cc = c; item.Click += (s, e) => { cc.Execute(); _ribbonPanel.AfterCommand(); }; }
                items.Add(item);
            }
        }
    }
}
