/*
 * Reads the field list of an Excel workbook through SELNORIAExcelObject and writes each field as
 * one text line, logging progress to a Logger. start runs readExcel then writeText, and each step
 * logs its own errors instead of throwing.
 */
using System;
using System.Collections.Generic;
using MelmeVio;
using System.IO;
using System.Windows.Forms;
using TBLogger;


namespace SELNORIAUnitTest
{
    /// <summary>
    /// excel情報をテキストに落とす
    /// </summary>
    class Excel2Txt
    {
        string _exfile = "";
        string _outfile = "";
        Logger _log = new Logger();

        public Excel2Txt(string ex, string outfile)
        {
            _log.setup(false);
            _log.write("Excel2Txt start");
            _log.write("excel file: "+ex);
            _log.write("out file  : "+outfile);
            _exfile = ex;
            _outfile = outfile;
        }

        public void start()
        {
            List<SELNORIAField> eol = readExcel();
            writeText(eol);
        }

        private List<SELNORIAField> readExcel()
        {
            try
            {
                SELNORIAExcelObject eto = new SELNORIAExcelObject(_exfile);
                List<SELNORIAField> eol = eto.getSELNORIAFields();
                eto.CloseObjects();
                return eol;
            }
            catch (Exception e)
            {
                _log.write("readExcel: " + e.Message);
            }
            // A failed read yields null, so writeText throws on eol.Count before opening the
            // output and only logs the error.
            return null;
        }


        private void writeText(List<SELNORIAField> eol)
        {
            try
            {
                _log.write("writeText start count: " + eol.Count.ToString());
                // This constructor overwrites any existing output file.
                StreamWriter sw = new StreamWriter(_outfile);
                for (int i = 0; i < eol.Count; i++)
                {
                    // Five fields joined by single spaces: name, valueText, value, tag, tag2.
                    sw.WriteLine(eol[i].name + " " + eol[i].valueText + " " + eol[i].value + " " + eol[i].tag + " " + eol[i].tag2);
                }
                sw.Close();
            }
            catch (Exception e)
            {
                _log.write("writeText: " + e.Message);
            }
            _log.write("writeText end");
        }
    }
}
