/*
 * Lists the workbook's template fields in a three-column table and lets the user jump to, delete
 * or retag them. Every action makes a fresh SELNORIAExcelObject, and after a change the whole
 * field list is read again so the table and _fields stay in step. Selecting a row copies its start
 * and end tags into the two text boxes, and Save writes those boxes back to the field's metadata
 * row. The form should be opened with showDlg, which fills the table before the modal loop starts.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using MelmeVio;

namespace SELNORIAFieldBrowser
{
    /// <summary>
    /// Field browser (Excel): lists the template's fields and groups (name, cell, tags) from the
    /// workbook's names and XDO_METADATA. Select goes to a field's cells, Delete removes the field,
    /// Save writes the edited tags back; all through MelmeVio.
    /// </summary>
    public class Form_fieldbrowser : Form
    {
        private ListView listView_fields;
        private TextBox TextBox_code;
        private TextBox TextBox_code2;
        private Button button_select;
        private Button button_delete;
        private Button button_save;
        private Button button_close;
        /// <summary>
        /// Parallel to listView_fields.Items: row i shows _fields[i], which is how selected() maps
        /// a selection back to its field, so rows should be added only by fill.
        /// </summary>
        private List<SELNORIAField> _fields = new List<SELNORIAField>();

        public Form_fieldbrowser()
        {
            listView_fields = new ListView { Name = "listView_fields", View = View.Details, FullRowSelect = true, MultiSelect = false, HideSelection = false, Location = new Point(8, 8), Size = new Size(520, 220) };
            listView_fields.Columns.Add("Name", 150);
            listView_fields.Columns.Add("Cell", 130);
            listView_fields.Columns.Add("Code", 230);
            TextBox_code = new TextBox { Name = "TextBox_code", Location = new Point(8, 236), Size = new Size(520, 20) };
            TextBox_code2 = new TextBox { Name = "TextBox_code2", Location = new Point(8, 262), Size = new Size(520, 20) };
            button_select = new Button { Name = "button_select", Text = "Select", Location = new Point(8, 292), Size = new Size(90, 23) };
            button_delete = new Button { Name = "button_delete", Text = "Delete", Location = new Point(104, 292), Size = new Size(90, 23) };
            button_save = new Button { Name = "button_save", Text = "Save", Location = new Point(200, 292), Size = new Size(90, 23) };
            button_close = new Button { Name = "button_close", Text = "Close", Location = new Point(438, 292), Size = new Size(90, 23) };
            listView_fields.SelectedIndexChanged += listView_fields_SelectedIndexChanged;
            // Nothing on the form changes here, so the list and the boxes keep showing the current
            // field.
            button_select.Click += (s, e) => { if (selected() != null) new SELNORIAExcelObject().selectSELNORIAField(selected()); };
            // The table is rebuilt after the delete, so no row is selected afterwards and both
            // text boxes are left empty.
            button_delete.Click += (s, e) => { if (selected() != null) { new SELNORIAExcelObject().deleteSELNORIAFields(selected()); fill(); } };
            button_save.Click += button_save_Click;
            button_close.Click += (s, e) => Close();
            Controls.AddRange(new Control[] { listView_fields, TextBox_code, TextBox_code2, button_select, button_delete, button_save, button_close });
            ClientSize = new Size(536, 323);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            Text = "Field Browser";
        }

        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            Text = translator.GetTranslation("menu2007.field_browser");
            listView_fields.Columns[0].Text = translator.GetTranslation("name");
            listView_fields.Columns[2].Text = translator.GetTranslation("formfield.code");
            button_select.Text = translator.GetTranslation("button_select");
            button_save.Text = translator.GetTranslation("button_save");
            button_close.Text = translator.GetTranslation("button_close");
        }

        public void showDlg()
        {
            fill();
            ShowDialog();
        }

        /// <summary>Reads the fields again (their metadata rows move when one is deleted).</summary>
        private void fill()
        {
            // Replaces the list object rather than editing it, so a field taken before this call
            // comes from the previous read.
            _fields = new SELNORIAExcelObject().getSELNORIAFields();
            listView_fields.Items.Clear();
            // Column order is name, then value (under Cell), then tag (the start tag); tag2
            // appears only in the second box.
            foreach (SELNORIAField f in _fields)
                listView_fields.Items.Add(new ListViewItem(new[] { f.name, f.value, f.tag }));
            TextBox_code.Text = "";
            TextBox_code2.Text = "";
        }

        private SELNORIAField selected()
        {
            // MultiSelect is off, so at most one index is selected and index 0 is the whole
            // selection.
            if (listView_fields.SelectedIndices.Count < 1) return null;
            return _fields[listView_fields.SelectedIndices[0]];
        }

        private void listView_fields_SelectedIndexChanged(object sender, EventArgs e)
        {
            SELNORIAField f = selected();
            // SelectedIndexChanged also fires when a row is deselected; the boxes then keep the
            // last field's tags.
            if (f == null) return;
            TextBox_code.Text = f.tag;
            TextBox_code2.Text = f.tag2;
        }

        private void button_save_Click(object sender, EventArgs e)
        {
            SELNORIAField f = selected();
            // A tagrow below 1 is taken to mean there is no metadata row to write to, so Save does
            // nothing.
            if (f == null || f.tagrow < 1) return;
            // Taken before fill, which clears the list and its selection.
            int index = listView_fields.SelectedIndices[0];
            new SELNORIAExcelObject().updateSELNORIATag(f.tagrow, TextBox_code.Text, TextBox_code2.Text);
            fill();
            // Reselecting raises SelectedIndexChanged, which refills the boxes from the field as
            // it was just read back from the sheet.
            listView_fields.Items[index].Selected = true;
        }
    }
}
