/*
 * Invisible borderless 1x1 form; opacity is zeroed right after designer setup.
 */
using System.Windows.Forms;

namespace TBTableWizard
{
	public partial class Form_dummy : Form
	{
		public Form_dummy()
		{
            InitializeComponent();
            this.Opacity = 0;
		}
	}
}
