/*
 * A modal WinForms dialog that edits one form-field tag string, either through property controls
 * or as raw code on the Advanced tab. The caller must call setTranslator, setTagStr and optionally
 * setDataPath, FormatType and FormatText before showDlg. setup then reads the existing tag to fill
 * the controls, decides whether the controls can represent it, and may open the Advanced tab
 * instead. While the dialog is open, handlers track whether the code was hand-edited
 * (mCodeUpdated) or a setting changed (mSettingUpdated), and setCode rebuilds the code from the
 * controls. After it closes, the caller reads the showDlg result, getTagStr, FormatType,
 * FormatText, StringToDisplay and OriginalClicked.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Globalization;
using TalmeTix;
using TelvaNia;

namespace TBEditFF
{
	public class Form_edit_formfield : System.Windows.Forms.Form
	{

		/// <summary>
		/// Stays false until setup finishes. setCode, settingUpdated and the type handler return
		/// early while it is false, so the control changes that setup itself makes neither rebuild
		/// the code nor count as user edits.
		/// </summary>
		private bool mSetUpDone	= false;

		/// <summary>
		/// True while TextBox_code differs from mOriginalCode. In that state getTagStr returns the
		/// typed text as it stands, and UpdateUI locks the data and aggregation controls.
		/// </summary>
		private bool mCodeUpdated = false;
		/// <summary>
		/// Set only after setup. UpdateUI reads it only for fields the controls cannot represent,
		/// where it lets OK be enabled.
		/// </summary>
		private bool mSettingUpdated = false;
		/*
		 * 
		 * status and data
		 */
		private string mMes_TooLongCode = "";
		private bool mClicked_ok		=	false;
		private bool mClicked_original	= false;
		/// <summary>
		/// Becomes false when the tag's data field matches no entry in ComboBox_data_field. The
		/// field can then be edited only as code on the Advanced tab.
		/// </summary>
		private bool mCanBeEnabled		= true;
		/// <summary>
		/// Built from every field string, so TagInfo can tell whether the field at
		/// mCurrentFieldIndex is inside a grouping.
		/// </summary>
		private TagManager mTm;
		/// <summary>
		/// Built from this field's tag alone, and scanned in setup to recover its data field,
		/// function and LTR setting.
		/// </summary>
		private TagManager mTmSingleField;
		private bool mIsOnGrouping		= false;
		private int mCurrentFieldIndex	= 0;
		private	string mDataPath		=	"";
		/// <summary>
		/// Never shown on screen. It is filled from the XML file at mDataPath and then flattened
		/// into ComboBox_data_field.
		/// </summary>
		private System.Windows.Forms.TreeView mTvw	= new System.Windows.Forms.TreeView();

		


		private string mTagStr	= "";
		private string mStringToDisplay = "";
		private string mDataField = "";

		private string mCode		= "";

		private string mStr_group_item	= "";
		private string mStr_normal	= "";

		private string mFormatText	= "";
		public string FormatText
		{
			// Reads the combo text on every call, so the caller gets whatever the user typed or
			// picked, not only the value passed in.
			get
			{
				mFormatText = ComboBox_format.Text;
				return mFormatText;
			}
			set
			{
				// Only stores the value. setup copies it into the combo when it is non-empty,
				// after setTypeUI has cleared that combo.
				mFormatText = value;
			}
		}

		// Original code
		private string mOriginalCode	= "";


		/*
		 * Date type format
		 */
		private FormatTypes	mFType;
		public FormatTypes FormatType
		{
			get
			{
				return mFType;
			}
			set
			{
				mFType = value;
			}
		}

		//API
		public int FormatType_i
		{
			get
			{
				return (int)mFType;
			}
			set
			{
				mFType = (FormatTypes)value;
			}
		}






		string mMes_invalid_date	= "";
		string mLabel_text_to_display = "";
		string mLabel_default_number = "";
		string mLabel_default_date = "";
		string mLabel_expression = "";


		#region newMembers_20130725
		/// <summary>
		/// Restore point for the code box. When the type changes from current date/time back to
		/// another type, this text is put back into TextBox_code.
		/// </summary>
		string _OriginalCode4typeUpdate		= "";
		/// <summary>
		/// Re-entrancy guard, set to 1 while ComboBox_type_SelectedIndexChanged runs. It also stops
		/// TextBox_code_TextChanged from overwriting the restore point when the handler clears the
		/// code box.
		/// </summary>
		byte _typeUpdating					= 0;
		string _message4typeUpdate			= "";
		/// <summary>
		/// Hand-edit flag that is put back into mCodeUpdated when the restore point is reinstated.
		/// </summary>
		bool _prevCodeUpdate4typeUpdate		= false;
		#endregion



		public string Code
		{
			get
			{
				return mCode;
			}
			set
			{
				mCode = value;
			}
		}



		public string StringToDisplay
		{
			get{
				// Reads the text box itself, so values typed by the user are returned.
				mStringToDisplay = TextBox_text.Text;
				return mStringToDisplay;
			}
			set{
				mStringToDisplay = value;
				// Writing the text box raises TextChanged, which after setup marks the settings as
				// changed.
				TextBox_text.Text = mStringToDisplay;
			}
		}

		public bool OriginalClicked
		{
			get
			{
				return mClicked_original;
			}
		}
		private System.Windows.Forms.Button button_apply;
		private System.Windows.Forms.Button button_properties;
		private System.Windows.Forms.Button button_cancel;
		private System.Windows.Forms.Button button_ok;
		private System.Windows.Forms.TabControl tabControl_formfield;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.GroupBox groupBox_general;
		private System.Windows.Forms.ComboBox ComboBox_data_field;
		private System.Windows.Forms.Label label_data_field;
		private System.Windows.Forms.TextBox TextBox_text;
		private System.Windows.Forms.Label label_text;
		private System.Windows.Forms.GroupBox groupBox_formatting;
		private System.Windows.Forms.ComboBox ComboBox_format;
		private System.Windows.Forms.Label label_format;
		private System.Windows.Forms.ComboBox ComboBox_type;
		private System.Windows.Forms.Label label_type;
		private System.Windows.Forms.CheckBox CheckBox_LTR;
		private System.Windows.Forms.GroupBox groupBox_dataAggregation;
		private System.Windows.Forms.Label label_scope;
		private System.Windows.Forms.ComboBox ComboBox_function;
		private System.Windows.Forms.Label label_function;
		private System.Windows.Forms.TabPage tabPage2;
		private System.Windows.Forms.TextBox TextBox_code;
		private System.Windows.Forms.Label label_code;
		private System.Windows.Forms.Label label_scop_value;

		private System.ComponentModel.IContainer components;

		public Form_edit_formfield()
		{
			InitializeComponent();
		}



		public void setDataPath(string pPath)
		{
			mDataPath = pPath;
		}

		/// <summary>
		/// Hand-edited code, and code for fields the controls cannot represent, are returned
		/// exactly as typed. Otherwise the tag is rebuilt from the current control values.
		/// </summary>
		public string getTagStr()
		{
			if(mCodeUpdated){
				return TextBox_code.Text;
			}
			if( mCanBeEnabled == false){
				return TextBox_code.Text;
			}

			return generateCode();
		}

		/// <summary>
		/// Wraps the tag in an XSL-FO bidi-override element that forces left-to-right text
		/// direction.
		/// </summary>
		private string putForceLTR(string pStr)
		{
			return "<fo:bidi-override direction=\"ltr\" unicode-bidi=\"bidi-override\">" + pStr + "</fo:bidi-override>";
		}

		public void setTagStr(string pStr)
		{
			mTagStr	= pStr;
		}


		protected void checkAndEnableCalc()
		{
			// Data aggregation is offered only for NUMBER and REGULAR_TEXT.
			if(mFType == FormatTypes.NUMBER ||
				mFType == FormatTypes.REGULAR_TEXT)
			{
				enableCalcUI(true);
			}else{
				enableCalcUI(false);
			}
		}

		
		protected void enableCalcUI(bool flg)
		{
			if(flg == true)
			{
				groupBox_dataAggregation.Enabled = true;
				label_scop_value.ForeColor	= System.Drawing.SystemColors.ControlText;
			}else{

				groupBox_dataAggregation.Enabled = false;
				label_scop_value.ForeColor	= System.Drawing.SystemColors.GrayText;
			}

		}

		protected void enableDataUI(bool flg)
		{
			if(flg == true){
				ComboBox_data_field.Enabled = true;
			}else{
				ComboBox_data_field.Enabled = false;
			}
		}

		/// <summary>
		/// OK is enabled first, so only the branch for fields the controls cannot represent can
		/// disable it; there, OK needs either a code edit or a setting change. Unchecking LTR
		/// raises CheckedChanged, but with mCodeUpdated set, setCode keeps the typed text.
		/// </summary>
		internal void UpdateUI()
		{
			button_ok.Enabled = true;
			if(mCanBeEnabled)
			{
				if(mCodeUpdated)
				{
					enableCalcUI(false);
					enableDataUI(false);


					CheckBox_LTR.Checked = false;
					CheckBox_LTR.Enabled = false;
				}else{
					checkAndEnableCalc();
					enableDataUI(true);
				}
			}else{
				enableCalcUI(false);
				enableDataUI(false);
				CheckBox_LTR.Checked = false;
				CheckBox_LTR.Enabled = false;
				if(mCodeUpdated ||
					mSettingUpdated){
					button_ok.Enabled = true;
				}else{
					button_ok.Enabled = false;
				}
			}

		}

		/// <summary>
		/// Returns false only for a DATE whose text cannot be parsed, after showing the message. A
		/// valid date is written back in normalised form, current date and time clear the text, and
		/// CALCULATION forces the text to "=".
		/// </summary>
		protected bool checkValues()
		{
			FormatTypes type	= (FormatTypes)((ComboItem)ComboBox_type.SelectedItem).ID;

			switch(type){
				case FormatTypes.DATE:
					string strret = "";
					bool flg = this.checkDateValid(ref strret);
					if(flg == true){
						StringToDisplay = strret;
						return true;
					}else{
						MessageBox.Show(mMes_invalid_date);
						return false;
					}
				case FormatTypes.NUMBER:
					//nothing
					break;
				case FormatTypes.CURRENT_DATE:
					StringToDisplay = "";
					break;
				case FormatTypes.CURRENT_TIME:
					StringToDisplay = "";
					break;
				case FormatTypes.CALCULATION:
					StringToDisplay = "=";
					break;
				default:

					break;
			}


			return true;
		}

		/// <summary>
		/// An empty text is accepted and gives an empty result. Otherwise a current-culture parse
		/// is tried first, then an exact match against the format combo's text using the invariant
		/// culture. On success the result is re-rendered with DateTime.ToString().
		/// </summary>
		protected bool checkDateValid(ref string pRetStr)
		{

			string astrToParse	= this.TextBox_text.Text;
			string strFormat	= ComboBox_format.Text;

			if(astrToParse.Length == 0){
				pRetStr = "";
				return true;
			}
			/*
			 * first check without format
			 */
			DateTime result;
			bool flg = System.DateTime.TryParse(astrToParse, out result); 
			if(flg == true){
				pRetStr = System.DateTime.Parse(astrToParse).ToString();
				return true;
			}

			/*
			 * check with format
			 */
			flg = System.DateTime.TryParseExact(astrToParse,
							   strFormat,
							   DateTimeFormatInfo.InvariantInfo,
							   DateTimeStyles.None, out result); 

			if(flg == true){
				pRetStr = System.DateTime.ParseExact(
							   astrToParse,
							   strFormat,
							   DateTimeFormatInfo.InvariantInfo,
							   DateTimeStyles.None).ToString();
				return true;
			}

			


            return false; 
		}


		/// <summary>
		/// Blocks until the dialog closes. It returns true only when OK passes validation; Cancel
		/// and Properties both return false, and OriginalClicked tells Properties apart.
		/// </summary>
		public bool showDlg(string[] pStrArr,int selIndex)
		{
			mTm					= new TagManager(pStrArr);
			string[] strarrSigle = new string[1];
			strarrSigle[0]		= mTagStr;
			mCode				= mTagStr;
			mTmSingleField		= new TagManager(strarrSigle);

			mCurrentFieldIndex	= selIndex;

			setup();
			this.ShowDialog();

			return mClicked_ok;
		}

		/// <summary>
		/// Selects the first item whose ID equals id. If no item matches, the current selection is
		/// kept.
		/// </summary>
		private void setComboSelect(ComboBox pCombo,int id)
		{
			int ct = pCombo.Items.Count;
			for(int i=0;i < ct ;i++)
			{
				ComboItem item = (ComboItem)(pCombo.Items[i]);
				if(item.ID == id)
				{
					pCombo.SelectedIndex = i;
					break;
				}
			}

		}

		private void setTypeUI()
		{
			//check the type
			ComboBox_format.Items.Clear();
			ComboBox_format.Text		= "";
			TextBox_text.Enabled		= true;
			label_text.Text				= mLabel_text_to_display;

			switch(mFType){
				case FormatTypes.REGULAR_TEXT:
					label_text.Text	= mLabel_text_to_display;
					break;
				case FormatTypes.NUMBER:
					ComboBox_format.Items.AddRange(FormField.FORMAT_NUMBER_LIST);
					break;
				case FormatTypes.DATE:
					ComboBox_format.Items.AddRange(FormField.FORMAT_DATE_LIST);
					break;
				// Current date, current time and calculation lock the display text and force its
				// value.
				case FormatTypes.CURRENT_DATE:
					ComboBox_format.Items.AddRange(FormField.FORMAT_DATE_LIST);
					TextBox_text.Enabled	= false;	//100421
					StringToDisplay			= "";
					break;
				case FormatTypes.CURRENT_TIME:
					ComboBox_format.Items.AddRange(FormField.FORMAT_DATE_LIST);
					TextBox_text.Enabled	= false;
					StringToDisplay			= "";
					break;

				

				case FormatTypes.CALCULATION:
					ComboBox_format.Items.AddRange(FormField.FORMAT_NUMBER_LIST);
					TextBox_text.Enabled	= false;
					StringToDisplay			= "=";
					break;
				default:

					break;
			}
		}

		private void setup()
		{

			//Original
			_OriginalCode4typeUpdate			= mOriginalCode	= mCode;

			// Throws unless setTranslator has already filled ComboBox_function.
			ComboBox_function.SelectedIndex = 0;

			// Without a data path the data-field list stays empty and the scope stays
			// non-grouping.
			if(mDataPath.Length > 0){
				XML2Treeview	xml2tvw = new XML2Treeview();
				xml2tvw.draw(mDataPath,mTvw,true);

				/*
				 * convert the treeview to combobox
				 */
				Treeview2Combobox	tv2cb = new Treeview2Combobox();
				TagInfo tgInfo		 = new TagInfo(ref mTm);

				/*
				 * Grouping or Normal scope
				 */
				if(tgInfo.IsOnGouping(mCurrentFieldIndex))
				{
					mIsOnGrouping		=	true;
					label_scop_value.Text =	mStr_group_item;
				}else{
					mIsOnGrouping		=	false;
					label_scop_value.Text	=	mStr_normal;
				}

				tv2cb.AddType		=	Treeview2Combobox.AddTypes.All;
				tv2cb.setCombobox(mTvw,ComboBox_data_field,false);
			}

			ComboBox_data_field.Enabled = true;

			/*
			 *	Edit FormField mode
			 * 
			 */
			bool bCalcIsOnGroup = false;
			bool isEnabeledCalcTag = false;
			Tag tg2;
			int nn;
			// Scans this field's tags. The LTR box follows the TagNormal tags visited, and the
			// scan stops at the first calc tag (taking its field, function and group flag) or at
			// the first tag with inner text. A tag that throws is skipped.
			for(nn = 0; nn < mTmSingleField[0].Count; nn++)
			{
				tg2 = mTmSingleField[0,nn];

				try
				{
					if (tg2 is TagNormal)
						CheckBox_LTR.Checked = (tg2 as TagNormal).BidiOverride;
					if(tg2 is TagCalc)
					{
						//on grouping
						mDataField = (tg2 as TagCalc).DataField;
						setComboSelect(ComboBox_function,(int)(tg2 as TagCalc).CalcType);
						bCalcIsOnGroup = (tg2 as TagCalc).IsOnGroup;
						isEnabeledCalcTag = true;
						break;
					}
					else if (tg2.InsideText.Length>0)
					{
						mDataField	= tg2.InsideText;
						break;
					}
				}
				catch{}
			}
			ComboBox_data_field.Text	= mDataField;

			

			this.TextBox_code.Text	= mCode;



			/*
			 * Type combobox
			 */
			setComboSelect(ComboBox_type,(int)mFType);
			setTypeUI();

			if(mFormatText.Length > 0)
			{
				ComboBox_format.Text	= mFormatText;
			}

			if(mTmSingleField[0].Count > 1)
			{
				mCanBeEnabled = false;
			}

			mCanBeEnabled = checkIfEditableByUI();

			if(mCanBeEnabled == false)
			{
				this.tabControl_formfield.SelectedIndex = 1;
			}

			// If an existing calc tag's group flag differs from where the field actually sits, the
			// Advanced tab is opened. generateCode would use the actual position instead.
			if(
				isEnabeledCalcTag &&
				bCalcIsOnGroup != this.mIsOnGrouping
			)
			{
				this.tabControl_formfield.SelectedIndex = 1;
			}

			this.UpdateUI();
			// Must run after the controls are filled, because it compares freshly generated code
			// with the incoming code.
			checkOriginalCode();

			if(mCodeUpdated){
				this.tabControl_formfield.SelectedIndex = 1;
			}

			//set up done
			mSetUpDone = true;
		}

		private void checkOriginalCode()
		{
			// Any difference, including formatting the generator does not reproduce, marks the
			// code as hand-edited so the incoming text is kept unchanged.
			if(mOriginalCode != this.generateCode())
			{
				mCodeUpdated = true;
				UpdateUI();
			}
		}

		/// <summary>
		/// Builds a single calc tag from the selected function ID, the data-field text and
		/// mIsOnGrouping, then adds the LTR wrapper if that box is checked.
		/// </summary>
		private string generateCode()
		{
			TagCalc calcTag		= new TagCalc("");
			calcTag.CalcType	= (Calc)((ComboItem)ComboBox_function.SelectedItem).ID;
			calcTag.DataField	= ComboBox_data_field.Text;
			calcTag.IsOnGroup	= mIsOnGrouping;
			string str = calcTag.generate();

			if(CheckBox_LTR.Checked){
				str = putForceLTR(str);
			}
			return str;
		}

		private bool checkIfEditableByUI()
		{
			int itemCt = this.ComboBox_data_field.Items.Count;
			for(int i= 0; i < itemCt ;i++)
			{
				ComboItem item = (ComboItem)(this.ComboBox_data_field.Items[i]);
				// Matches by substring of each item's text, so a data field contained in a longer
				// item name counts as found.
				if(item.ToString().IndexOf(mDataField) >= 0)
				{
					return true;
				}
			}
			return false;
		}



		/// <summary>
		/// Makes the current code the new baseline. mOriginalCode is assigned before TextBox_code,
		/// so any TextChanged this raises sees the text as unedited.
		/// </summary>
		private void setCode()
		{
			if(mSetUpDone == false){
				return;
			}
			mCode				= this.getTagStr();
			mOriginalCode		= mCode;
			TextBox_code.Text	= mCode;

			#region newMembers_20130725
			// An empty code is never saved as the restore point.
			if(mCode != "")
			{
				_OriginalCode4typeUpdate	= mCode;
			}
			#endregion
			
		}

		private string getXliffId(string str)
		{
			return "formfield." + str;
		}

		public void setTranslator(TelvaNia.XliffTranslator translator)
		{
			// IDs are cast straight to Calc and FormatTypes elsewhere, so they must match those
			// enums. Function items are listed in display order (IDs 1, 3, 2, 5, 4), and selection
			// goes by ID, not by position.
			ComboBox_function.Items.Add(new TalmeTix.ComboItem(0, " "));
			ComboBox_function.Items.Add(new TalmeTix.ComboItem(1, translator.GetTranslation("calculation.sum")));
			ComboBox_function.Items.Add(new TalmeTix.ComboItem(3, translator.GetTranslation("calculation.average")));
			ComboBox_function.Items.Add(new TalmeTix.ComboItem(2, translator.GetTranslation("calculation.count")));
			ComboBox_function.Items.Add(new TalmeTix.ComboItem(5, translator.GetTranslation("calculation.maximum")));
			ComboBox_function.Items.Add(new TalmeTix.ComboItem(4, translator.GetTranslation("calculation.minimum")));

			ComboBox_type.Items.Add(new TalmeTix.ComboItem(0, translator.GetTranslation("formfield.regular_text")));
			ComboBox_type.Items.Add(new TalmeTix.ComboItem(1, translator.GetTranslation("formfield.number")));
			ComboBox_type.Items.Add(new TalmeTix.ComboItem(2, translator.GetTranslation("formfield.date")));
			ComboBox_type.Items.Add(new TalmeTix.ComboItem(3, translator.GetTranslation("formfield.current_date")));
			ComboBox_type.Items.Add(new TalmeTix.ComboItem(4, translator.GetTranslation("formfield.current_time")));

			button_properties.Text = translator.GetTranslation("button_word_properties");
			button_ok.Text = translator.GetTranslation("button_ok");
			button_cancel.Text = translator.GetTranslation("button_cancel");

			this.Text = translator.GetTranslation("caption_bip_properties");
			groupBox_general.Text = translator.GetTranslation("formfield.general");
			label_data_field.Text = translator.GetTranslation("formfield.data_field");
			groupBox_formatting.Text = translator.GetTranslation("formfield.formatting");
			label_type.Text = translator.GetTranslation("formfield.type");
			label_format.Text = translator.GetTranslation("formfield.format");
			CheckBox_LTR.Text = translator.GetTranslation("formfield.force_ltr");
			groupBox_dataAggregation.Text = translator.GetTranslation("formfield.data_aggregation");
			label_function.Text = translator.GetTranslation("formfield.function");
			label_scope.Text = translator.GetTranslation("formfield.scope");
			label_code.Text = translator.GetTranslation("formfield.code");

			mStr_group_item = translator.GetTranslation("formfield.group_item");

			mStr_normal = translator.GetTranslation("formfield.normal");
			tabPage1.Text = translator.GetTranslation("formfield.properties");
			tabPage2.Text = translator.GetTranslation("formfield.advanced");

			mMes_invalid_date = translator.GetTranslation("message5");
			mLabel_text_to_display = translator.GetTranslation("formfield.text_to_display");

			mLabel_default_number = translator.GetTranslation("formfield.default_number");
			mLabel_default_date =  translator.GetTranslation("formfield.default_date");
			mLabel_expression = translator.GetTranslation("formfield.expression");
			this.label_text.Text = mLabel_text_to_display;
			this.mMes_TooLongCode = translator.GetTranslation("message3");
			_message4typeUpdate = translator.GetTranslation("message11");
		}

		private void settingUpdated()
		{
			if(mSetUpDone == false){
				return;
			}
			mSettingUpdated = true;
		}
		/// <summary>
		/// Returns true, after showing the too-long message, when the generated or typed code is
		/// longer than 393 characters.
		/// </summary>
		private bool checkCodeLength()
		{
			string str = this.getTagStr();
			if(str.Length > 393)
			{
				MessageBox.Show(this.mMes_TooLongCode);
				return true;
			}else{
				return false;
			}
		}

		private void button_ok_Click(object sender, System.EventArgs e)
		{

			/*
			 * Check the values
			 */
			if(checkValues()== false){
				return;
			}
			// In the ExtTemplate word-variables mode, a true result from
			// CommonUtil.checkFFTextTooLong returns early and keeps the dialog open.
			TBProperty TBp	= new TBProperty();
			if(TBp.WordVariablesMode == TBProperty.WVModes.ExtTemplate)
			{
				string str = this.getTagStr();

				if(CommonUtil.checkFFTextTooLong(str)){
					return;
				}
			}




			mClicked_ok = true;

			Close();
		}

		private void button_cancel_Click(object sender, System.EventArgs e)
		{
			mClicked_ok	= false;
			Close();
		}

		private void button_properties_Click(object sender, System.EventArgs e)
		{
			// Closes with mClicked_ok false, so the caller must check OriginalClicked to tell this
			// apart from Cancel.
			mClicked_original	= true;
			Close();
		}

		private void ComboBox_type_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if(mSetUpDone == false){
				return;
			}
			if(_typeUpdating == 1){
				return;
			}
			_typeUpdating	= 1;

			FormatTypes type	= (FormatTypes)((ComboItem)ComboBox_type.SelectedItem).ID;

			bool isTypeCurrentDateTime = false;
			bool isOrgCurrentDateTime	= false;
			if(		type == FormatTypes.CURRENT_DATE ||
					type == FormatTypes.CURRENT_TIME){
				isTypeCurrentDateTime = true;
			}
			if(		mFType == FormatTypes.CURRENT_DATE ||
					mFType == FormatTypes.CURRENT_TIME){
				isOrgCurrentDateTime = true;
			}


			// Only a switch into current date or time from another type asks for confirmation.
			// Cancel re-selects the old type under the guard, and nothing else changes.
			if(		isTypeCurrentDateTime == true &&
					isOrgCurrentDateTime == false){

				DialogResult dlgRet	
				= MessageBox.Show( _message4typeUpdate,
									"Template Builder for Word",
									MessageBoxButtons.OKCancel);
			
				if(dlgRet == DialogResult.Cancel){
					_typeUpdating	= 1;
					setComboSelect(ComboBox_type,(int)mFType);
					_typeUpdating	= 0;
					return;
				}
			}



			this.settingUpdated();

			if(mSetUpDone){
				// The display text is cleared on every accepted type change, and that counts as a
				// settings change.
				TextBox_text.Text = "";
				mSettingUpdated = true;	//100512	instead of: setTextToDefauleValue	
			}

			mFType	= (FormatTypes)((ComboItem)ComboBox_type.SelectedItem).ID;
			setTypeUI();

			checkAndEnableCalc();

			if(isTypeCurrentDateTime == true &&
				isOrgCurrentDateTime == false){

				// Emptying the code box raises TextChanged and sets mCodeUpdated, but the guard
				// keeps the restore point. For example, REGULAR_TEXT to CURRENT_DATE ends with an
				// empty, disabled code box and a disabled LTR box.
				TextBox_code.Text	= "";
				TextBox_code.Enabled = false;

				CheckBox_LTR.Checked = false;
				CheckBox_LTR.Enabled = false;
			}else if(isTypeCurrentDateTime == false){
				if(isOrgCurrentDateTime == true){
					// Switching back, for example CURRENT_DATE to NUMBER, reinstates the saved
					// code. It then restores the hand-edit flag, overriding what the TextChanged
					// raised by the restore set.
					TextBox_code.Text	= this._OriginalCode4typeUpdate;
					TextBox_code.Enabled = true;

					CheckBox_LTR.Enabled = true;


					mCodeUpdated	= this._prevCodeUpdate4typeUpdate;	//100903
				}
			}

		
			UpdateUI();
			_typeUpdating	= 0;


		}


		

		private void TextBox_code_TextChanged(object sender, System.EventArgs e)
		{
			// Typing back the exact baseline text clears the hand-edit flag again.
			if(TextBox_code.Text == mOriginalCode)
			{
				mCodeUpdated = false;
			}else{
				mCodeUpdated = true;

				#region newMembers_20130725
				// Only edits made outside the type handler become the restore point.
				if(_typeUpdating == 0)
				{
					_OriginalCode4typeUpdate	= TextBox_code.Text;
					_prevCodeUpdate4typeUpdate	= true;	
				}
				#endregion
			}
			UpdateUI();
		}

		private void tabControl_formfield_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Switching tabs rebuilds the code, so the Advanced tab shows the current control
			// settings, or keeps the typed text when it was hand-edited.
			UpdateUI();
			setCode();
		}

		private void ComboBox_data_field_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Rebuilds the code before flagging the change. Both calls do nothing during setup.
			setCode();
			settingUpdated();
		}

		private void ComboBox_function_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			setCode();
			settingUpdated();
		}

		private void CheckBox_LTR_CheckedChanged(object sender, System.EventArgs e)
		{
			setCode();
			settingUpdated();
		}

		private void ComboBox_format_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			settingUpdated();



			UpdateUI();
		}


		private void TextBox_text_TextChanged(object sender, System.EventArgs e)
		{
			settingUpdated();

			UpdateUI();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Designer layout that also wires every handler. button_apply is hidden and has no
		/// handler, and TextBox_code starts with text from the form's resources.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_edit_formfield));
			this.button_apply = new System.Windows.Forms.Button();
			this.button_properties = new System.Windows.Forms.Button();
			this.button_cancel = new System.Windows.Forms.Button();
			this.button_ok = new System.Windows.Forms.Button();
			this.tabControl_formfield = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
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
			this.groupBox_dataAggregation = new System.Windows.Forms.GroupBox();
			this.label_scop_value = new System.Windows.Forms.Label();
			this.label_scope = new System.Windows.Forms.Label();
			this.ComboBox_function = new System.Windows.Forms.ComboBox();
			this.label_function = new System.Windows.Forms.Label();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.TextBox_code = new System.Windows.Forms.TextBox();
			this.label_code = new System.Windows.Forms.Label();
			this.tabControl_formfield.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.groupBox_general.SuspendLayout();
			this.groupBox_formatting.SuspendLayout();
			this.groupBox_dataAggregation.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.SuspendLayout();
			// 
			// button_apply
			// 
			this.button_apply.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_apply.Location = new System.Drawing.Point(117, 286);
			this.button_apply.Name = "button_apply";
			this.button_apply.Size = new System.Drawing.Size(75, 23);
			this.button_apply.TabIndex = 9;
			this.button_apply.Text = "Apply";
			this.button_apply.UseVisualStyleBackColor = true;
			this.button_apply.Visible = false;
			// 
			// button_properties
			// 
			this.button_properties.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_properties.Location = new System.Drawing.Point(4, 286);
			this.button_properties.Name = "button_properties";
			this.button_properties.Size = new System.Drawing.Size(111, 23);
			this.button_properties.TabIndex = 10;
			this.button_properties.Text = "Properties";
			this.button_properties.UseVisualStyleBackColor = true;
			this.button_properties.Click += new System.EventHandler(this.button_properties_Click);
			// 
			// button_cancel
			// 
			this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_cancel.Location = new System.Drawing.Point(271, 286);
			this.button_cancel.Name = "button_cancel";
			this.button_cancel.Size = new System.Drawing.Size(75, 23);
			this.button_cancel.TabIndex = 8;
			this.button_cancel.Text = "Cancel";
			this.button_cancel.UseVisualStyleBackColor = true;
			this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
			// 
			// button_ok
			// 
			this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_ok.Location = new System.Drawing.Point(194, 286);
			this.button_ok.Name = "button_ok";
			this.button_ok.Size = new System.Drawing.Size(75, 23);
			this.button_ok.TabIndex = 7;
			this.button_ok.Text = "OK";
			this.button_ok.UseVisualStyleBackColor = true;
			this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
			// 
			// tabControl_formfield
			// 
			this.tabControl_formfield.Controls.Add(this.tabPage1);
			this.tabControl_formfield.Controls.Add(this.tabPage2);
			this.tabControl_formfield.Location = new System.Drawing.Point(4, 4);
			this.tabControl_formfield.Name = "tabControl_formfield";
			this.tabControl_formfield.SelectedIndex = 0;
			this.tabControl_formfield.Size = new System.Drawing.Size(342, 278);
			this.tabControl_formfield.TabIndex = 0;
			this.tabControl_formfield.SelectedIndexChanged += new System.EventHandler(this.tabControl_formfield_SelectedIndexChanged);
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.groupBox_general);
			this.tabPage1.Controls.Add(this.groupBox_formatting);
			this.tabPage1.Controls.Add(this.groupBox_dataAggregation);
			this.tabPage1.Location = new System.Drawing.Point(4, 22);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage1.Size = new System.Drawing.Size(334, 252);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "Properties";
			this.tabPage1.UseVisualStyleBackColor = true;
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
			this.groupBox_general.Size = new System.Drawing.Size(322, 70);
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
			this.ComboBox_data_field.SelectedIndexChanged += new System.EventHandler(this.ComboBox_data_field_SelectedIndexChanged);
			// 
			// TextBox_text
			// 
			this.TextBox_text.Location = new System.Drawing.Point(106, 42);
			this.TextBox_text.Name = "TextBox_text";
			this.TextBox_text.Size = new System.Drawing.Size(157, 20);
			this.TextBox_text.TabIndex = 2;
			this.TextBox_text.Text = "Type";
			this.TextBox_text.TextChanged += new System.EventHandler(this.TextBox_text_TextChanged);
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
			this.groupBox_formatting.Size = new System.Drawing.Size(322, 94);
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
			this.CheckBox_LTR.CheckedChanged += new System.EventHandler(this.CheckBox_LTR_CheckedChanged);
			// 
			// ComboBox_format
			// 
			this.ComboBox_format.FormattingEnabled = true;
			this.ComboBox_format.Location = new System.Drawing.Point(105, 47);
			this.ComboBox_format.Name = "ComboBox_format";
			this.ComboBox_format.Size = new System.Drawing.Size(153, 21);
			this.ComboBox_format.TabIndex = 4;
			this.ComboBox_format.Text = "$#,##0.00;($#,##0.00)";
			this.ComboBox_format.SelectedIndexChanged += new System.EventHandler(this.ComboBox_format_SelectedIndexChanged);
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
			// groupBox_dataAggregation
			// 
			this.groupBox_dataAggregation.Controls.Add(this.label_scop_value);
			this.groupBox_dataAggregation.Controls.Add(this.label_scope);
			this.groupBox_dataAggregation.Controls.Add(this.ComboBox_function);
			this.groupBox_dataAggregation.Controls.Add(this.label_function);
			this.groupBox_dataAggregation.ForeColor = System.Drawing.SystemColors.MenuHighlight;
			this.groupBox_dataAggregation.Location = new System.Drawing.Point(6, 176);
			this.groupBox_dataAggregation.Name = "groupBox_dataAggregation";
			this.groupBox_dataAggregation.Size = new System.Drawing.Size(322, 67);
			this.groupBox_dataAggregation.TabIndex = 22;
			this.groupBox_dataAggregation.TabStop = false;
			this.groupBox_dataAggregation.Text = "Data Aggregation";
			// 
			// label_scop_value
			// 
			this.label_scop_value.AutoSize = true;
			this.label_scop_value.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_scop_value.Location = new System.Drawing.Point(115, 44);
			this.label_scop_value.Name = "label_scop_value";
			this.label_scop_value.Size = new System.Drawing.Size(59, 13);
			this.label_scop_value.TabIndex = 13;
			this.label_scop_value.Text = "Group Item";
			// 
			// label_scope
			// 
			this.label_scope.AutoSize = true;
			this.label_scope.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_scope.Location = new System.Drawing.Point(14, 44);
			this.label_scope.Name = "label_scope";
			this.label_scope.Size = new System.Drawing.Size(38, 13);
			this.label_scope.TabIndex = 12;
			this.label_scope.Text = "Scope";
			// 
			// ComboBox_function
			// 
			this.ComboBox_function.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_function.FormattingEnabled = true;
			this.ComboBox_function.Location = new System.Drawing.Point(106, 18);
			this.ComboBox_function.Name = "ComboBox_function";
			this.ComboBox_function.Size = new System.Drawing.Size(121, 21);
			this.ComboBox_function.TabIndex = 6;
			this.ComboBox_function.SelectedIndexChanged += new System.EventHandler(this.ComboBox_function_SelectedIndexChanged);
			// 
			// label_function
			// 
			this.label_function.AutoSize = true;
			this.label_function.ForeColor = System.Drawing.SystemColors.ControlText;
			this.label_function.Location = new System.Drawing.Point(14, 21);
			this.label_function.Name = "label_function";
			this.label_function.Size = new System.Drawing.Size(48, 13);
			this.label_function.TabIndex = 10;
			this.label_function.Text = "Function";
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add(this.TextBox_code);
			this.tabPage2.Controls.Add(this.label_code);
			this.tabPage2.Location = new System.Drawing.Point(4, 22);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage2.Size = new System.Drawing.Size(334, 252);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "Advanced";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// TextBox_code
			// 
			this.TextBox_code.Location = new System.Drawing.Point(10, 23);
			this.TextBox_code.MaxLength = 15000;
			this.TextBox_code.Multiline = true;
			this.TextBox_code.Name = "TextBox_code";
			this.TextBox_code.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.TextBox_code.Size = new System.Drawing.Size(318, 215);
			this.TextBox_code.TabIndex = 1;
			this.TextBox_code.Text = resources.GetString("TextBox_code.Text");
			this.TextBox_code.TextChanged += new System.EventHandler(this.TextBox_code_TextChanged);
			// 
			// label_code
			// 
			this.label_code.AutoSize = true;
			this.label_code.Location = new System.Drawing.Point(11, 7);
			this.label_code.Name = "label_code";
			this.label_code.Size = new System.Drawing.Size(32, 13);
			this.label_code.TabIndex = 0;
			this.label_code.Text = "Code";
			// 
			// Form_edit_formfield
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(349, 314);
			this.Controls.Add(this.button_apply);
			this.Controls.Add(this.button_properties);
			this.Controls.Add(this.button_cancel);
			this.Controls.Add(this.button_ok);
			this.Controls.Add(this.tabControl_formfield);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Form_edit_formfield";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Text = "Form_edit_formfield";
			this.tabControl_formfield.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.groupBox_general.ResumeLayout(false);
			this.groupBox_general.PerformLayout();
			this.groupBox_formatting.ResumeLayout(false);
			this.groupBox_formatting.PerformLayout();
			this.groupBox_dataAggregation.ResumeLayout(false);
			this.groupBox_dataAggregation.PerformLayout();
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			this.ResumeLayout(false);

		}


	}
}
