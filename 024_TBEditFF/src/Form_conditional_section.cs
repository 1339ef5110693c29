/*
 * A modal dialog that builds and edits one conditional tag through ConditionalSectionTagEditor.
 * setup parses the stored tag, or an empty one when inserting, into the controls. After that,
 * every control change regenerates the tag into the Advanced code box. Typing in that box so that
 * it differs from mOriginalCode sets mCodeUpdated, which disables the Properties tab and makes
 * getTagStr return the typed text as it is. Callers set Inserting, then call setTranslator, which
 * fills the condition and type lists. They then pass the data path and tag and call showDlg; its
 * result and OriginalClicked tell which button closed the dialog.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using TalmeTix;
using TelvaNia;

namespace TBEditFF
{
	/// <summary>
	/// Conditional region dialog: one condition on one data field, written as the start tag
	/// &lt;?if:...?&gt; through ConditionalSectionTagEditor (the caller adds &lt;?end if?&gt;).
	/// Built like its sibling Form_conditional_format.
	/// </summary>
	public class Form_conditional_section : Form
	{
		private TabControl tabControl1 = new TabControl();
		private TabPage tabPage1 = new TabPage();
		private TabPage tabPage2 = new TabPage();
		private Label Label_data_field = new Label();
		private Label Label_condition = new Label();
		private Label Label_type = new Label();
		private Label Label_text = new Label();
		private Label Label_code = new Label();
		private iComboBox ComboBox_data_field = new iComboBox();
		private iComboBox ComboBox_condition = new iComboBox();
		private iComboBox ComboBox_condition_value = new iComboBox();
		private iComboBox ComboBox_type = new iComboBox();
		private TextBox Textbox_text = new TextBox();
		private TextBox TextBox_code = new TextBox();
		private Button button_ok = new Button();
		private Button button_cancel = new Button();
		private Button button_original = new Button();

		private bool mIsInserting = false;
		private string mDataPath = "";
		private string mTagStr = "";
		private string mOriginalCode = "";
		private bool mCodeUpdated = false;
		private bool mSetUpDone = false;
		private bool mClicked_ok = false;
		private bool mClicked_original = false;
		private ConditionalSectionTagEditor mCste;
		private TreeView mTvw = new TreeView();
		private XML2Treeview _xml2t = new XML2Treeview();

		public Form_conditional_section()
		{
			Control[] page1 = { Label_data_field, ComboBox_data_field, Label_condition, ComboBox_condition,
				ComboBox_condition_value, Label_type, ComboBox_type, Label_text, Textbox_text };
			// Gives the row of each control in page1, index for index; the y position is 15 + 30 *
			// row, so row 3 (the text label and box) sits at y 105.
			int[] row = { 0, 0, 1, 1, 1, 2, 2, 3, 3 };
			for (int i = 0; i < page1.Length; i++)
			{
				// Labels in the left column, inputs in the right one; the value sits beside its condition.
				bool lbl = page1[i] is Label;
				page1[i].Location = new Point(lbl ? 10 : 130, 15 + 30 * row[i]);
				page1[i].Size = new Size(lbl ? 115 : 150, 20);
			}
			// Replaces the loop's placement of (130, 45) and width 150, which would cover
			// ComboBox_condition; the value box moves to x 285 on the same row, 130 wide.
			ComboBox_condition_value.Location = new Point(285, 45);
			ComboBox_condition_value.Size = new Size(130, 20);
			// With DropDownList, a condition or type can only be one of the items setTranslator
			// adds, so SelectedIndex stays -1 until one is picked or setCombo matches. The data
			// field and value boxes stay editable, so typed text reaches generateCode.
			ComboBox_condition.DropDownStyle = ComboBoxStyle.DropDownList;
			ComboBox_type.DropDownStyle = ComboBoxStyle.DropDownList;
			// StringToDisplay reads and writes this box; generateCode does not use it.
			Textbox_text.Text = "C";
			tabPage1.Controls.AddRange(page1);
			Label_code.Text = "Code";
			Label_code.Location = new Point(7, 5);
			TextBox_code.Multiline = true;
			TextBox_code.Location = new Point(7, 25);
			TextBox_code.Size = new Size(405, 150);
			tabPage2.Controls.AddRange(new Control[] { Label_code, TextBox_code });
			tabControl1.TabPages.AddRange(new TabPage[] { tabPage1, tabPage2 });
			tabControl1.Location = new Point(7, 7);
			tabControl1.Size = new Size(426, 210);
			button_original.Location = new Point(7, 225);
			button_original.Size = new Size(111, 23);
			button_original.Text = "Word Properties";
			button_ok.Location = new Point(277, 225);
			button_ok.Text = "OK";
			button_cancel.Location = new Point(358, 225);
			button_cancel.Text = "Cancel";
			Controls.AddRange(new Control[] { tabControl1, button_original, button_ok, button_cancel });
			ClientSize = new Size(440, 255);
			FormBorderStyle = FormBorderStyle.FixedSingle;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowIcon = false;
			ShowInTaskbar = false;
			Text = "Conditional Region";
			AcceptButton = button_ok;
			CancelButton = button_cancel;
			button_ok.Click += button_ok_Click;
			// Cancel leaves mClicked_ok false, so showDlg returns false.
			button_cancel.Click += delegate { mClicked_ok = false; Close(); };
			// Word Properties closes without setting mClicked_ok, so showDlg returns false and
			// OriginalClicked is true.
			button_original.Click += delegate { mClicked_original = true; Close(); };
			// The editable boxes report TextChanged and the two DropDownList boxes report
			// SelectedIndexChanged, so typing and picking both regenerate the code.
			ComboBox_data_field.TextChanged += control_Changed;
			ComboBox_condition.SelectedIndexChanged += control_Changed;
			ComboBox_condition_value.TextChanged += control_Changed;
			ComboBox_type.SelectedIndexChanged += control_Changed;
			TextBox_code.TextChanged += TextBox_code_TextChanged;
		}

		/// <summary>
		/// Must be set before setTranslator, which picks the caption from it, and before showDlg,
		/// whose setup clears the tag and hides Word Properties when it is true.
		/// </summary>
		public bool Inserting
		{
			set { mIsInserting = value; }
			get { return mIsInserting; }
		}

		public string StringToDisplay
		{
			get { return Textbox_text.Text; }
			set { Textbox_text.Text = value; }
		}

		public bool OriginalClicked
		{
			get { return mClicked_original; }
		}

		/// <summary>
		/// Passed to XML2Treeview.draw in setup; an empty path leaves both field lists unfilled,
		/// and fields can then only be typed.
		/// </summary>
		public void setDataPath(string pPath)
		{
			mDataPath = pPath;
		}

		/// <summary>
		/// Ignored when Inserting is true, because setup then resets mTagStr to empty.
		/// </summary>
		public void setTagStr(string pStr)
		{
			mTagStr = pStr;
		}

		/// <summary>
		/// Hand-edited code is returned as it is; otherwise the tag is rebuilt from the controls.
		/// </summary>
		public string getTagStr()
		{
			if (mCodeUpdated)
			{
				return TextBox_code.Text;
			}
			return generateCode();
		}

		/// <summary>
		/// Blocks until the dialog closes; true only when button_ok_Click got past its length
		/// check.
		/// </summary>
		public bool showDlg()
		{
			setup();
			ShowDialog();
			return mClicked_ok;
		}

		/// <summary>
		/// Copies the controls into mCste and asks it for the tag text. Condition and type are
		/// copied only when something is selected; otherwise mCste keeps the values it parsed.
		/// mCste exists only after setup, so this needs showDlg to have run.
		/// </summary>
		private string generateCode()
		{
			mCste.DataValue = ComboBox_data_field.Text;
			if (ComboBox_condition.SelectedIndex > -1)
			{
				mCste.Condition = (ConditionalFormatCondition)((ComboItem)ComboBox_condition.SelectedItem).ID;
			}
			mCste.ConditionValue = ComboBox_condition_value.Text;
			// The value counts as an element name only when its text exactly matches an entry in
			// the list filled from the data tree; other text goes in as a plain value.
			mCste.IsElementName = ComboBox_condition_value.FindStringExact(ComboBox_condition_value.Text) > -1;
			if (ComboBox_type.SelectedIndex > -1)
			{
				mCste.DataType = (IfDataType)((ComboItem)ComboBox_type.SelectedItem).ID;
			}
			return mCste.getTagStr();
		}

		/// <summary>
		/// setTranslator and Inserting come first, as for Form_conditional_format.
		/// </summary>
		private void setup()
		{
			button_original.Visible = !mIsInserting;
			if (mIsInserting)
			{
				// Starting the editor from an empty tag means the controls open with its default
				// values.
				mTagStr = "";
			}
			mCste = new ConditionalSectionTagEditor(mTagStr);
			if (mDataPath.Length > 0)
			{
				_xml2t.draw(mDataPath, mTvw, true);
				Treeview2Combobox td2c = new Treeview2Combobox();
				td2c.AddType = Treeview2Combobox.AddTypes.NoChild;
				// Both the data field list and the value list are filled from the same tree.
				td2c.setCombobox(mTvw, ComboBox_data_field, false);
				td2c.setCombobox(mTvw, ComboBox_condition_value, false);
			}
			// While these controls are being filled, mSetUpDone is still false, so control_Changed
			// and TextBox_code_TextChanged return without regenerating the code.
			ComboBox_data_field.Text = mCste.DataValue;
			setCombo((int)mCste.Condition, ComboBox_condition);
			setCombo((int)mCste.DataType, ComboBox_type);
			ComboBox_condition_value.Text = mCste.ConditionValue;
			// When inserting, the baseline is the code generated from the default values; when
			// editing, it is the stored tag exactly as given.
			mOriginalCode = mIsInserting ? generateCode() : mTagStr;
			TextBox_code.Text = mOriginalCode;
			// A stored tag the controls cannot rebuild opens on the Advanced tab as raw code.
			mCodeUpdated = !mIsInserting && mOriginalCode != generateCode();
			if (mCodeUpdated)
			{
				tabControl1.SelectedIndex = 1;
			}
			// Only from here on do the change handlers regenerate the code or compare it.
			mSetUpDone = true;
			UpdateUI();
		}

		/// <summary>
		/// Selects the first item whose ID equals pc. If nothing matches, the selection stays as it
		/// was, which is -1 on the first showing.
		/// </summary>
		private void setCombo(int pc, ComboBox pcb)
		{
			for (int i = 0; i < pcb.Items.Count; i++)
			{
				if (pc == ((ComboItem)pcb.Items[i]).ID)
				{
					pcb.SelectedIndex = i;
					break;
				}
			}
		}

		private void UpdateUI()
		{
			tabPage1.Enabled = !mCodeUpdated;
			// OK needs a data field, a condition other than the blank item at index 0, and a
			// value; hand-edited code enables it on its own.
			button_ok.Enabled = mCodeUpdated || (ComboBox_data_field.Text.Length > 0
				&& ComboBox_condition.SelectedIndex > 0 && ComboBox_condition_value.Text.Length > 0);
		}

		private void control_Changed(object sender, EventArgs e)
		{
			// Once the code has been hand-edited, the controls no longer overwrite it.
			if (!mSetUpDone || mCodeUpdated) { return; }
			// Storing the new code as the baseline before writing it into the box lets
			// TextBox_code_TextChanged find the two equal, so mCodeUpdated stays false.
			mOriginalCode = generateCode();
			TextBox_code.Text = mOriginalCode;
			UpdateUI();
		}

		private void TextBox_code_TextChanged(object sender, EventArgs e)
		{
			if (!mSetUpDone) { return; }
			// Typing back exactly the generated text clears mCodeUpdated and re-enables the
			// Properties tab.
			mCodeUpdated = TextBox_code.Text != mOriginalCode;
			UpdateUI();
		}

		public void setTranslator(XliffTranslator translator)
		{
			// The caption depends on Inserting, so that property must be set before this call.
			this.Text = translator.GetTranslation(Inserting ? "menu2007.conditional_region" : "caption_bip_properties");
			// Items are appended on every call. IDs 0 to 6 are the values generateCode casts to
			// ConditionalFormatCondition and that setCombo matches; ID 0 is the blank entry that
			// UpdateUI does not accept.
			ComboBox_condition.Items.Add(new ComboItem(0, " "));
			ComboBox_condition.Items.Add(new ComboItem(1, translator.GetTranslation("conditionalformat.equal_to")));
			ComboBox_condition.Items.Add(new ComboItem(2, translator.GetTranslation("conditionalformat.not_equal_to")));
			ComboBox_condition.Items.Add(new ComboItem(3, translator.GetTranslation("conditionalformat.greater_than")));
			ComboBox_condition.Items.Add(new ComboItem(4, translator.GetTranslation("conditionalformat.less_than")));
			ComboBox_condition.Items.Add(new ComboItem(5, translator.GetTranslation("conditionalformat.greater_than_or_equal_to")));
			ComboBox_condition.Items.Add(new ComboItem(6, translator.GetTranslation("conditionalformat.less_than_or_equal_to")));
			// IDs 0 and 1 are cast to IfDataType in generateCode.
			ComboBox_type.Items.Add(new ComboItem(0, translator.GetTranslation("sort.type_date_text")));
			ComboBox_type.Items.Add(new ComboItem(1, translator.GetTranslation("sort.number")));
			Label_data_field.Text = translator.GetTranslation("conditionalformat.data_field");
			Label_condition.Text = translator.GetTranslation("conditionalformat.condition1");
			Label_type.Text = translator.GetTranslation("formfield.type");
			Label_text.Text = translator.GetTranslation("conditionalformat.text_to_display");
			tabPage1.Text = translator.GetTranslation("formfield.properties");
			tabPage2.Text = translator.GetTranslation("formfield.advanced");
			Label_code.Text = translator.GetTranslation("formfield.code");
			button_ok.Text = translator.GetTranslation("button_ok");
			button_cancel.Text = translator.GetTranslation("button_cancel");
			button_original.Text = translator.GetTranslation("button_word_properties");
		}

		private void button_ok_Click(object sender, EventArgs e)
		{
			// A new TBProperty is created on each click to read the word-variable mode.
			TBProperty tp = new TBProperty();
			// As in Form_conditional_format: without word variables a too long text keeps the dialog open.
			if (tp.WordVariablesMode == TBProperty.WVModes.noworkaround && CommonUtil.checkFFTextTooLong(getTagStr()))
			{
				return;
			}
			mClicked_ok = true;
			Close();
		}
	}
}
