/*
 * Fills the about dialog when it is shown: the build label from a registry value, the two path
 * labels from a TBPath instance, and the button, caption and heading texts from a translator.
 * showDlg blocks in ShowDialog until the OK button closes the form.
 */
using System;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using TelvaNia;
using TalmeTix;

namespace TBAbout
{
    public partial class FormAbout : Form
    {
        public FormAbout()
        {
            InitializeComponent();
        }

        public void showDlg()
        {
            label_build.Text = "Build " + getVersion();
            

            TBPath tBPath = new TBPath();

            label_installed_value.Text = tBPath.getTBHome();

            label_work_value.Text = tBPath.getTMPPath();

            this.ShowDialog();

            this.Size = new System.Drawing.Size(337, 73);
        }

        private string getVersion()
        {
            try
            {
                string subkey = "Software\\Oracle\\XML Publisher\\Analyzer for Word";

                // A missing subkey makes OpenSubKey return null, so GetValue throws; the catch
                // shows the message and the build label reads just "Build ".
                Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subkey, Microsoft.Win32.RegistryKeyPermissionCheck.ReadSubTree, System.Security.AccessControl.RegistryRights.ExecuteKey);

                // A value that is not a string fails this cast and takes the same catch path.
                String value = (String)key.GetValue("CURRENT_VERSION");

                key.Close();

                return value;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }

            return "";
        }

        /// <summary>
        /// Until this runs, the button and headings keep their designer placeholder texts such as
        /// "button1" and "label1".
        /// </summary>
        public void setTranslator(XliffTranslator translator)
        {
            button_ok.Text = translator.GetTranslation("button_ok");
            label_work.Text = translator.GetTranslation("workspace");
            label_installed.Text = translator.GetTranslation("installeddirectory");

            this.Text = translator.GetTranslation("menu2007.about");
        }

        private void button_ok_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void label_version_Click(object sender, EventArgs e)
        {

        }
    }
}
