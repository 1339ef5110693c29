/*
 * Opens the program's dialogs and runners and passes each one a shared set of values: the data
 * file path, the bv file path, the default directory, a translator and a property object.
 * runLoadxml sets the data file path, so it should run (or datafile be set) before the preview,
 * field creator, foreach creator and EAConverter, which all read it. Most launchers swallow
 * exceptions, openFieldCreator shows the message, and openExcel lets them reach the caller.
 * SELNORIACleaner deletes every file found recursively under the temporary path that TBPath
 * returns.
 */
using System;
using TalmeTix;
using System.Windows.Forms;
using TelvaNia;
using System.Collections.Specialized;

namespace SELNORIAStarter
{
    /// <summary>
    /// Summary description for SELNORIAStarter.
    /// </summary>
    ///
    ///
    public class SELNORIAStarter
    {
        /// <summary>
        /// Data file path: filled by runLoadxml or the datafile setter, then read by the preview,
        /// field creator, foreach creator and EAConverter.
        /// </summary>
        string _file = "";
        string _thisfile = "";
        TBLogger.Logger tL = new TBLogger.Logger();
        string _defaultdirpath = "";
        /// <summary>
        /// Created once per instance; openFieldCreator reads its BvDefault and ChangeDisplay
        /// values.
        /// </summary>
        TalmeTix.TBProperty _tbp = new TalmeTix.TBProperty();
        /// <summary>
        /// Null until the translator property is set; handed to every dialog and runner except in
        /// openExcel and EAConverter.
        /// </summary>
        XliffTranslator _translator;
        string _bvfile = "";

        public SELNORIAStarter()
		{
            tL.setup(false);
        }

        #region property
        public string defaultdirpath
        {
            get { return _defaultdirpath; }
            set { _defaultdirpath = value; }
        }

        public string datafile
        {
            get { return _file; }
            set { _file = value; }
        }

        public string bvfile
        {
            get { return _bvfile; }
            set { _bvfile = value; }
        }

        public string thisfile
        {
            get { return _thisfile; }
            set { _thisfile = value; }
        }

        public XliffTranslator translator
        {
            get { return _translator; }
            set { _translator = value; }
        }
        #endregion
     
        public void runLoadxml()
        {
            try
            {
                TBLoadXML.LoadXML l = new TBLoadXML.LoadXML();
                l.translator = _translator;
                l.defaultdirpath = _defaultdirpath;
                // _file takes whatever openDialog returns; if anything before this throws, _file
                // keeps its previous value.
                _file = l.openDialog();
            }
            catch (Exception e)
            {
            }
        }

        public void openAbout()
        {
            try
            {
                TBAbout.FormAbout dlg = new TBAbout.FormAbout();
                dlg.setTranslator(_translator);
                dlg.showDlg();
            }
            catch (Exception e)
            {
            }
        }

        public string runSelnoriaPreview()
        {
            try
            {
                TBRunner.Runner r = new TBRunner.Runner();
                r.translator = _translator;
                // If the runner throws, the catch falls through and an empty string is returned
                // instead of the runner's result.
                return r.runSELNORIAPreview(_file, _thisfile);
            }
            catch (Exception e)
            {
            }
            return "";
        }

        public void openExcel(string path)
        {
            // No try/catch here, so any exception from the runner reaches the caller.
            TBRunner.Runner r = new TBRunner.Runner();
            r.openPreviewFile(path);
        }

        public void openFieldCreator()
        {
            try
            {
                SELNORIAFieldCreator.FieldCreatorDialog dlg = new SELNORIAFieldCreator.FieldCreatorDialog();
                dlg.setTranslator(_translator);
                dlg.setDataPath(_file);
                // Options come from the shared _tbp and the bv path from the bvfile property;
                // setup is called only after all of them are assigned, so it sees these values.
                dlg.isBvDefault = _tbp.BvDefault;
                dlg.bvFile = _bvfile;
                dlg.isDisplayReport = _tbp.ChangeDisplay;
                dlg.setup();
                dlg.showDlg();
            }
            catch (Exception e)
            {
                // The only launcher that shows the error to the user instead of discarding it.
                MessageBox.Show(e.Message);
            }
        }

