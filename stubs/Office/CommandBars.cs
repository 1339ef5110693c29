// Stand-in for Office (Microsoft.Office.Core): command bars (context menus) that a host holds by name
// and shows; controls are added by the add-in, and buttons raise Click when the host executes them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Microsoft.Office.Core
{
    public enum MsoControlType
    {
        msoControlCustom = 0,
        msoControlButton = 1,
        msoControlEdit = 2,
        msoControlDropdown = 3,
        msoControlComboBox = 4,
        msoControlPopup = 10,
    }

    public delegate void _CommandBarButtonEvents_ClickEventHandler(CommandBarButton Ctrl, ref bool CancelDefault);

    /// <summary>The bars of one host, found by name; the host adds its own bars.</summary>
    public class CommandBars : IEnumerable
    {
        private readonly List<CommandBar> _bars = new List<CommandBar>();

        public int Count { get { return _bars.Count; } }

        [IndexerName("Item")]
        public CommandBar this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    foreach (CommandBar b in _bars)
                        if (string.Equals(b.Name, (string)Index, StringComparison.OrdinalIgnoreCase)) return b;
                    throw new ArgumentException("No command bar named " + Index);
                }
                return _bars[Convert.ToInt32(Index) - 1];
            }
        }

        /// <summary>
        /// Position, MenuBar and Temporary are ignored in this stub, unlike Office, which uses them
        /// to place the bar, to let it replace the menu bar and to drop it when the application
        /// closes.
        /// </summary>
        public CommandBar Add(object Name = null, object Position = null, object MenuBar = null, object Temporary = null)
        {
            CommandBar b = new CommandBar(Convert.ToString(Name));
            _bars.Add(b);
            return b;
        }

        public IEnumerator GetEnumerator() { return _bars.GetEnumerator(); }
    }

    public class CommandBar
    {
        public CommandBar(string name) { Name = name; Controls = new CommandBarControls(); Visible = true; Enabled = true; }
        public string Name { get; set; }
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
        public CommandBarControls Controls { get; private set; }
    }

    public class CommandBarControls : IEnumerable
    {
        private readonly List<CommandBarControl> _items = new List<CommandBarControl>();

        public int Count { get { return _items.Count; } }

        /// <summary>By 1-based position or by caption; a missing one throws.</summary>
        [IndexerName("Item")]
        public CommandBarControl this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    foreach (CommandBarControl c in _items)
                        if (string.Equals(c.Caption, (string)Index, StringComparison.OrdinalIgnoreCase)) return c;
                    throw new ArgumentException("No control with caption " + Index);
                }
                return _items[Convert.ToInt32(Index) - 1];
            }
        }

        public CommandBarControl Add(object Type = null, object Id = null, object Parameter = null, object Before = null, object Temporary = null)
        {
            int t = (Type == null || Type is System.Reflection.Missing) ? (int)MsoControlType.msoControlButton : Convert.ToInt32(Type);
            CommandBarControl c;
            // Only a popup type gets its own class here; edit, dropdown and combo box types all
            // become plain buttons, unlike Office, which creates combo box controls for them, and
            // Id is ignored, so no built-in control is ever copied.
            if (t == (int)MsoControlType.msoControlPopup) c = new CommandBarPopup();
            else c = new CommandBarButton();
            c.Type = (MsoControlType)t;
            c.Parameter = Parameter is string ? (string)Parameter : "";
            c.Owner = this;
            int pos = (Before == null || Before is System.Reflection.Missing) ? _items.Count : Math.Max(0, Math.Min(_items.Count, Convert.ToInt32(Before) - 1));
            _items.Insert(pos, c);
            return c;
        }

        internal void Remove(CommandBarControl c) { _items.Remove(c); }

        public IEnumerator GetEnumerator() { return _items.GetEnumerator(); }
    }

    public class CommandBarControl
    {
        internal CommandBarControls Owner;
        public CommandBarControl() { Caption = ""; Tag = ""; Visible = true; Enabled = true; OnAction = ""; Parameter = ""; }
        public string Caption { get; set; }
        public string Tag { get; set; }
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
        public bool BeginGroup { get; set; }
        public string OnAction { get; set; }
        public string Parameter { get; set; }
        public string TooltipText { get; set; }
        public MsoControlType Type { get; internal set; }
        public void Delete(object Temporary = null) { if (Owner != null) Owner.Remove(this); }
        /// <summary>The host calls this when the user picks the control.</summary>
        public virtual void Execute() { }
    }

    public class CommandBarPopup : CommandBarControl
    {
        public CommandBarPopup() { Controls = new CommandBarControls(); }
        public CommandBarControls Controls { get; private set; }
    }

    public class CommandBarButton : CommandBarControl
    {
        public event _CommandBarButtonEvents_ClickEventHandler Click;
        public int FaceId { get; set; }
        public int Style { get; set; }
        /// <summary>
        /// Only the Click handlers run: OnAction is never run and the CancelDefault value a handler
        /// sets is discarded, unlike Office, where Execute can run the OnAction macro.
        /// </summary>
        public override void Execute()
        {
            bool cancel = false;
            _CommandBarButtonEvents_ClickEventHandler h = Click;
            if (h != null) h(this, ref cancel);
        }
    }
}
