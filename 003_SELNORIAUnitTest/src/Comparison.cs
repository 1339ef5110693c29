using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace SELNORIAUnitTest
{
    class Comparison
    {
        string _title;
        string _in1;
        string _in2;
        string _out;
        string _mes = "";

        public Comparison(string title, string in1, string in2, string outfile)
        {
            _title = title;
            _in1 = in1;
            _in2 = in2;
            _out = outfile;
            if (File.Exists(_out)==true)
            {
                try
                {
                    // delete out file
                    File.Delete(_out);
                }
                catch
                {
                }
            }
        }

        public void start()
        {
            writeout(compare());
        }

        private void writeout(bool ret)
        {
            // FileMode.Create truncates, so the earlier delete in the constructor is not needed
            // for correctness here.
            FileStream fs = new FileStream(_out, FileMode.Create);
            StreamWriter sw = new StreamWriter(fs);
            if (ret== true)
            {
                // One table row per comparison: title, result, first differing lines.
                sw.WriteLine("<TR><TD>" + _title + "</TR><TD>OK</TR><TD></TR></TR>");
            }
            else
            {
                sw.WriteLine("<TR><TD>" + _title + "</TR><TD>Failed</TR><TD>" + _mes + "</TR></TR>");
            }
            sw.Close();
            fs.Close();
        }

        private bool compare()
        {
            bool ret = false;

            try
            {
                List<string> list1 = getFileLineList(_in1);
                List<string> list2 = getFileLineList(_in2);
                // Only list1's length is walked: extra lines in the second file fail the comparison, and a
                // shorter second file throws, which the catch turns into a failure with an empty
                // message.
                for (int i = 0; i < list1.Count; i++)
                {
                    if (list1[i] != list2[i])
                    {
                        // The failure message is the first differing pair, e.g. "a 1/a 2" for
                        // lines "a 1" and "a 2".
                        _mes = list1[i]+"/"+list2[i];
                        return false;
                    }
                }

                ret = list1.Count == list2.Count;
            }
            catch
            {
            }
            return ret;
        }

        private List<string> getFileLineList(string file)
        {
            List<string> list = new List<string>();
            // A missing or unreadable file raises an error to the caller, so a
            // missing first file fails the comparison.
            FileStream fs = new FileStream(file, FileMode.Open);
            StreamReader sr = new StreamReader(fs);
            string line;
            while ((line = sr.ReadLine()) != null)
            {
                list.Add(line);
            }
            sr.Close();
            fs.Close();
            return list;
        }
    }
}
