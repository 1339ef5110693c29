// Stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel): the Excel stand-in's own plain
// workbook file, written by SaveAs/Save and read by Workbooks.Open. It is XML:
//   <workbook active="1">                      active sheet, 1-based
//     <palette>56 colours (BGR numbers)</palette>
//     <sheet name="Sheet1" visible="-1" autofilter="false" selection="B7:D7">
//       <cell ref="B7" type="string|number|boolean" interior="" font="" borders="left,top,bottom,right">value</cell>
//       <table name="Table1" ref="B7:D9"/>     a list object
//     </sheet>
//     <name name="XDO_?XDOFIELD1?" sheet="Sheet1" ref="$B$7"/>
//     <module name="Utilities" type="1">VBA code lines</module>   type as vbext_ComponentType
//   </workbook>
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using Microsoft.Vbe.Interop;

namespace Microsoft.Office.Interop.Excel
{
    internal static class WorkbookFile
    {
        private static string Num(double? d) { return d.HasValue ? d.Value.ToString("R", CultureInfo.InvariantCulture) : ""; }
        private static double? Num(string s) { return string.IsNullOrEmpty(s) ? (double?)null : double.Parse(s, CultureInfo.InvariantCulture); }

        /// <summary>
        /// Save writes this stub's own XML layout rather than an Excel workbook format, so the file
        /// can be read back only by Read below, not by Excel.
        /// </summary>
        internal static void Write(Workbook wb, string path)
        {
            XElement root = new XElement("workbook", new XAttribute("active", wb._sheets.IndexOf(wb._active) + 1),
                new XElement("palette", string.Join(" ", wb.Colors._colors.Select(c => Num(c)))));
            foreach (Worksheet ws in wb._sheets)
            {
                XElement sh = new XElement("sheet", new XAttribute("name", ws.Name), new XAttribute("visible", (int)ws.Visible),
                    new XAttribute("autofilter", ws.AutoFilterMode), new XAttribute("selection", ws.Selection.Address(false, false)));
                foreach (var kv in ws._cells.OrderBy(k => k.Key))
                {
                    Cell c = kv.Value;
                    if (c.Value == null && c.Interior == null && c.Font == null && c.Borders.All(b => b == null)) continue;
                    int r = (int)(kv.Key >> 16), col = (int)(kv.Key & 0xFFFF);
                    Range at = new Range(ws, r, col, r, col);
                    XElement ce = new XElement("cell", new XAttribute("ref", at.Address(false, false)));
                    if (c.Value != null)
                    {
                        ce.Add(new XAttribute("type", c.Value is double ? "number" : c.Value is bool ? "boolean" : "string"));
                        ce.Value = c.Value is double d ? Num(d) : c.Value.ToString();
                    }
                    if (c.Interior != null) ce.Add(new XAttribute("interior", Num(c.Interior)));
                    if (c.Font != null) ce.Add(new XAttribute("font", Num(c.Font)));
                    if (c.Borders.Any(b => b != null)) ce.Add(new XAttribute("borders", string.Join(",", c.Borders.Select(b => Num(b)))));
                    sh.Add(ce);
                }
                foreach (ListObject t in ws._tables)
                    sh.Add(new XElement("table", new XAttribute("name", t.Name), new XAttribute("ref", t.Range.Address(false, false))));
                root.Add(sh);
            }
            // Names whose sheet was deleted are dropped on save here, whereas Excel keeps such
            // names with a #REF! reference.
            foreach (DefinedName n in wb.Names)
                if (wb._sheets.Contains(n._range._ws))
                    root.Add(new XElement("name", new XAttribute("name", n.Name), new XAttribute("sheet", n._range._ws.Name),
                        new XAttribute("ref", n._range.Address())));
            foreach (VBComponent m in wb.VBProject.VBComponents)
                root.Add(new XElement("module", new XAttribute("name", m.Name), new XAttribute("type", (int)m.Type),
                    m.CodeModule.CountOfLines > 0 ? m.CodeModule.get_Lines(1, m.CodeModule.CountOfLines) : ""));
            new XDocument(root).Save(path);
        }

        internal static void Read(Workbook wb, string path)
        {
            XElement root = XDocument.Load(path, LoadOptions.PreserveWhitespace).Root;
            double[] pal = root.Element("palette").Value.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(s => Num(s).Value).ToArray();
            Array.Copy(pal, wb.Colors._colors, Math.Min(pal.Length, 56));
            foreach (XElement sh in root.Elements("sheet"))
            {
                Worksheet ws = new Worksheet(wb, (string)sh.Attribute("name"));
                ws.Visible = (XlSheetVisibility)(int)sh.Attribute("visible");
                ws.AutoFilterMode = (bool?)sh.Attribute("autofilter") ?? false;
                if (sh.Attribute("selection") != null) ws.Selection = ws.Parse((string)sh.Attribute("selection"));
                foreach (XElement ce in sh.Elements("cell"))
                {
                    Range at = ws.Parse((string)ce.Attribute("ref"));
                    Cell c = ws.GetCell(at._r1, at._c1, true);
                    string type = (string)ce.Attribute("type");
                    if (type == "number") c.Value = Num(ce.Value).Value;
                    else if (type == "boolean") c.Value = bool.Parse(ce.Value);
                    else if (type != null) c.Value = ce.Value;
                    c.Interior = Num((string)ce.Attribute("interior"));
                    c.Font = Num((string)ce.Attribute("font"));
                    string[] b = ((string)ce.Attribute("borders"))?.Split(',');
                    for (int i = 0; b != null && i < 4; i++) c.Borders[i] = Num(b[i]);
                }
                foreach (XElement t in sh.Elements("table"))
                    ws._tables.Add(new ListObject((string)t.Attribute("name"), ws.Parse((string)t.Attribute("ref"))));
                wb._sheets.Add(ws);
            }
            wb._active = wb._sheets[Math.Max(0, ((int?)root.Attribute("active") ?? 1) - 1)];
            foreach (XElement n in root.Elements("name"))
            {
                Worksheet ws = wb._sheets.Find(s => s.Name == (string)n.Attribute("sheet"));
                wb.Names.Define((string)n.Attribute("name"), ws.Parse((string)n.Attribute("ref")));
            }
            foreach (XElement m in root.Elements("module"))
            {
                VBComponent c = wb.VBProject.VBComponents.Add((vbext_ComponentType)(int)m.Attribute("type"));
                c.Name = (string)m.Attribute("name");
                if (m.Value.Length > 0) c.CodeModule.AddFromString(m.Value);
            }
        }
    }
}
