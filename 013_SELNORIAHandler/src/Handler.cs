/*
 * Handler connects a running Excel application to the add-in's toolbar commands and sheet events.
 * setup must run first: it stores the Excel application, which hooks its events, passes the
 * translator to the starter and builds the online manager that runSELNORIA and WorkbookActivate
 * both rely on. runSELNORIA maps a command tag to the starter, the online manager or a local
 * helper, with the thread culture set to en-US while it runs. The handler keeps the current data
 * file, the last loaded data file, a bv file path and an online status byte, which commands and
 * workbook activation update. The palette command compares colors used in cells with the
 * workbook's 56 palette slots and writes missing ones into free slots.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SELNORIAStarter;
using MelmeVio;
using Microsoft.Office.Interop.Excel;
using TelvaNia;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using TalmeTix;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;

namespace SELNORIAHandler
{
	public partial class Handler
	{
		/// <summary>
		/// Created once with the handler and shared by all commands, so the datafile, bvfile,
		/// thisfile and translator values set on it carry over from one call to the next.
		/// </summary>
		private SELNORIAStarter.SELNORIAStarter _starter = new SELNORIAStarter.SELNORIAStarter();

		private Microsoft.Office.Interop.Excel.Application __excelapp;

		/// <summary>
		/// Swapping the application unhooks the old instance before hooking the new one. This keeps
		/// a single set of handlers: the double-click opens the field editor, and a workbook
		/// switch refreshes the data file and online state and raises WBChanged.
		/// </summary>
		private Microsoft.Office.Interop.Excel.Application _excelapp {
			get { return __excelapp; }
			// Synchronized locks on this instance, so two swaps cannot interleave their unhook and
			// hook steps.
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				// Unhooking first means the old application no longer calls into this handler
				// after the swap.
				if (__excelapp != null) {
					__excelapp.SheetBeforeDoubleClick -= _excelapp_SheetBeforeDoubleClick;
					__excelapp.SheetChange -= _excelapp_SheetChange;
					__excelapp.SheetSelectionChange -= _excelapp_SheetSelectionChange;
					__excelapp.WorkbookActivate -= _excelapp_WorkbookActivate;
				}
				__excelapp = value;
				if (__excelapp != null) {
					__excelapp.SheetBeforeDoubleClick += _excelapp_SheetBeforeDoubleClick;
					__excelapp.SheetChange += _excelapp_SheetChange;
					__excelapp.SheetSelectionChange += _excelapp_SheetSelectionChange;
					__excelapp.WorkbookActivate += _excelapp_WorkbookActivate;
				}
			}
		}

		/// <summary>
		/// Sender and arguments are passed by ref; the event is raised at the end of workbook
		/// activation with this handler as sender.
		/// </summary>
		public delegate void WBChangedEventHandler(ref object sender, ref EventArgs e);
		private event WBChangedEventHandler WBChangedEvent;

		public event WBChangedEventHandler WBChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {
				// Combine with a null list returns the new delegate, and removing the last handler
				// leaves null, which the raise site checks for.
				WBChangedEvent = (WBChangedEventHandler)Delegate.Combine(WBChangedEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {
				WBChangedEvent = (WBChangedEventHandler)Delegate.Remove(WBChangedEvent, value);
			}
		}

		private XliffTranslator _translator;
		/// <summary>
		/// 0 after construction or logout and 1 after a successful login; otherwise it is copied
		/// from the online manager.
		/// </summary>
		private byte _online_status;
		/// <summary>
		/// Current working data file, which an online workspace can replace; _loaded_datafile keeps
		/// the file from the last XML load and is the fallback on workbook activation.
		/// </summary>
		private string _datafile;
		private string _loaded_datafile;
		private string _bvfile;
		private TBOnline.Manager4SELNORIA _online;

		public Handler()
		{
			_online_status = 0;
			_datafile = "";
			_loaded_datafile = "";
			_bvfile = "";
		}

		public string loaded_datafile {
			get { return _loaded_datafile; }
			set { _loaded_datafile = value; }
		}

		public string datafile {
			get { return _datafile; }
			set { _datafile = value; }
		}

		public byte onlineStatus {
			get { return _online_status; }
			set { _online_status = value; }
		}

		/// <summary>
		/// Assigning _excelapp hooks the four Excel events before the online manager exists, so an
		/// event fired in between would reach a null _online.
		/// </summary>
		public void setup(Microsoft.Office.Interop.Excel.Application excelapp, XliffTranslator translator)
		{
			_excelapp = excelapp;
			_translator = translator;

			_starter.translator = _translator;
            _online = new TBOnline.Manager4SELNORIA(ref excelapp, _translator);

        }

		/// <summary>
		/// The caller must put the returned culture back on the current thread on every exit path,
		/// as runSELNORIA does before each return.
		/// </summary>
		private static System.Globalization.CultureInfo chageSysLocaletoEn()
		{
			// get original culture
			System.Globalization.CultureInfo origCI = System.Threading.Thread.CurrentThread.CurrentCulture;
			// change current culture to en-US
			System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");

			return origCI;
		}

		/// <summary>
		/// Returns the loaded data file path only for tb_d_loadxml and "" otherwise. With no open
		/// workbook it returns before the culture is changed, and unknown tags fall through and do
		/// nothing. Exceptions inside a command are logged, and the culture is then restored.
		/// </summary>
		public string runSELNORIA(string tag)
		{
			if (_excelapp.Workbooks.Count <= 0)
				return "";

			System.Globalization.CultureInfo CI = chageSysLocaletoEn();
			string daRetValue = "";

			try {
				switch (tag) {
					case "tb_d_loadxml":
						// open xml/META-XML
						_starter.defaultdirpath = _excelapp.ActiveWorkbook.Path;
						// The load dialog starts in the active workbook's folder, and the
						// starter's resulting datafile becomes both the loaded and the current
						// file.
						_starter.runLoadxml();

						daRetValue = _starter.datafile;
						_loaded_datafile = daRetValue;
						_datafile = daRetValue;

						break;

					// checkMetatemplate may create a blank template after the user confirms; on
					// Cancel the command stops here.
					case "tb_i_field":
						// checks for META-XML
						if (!checkMetatemplate())
							break;

						_starter.openFieldCreator();
						break;

					case "tb_i_repeating_group":
						// checks for META-XML
						if (!checkMetatemplate())
							break;

						_starter.openForeachCreator();
						break;

					case "tb_p_excel":
						string thisfile = "";

						try {
							thisfile = _excelapp.ActiveWorkbook.FullName;
							// A FullName without a backslash marks a workbook that has no folder
							// path yet, so the user picks an .xls location and it is saved in the
							// normal workbook format. A cancelled dialog or a failed save restores
							// the culture and returns "".
							if (!thisfile.Contains("\\")) {
								SaveFileDialog objsdiag = new SaveFileDialog();
								objsdiag.Filter = "Excel|*.xls";
								if ((objsdiag.ShowDialog() == System.Windows.Forms.DialogResult.OK)) {
                                    try {
										_excelapp.ActiveWorkbook.SaveAs(objsdiag.FileName, XlFileFormat.xlWorkbookNormal, Missing.Value, Missing.Value, Missing.Value, Missing.Value, XlSaveAsAccessMode.xlNoChange, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value);
									} catch (Exception ex) {
										MessageBox.Show(((Exception)ex).Message);
                                        System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture
                                        return "";
									}

                                    thisfile = objsdiag.FileName;
								} else {
                                    System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture
                                    return "";
								}
							}

						} catch (Exception ex) {
							MessageBox.Show("tb_p_excel" + ((Exception)ex).Message);
                            System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture
                            return "";
						}

						try {
							// Saving first means the preview reads the workbook's latest contents;
							// a failed save ends the command.
							_excelapp.ActiveWorkbook.Save();

						} catch (Exception) {
                            System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture
                            return "";
						}

						_starter.thisfile = thisfile;

						try {
							string fullpath = "";

							// A "_bk" backup replaces the data file before the preview; for a data
							// file "a.xml", "a.xml_bk" is copied over "a.xml".
							if (System.IO.File.Exists(_datafile + "_bk")) {
								System.IO.File.Delete(_datafile);
								System.IO.File.Copy(_datafile + "_bk", _datafile);

								Logger.log("runSELNORIA copy from: " + _datafile + "_bk");
								Logger.log("runSELNORIA copy to  : " + _datafile);
							}
                            fullpath = _starter.runSelnoriaPreview();

							if (System.IO.File.Exists(fullpath)) {
								try {
									// The preview opens in this Excel instance with its first
									// sheet selected through late binding; if that throws, the
									// starter opens the file its own way.
									_excelapp.Workbooks.Open(fullpath);
									NewLateBinding.LateCall(_excelapp.ActiveWorkbook.Sheets[1], null, "Select", new object[0], null, null, null, true);
								} catch (Exception) {
									_starter.openExcel(fullpath);
								}
							}
						} catch (Exception ex) {
							MessageBox.Show(((Exception)ex).Message);
						}
						break;

					case "tb_t_field_browser":
						string currentdir = _excelapp.ActiveWorkbook.Path;

						_starter.openFieldBrowser();
						break;

					case "tb_o_login":
                        // Status becomes 1 only when the login dialog returns true; a failed login
                        // leaves it unchanged.
                        if (!_online.showLogin())
                            break;
						else
                            _online_status = 1;
                        break;

					case "tb_o_logout":
						_online.showLogout();
						_online_status = 0;

						break;

					case "tb_o_browser":
						// An empty workspace or bv path leaves the current value; a non-empty one
						// replaces it and is pushed to the starter.
						string tmpWorkspace = _online.showBrowser();
						if (tmpWorkspace.Length > 0) {
							_datafile = tmpWorkspace;
							_starter.datafile = _datafile;
						}

						string bvfile = _online.bvfilepath;
						if (bvfile.Length > 0) {
							_bvfile = bvfile;
							_starter.bvfile = bvfile;
						}

						_online_status = _online.onlineStatus;

						break;

					case "tb_o_publish_template_as":
						_online.On_Menu_Template_Save_New();
						_online_status = _online.onlineStatus;
						break;

					case "tb_o_publish_template":
						_online.On_Menu_Template_Save();
						break;

					case "tb_o_preview":
						_online.parameterPreview();
						break;

					case "tb_op_options":
						_starter.openOption();
						break;

					case "tb_op_help":
						try {
							TBPath thisPath = new TBPath();
							// The help file path is built from the home folder that TBPath
							// reports.
							string helpFile = thisPath.getTBHome() + "\\help\\ETemplateBuilder.chm";
							System.Windows.Forms.Help.ShowHelp(null, helpFile, "");
						} catch (Exception ex) {
							MessageBox.Show(((Exception)ex).Message);
						}
						break;

					case "tb_op_about":
						_starter.openAbout();
						break;

					case "tb_r_edit_ff":
						openSELNORIAFieldEditor();
						break;

					case "tb_t_eaconvert":
						// The conversion needs OK on this prompt; checkMetatemplate(false) then
						// creates a missing template without asking again.
						if ((MessageBox.Show(_translator.GetTranslation("message43"), "", MessageBoxButtons.OKCancel) != DialogResult.OK)) {
							System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture
							return "";
						}

						if (!checkMetatemplate(false))
							break;

						_starter.EAConverter();

						break;

					case "tb_t_palette_update":
						SELNORIAExcelObject eobj = new SELNORIAExcelObject();
						// The palette update requires the metadata sheet; without it message46 is
						// shown and the command returns "".
						if ((eobj._metadatasheet == null)) {
							MessageBox.Show(_translator.GetTranslation("message46"), "");
							System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture
							return "";
						}

						setColorPalette();
						break;
                    default:
                        break;
				}

			} catch (Exception ex) {
				// Any exception from a command ends up here and is only logged; the caller still
				// gets daRetValue.
				Logger.log("Handler.runTB: " + ((Exception)ex).Message);
			}

            System.Threading.Thread.CurrentThread.CurrentCulture = CI; // get the original culture

            return daRetValue;
		}

		/// <summary>
		/// collects the colors used by the cells of the active workbook
		/// (interior, font and edge borders)
		/// </summary>
		/// <returns>set of color values</returns>
		private HashSet<double> getCurrentColors()
		{
			// The set removes duplicates, so a cell whose interior and font share one color adds
			// one value. Each used cell costs six reads, so a large used range is slow.
			HashSet<double> logMsg = new HashSet<double>();
			double value;
			XlBordersIndex xlBDBottom = XlBordersIndex.xlEdgeBottom;
			XlBordersIndex xlBDLeft = XlBordersIndex.xlEdgeLeft;
			XlBordersIndex xlBDRight = XlBordersIndex.xlEdgeRight;
			XlBordersIndex xlBDTop = XlBordersIndex.xlEdgeTop;


			foreach (Worksheet sheet in _excelapp.ActiveWorkbook.Worksheets) {
				// 過去に使われた色
				foreach (Range cell in sheet.UsedRange.Cells) {
					value = Conversions.ToDouble(cell.Interior.Color);
					logMsg.Add(value);

					value = Conversions.ToDouble(cell.Font.Color);
					logMsg.Add(value);

					value = Conversions.ToDouble(cell.Borders[xlBDLeft].Color);
					logMsg.Add(value);

					value = Conversions.ToDouble(cell.Borders[xlBDTop].Color);
					logMsg.Add(value);

					value = Conversions.ToDouble(cell.Borders[xlBDBottom].Color);
					logMsg.Add(value);

					value = Conversions.ToDouble(cell.Borders[xlBDRight].Color);
					logMsg.Add(value);
				}
			}

			return logMsg;
		}

		/// <summary>
		/// 2003パレットの色配列
		/// </summary>
		/// <returns></returns>
		private List<double> get2003PalletList()
		{
			// Each of the 56 hex strings is parsed as an integer, and the loop reads indexes 0
			// through 55.
			string[] vals = { "000000", "FFFFFF", "FF0000", "00FF00", "0000FF", "FFFF00", "FF00FF", "00FFFF", "800000", "008000", "000080", "808000", "800080", "008080", "C0C0C0", "808080", "9999FF", "993366", "FFFFCC", "CCFFFF", "660066", "FF8080", "0066CC", "CCCCFF", "000080", "FF00FF", "FFFF00", "00FFFF", "800080", "800000", "008080", "0000FF", "00CCFF", "CCFFFF", "CCFFCC", "FFFF99", "99CCFF", "FF99CC", "CC99FF", "FFCC99", "3366FF", "33CCCC", "99CC00", "FFCC00", "FF9900", "FF6600", "666699", "969696", "003366", "339966", "003300", "333300", "993300", "993366", "333399", "333333" };

			List<double> p = new List<double>();
			double i = 0;
			double colorvalue = 0;
			do {
				colorvalue = Int32.Parse(vals[(int)Math.Round(i)], System.Globalization.NumberStyles.HexNumber);
				p.Add(colorvalue);

				i = i + 1;
			} while (i <= 55);
			return p;
		}

		/// <summary>
		/// 現在のパレットの色配列
		/// </summary>
		/// <returns></returns>
		private object getCurrentPalette()
		{
			List<double> curPalette = new List<double>();
			double i = 0;
			double value = 0;
			do {
				// Workbook.Colors is 1-based, so i + 1 reads slots 1 to 56, and each value is
				// logged.
				value = (double)Conversions.ToDouble(_excelapp.ActiveWorkbook.Colors[i + 1]);
				curPalette.Add(value);
				Logger.log("Current pallet: " + value.ToString());

				i = i + 1;
			} while (i <= 55);
			return curPalette;
		}

		/// <summary>
		/// puts the colors used in the workbook that are missing from its palette
		/// into the unused palette slots
		/// </summary>
		private void setColorPalette()
		{
			// Each used color found in the palette marks its slot as -1 (taken); colors not found
			// go to newPalettes. Each new color then takes the first slot not yet -1. Example:
			// palette [A, B, C] and used colors {B, X}: B marks slot index 1, X is new and goes
			// into index 0, so Colors[1] = X. With no free slot left, nextindex stays -1 and the
			// color is only logged. Any exception ends the update without a message.
			List<double> curPalette = (List<double>)getCurrentPalette();
			HashSet<double> colors = null;
			List<double> newPalettes = null;
			int index;
			int nextindex;
			int i;
			int j;




            colors = getCurrentColors();

            newPalettes = new List<double>();
            try
            {
                for (i = 1; i <= colors.Count; i++)
                {
                    // ElementAtOrDefault walks the set in its enumeration order to reach the
                    // (i-1)th color.
                    index = curPalette.IndexOf(colors.ElementAtOrDefault(i - 1));

                    if (index >= 0)
                    {
                        curPalette[index] = -1;
                    }
                    else
                    {
                        newPalettes.Add(colors.ElementAtOrDefault(i - 1));
                    }
                }

                if (newPalettes.Count > 0)
                {
                    // Cancel stops before any palette write; with no new colors, message46 is
                    // shown and the loop below writes nothing.
                    if ((MessageBox.Show(_translator.GetTranslation("message45"), "", MessageBoxButtons.OKCancel) == DialogResult.Cancel))
                    {
                        return;
                    }
                }
                else
                {
                    MessageBox.Show(_translator.GetTranslation("message46"), "");
                }

                for (i = 0; i <= newPalettes.Count - 1; i++)
                {
                    nextindex = -1;
                    for (j = 0; j <= curPalette.Count - 1; j++)
                    {
                        if (curPalette[j] != -1)
                        {
                            nextindex = j;
                            curPalette[j] = -1;
                            break;
                        }
                    }
                    if (nextindex > -1)
                    {
                        _excelapp.ActiveWorkbook.Colors[nextindex + 1] = newPalettes[i];
                    }
                    Logger.log("pallet index: " + (nextindex + 1).ToString() + "  value: " + newPalettes[i].ToString());
                }
            }
            catch (Exception)
            {
            }
        }

		/// <summary>
		/// Returns true when the metadata sheet exists or a blank template was created, and false
		/// on Cancel or on any exception. With msgflg false the template is created without asking.
		/// </summary>
		private bool checkMetatemplate(bool msgflg = true)
		{
			try {
				SELNORIAExcelObject SELNORIAExcelObject = new SELNORIAExcelObject();
				object metast = SELNORIAExcelObject._metadatasheet;
				if ((metast == null)) {
					if (msgflg) {
						if ((MessageBox.Show(_translator.GetTranslation("message41"), "",
						   MessageBoxButtons.OKCancel) == DialogResult.Cancel)) {
							return false;
						}
					}

					SELNORIAExcelObject.createBlankTemplate();
				}

				return true;
			} catch (Exception) {
			}

            return false;
		}

		/// <summary>
		/// Cleaning is handed to a new SELNORIACleaner on each call.
		/// </summary>
		public void cleanSELNORIA()
		{
			SELNORIACleaner cleaner = new SELNORIACleaner();
			cleaner.clean();

		}

		public void openSELNORIAFieldEditor()
		{
			SELNORIAExcelObject SELNORIAExcelObject = new SELNORIAExcelObject();
			object metast = SELNORIAExcelObject._metadatasheet;
			// Does nothing unless the metadata sheet exists and getSELNORIAFields leaves an active
			// cell.
			if ((metast == null))
				return;

			// getSELNORIAFields fills _activecell; the editor opens with that cell's tag and tag2.
			SELNORIAExcelObject.getSELNORIAFields();
			if ((SELNORIAExcelObject._activecell != null)) {
				_starter.openSELNORIAFieldEditor(
			   SELNORIAExcelObject._activecell.tag, SELNORIAExcelObject._activecell.tag2);
			}

		}


		/// <summary>
		/// Cancel is left unchanged, so Excel's own double-click handling runs after the editor
		/// call.
		/// </summary>
		private void _excelapp_SheetBeforeDoubleClick(object Sh, Microsoft.Office.Interop.Excel.Range Target, ref bool Cancel)
		{
			Logger.log("_excelapp_SheetBeforeDoubleClick");
			openSELNORIAFieldEditor();
		}

		/// <summary>
		/// Sheet changes and selection changes are only logged.
		/// </summary>
		private void _excelapp_SheetChange(object Sh, Microsoft.Office.Interop.Excel.Range Target)
		{
			Logger.log("_excelapp_SheetChange");
		}

		private void _excelapp_SheetSelectionChange(object Sh, Microsoft.Office.Interop.Excel.Range Target)
		{
            Logger.log("_excelapp_SheetSelectionChange");
		}

		private void _excelapp_WorkbookActivate(Workbook Wb)
		{
			Logger.log("_excelapp_WorkbookActivate");
			// With no worksheets, neither state is updated and WBChanged is not raised.
			if (_excelapp.Worksheets.Count <= 0)
				return;

			try {
				// A workspace reported by the online manager wins; otherwise the current file goes
				// back to the last loaded one. Errors here are ignored, and the event is still
				// raised.
				string daWorkspace = _online.documentChanged();
				if (daWorkspace.Length > 0) {
					_datafile = daWorkspace;
				} else {
					_datafile = loaded_datafile;
				}

				string bvfile = _online.bvfilepath;
				if (bvfile.Length > 0) {
					_bvfile = bvfile;
				}

				_online_status = _online.onlineStatus;

			} catch (Exception) {
			}

			if ((this.WBChangedEvent != null)) {
				// Copying to a local means a handler removed between the null check and the call
				// cannot leave a null to invoke.
				WBChangedEventHandler listener2 = this.WBChangedEvent;
				object args1 = this;
				EventArgs args2 = new EventArgs();
				listener2(ref args1, ref args2);
			}
		}

    }

}