        public void openForeachCreator()
        {
            try
            {
                SELNORIAForeachCreator.SELNORIA_edit_foreach6 f = new SELNORIAForeachCreator.SELNORIA_edit_foreach6();
                f.setTranslator(_translator);
                f.setDataPath(_file);
                f.BvFile = _bvfile;
                f.showDlg();
            }
            catch (Exception e)
            {
            }
        }

        public void openFieldBrowser()
        {
            try
            {
                SELNORIAFieldBrowser.Form_fieldbrowser fb = new SELNORIAFieldBrowser.Form_fieldbrowser();
                fb.setTranslator(_translator);
                fb.showDlg();
            }
            catch (Exception e)
            {
            }
        }

        public void openSELNORIAFieldEditor(string code1, string code2)
        {
            try
            {
                SELNORIAEditField.Form_simple eef = new SELNORIAEditField.Form_simple();
                eef.code1 = code1;
                eef.code2 = code2;
                eef.setTranslator(_translator);
                eef.showDlg();
            }
            catch (Exception e)
            {
            }
        }

        public void openOption()
        {
            try
            {
                SELNORIAOptionDialog.FormOption op = new SELNORIAOptionDialog.FormOption();
                op.setTranslator(_translator);
                op.showDlg();
            }
            catch
            {
            }
        }

        public void EAConverter()
        {
            try
            {
                ETBEAConverter.EAObject oe = new ETBEAConverter.EAObject();
                // Passes the current _file as it stands, which is an empty string if no data file
                // has been chosen yet.
                oe.generate(this._file);
            }
            catch (Exception e)
            {
            }
        }
    }


    ///
    ///Summary description for SELNORIACleaner.
    ///
    public class SELNORIACleaner
    {
        TBLogger.Logger tL = new TBLogger.Logger();

        public SELNORIACleaner()
        {
        }

        ///At start clean tmp.
        public void clean()
        {
            TBPath p = new TBPath();
            string tmpdir = p.getETBTMPPath();
            // getFileNames returns null when the directory cannot be listed, for example when it
            // does not exist, and then nothing is deleted.
            string[] files = getFileNames(tmpdir, "*.*");
            if (files == null)
            {
                return;
            }
            string item = string.Empty;
            foreach (string f in files)
            {
                item = f;
                // Skips entries that are already gone; a failed delete is ignored so the loop
                // still tries the remaining files. Subdirectories themselves are left in place.
                if (item != string.Empty && System.IO.File.Exists(item))
                {
                    try
                    {
                        System.IO.File.Delete(item);
                    }
                    catch
                    {
                    }
                }
            }
        }

        public string[] getFileNames(string stRootPath, string stPattern)
        {
            try
            {
                StringCollection sc = new StringCollection();
                // GetFiles lists only this directory's level; files in deeper levels come from the
                // recursive call below.
                foreach (string p in System.IO.Directory.GetFiles(stRootPath, stPattern))
                {
                    sc.Add(p);
                }
                foreach (string dir in System.IO.Directory.GetDirectories(stRootPath))
                {
                    // A subdirectory that fails returns null and is skipped, so the rest of the
                    // tree is still collected. Example: root holding a.txt and sub\b.txt gives
                    // root\a.txt first, then root\sub\b.txt.
                    string[] dirf = getFileNames(dir, stPattern);
                    if (dirf != null)
                    {
                        //Merge dirf and result
                        sc.AddRange(dirf);
                    }
                }

                if (sc != null)
                {
                    // Copies the collected paths into a plain array sized to the collection's
                    // count.
                    string[] result = new string[sc.Count];
                    sc.CopyTo(result, 0);
                    return result;
                }
            }
            catch (Exception e)
            {
            }
            // Reached only after an exception at this level, such as a missing or unreadable root
            // directory.
            return null;
        }
    }
}
