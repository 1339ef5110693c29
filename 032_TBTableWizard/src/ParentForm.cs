using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using TelvaNia;

namespace TBTableWizard
{
    /// <summary>
    /// Base of the wizard pages: header text, wizard image and the Back / Next / Finish / Cancel
    /// buttons. A page is shown modally over the owner form and hides itself when a button is
    /// clicked; button_res tells the driver which one.
    /// </summary>
    public class ParentForm : Form
    {
        protected int _fnum;
        protected string _fpath = "";
        protected Form _pf;

        private Label label_header = new Label();
        private PictureBox picture_image = new PictureBox();
        private Button button_back = new Button();
        private Button button_next = new Button();
        private Button button_finish = new Button();
        private Button button_cancel = new Button();
        private BResult _res = BResult.CANCEL;

        public ParentForm()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(708, 364);
            label_header.Location = new Point(211, 20);
            label_header.Size = new Size(480, 36);
            label_header.Font = new Font(Font, FontStyle.Bold);
            picture_image.Location = new Point(12, 20);
            picture_image.Size = new Size(180, 290);
            picture_image.SizeMode = PictureBoxSizeMode.Zoom;
            Button[] bs = { button_back, button_next, button_finish, button_cancel };
            BResult[] rs = { BResult.BACK, BResult.NEXT, BResult.FINISH, BResult.CANCEL };
            for (int i = 0; i < bs.Length; i++)
            {
                bs[i].Location = new Point(348 + i * 88, 328);
                bs[i].Size = new Size(80, 23);
                BResult r = rs[i];
                bs[i].Click += (s, e) => { _res = r; Hide(); };
                Controls.Add(bs[i]);
            }
            button_back.Text = "< Back";
            button_next.Text = "Next >";
            button_finish.Text = "Finish";
            button_cancel.Text = "Cancel";
            Controls.Add(label_header);
            Controls.Add(picture_image);
            AcceptButton = button_next;
            CancelButton = button_cancel;
        }

        public BResult button_res { get { return _res; } }

        public string headerText { set { label_header.Text = value; Text = value; } }

        /// <summary>A missing image file leaves the picture empty.</summary>
        public string imagefilePath
        {
            set
            {
                if (!string.IsNullOrEmpty(value) && File.Exists(value))
                    picture_image.Image = Image.FromStream(new MemoryStream(File.ReadAllBytes(value)));
            }
        }

        public bool buttonFinish { set { button_finish.Enabled = value; } }
        public bool buttonNext { set { button_next.Enabled = value; } }
        public bool buttonBackVisible { set { button_back.Visible = value; } }
        public bool buttonNextVisible { set { button_next.Visible = value; } }

        public void setParentTranslator(XliffTranslator translator)
        {
            button_back.Text = translator.GetTranslation("table_wizard.back");
            button_next.Text = translator.GetTranslation("table_wizard.next");
            button_finish.Text = translator.GetTranslation("table_wizard.finish");
            button_cancel.Text = translator.GetTranslation("button_cancel");
        }

        /// <summary>Called when a page is activated: brings it in front of the owner.</summary>
        public void ShowForm()
        {
            BringToFront();
        }

        /// <summary>
        /// Runs before each showing. Closing the window counts as Cancel until a button is clicked.
        /// </summary>
        protected void setup()
        {
            _res = BResult.CANCEL;
            button_back.Visible = true;
            button_next.Visible = true;
        }

        public void ShowDlg()
        {
            ShowDialog(_pf);
        }

        /// <summary>Same items in the same order; a null list equals only a null or empty one.</summary>
        public static bool isListEqual(List<WzListItem> a, List<WzListItem> b)
        {
            int na = a == null ? 0 : a.Count, nb = b == null ? 0 : b.Count;
            if (na != nb) return false;
            for (int i = 0; i < na; i++)
                if (a[i] != b[i]) return false;
            return true;
        }

        /// <summary>"ComboBox_sort3" gives 2: the trailing number, counted from 1.</summary>
        public int getIndexFromName(string name)
        {
            int i = name.Length;
            while (i > 0 && char.IsDigit(name[i - 1])) i--;
            return int.Parse(name.Substring(i)) - 1;
        }
    }
}
