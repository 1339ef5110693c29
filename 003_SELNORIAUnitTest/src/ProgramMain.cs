/*
 * Dispatches on the first argument: "e" converts a workbook to text, "c" compares two files into a
 * result row, and anything else does nothing.
 */
using System;
using System.Windows.Forms;

namespace SELNORIAUnitTest
{
    class ProgramMain
    {
        static void Main(string[] args)
        {
            try
            {
                if (args[0] == "e")
                {
                    Excel2Txt ett = new Excel2Txt(args[1], args[2]);
                    ett.start();
                }
                else if (args[0] == "c")
                {
                    Comparison ett = new Comparison(args[1], args[2], args[3], args[4]);
                    ett.start();
                }
            }
            catch (Exception ex)
            {
                // Errors, including too few arguments, are shown in a message box.
                MessageBox.Show(ex.Message);
            }
        }
    }
}
