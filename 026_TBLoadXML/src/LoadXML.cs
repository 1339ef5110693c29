/*
 * Shows Windows Forms open and save file dialogs and returns the chosen path, or an empty string
 * on cancel or error. The caller sets ftype, and optionally defaultdirpath, defaultfilename and
 * translator, before calling; ftype picks each dialog's file filter. openDialog also loads the
 * chosen file as XML and returns the path only if that load succeeds.
 */
using System;
using System.Xml;
using System.Windows.Forms;
using TelvaNia;

namespace TBLoadXML
{
    public class LoadXML
    {
        

        # region props
        /// <summary>
        /// Backs defaultfilename; only openSaveDialog's RTF case reads it, to prefill the file
        /// name.
        /// </summary>
        private string _dfilename = "";
        public string defaultdirpath { 
            get {
                    return _defaultdirpath;
                }
            set { _defaultdirpath = value;
            } 
        }
        private string _defaultdirpath = "";
        public string defaultfilename {
            get
            {
                return _dfilename; }
            set { _dfilename = value; } 
        }
        private XliffTranslator _translator;
        public XliffTranslator translator { get { return _translator; } set { _translator = value; } }
        private opensaveFileType _ftype;
        public opensaveFileType ftype { get { return _ftype; } set { _ftype = value; } }  
        #endregion

        #region methods

        public string openDialog()
        {
            string path = "";
            try
            {
                OpenFileDialog dialog = new OpenFileDialog();
                // An empty path leaves the dialog's own starting folder.
                if (defaultdirpath.Length > 0)
                {
                    dialog.InitialDirectory = defaultdirpath;
                }
                // RTF has no case here, so the open dialog then shows no filter.
                switch (_ftype)
                {
                    case opensaveFileType.XML:
                        // The XML case needs translator set; a null one throws, is caught below
                        // and yields "".
                        dialog.Title = _translator.GetTranslation("message22");
                        dialog.Filter = "XML|*.xml"; break;
                    case opensaveFileType.XSD: dialog.Filter = "XSD|*.xsd"; break;
                    case opensaveFileType.XLIFF: dialog.Filter = "XLIFF|*.xlf"; break;
                    
                }
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    // The file is loaded only to check that it parses as XML, whatever ftype is; a
                    // parse failure skips the assignment below. A null resolver leaves external
                    // resources unresolved.
                    XmlDocument doc = new XmlDocument();
                    doc.XmlResolver = null;
                    doc.Load(dialog.FileName);

                    path = dialog.FileName;
                }
            }
            catch (Exception exx)
            {
                // Errors are shown to the user rather than rethrown, so callers only see "".
                MessageBox.Show(exx.Message);
            }
            return path;
        }

        public enum opensaveFileType
        {
            /// <summary>
            /// RTFFILE has RTF's value, so every RTF case also matches RTFFILE.
            /// </summary>
            XML, XSD, XLIFF, RTF, RTFFILE = RTF
        }

      
        public string openSaveDialog()
        {
            string path = "";
            try
            {
                SaveFileDialog dialog = new SaveFileDialog();
                switch (_ftype)
                {
                    case opensaveFileType.XML: dialog.Filter = "XML|*.xml"; break;
                    case opensaveFileType.XSD: dialog.Filter = "XSD|*.xsd"; break;
                    case opensaveFileType.XLIFF: dialog.Filter = "XLIFF|*.xlf"; break;
                    case opensaveFileType.RTF :
                        {
                            dialog.Filter = "RTF|*.rtf";
                            dialog.FileName = _dfilename; break;
                        }
                }
                if (dialog.ShowDialog() == DialogResult.OK)
                {
                    // The path is returned without any check here; cancel leaves "".
                    path = dialog.FileName;
                }
            }
            catch (Exception exx)
            {
                MessageBox.Show(exx.Message);
            }
            return path;
        }

        #endregion
    }
}
