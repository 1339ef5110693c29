// Stand-in for the VBA project object model (Microsoft.Vbe.Interop) of the Excel stand-in's workbooks:
// a workbook's code modules as named lists of lines. Only the members the project and the Excel
// stand-in's file format use.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Microsoft.Vbe.Interop
{
    public enum vbext_ComponentType { vbext_ct_StdModule = 1, vbext_ct_ClassModule = 2, vbext_ct_MSForm = 3, vbext_ct_Document = 100 }

    public class VBProject
    {
        public VBComponents VBComponents { get; } = new VBComponents();
    }

    public class VBComponents : IEnumerable
    {
        private readonly List<VBComponent> _items = new List<VBComponent>();

        public int Count { get { return _items.Count; } }

        /// <summary>By 1-based number or by name; a missing component throws, as in the host.</summary>
        public VBComponent Item(object Index)
        {
            if (Index is string s)
            {
                VBComponent c = _items.Find(x => string.Equals(x.Name, s, StringComparison.OrdinalIgnoreCase));
                if (c == null) throw new IndexOutOfRangeException("Subscript out of range: " + s);
                return c;
            }
            return _items[Convert.ToInt32(Index) - 1];
        }

        public VBComponent Add(vbext_ComponentType ComponentType)
        {
            VBComponent c = new VBComponent(ComponentType, "Module" + (_items.Count + 1));
            _items.Add(c);
            return c;
        }

        /// <summary>Document modules (the workbook's and its sheets') cannot be removed.</summary>
        public void Remove(VBComponent VBComponent)
        {
            if (VBComponent.Type == vbext_ComponentType.vbext_ct_Document)
                throw new InvalidOperationException("Can't remove a document module: " + VBComponent.Name);
            _items.Remove(VBComponent);
        }

        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public class VBComponent
    {
        internal VBComponent(vbext_ComponentType type, string name) { Type = type; Name = name; }
        public string Name { get; set; }
        public vbext_ComponentType Type { get; }
        public CodeModule CodeModule { get; } = new CodeModule();
    }

    public class CodeModule
    {
        private readonly List<string> _lines = new List<string>();

        public int CountOfLines { get { return _lines.Count; } }

        public void AddFromString(string String)
        {
            _lines.AddRange(String.Replace("\r\n", "\n").TrimEnd('\n').Split('\n'));
        }

        public string get_Lines(int StartLine, int Count)
        {
            return string.Join("\r\n", _lines.GetRange(StartLine - 1, Count));
        }

        public void DeleteLines(int StartLine, int Count = 1)
        {
            _lines.RemoveRange(StartLine - 1, Count);
        }
    }
}
