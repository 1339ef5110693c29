/*
 * Dialog that edits a running-total field whose code is two XSL processing instructions: one adds
 * a data field to a named context variable, the other outputs that variable, optionally multiplied
 * or divided by a value. Code and the other properties are read by setup, so they must be set
 * before showDlg. setTranslator must also run first, because it fills the operator and type combos
 * that setup selects from. setup splits the incoming code with parseCode, fills the builder
 * controls and rebuilds the code with getXSL. If parsing fails or the rebuilt code differs from
 * the input, the builder is locked and the code tab's text is used instead; getTagStr returns the
 * final code.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Xml.XPath;
using System.Xml;
using TalmeTix;
using TelvaNia;

namespace TBEditFF
{
	/// <summary>
	/// Summary description for Form_running_total.
	/// </summary>
	public class Form_running_total : Form
	{
		/// <summary>
		/// Gates setCode and the checkbox and code-text handlers, so control changes made while
		/// setup fills the form neither regenerate code nor recompute the locked state.
		/// </summary>
		private bool _setupDone = false;
		private string _Mes_TooLongCode = "";
		/// <summary>
		/// Cleared by parseCode when the incoming code does not fit the expected pattern; the
		/// builder controls then stay disabled and getTagStr returns the code text as typed.
		/// </summary>
		private bool _CanBeEnabled = true;
		/// <summary>
		/// Set by UpdateUI whenever the code text differs from _OriginalCode; while true, setCode
		/// leaves the code tab alone and getTagStr returns its text.
		/// </summary>
		private bool _CodeUpdated = false;
		private bool _SettingUpdated = false;
		private string _DataPath = "";
		/// <summary>
		/// Never shown; XML2Treeview fills it from the data file so Treeview2Combobox can copy its
		/// nodes into the data-field and operand combos.
		/// </summary>
		private TreeView _Tvw = new TreeView();
		private bool _Clicked_ok = false;
		private bool _Clicked_original = false;
		private string _TagStr = "";
		private string _StringToDisplay = "";
		private string _DataField = "";
		private string _Code = "";
		private string _FormatText = "";
		private FormatTypes _FType = FormatTypes.REGULAR_TEXT;
		/// <summary>
		/// Baseline that UpdateUI compares the current code against; setCode moves it to each
		/// regenerated code, so regenerated text is not counted as a hand edit.
		/// </summary>
		private string _OriginalCode = "";
		private string _Mes_invalid_date = "";
		private string _Label_text_to_display = "";
		private string _Label_default_number = "";
		private string _Label_default_date = "";
		private string _Label_expression = "";
		private string _xsl = "";
		/// <summary>
		/// Context variable name captured from the set_variable instruction and used in both
		/// instructions built by getXSL.
		/// </summary>
		private string _rundomStr = "";
		/// <summary>
		/// Word characters found directly before, between and after the two instructions, with
		/// spaces removed; getXSL puts them back in those positions.
		/// </summary>
		private string _anotherCode1 = "";
		private string _anotherCode2 = "";
		private string _anotherCode3 = "";
		/// <summary>
		/// Multiplier or divisor captured from the output instruction; setup copies it into
		/// ComboBox_val.
		/// </summary>
		private string _calval = "";

		/// <summary>
		/// The getter reads the live combo text, so after the dialog closes it returns what the
		/// user chose; the setter only stores a value that setup copies into the combo when it is
		/// not empty.
		/// </summary>
		public string FormatText
		{
			get 
			{
				_FormatText = ComboBox_format.Text;
				return _FormatText;
			}
			set {_FormatText = value;}
		}
		public FormatTypes FormatType
		{
			get {return _FType;}
			set {_FType = value;}
		}
		public int FormatType_i
		{
			get {return (int)_FType;}
			set {_FType = (FormatTypes)value;}
		}
		public string Code
		{
			get {return _Code;}
			set {_Code = value;}
		}
		/// <summary>
		/// Backed directly by TextBox_text, so setTypeUI and checkValues change the displayed text
		/// by assigning here.
		/// </summary>
		public string StringToDisplay
		{
			get 
			{
				_StringToDisplay = TextBox_text.Text;
				return _StringToDisplay;
			}
			set 
			{
				_StringToDisplay = value;
				TextBox_text.Text = _StringToDisplay;
			}
		}
		public bool OriginalClicked {get {return _Clicked_original;}}
		private GroupBox groupBox_general;
		private ComboBox ComboBox_data_field;
		private TextBox TextBox_text;
		private Label label_data_field;
		private Label label_text;
		private GroupBox groupBox_formatting;
		private CheckBox CheckBox_LTR;
		private ComboBox ComboBox_format;
		private Label label_format;
		private ComboBox ComboBox_type;
		private Label label_type;
		private Button button_cancel;
		private Button button_ok;
		private Button button_properties;
		private GroupBox groupBox_formula;
		private CheckBox checkBox_formula;
		private iComboBox ComboBox_calc;
		private iComboBox ComboBox_val;
		private TabControl tabControl_runningtotal;
		private TabPage tabPage1;
		private TabPage tabPage2;
		private TextBox TextBox_code;
		private Label label_code;
		/// <summary>
		/// Operator choices; setTranslator adds MULTIPLY first and DIVIDE second, and setItem
		/// relies on indexes 0 and 1 in that order.
		/// </summary>
		private enum RT_CALC
		{
			MULTIPLY,
			DIVIDE
		}
		/// <summary>
		/// Pairs an operator with its translated label; ToString returns the label so the combo
		/// displays it.
		/// </summary>
		private class RtItem
		{
			public RT_CALC index;
			public string text = "";
			public RtItem(RT_CALC pind, string ptext)
			{
				index = pind;
				text = ptext;
			}
			public override string ToString()
			{
				return text;
			}
		}

		public Form_running_total()
		{
			InitializeComponent();
		}
		/// <summary>
		/// When the path is empty, setup leaves the data-field and operand combos without items.
		/// </summary>
		public void setDataPath(string pPath)
		{
			_DataPath = pPath;
		}
		/// <summary>
		/// XMLコードから関数フィールドを作成
		/// </summary>
		private void setCode()
		{
			// Runs on every tab switch and rebuilds the code only after setup, with no hand edit
			// pending and parseable code. _OriginalCode is assigned before the text box, so the
			// TextChanged handler sees equal texts and does not mark the code as edited.
			if (_setupDone == false) {return;}
			if (_CodeUpdated) {return;}
			if (_CanBeEnabled == false) {return;}
			this._Code = this.getXSL();
			_OriginalCode = this._Code;
			TextBox_code.Text = _Code;
		}
		public string getTagStr()
		{
			// Hand-edited or unparseable code is returned as typed; otherwise the code is rebuilt
			// from the current builder controls.
			if (_CodeUpdated)
			{
				return this.TextBox_code.Text;
			}
			if (_CanBeEnabled == false)
			{
				return this.TextBox_code.Text;
			}
			return this.getXSL();
		}
		/// <summary>
		/// 計算式取得
		/// </summary>
		/// <returns></returns>
		public string getCalcStr()
		{
			// Empty when the formula box is off or no operand is given; for example, DIVIDE with
			// operand 100 gives " div 100". The cast expects setTranslator to have filled
			// ComboBox_calc and selected an item.
			string _Str = "";
			if (checkBox_formula.Checked == false) {return _Str;}
			string val = ComboBox_val.Text;
			if (val == "") {return _Str;}
			if (((RtItem)ComboBox_calc.SelectedItem).index == RT_CALC.DIVIDE)
			{
				_Str = " div " + val;
			}
			else
			{
				_Str = " * " + val;
			}
			return _Str;
		}
		private string getXSL()
		{
			// Example: with variable RT, data field AMOUNT and " * 100", the result is the prefix
			// text, <?xdoxslt:set_variable($_XDOCTX, 'RT', xdoxslt:get_variable($_XDOCTX, 'RT') +
			// AMOUNT)?>, the middle text, <?xdoxslt:get_variable($_XDOCTX, 'RT') * 100?> and the
			// trailing text.
			string runvar = _rundomStr;
			string _Str =  _anotherCode1 + "<?xdoxslt:set_variable($_XDOCTX, '" + runvar + "', xdoxslt:get_variable($_XDOCTX, '" + runvar + "') + " + ComboBox_data_field.Text + ")?>" +
				_anotherCode2 +
				"<?xdoxslt:get_variable($_XDOCTX, '" + runvar + "')" + this.getCalcStr() + "?>" +
				_anotherCode3;
			return _Str;
		}
		/// <summary>
		/// Returns true only for OK; Cancel and the properties button both return false, and the
		/// two are told apart through OriginalClicked.
		/// </summary>
		public bool showDlg()
		{
			this.setup(); 
			this.ShowDialog(); 
			return _Clicked_ok;
		}
		// ComboBox_calcとComboBox_valに汎用性を持たせる
		private void setItem()
		{
			// An operator at position 0 is ignored because the tests need index > 0. After the
			// operator, one character is skipped and the operand runs to the first '?': for "...)
			// * 100?>" the rest after "*" is " 100?>", giving "100".
			string _Str = _xsl;
			if (_Str.Length <= 0) {return;}
			int index = 0;
			index = _Str.IndexOf("*");
			if (index > 0)
			{
				ComboBox_calc.SelectedIndex = 0;
				index = index + "*".Length;
				checkBox_formula.Checked = true;
			}
			else
			{
				index = _Str.IndexOf("div");
				if (index > 0)
				{
					ComboBox_calc.SelectedIndex = 1;
					index = index + "div".Length;
					checkBox_formula.Checked = true;
				}
				else
				{
					return;
				}
			}
			_Str =_Str.Substring(index);
			string valstr = _Str.Substring(1, _Str.IndexOf("?") - 1);
			if (valstr.Length > 0)
			{
				ComboBox_val.Text = valstr;
			}
		}
		private void setup()
		{
			// Setting the text fires TextChanged, but the handler ignores it because _setupDone is
			// still false.
			TextBox_code.Text = _Code;
			_OriginalCode = _Code;
			// parseCode sets ComboBox_calc.SelectedIndex, so the operator items must already
			// exist; the captured _calval and _DataField are applied below, after the combo lists
			// are filled.
			parseCode();
			ComboBox_val.Items.Clear();
			ComboBox_val.SelectedIndex = -1;
			if (_DataPath.Length > 0)
			{
				XML2Treeview x = new XML2Treeview();
				x.draw(_DataPath, _Tvw, true);
				Treeview2Combobox tc = new Treeview2Combobox();
				tc.AddType = Treeview2Combobox.AddTypes.All;
				tc.setCombobox(_Tvw, this.ComboBox_data_field, false);
				tc.setCombobox(_Tvw, this.ComboBox_val, false);
			}
			ComboBox_val.Text = _calval;
			ComboBox_data_field.Text = _DataField;
			// Selecting the type can fire ComboBox_type_SelectedIndexChanged, which also calls
			// setTypeUI. The stored format text is applied afterwards because setTypeUI blanks
			// ComboBox_format.
			this.setComboSelect(this.ComboBox_type, (int)this.FormatType);
			this.setTypeUI();
			if (this._FormatText.Length > 0)
			{
				this.ComboBox_format.Text = this._FormatText;
			}
			setItem();
			
			// The builder's own output is compared with the incoming code; if they differ,
			// UpdateUI locks the builder and the code tab is brought forward.
			_Code = getXSL();
			UpdateUI();
			if (_CodeUpdated)
			{
				tabControl_runningtotal.SelectedIndex = 1;
			}
			_setupDone = true;
		}
		/// <summary>
		/// Comboでアイテムを選択
		/// </summary>
		/// <param name="pCombo">コンボボックス</param>
		/// <param name="id">Massage＋id</param>
		private void setComboSelect(ComboBox pCombo, int id)
		{
			// Selects the first item whose ComboItem ID equals id; when none matches, the
			// selection is left unchanged.
			for (int i = 0; pCombo.Items.Count > i; i++)
			{
				if (((ComboItem)pCombo.Items[i]).ID == id)
				{
					pCombo.SelectedIndex = i; return;
				}
			}
		}
		private void setTypeUI()
		{
			// Clears the format list and text, then refills the list for the type; date-like and
			// calculation types disable the display text and force it to "" or "=".
			ComboBox_format.Items.Clear();
			ComboBox_format.Text = "";
			TextBox_text.Enabled = true;
			switch(FormatType)
			{
				case FormatTypes.REGULAR_TEXT:
					label_text.Text = _Label_text_to_display;
					break;
				case FormatTypes.NUMBER:
					ComboBox_format.Items.AddRange(FormField.FORMAT_NUMBER_LIST);
					break;
				case FormatTypes.DATE:
					ComboBox_format.Items.AddRange(FormField.FORMAT_DATE_LIST);
					break;
				case FormatTypes.CURRENT_DATE:
					ComboBox_format.Items.AddRange(FormField.FORMAT_DATE_LIST);
					TextBox_text.Enabled = false;
					this.StringToDisplay = "";
					break;
				case FormatTypes.CURRENT_TIME:
					ComboBox_format.Items.AddRange(FormField.FORMAT_DATE_LIST);
					TextBox_text.Enabled = false;
					this.StringToDisplay = "";
					break;
				case FormatTypes.CALCULATION:
					ComboBox_format.Items.AddRange(FormField.FORMAT_NUMBER_LIST);
					TextBox_text.Enabled = false;
					this.StringToDisplay = "=";
					break;
				default:
					break;
			}
		}
		protected bool checkValues()
		{
			// Only DATE can fail: the text is replaced by its reformatted value, or the
			// invalid-date message is shown and false is returned.
			switch((FormatTypes)((ComboItem)ComboBox_type.SelectedItem).ID)
			{
				case FormatTypes.DATE:
					//注意：イギリス，米国のみ
					string _s = "";
					if (checkDateValid(ref _s))
					{
						this.StringToDisplay = _s;
						return true;
					}
					else
					{
						MessageBox.Show(_Mes_invalid_date);
						return false;
					}
				case FormatTypes.CURRENT_DATE:
					this.StringToDisplay = "";
					break;
				case FormatTypes.CURRENT_TIME:
					this.StringToDisplay = "";
					break;
				case FormatTypes.CALCULATION:
					this.StringToDisplay = "=";
					break;
				default:
					break;
			}
			return true;
		}
		/// <summary>
		/// 日付：イギリス，米国のみ
		/// </summary>
		/// <param name="pRetStr">返り値</param>
		/// <returns></returns>
		protected bool checkDateValid(ref string pRetStr)
		{
			// Empty text is accepted and yields "". Otherwise a current-culture parse is tried
			// first and an exact parse with the chosen format and invariant culture second; either
			// result is rewritten with DateTime's default ToString.
			string _str = TextBox_text.Text;
			string formatStr = ComboBox_format.Text;
			if (_str.Length == 0)
			{
				pRetStr = "";
				return true;
			}
			DateTime dt;
			if (DateTime.TryParse(_str, out dt))
			{
				pRetStr = DateTime.Parse(_str).ToString();
				return true;
			}
			else if (DateTime.TryParseExact(_str, formatStr, DateTimeFormatInfo.InvariantInfo, DateTimeStyles.None, out dt))
			{
				pRetStr = DateTime.ParseExact(_str, formatStr,  DateTimeFormatInfo.InvariantInfo,  DateTimeStyles.None).ToString();
				return true;
			}
			else
			{
				return false;
			}
		}
		private void parseCode()
		{
			// Empty code leaves the builder enabled. All spaces are removed first, so the patterns
			// contain none and the captured surrounding text has none either.
			if (_OriginalCode.Length < 1) {return;}
			string _Str = _OriginalCode;
			_Str = _Str.Replace(" ", "");
           
			// The data field may hold only letters, digits, dots, underscores and hyphens (IgnoreCase);
			// anything else fails the match and leaves the builder controls disabled. a1 keeps the
			// word characters in front so getXSL can put them back.
			string regstr = @"(?<a1>\w*)<\?xdoxslt:set_variable\(\$_XDOCTX,\'(?<valstr>\w+)\',xdoxslt:get_variable\(\$_XDOCTX,\'" + @"\w+" + @"\'\)" + @"\+(?<datefield>[A-Z0-9._-]+)\)\?>";
			Regex regex = new Regex(regstr, RegexOptions.IgnoreCase);
			Match match = regex.Match(_Str);
			if (match.Success == true)
			{
				_rundomStr = match.Groups["valstr"].Value;
				_DataField = match.Groups["datefield"].Value;
				_anotherCode1 = match.Groups["a1"].Value;
			}
			else
			{
				this._CanBeEnabled = false;
				return;
			}
			if (_rundomStr.Length < 1)
			{
				this._CanBeEnabled = false;
				return;
			}
			// The variable name is word characters only, so it goes into the pattern unescaped.
			// Multiply is tried, then div, then no operator. The operand must be word characters:
			// "100" matches but "1.5" fails all three, which locks the builder.
			string regstr1 = @"<\?xdoxslt:get_variable\(\$_XDOCTX,\'" + _rundomStr + @"\'\)" + @"\*" + @"(?<calcval>\w+)" + @"\?>(?<a3>\w*)";
			string anotherStr = "";
			regex = new Regex(regstr1, RegexOptions.IgnoreCase);
			match = regex.Match(_Str);
			if (match.Success == true)
			{
				checkBox_formula.Checked = true;
				_calval = match.Groups["calcval"].Value;
				_anotherCode3 = match.Groups["a3"].Value;
				ComboBox_calc.SelectedIndex = getCalcIndex(ComboBox_calc, RT_CALC.MULTIPLY);
			}
			else
			{ 
				regstr1 = @"<\?xdoxslt:get_variable\(\$_XDOCTX,\'" + _rundomStr + @"\'\)" + @"div" + @"(?<calcval>\w+)" + @"\?>(?<a3>\w*)";
				regex = new Regex(regstr1, RegexOptions.IgnoreCase);
				match = regex.Match(_Str);
				if (match.Success == true)
				{
					checkBox_formula.Checked = true;
					_calval = match.Groups["calcval"].Value;
					_anotherCode3 = match.Groups["a3"].Value;
					ComboBox_calc.SelectedIndex = getCalcIndex(ComboBox_calc, RT_CALC.DIVIDE);
				}
				else
				{
					regstr1 = @"<\?xdoxslt:get_variable\(\$_XDOCTX,\'" + _rundomStr + @"\'\)" + @"\?>(?<a3>\w*)";
					regex = new Regex(regstr1, RegexOptions.IgnoreCase);
					match = regex.Match(_Str);
					if (match.Success == true)
					{
						checkBox_formula.Checked = false;
					}
					else
					{
						this._CanBeEnabled = false;
					}
				}
			}
			// Joins the first pattern, a capture for the text between, and whichever output
			// pattern was tried last, so the middle text is found only when both instructions
			// match in sequence.
			anotherStr = regstr + @"(?<a2>\w*)" + regstr1;
			regex = new Regex(anotherStr, RegexOptions.IgnoreCase);
			match = regex.Match(_Str);
			if (match.Success == true)
			{
				_anotherCode2 = match.Groups["a2"].Value;
			}
			if (checkBox_formula.Checked == true)
			{
				ComboBox_calc.Enabled = true;
				ComboBox_val.Enabled = true;
			}
			else
			{
				ComboBox_calc.Enabled = false;
				ComboBox_val.Enabled = false;
			}
		}
		/// <summary>
		/// Falls back to index 0, which still needs at least one item in the combo.
		/// </summary>
		private int getCalcIndex(ComboBox cb, RT_CALC rt)
		{
			for (int i = 0; i < cb.Items.Count; i++)
			{
				if (((RtItem)cb.Items[i]).index == rt)
				{
					return i;
				}
			}
			return 0;
		}
		private void UpdateUI()
		{
			// The builder is usable only when the code parsed and the code text equals
			// _OriginalCode; any difference, even in spacing, locks it until the text matches
			// again.
			if (_CanBeEnabled == true)
			{
				if (_Code != _OriginalCode)
				{
					_CodeUpdated = true;
					ComboBox_data_field.Enabled = false;
					checkBox_formula.Enabled = false;
					ComboBox_val.Enabled = false;
					ComboBox_calc.Enabled = false;
				}
				else
				{
					_CodeUpdated = false;
					ComboBox_data_field.Enabled = true;
					checkBox_formula.Enabled = true;
					if (checkBox_formula.Checked == true)
					{
						ComboBox_val.Enabled = true;
						ComboBox_calc.Enabled = true;
					}
					else
					{
						ComboBox_val.Enabled = false;
						ComboBox_calc.Enabled = false; 
					}
				}
			}
			else
			{
				ComboBox_data_field.Enabled = false;
				checkBox_formula.Enabled = false;
				ComboBox_val.Enabled = false;
				ComboBox_calc.Enabled = false;
			}
		}
		public void setTranslator(XliffTranslator translator)
		{
			// The window title is set twice; the running_total entry, set later, is the one shown.
			string st_per_100 = translator.GetTranslation("table_wizard.multiply_by");
			string st_one_hundred_per = translator.GetTranslation("table_wizard.divide_by");

			translator.GetTranslation("calculation.sum");

			this.Text = translator.GetTranslation("table_wizard.running_total");
			this.label_data_field.Text = translator.GetTranslation("table_wizard.field");
			this.button_properties.Text = translator.GetTranslation("button_word_properties");
			this.button_ok.Text = translator.GetTranslation("button_ok");
			this.button_cancel.Text = translator.GetTranslation("button_cancel");

			this.ComboBox_calc.Items.Add(new RtItem(RT_CALC.MULTIPLY, st_per_100));
			this.ComboBox_calc.Items.Add(new RtItem(RT_CALC.DIVIDE, st_one_hundred_per));
			this.ComboBox_calc.SelectedIndex = 0;
			this.checkBox_formula.Text = translator.GetTranslation("table_wizard.formula");

			// No CALCULATION item is added, so a field of that type finds no match in
			// setComboSelect.
			this.ComboBox_type.Items.Add(new ComboItem((int)FormatTypes.REGULAR_TEXT, translator.GetTranslation("formfield.regular_text")));
			this.ComboBox_type.Items.Add(new ComboItem((int)FormatTypes.NUMBER, translator.GetTranslation("formfield.number")));
			this.ComboBox_type.Items.Add(new ComboItem((int)FormatTypes.DATE, translator.GetTranslation("formfield.date")));
			this.ComboBox_type.Items.Add(new ComboItem((int)FormatTypes.CURRENT_DATE, translator.GetTranslation("formfield.current_date")));
			this.ComboBox_type.Items.Add(new ComboItem((int)FormatTypes.CURRENT_TIME, translator.GetTranslation("formfield.current_time")));

			this.tabPage1.Text = translator.GetTranslation("formfield.properties");
			this.tabPage2.Text = translator.GetTranslation("formfield.advanced");
			this.label_code.Text = translator.GetTranslation("formfield.code");
			this._Mes_TooLongCode = translator.GetTranslation("message3");

			this.groupBox_formula.Text = translator.GetTranslation("running_total.formula");
			this.Text = translator.GetTranslation("running_total.running_total");
			this.groupBox_general.Text = translator.GetTranslation("formfield.general");
			this.label_text.Text = translator.GetTranslation("formfield.text_to_display");
			this.groupBox_formatting.Text = translator.GetTranslation("formfield.formatting");
			this.label_type.Text = translator.GetTranslation("formfield.type");
			this.label_format.Text = translator.GetTranslation("formfield.format");
		}
		private void button_ok_Click(object sender, System.EventArgs e)
		{
			// In Word2007 mode, a tag string that checkFFTextTooLong rejects keeps the dialog open
			// with _Clicked_ok still false.
			TBProperty tp = new TBProperty();
			if (tp.WordVariablesMode == TBProperty.WVModes.Word2007 &&
				CommonUtil.checkFFTextTooLong(this.getTagStr()))
			{
				return;
			}
			_Clicked_ok = true;
			this.Close();
		}

		private void button_cancel_Click(object sender, System.EventArgs e)
		{
			_Clicked_ok = false;
			this.Close();
		}

		private void button_properties_Click(object sender, EventArgs e)
		{
			// _Clicked_ok is left untouched, so showDlg returns whatever it already holds and the
			// caller reads OriginalClicked.
			_Clicked_original = true;
			this.Close();
		}

		private void checkBox_formula_CheckedChanged(object sender, System.EventArgs e)
		{
			// Only the enabled state changes here; the code is rebuilt on the next tab switch or
			// getTagStr call.
			if (_setupDone == false) {return;}
			this.UpdateUI();
		}
		private void TextBox_code_TextChanged(object sender, System.EventArgs e)
		{
			if (_setupDone == false) {return;}
			// Each change in the code box updates _Code and reruns UpdateUI, which may lock or
			// unlock the builder.
			this._Code = TextBox_code.Text;
			this.UpdateUI();
		}
		private void tabControl_runningtotal_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			this.setCode();
		}
		private void ComboBox_type_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// The type is stored before setTypeUI reads it through FormatType.
			this._FType = (FormatTypes)((ComboItem)this.ComboBox_type.SelectedItem).ID;
			this.setTypeUI();
		}
		#region Windows Form Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}


		/// <summary>
		/// 必要なデザイナ変数です。
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_running_total));
			this.groupBox_general = new System.Windows.Forms.GroupBox();
			this.ComboBox_data_field = new System.Windows.Forms.ComboBox();
			this.TextBox_text = new System.Windows.Forms.TextBox();
			this.label_data_field = new System.Windows.Forms.Label();
			this.label_text = new System.Windows.Forms.Label();
			this.groupBox_formatting = new System.Windows.Forms.GroupBox();
			this.CheckBox_LTR = new System.Windows.Forms.CheckBox();
			this.ComboBox_format = new System.Windows.Forms.ComboBox();
			this.label_format = new System.Windows.Forms.Label();
			this.ComboBox_type = new System.Windows.Forms.ComboBox();
			this.label_type = new System.Windows.Forms.Label();
			this.button_cancel = new System.Windows.Forms.Button();
			this.button_ok = new System.Windows.Forms.Button();
			this.button_properties = new System.Windows.Forms.Button();
			this.groupBox_formula = new System.Windows.Forms.GroupBox();
			this.ComboBox_val = new TalmeTix.iComboBox();
			this.ComboBox_calc = new TalmeTix.iComboBox();
			this.checkBox_formula = new System.Windows.Forms.CheckBox();
			this.tabControl_runningtotal = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.TextBox_code = new System.Windows.Forms.TextBox();
			this.label_code = new System.Windows.Forms.Label();
			this.groupBox_general.SuspendLayout();
			this.groupBox_formatting.SuspendLayout();
			this.groupBox_formula.SuspendLayout();
			this.tabControl_runningtotal.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox_general
			// 
			this.groupBox_general.Controls.Add(this.ComboBox_data_field);
			this.groupBox_general.Controls.Add(this.TextBox_text);
			this.groupBox_general.Controls.Add(this.label_data_field);
			this.groupBox_general.Controls.Add(this.label_text);
			this.groupBox_general.ForeColor = System.Drawing.SystemColors.MenuHighlight;
			this.groupBox_general.Location = new System.Drawing.Point(6, 6);
			this.groupBox_general.Name = "groupBox_general";
			this.groupBox_general.Size = new System.Drawing.Size(305, 70);
			this.groupBox_general.TabIndex = 20;
			this.groupBox_general.TabStop = false;
			this.groupBox_general.Text = "General";
			// 
			// ComboBox_data_field
			// 
			this.ComboBox_data_field.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_data_field.FormattingEnabled = true;
			this.ComboBox_data_field.Location = new System.Drawing.Point(106, 15);
			this.ComboBox_data_field.Name = "ComboBox_data_field";
			this.ComboBox_data_field.Size = new System.Drawing.Size(157, 21);
			this.ComboBox_data_field.TabIndex = 1;
			// 
			// TextBox_text
			// 
			this.TextBox_text.Location = new System.Drawing.Point(106, 42);
			this.TextBox_text.Name = "TextBox_text";
			this.TextBox_text.Size = new System.Drawing.Size(157, 20);
			this.TextBox_text.TabIndex = 2;
			this.TextBox_text.Text = "Type";
			// 
			// label_data_field
			// 
			this.label_data_field.AutoSize = true;
			this.label_data_field.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_data_field.Location = new System.Drawing.Point(14, 18);
			this.label_data_field.Name = "label_data_field";
			this.label_data_field.Size = new System.Drawing.Size(52, 13);
			this.label_data_field.TabIndex = 18;
			this.label_data_field.Text = "Data field";
			// 
			// label_text
			// 
			this.label_text.AutoSize = true;
			this.label_text.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_text.Location = new System.Drawing.Point(13, 45);
			this.label_text.Name = "label_text";
			this.label_text.Size = new System.Drawing.Size(75, 13);
			this.label_text.TabIndex = 16;
			this.label_text.Text = "Text to display";
			// 
			// groupBox_formatting
			// 
			this.groupBox_formatting.Controls.Add(this.CheckBox_LTR);
			this.groupBox_formatting.Controls.Add(this.ComboBox_format);
			this.groupBox_formatting.Controls.Add(this.label_format);
			this.groupBox_formatting.Controls.Add(this.ComboBox_type);
			this.groupBox_formatting.Controls.Add(this.label_type);
			this.groupBox_formatting.ForeColor = System.Drawing.SystemColors.MenuHighlight;
			this.groupBox_formatting.Location = new System.Drawing.Point(6, 79);
			this.groupBox_formatting.Name = "groupBox_formatting";
			this.groupBox_formatting.Size = new System.Drawing.Size(305, 94);
			this.groupBox_formatting.TabIndex = 21;
			this.groupBox_formatting.TabStop = false;
			this.groupBox_formatting.Text = "Formatting";
			// 
			// CheckBox_LTR
			// 
			this.CheckBox_LTR.AutoSize = true;
			this.CheckBox_LTR.ForeColor = System.Drawing.SystemColors.ControlText;
			this.CheckBox_LTR.Location = new System.Drawing.Point(106, 72);
			this.CheckBox_LTR.Name = "CheckBox_LTR";
			this.CheckBox_LTR.Size = new System.Drawing.Size(122, 17);
			this.CheckBox_LTR.TabIndex = 5;
			this.CheckBox_LTR.Text = "Force LTR Direction";
			this.CheckBox_LTR.UseVisualStyleBackColor = true;
			this.CheckBox_LTR.Visible = false;
			// 
			// ComboBox_format
			// 
			this.ComboBox_format.FormattingEnabled = true;
			this.ComboBox_format.Location = new System.Drawing.Point(105, 47);
			this.ComboBox_format.Name = "ComboBox_format";
			this.ComboBox_format.Size = new System.Drawing.Size(153, 21);
			this.ComboBox_format.TabIndex = 4;
			this.ComboBox_format.Text = "$#,##0.00;($#,##0.00)";
			// 
			// label_format
			// 
			this.label_format.AutoSize = true;
			this.label_format.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_format.Location = new System.Drawing.Point(13, 50);
			this.label_format.Name = "label_format";
			this.label_format.Size = new System.Drawing.Size(39, 13);
			this.label_format.TabIndex = 13;
			this.label_format.Text = "Format";
			// 
			// ComboBox_type
			// 
			this.ComboBox_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_type.FormattingEnabled = true;
			this.ComboBox_type.Location = new System.Drawing.Point(106, 17);
			this.ComboBox_type.Name = "ComboBox_type";
			this.ComboBox_type.Size = new System.Drawing.Size(153, 21);
			this.ComboBox_type.TabIndex = 3;
			this.ComboBox_type.SelectedIndexChanged += new System.EventHandler(this.ComboBox_type_SelectedIndexChanged);
			// 
			// label_type
			// 
			this.label_type.AutoSize = true;
			this.label_type.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_type.Location = new System.Drawing.Point(14, 20);
			this.label_type.Name = "label_type";
			this.label_type.Size = new System.Drawing.Size(31, 13);
			this.label_type.TabIndex = 11;
			this.label_type.Text = "Type";
			// 
			// button_cancel
			// 
			this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_cancel.Location = new System.Drawing.Point(243, 306);
			this.button_cancel.Name = "button_cancel";
			this.button_cancel.Size = new System.Drawing.Size(75, 23);
			this.button_cancel.TabIndex = 10;
			this.button_cancel.Text = "Cancel";
			this.button_cancel.UseVisualStyleBackColor = true;
			this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
			// 
			// button_ok
			// 
			this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_ok.Location = new System.Drawing.Point(166, 306);
			this.button_ok.Name = "button_ok";
			this.button_ok.Size = new System.Drawing.Size(75, 23);
			this.button_ok.TabIndex = 9;
			this.button_ok.Text = "OK";
			this.button_ok.UseVisualStyleBackColor = true;
			this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
			// 
			// button_properties
			// 
			this.button_properties.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_properties.Location = new System.Drawing.Point(30, 306);
			this.button_properties.Name = "button_properties";
			this.button_properties.Size = new System.Drawing.Size(111, 23);
			this.button_properties.TabIndex = 11;
			this.button_properties.Text = "Properties";
			this.button_properties.UseVisualStyleBackColor = true;
			this.button_properties.Click += new System.EventHandler(this.button_properties_Click);
			// 
			// groupBox_formula
			// 
			this.groupBox_formula.Controls.Add(this.ComboBox_val);
			this.groupBox_formula.Controls.Add(this.ComboBox_calc);
			this.groupBox_formula.Controls.Add(this.checkBox_formula);
			this.groupBox_formula.Location = new System.Drawing.Point(6, 179);
			this.groupBox_formula.Name = "groupBox_formula";
			this.groupBox_formula.Size = new System.Drawing.Size(305, 82);
			this.groupBox_formula.TabIndex = 22;
			this.groupBox_formula.TabStop = false;
			this.groupBox_formula.Text = "groupBox_formula";
			// 
			// ComboBox_val
			// 
			this.ComboBox_val.FormattingEnabled = true;
			this.ComboBox_val.Location = new System.Drawing.Point(159, 51);
			this.ComboBox_val.Name = "ComboBox_val";
			this.ComboBox_val.Size = new System.Drawing.Size(139, 21);
			this.ComboBox_val.TabIndex = 8;
			// 
			// ComboBox_calc
			// 
			this.ComboBox_calc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_calc.FormattingEnabled = true;
			this.ComboBox_calc.Location = new System.Drawing.Point(32, 51);
			this.ComboBox_calc.Name = "ComboBox_calc";
			this.ComboBox_calc.Size = new System.Drawing.Size(121, 21);
			this.ComboBox_calc.TabIndex = 7;
			// 
			// checkBox_formula
			// 
			this.checkBox_formula.AutoSize = true;
			this.checkBox_formula.Location = new System.Drawing.Point(17, 25);
			this.checkBox_formula.Name = "checkBox_formula";
			this.checkBox_formula.Size = new System.Drawing.Size(114, 17);
			this.checkBox_formula.TabIndex = 6;
			this.checkBox_formula.Text = "checkBox_formula";
			this.checkBox_formula.UseVisualStyleBackColor = true;
			this.checkBox_formula.CheckedChanged += new System.EventHandler(this.checkBox_formula_CheckedChanged);
			// 
			// tabControl_runningtotal
			// 
			this.tabControl_runningtotal.Controls.Add(this.tabPage1);
			this.tabControl_runningtotal.Controls.Add(this.tabPage2);
			this.tabControl_runningtotal.Location = new System.Drawing.Point(3, 4);
			this.tabControl_runningtotal.Name = "tabControl_runningtotal";
			this.tabControl_runningtotal.SelectedIndex = 0;
			this.tabControl_runningtotal.Size = new System.Drawing.Size(326, 298);
			this.tabControl_runningtotal.TabIndex = 0;
			this.tabControl_runningtotal.SelectedIndexChanged += new System.EventHandler(this.tabControl_runningtotal_SelectedIndexChanged);
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.groupBox_general);
			this.tabPage1.Controls.Add(this.groupBox_formula);
			this.tabPage1.Controls.Add(this.groupBox_formatting);
			this.tabPage1.Location = new System.Drawing.Point(4, 22);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage1.Size = new System.Drawing.Size(318, 272);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "tabPage1";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add(this.TextBox_code);
			this.tabPage2.Controls.Add(this.label_code);
			this.tabPage2.Location = new System.Drawing.Point(4, 22);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage2.Size = new System.Drawing.Size(318, 272);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "tabPage2";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// TextBox_code
			// 
			this.TextBox_code.Location = new System.Drawing.Point(5, 21);
			this.TextBox_code.MaxLength = 15000;
			this.TextBox_code.Multiline = true;
			this.TextBox_code.Name = "TextBox_code";
			this.TextBox_code.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.TextBox_code.Size = new System.Drawing.Size(307, 237);
			this.TextBox_code.TabIndex = 1;
			this.TextBox_code.Text = resources.GetString("TextBox_code.Text");
			this.TextBox_code.TextChanged += new System.EventHandler(this.TextBox_code_TextChanged);
			// 
			// label_code
			// 
			this.label_code.AutoSize = true;
			this.label_code.Location = new System.Drawing.Point(6, 5);
			this.label_code.Name = "label_code";
			this.label_code.Size = new System.Drawing.Size(32, 13);
			this.label_code.TabIndex = 2;
			this.label_code.Text = "Code";
			// 
			// Form_running_total
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(319, 325);
			this.ControlBox = false;
			this.Controls.Add(this.tabControl_runningtotal);
			this.Controls.Add(this.button_properties);
			this.Controls.Add(this.button_cancel);
			this.Controls.Add(this.button_ok);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Form_running_total";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.Text = "Form_running_total";
			this.groupBox_general.ResumeLayout(false);
			this.groupBox_general.PerformLayout();
			this.groupBox_formatting.ResumeLayout(false);
			this.groupBox_formatting.PerformLayout();
			this.groupBox_formula.ResumeLayout(false);
			this.groupBox_formula.PerformLayout();
			this.tabControl_runningtotal.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

	}
}
