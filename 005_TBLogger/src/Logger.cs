/*
 * Appends text entries to a log file; `setup` picks the file and creates its folder, and until it
 * runs, `write` and `delete` do nothing because the path is empty.
 */
using System.IO;

namespace TBLogger
{
    public class Logger
    {
        private string _file = "";
        public string datafile
        {
            get
            {
                return _file;
            }
        }
        public void setup(bool flg)
        {

            TalmeTix.TBPath _path = new TalmeTix.TBPath();

            string _dir="";
            
            // True picks tb.log in one TBPath temp directory; false picks selnoria.log in the
            // other.
            if (flg)
            {
                _dir = _path.getTMPPath();
                _file = _dir + "\\tb.log";
            }
            else
            {
                _dir = _path.getETBTMPPath();
                _file = _dir + "\\selnoria.log";
            }
            
            if (!Directory.Exists(_dir)) Directory.CreateDirectory(_dir);
        }
        public void delete()
        {
            try
            {
                // Any exception from deleting is ignored by the empty catch.
                if (_file.Length > 0) File.Delete(_file);
            }
            catch { }
        }
        public void write(string str)
        {
            if (_file.Length <= 0) return;

            StreamWriter _sw = new StreamWriter(_file, true);

            _sw.WriteLine(str);
            // Together with the line break that `WriteLine` adds, this leaves blank lines between
            // entries.
            _sw.WriteLine("\r\n");

            _sw.Flush();
            _sw.Close();
        }
    }
}
