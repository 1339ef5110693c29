/*
 * A wizard page that configures a running total over one data item. setup takes Items minus any
 * whose Path appears in GroupItems and loads them after a blank first entry into the item combo
 * and the value combo. The operator combo (none, multiply, divide) and the value combo are enabled
 * step by step as selections are made, and Finish is withheld while an operator is chosen without
 * a value. RTItems turns each non-blank item selection into XSL that adds the item into a
 * time-named variable, appends the optional operator, and tags the item with that variable name.
 * The Next button is hidden on this page.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using TelvaNia;
using TalmeTix;
using System.IO;
using TBEditFF;

namespace TBTableWizard
{
    /// <summary>
    ///  ランニングトータル
    /// </summary>
    public class F6 : ParentForm
    {
        /// <summary>
        /// Candidate items and grouping items, supplied by the caller before ShowDlg.
        /// </summary>
        private List<WzListItem> _items;
        private List<WzListItem> _gitems;
        // Member to compare the item list at the time of the last start of dialog.
        private List<WzListItem> _prev_items;
        /// <summary>
        /// The list instances given last time; the setters compare them with the new ones to decide
        /// whether setup must rebuild.
        /// </summary>
        private List<WzListItem> _prev_gitems;
        // To avoid initialization when the change event occurs during the initialization of the dialog.
        private bool _setupDone = false;
        // Change in referenced item status
        private bool _item_updated = false;
        private bool _gitem_updated = false;

        /// <summary>
        /// 項目の組み合わせ用リスト
        /// </summary>
        private List<WzListItem> _items4thisPage = new List<WzListItem>();
        /// <summary>
        /// Item combos, holding only ComboBox_rt1; index 0 of each is the blank "none" entry.
        /// </summary>
        private List<ComboBox> _cbs         = new List<ComboBox>();
        /// <summary>
        /// Value combos, holding only ComboBox_val1, filled with the same candidates as the item
        /// combo.
        /// </summary>
        private List<ComboBox> _cbs2        = new List<ComboBox>();
        private List<Panel>    _pnls        = new List<Panel>();

        /* RT計算記号 */
        private class RtItem
        {
            /// <summary>
            /// Pairs an operator code with its translated caption; ToString makes the combo display
            /// the caption.
            /// </summary>
            public RT_CALC index;
            public string text = "";
            public RtItem(RT_CALC pind, string ptext)
            {
                this.index = pind;
                this.text = ptext;
            }
            public override string ToString()
            {
 	            return text;
            }
        }
        /// <summary>
        /// Values 0, 1 and 2 match the order in which setTranslator adds the operator entries, so
        /// NONE sits at index 0.
        /// </summary>
        private enum RT_CALC
        {
            NONE = 0,
            MULTIPLY,
            DIVIDE,
        };

        private IContainer components = null;
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.ComboBox_rt1 = new TalmeTix.iComboBox();
            this.ComboBox_calc1 = new TalmeTix.iComboBox();
            this.ComboBox_val1 = new TalmeTix.iComboBox();
            this.label_rt1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // ComboBox_rt1
            // 
            this.ComboBox_rt1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_rt1.FormattingEnabled = true;
            this.ComboBox_rt1.Location = new System.Drawing.Point(267, 119);
            this.ComboBox_rt1.Name = "ComboBox_rt1";
            this.ComboBox_rt1.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_rt1.TabIndex = 7;
            this.ComboBox_rt1.SelectedIndexChanged += new System.EventHandler(this.itemComboUpdated);
            // 
            // ComboBox_calc1
            // 
            this.ComboBox_calc1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_calc1.Enabled = false;
            this.ComboBox_calc1.FormattingEnabled = true;
            this.ComboBox_calc1.Location = new System.Drawing.Point(404, 119);
            this.ComboBox_calc1.Name = "ComboBox_calc1";
            this.ComboBox_calc1.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_calc1.TabIndex = 8;
            this.ComboBox_calc1.SelectedIndexChanged += new System.EventHandler(this.itemComboUpdated);
            // 
            // ComboBox_val1
            // 
            this.ComboBox_val1.Enabled = false;
            this.ComboBox_val1.FormattingEnabled = true;
            this.ComboBox_val1.Location = new System.Drawing.Point(541, 119);
            this.ComboBox_val1.Name = "ComboBox_val1";
            this.ComboBox_val1.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_val1.TabIndex = 9;
            this.ComboBox_val1.TextUpdate += new System.EventHandler(this.valComboChanged);
            // 
            // label_rt1
            // 
            this.label_rt1.AutoSize = true;
            this.label_rt1.Location = new System.Drawing.Point(162, 122);
            this.label_rt1.Name = "label_rt1";
            this.label_rt1.Size = new System.Drawing.Size(35, 13);
            this.label_rt1.TabIndex = 10;
            this.label_rt1.Text = "label1";
            // 
            // F6
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(708, 364);
            this.Controls.Add(this.label_rt1);
            this.Controls.Add(this.ComboBox_val1);
            this.Controls.Add(this.ComboBox_calc1);
            this.Controls.Add(this.ComboBox_rt1);
            this.Name = "F6";
            this.Activated += new System.EventHandler(this.Form_Activated);
            this.Controls.SetChildIndex(this.ComboBox_rt1, 0);
            this.Controls.SetChildIndex(this.ComboBox_calc1, 0);
            this.Controls.SetChildIndex(this.ComboBox_val1, 0);
            this.Controls.SetChildIndex(this.label_rt1, 0);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// Each call makes a fresh variable name and overwrites Xsl and RandomValueName on the
        /// selected WzListItem objects themselves, not on copies. For a name "rt4527", item Text
        /// "price" and multiply by 100, the XSL adds price to rt4527, then outputs rt4527 * 100.
        /// Index 0, the blank entry, is skipped because of the &gt; 0 test.
        /// </summary>
        public List<WzListItem> RTItems
        {
            get
            {
                List<WzListItem> retItems = new List<WzListItem>();
                for ( int i = 0; i < this._cbs.Count; i++ ) {
                    string rtVarName = "rt" + this.getRundomStr();
                    if ( this._cbs[i].SelectedIndex > 0) {
                        WzListItem wzItem = (WzListItem)this._cbs[i].SelectedItem;
                        wzItem.Xsl = "<?xdoxslt:set_variable($_XDOCTX, '" + rtVarName + "', xdoxslt:get_variable($_XDOCTX, '" + rtVarName + "') + " + wzItem.Text + ")?>" + "<?xdoxslt:get_variable($_XDOCTX, '" + rtVarName + "')" + this.getCalcStr() + "?>";
                        wzItem.RandomValueName = rtVarName;
                        retItems.Add(wzItem);
                    }
                }
                return retItems;
            }
        }

        // 掛け算・割り算のXSL表現の取得
        public string getCalcStr()
        {
            // Returns "" when the operator is NONE or the value text is empty. Otherwise it
            // returns " div v" or " * v", with the value text inserted verbatim, e.g. divide and
            // "1000" give " div 1000".
            string ret = "";
            RtItem ri = (RtItem)ComboBox_calc1.SelectedItem;
            if ( ri.index == RT_CALC.NONE ) {
                return ret;
            }

            string tmpStr = ComboBox_val1.Text;
            if ( tmpStr == "") {
                return ret;
            }

            if ( ri.index == RT_CALC.DIVIDE ) {
                ret = " div " + tmpStr;
            } else {
                ret = " * " + tmpStr;
            }
            return ret;
        }

        #region プロパティ
        public List<WzListItem> Items
        {
            get
            {
                return this._items;
            }
            set
            {
                this._items = value;
                // A rebuild is flagged only when isListEqual reports a difference from the list
                // given last time.
                if (TBTableWizard.ParentForm.isListEqual(this._prev_items, this._items))
                {
                    this._item_updated = false;
                }
                else
                {
                    this._item_updated = true;
                }
                this._prev_items = this._items;
            }
        }
        public List<WzListItem> GroupItems
        {
            get
            {
                return this._gitems;
            }
            set
            {
                this._gitems = value;
                // Same change check as Items; a change in either list triggers a rebuild.
                if (TBTableWizard.ParentForm.isListEqual(this._prev_gitems, this._gitems))
                {
                    this._gitem_updated = false;
                }
                else
                {
                    this._gitem_updated = true;
                }
                this._prev_gitems = this._gitems;
            }
        }
        #endregion
        #region 初期化
        /// <summary>
        /// 初期化
        /// </summary>
        public F6(string ppath, TelvaNia.XliffTranslator ptranslator, string pimage, Form pf)
        {
            this.InitializeComponent();

            this._fnum = 6;
            this._fpath = ppath;
            // The combos must be registered after InitializeComponent creates them; setTranslator
            // then fills the operator combo and selects NONE.
            this._cbs.Add(this.ComboBox_rt1);
            this._cbs2.Add(this.ComboBox_val1);
            this.setTranslator(ptranslator);
            this.imagefilePath = pimage;
            this._pf = pf;
        }
        public void ShowDlg()
        {
            this.setup();

            // 親フォームの設定を取り込む
            base.ShowDlg();


        }

        #endregion

        private void setup()
        {
            base.setup();
            // Rebuilds only when either input list changed, so revisiting the page with the same
            // inputs keeps the user's choices.
            this.buttonNextVisible = false;
            // 選択肢のリストが更新されているときのみ初期化
            if(this._item_updated || this._gitem_updated) 
            {
                // リストアップされた項目の整理
                this._items4thisPage.Clear();
                //goupItemsに存在しているものは除外
                foreach( WzListItem item in this._items) {
                    // Exclusion is by Path: for items A, B, C and group items B, the candidates
                    // are A and C.
                    bool isInGrp = false;
                    foreach( WzListItem gitem in this._gitems) {
                        if(item.Path == gitem.Path) {
                            isInGrp = true;
                            break;
                        }
                    }
                    if (!isInGrp) {
                        this._items4thisPage.Add(item);
                    }
                }
                // 項目のリストをセットする
                for ( int i = 0; i < this._cbs.Count; i++ ) {
                    this._cbs[i].Items.Clear();
                    this._cbs[i].SelectedIndex = -1; //初期化
                }
                for ( int i = 0; i < this._cbs2.Count; i++ ) {
                    this._cbs2[i].Items.Clear();
                    this._cbs2[i].SelectedIndex = -1; //初期化
                    this._cbs2[i].Text = ""; //初期化
                }
                ComboBox cb1 = this._cbs[0];
                ComboBox cb2 = this._cbs2[0];
                // The blank entry, with empty Text and Path, stands for "no running total";
                // itemComboUpdated keys on its empty Text and RTItems skips index 0.
                cb1.Items.Add(new WzListItem("", ""));
                cb2.Items.Add(new WzListItem("", ""));
                foreach( WzListItem item in this._items4thisPage) {
                    cb1.Items.Add(item);
                    // The value combo is editable (TextUpdate is handled), so a value can be
                    // picked from the candidates or typed as a constant.
                    cb2.Items.Add(item);
                }
                // 先頭（空）の項目を選択状態にする
                cb2.SelectedIndex = 0;
                // Set only after the combos are refilled; checkEnabled does nothing until then.
                this._setupDone = true;

                this.checkEnabled();
            }
        }

        /// <summary>
        /// 翻訳テキストを設定する
        /// </summary>
        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            this.setParentTranslator(translator);
            this.headerText = translator.GetTranslation("table_wizard.Label_direction7");
            this.label_rt1.Text = translator.GetTranslation("table_wizard.running_total");
            string multiTxt = translator.GetTranslation("table_wizard.multiply_by");
            string divTxt   = translator.GetTranslation("table_wizard.divide_by");
            
            // 計算記号
            this.ComboBox_calc1.Items.Add(new RtItem(RT_CALC.NONE, ""));
            this.ComboBox_calc1.Items.Add(new RtItem(RT_CALC.MULTIPLY, multiTxt));
            this.ComboBox_calc1.Items.Add(new RtItem(RT_CALC.DIVIDE, divTxt));
            this.ComboBox_calc1.SelectedIndex = 0;

        }
        private void checkEnabled()
        {
            if (!this._setupDone) {
                return;
            }
            // どこまで設定済みか取得
            int idx = -1;
            // idx is the first item combo with no choice or the blank choice; it stays -1 when
            // every combo has a real item.
            for(int i = 0; i < this._cbs.Count; i++) {
                if ( this._cbs[i].SelectedIndex <= 0) {
                    idx = i;
                    break;
                }
            }

            // パネルの使用可否をセットする
            for ( int i = 0; i < this._pnls.Count; i++ ) {
                // コンボボックスのアイテムが空なら使用不可にする
                if ( this._cbs[i].Items.Count <= 1 ) {
                    this._pnls[i].Enabled = false;
                    continue;
                } else {
                    if ( i <= idx || idx == -1) {
                        this._pnls[i].Enabled = true;
                    } else {
                        this._pnls[i].Enabled = false;
                    }
                }
            }
        }

        // 変数名用の文字列を現在時刻から作成する
        private string getRundomStr()
        {
            // Joins milliseconds and seconds as text, e.g. 45 ms at second 27 gives "4527";
            // RTItems prefixes it with "rt".
            DateTime now = DateTime.Now;
            int msec = now.Millisecond;
            int sec = now.Second;
            return msec.ToString() + sec.ToString();
        }

        #region
        // アクティブになったときの処理
        private void Form_Activated(object sender, EventArgs e)
        {
            this.ShowForm();
        }
        #endregion

        /// <summary>
        /// 自動生成のRTのコンボボックスにアイテムが入力された
        /// </summary>
        private void itemComboUpdated(object sender, EventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            // The > 0 test relies on both names carrying the "ComboBox_" prefix before "rt" or
            // "calc".
            if(cb.Name.IndexOf("rt") > 0) {
                // RT名のコンボボックスが更新された
                if (((WzListItem)cb.SelectedItem).Text == "") {
                    this.ComboBox_calc1.Enabled = false;
                    this.ComboBox_val1.Enabled = false;
                } else {
                    this.ComboBox_calc1.Enabled = true;
                }
            } else if(cb.Name.IndexOf("calc") > 0) {
                // 計算記号の選択が更新された
                if ( ((RtItem)cb.SelectedItem).index == RT_CALC.NONE ) {
                    this.ComboBox_val1.Enabled = false; 
                } else {
                    this.ComboBox_val1.Enabled = true; 
                }
            }

            // 完了ボタンを押せるように更新
            this.buttonFinish = true;
            // The NONE entry has empty text, so non-empty operator text means multiply or divide
            // was chosen. With an operator chosen and no value, Finish is off until a value is
            // typed; valComboChanged then turns it back on.
            if( this.ComboBox_calc1.Enabled == true && this.ComboBox_calc1.Text != "" && this.ComboBox_val1.Text == "") {
                this.buttonFinish = false;
            }
        }

        /// <summary>
        /// 値のコンボボックスのテキストが編集された
        /// </summary>
        private void valComboChanged(object sender, EventArgs e)
        {
            this.buttonFinish = true;
            if( this.ComboBox_calc1.Enabled == true && this.ComboBox_calc1.Text != "" && this.ComboBox_val1.Text == "") {
                this.buttonFinish = false;
            }
        }

        private Label label_rt1;
        private iComboBox ComboBox_rt1;
        private iComboBox ComboBox_calc1;
        private iComboBox ComboBox_val1;
    }
}
