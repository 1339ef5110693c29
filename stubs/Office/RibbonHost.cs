// Stand-in for the Office ribbon and the managed add-in loader, shared by the Word and Excel host
// windows: it loads an add-in assembly (its ThisAddIn gets the application, then the ribbon object
// is asked for its markup), draws the groups, buttons and menus of that markup with labels, enabled
// state and images through the named callbacks, calls onAction on a click, and asks again on Invalidate.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;

namespace Microsoft.Office.Core
{
    public class RibbonHost : FlowLayoutPanel, IRibbonUI
    {
        private static readonly XNamespace CUI = "http://schemas.microsoft.com/office/2006/01/customui";
        private object _ribbon;
        private string _loadImage;
        private readonly List<KeyValuePair<XElement, object>> _controls = new List<KeyValuePair<XElement, object>>();

        /// <summary>Raised after each command (AfterCommand), so the host can redraw what the command changed.</summary>
        public event EventHandler Acted;

        public RibbonHost()
        {
            Dock = DockStyle.Top;
            AutoSize = true;
            Name = "ribbon";
        }

        /// <summary>Loads &lt;assembly&gt;.dll from beside the host and draws its ribbon; the onLoad callback
        /// gets this panel as the ribbon.</summary>
        public void LoadAddIn(string assembly, object application, string ribbonId)
        {
            Assembly asm = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, assembly + ".dll"));
            object addIn = Activator.CreateInstance(asm.GetType(assembly + ".ThisAddIn"));
            Call(addIn, "Startup", application);
            _ribbon = Call(addIn, "CreateRibbonExtensibilityObject");
            XElement ui = XElement.Parse(((IRibbonExtensibility)_ribbon).GetCustomUI(ribbonId));
            _loadImage = (string)ui.Attribute("loadImage");
            foreach (XElement tab in ui.Descendants(CUI + "tab"))
                foreach (XElement group in tab.Elements(CUI + "group"))
                {
                    GroupBox box = new GroupBox { AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, Name = (string)group.Attribute("id") };
                    FlowLayoutPanel flow = new FlowLayoutPanel { AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, Location = new Point(3, 16), WrapContents = false };
                    box.Controls.Add(flow);
                    _controls.Add(new KeyValuePair<XElement, object>(group, box));
                    foreach (XElement b in group.Elements())
                    {
                        Button btn = new Button { AutoSize = true, Name = (string)b.Attribute("id"), TextImageRelation = TextImageRelation.ImageAboveText };
                        XElement def = b;
                        if (b.Name == CUI + "menu")
                        {
                            ContextMenuStrip drop = new ContextMenuStrip();
                            foreach (XElement mb in b.Elements(CUI + "button"))
                            {
                                XElement mdef = mb;
                                ToolStripMenuItem item = new ToolStripMenuItem { Name = (string)mb.Attribute("id") };
                                item.Click += (s, e) => Action(mdef);
                                drop.Items.Add(item);
                                _controls.Add(new KeyValuePair<XElement, object>(mb, item));
                            }
                            btn.Click += (s, e) => drop.Show(btn, new Point(0, btn.Height));
                        }
                        else btn.Click += (s, e) => Action(def);
                        btn.Image = LoadImage((string)b.Attribute("image"));
                        flow.Controls.Add(btn);
                        _controls.Add(new KeyValuePair<XElement, object>(b, btn));
                    }
                    Controls.Add(box);
                }
            string onLoad = (string)ui.Attribute("onLoad");
            if (onLoad != null) Call(_ribbon, onLoad, this);
            Invalidate();
        }

        private void Action(XElement def)
        {
            Call(_ribbon, (string)def.Attribute("onAction"), new Control4Ribbon(def));
            AfterCommand();
        }

        /// <summary>After a ribbon command, double-click or right-click action: a dialog that ends its modal
        /// loop with Hide or Dispose leaves its owner disabled on Mono, so the host window is enabled
        /// again; then Acted is raised.</summary>
        public void AfterCommand()
        {
            Form host = FindForm();
            if (host != null) host.Enabled = true;
            if (Acted != null) Acted(this, EventArgs.Empty);
        }

        /// <summary>The picture the loadImage callback gives, when it is one this panel can draw; as in
        /// Office, a callback that fails leaves the button without a picture.</summary>
        private Image LoadImage(string name)
        {
            if (name == null || _loadImage == null) return null;
            try { return Call(_ribbon, _loadImage, name) as Image; }
            catch (Exception) { return null; }
        }

        private static object Call(object target, string method, params object[] args)
        {
            try { return target.GetType().GetMethod(method).Invoke(target, args); }
            catch (TargetInvocationException ex) { throw ex.InnerException; }
        }

        /// <summary>IRibbonUI.Invalidate: every label and enabled state is asked for again.</summary>
        public new void Invalidate()
        {
            foreach (KeyValuePair<XElement, object> p in _controls) InvalidateControl(p.Key, p.Value);
            base.Invalidate();
        }

        public void InvalidateControl(string ControlID)
        {
            foreach (KeyValuePair<XElement, object> p in _controls)
                if ((string)p.Key.Attribute("id") == ControlID) InvalidateControl(p.Key, p.Value);
        }

        private void InvalidateControl(XElement def, object c)
        {
            Control4Ribbon rc = new Control4Ribbon(def);
            string getLabel = (string)def.Attribute("getLabel"), getEnabled = (string)def.Attribute("getEnabled");
            string text = getLabel != null ? (string)Call(_ribbon, getLabel, rc) : (string)def.Attribute("label");
            bool enabled = getEnabled == null || (bool)Call(_ribbon, getEnabled, rc);
            if (c is Control) { ((Control)c).Text = text; ((Control)c).Enabled = enabled; }
            else { ((ToolStripItem)c).Text = text; ((ToolStripItem)c).Enabled = enabled; }
        }

        private class Control4Ribbon : IRibbonControl
        {
            private readonly XElement _def;
            public Control4Ribbon(XElement def) { _def = def; }
            public string Id { get { return (string)_def.Attribute("id"); } }
            public object Context { get { return null; } }
            public string Tag { get { return (string)_def.Attribute("tag"); } }
        }
    }
}
