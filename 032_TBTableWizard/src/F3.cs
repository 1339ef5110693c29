/*
 * A wizard page where the user builds an ordered selection (right list) from the candidate data
 * items (left list). setup rebuilds the left list only when ForeachPath has changed since the
 * previous assignment. It loads the data file into a hidden TreeView, flattens the nodes under the
 * foreach path into a hidden ComboBox, and wraps each entry as a WzListItem. Moving right appends
 * copies of items, moving left removes them from the right list only, and up/down reorders the
 * right list. checkStatus enables Next and Finish whenever the right list is non-empty; Items
 * returns the right list in display order.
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
    /// 配置するアイテム選択
    /// </summary>
    public class F3 : ParentForm
    {
        /// <summary>
        /// True when the next setup must rebuild both lists; it starts false, so a first
        /// ForeachPath of "" leaves the lists unpopulated.
        /// </summary>
        private bool _updated = false;
        private XliffTranslator _translator;
        // データ参照元（foreach属性指定先）
        private string _foreach   = "";
        /// <summary>
        /// Last value given to ForeachPath, compared against each new assignment to detect a
        /// change.
        /// </summary>
        private string _prev_foreach = "";
        private string _bvfile    = "";
        /// <summary>
        /// One ToolTip instance shared by both list boxes; SetToolTip rebinds its text per control.
        /// </summary>
        private ToolTip _tp = new ToolTip();
        /// <summary>
        /// Read only inside setup's rebuild branch, so a change here takes effect only together
        /// with a new ForeachPath.
        /// </summary>
        private bool _changeDisplay = false;

        private IContainer components = null;
        protected override void Dispose( bool disposing )
        {
            if ( disposing && (components != null) ) {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        private void InitializeComponent()
        {
            this.listBox_left = new System.Windows.Forms.ListBox();
            this.listBox_right = new System.Windows.Forms.ListBox();
            this.button_to_right = new System.Windows.Forms.Button();
            this.button_to_right_all = new System.Windows.Forms.Button();
            this.button_to_left = new System.Windows.Forms.Button();
            this.button_to_left_all = new System.Windows.Forms.Button();
            this.button_up = new System.Windows.Forms.Button();
            this.button_down = new System.Windows.Forms.Button();
            this.button_property = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // listBox_left
            // 
            this.listBox_left.FormattingEnabled = true;
            this.listBox_left.HorizontalScrollbar = true;
            this.listBox_left.Location = new System.Drawing.Point(211, 66);
            this.listBox_left.Name = "listBox_left";
            this.listBox_left.Size = new System.Drawing.Size(150, 212);
            this.listBox_left.TabIndex = 5;
            this.listBox_left.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.listBox_left_DrawItem);
            this.listBox_left.DoubleClick += new System.EventHandler(this.moveSingleItem);
            this.listBox_left.MouseMove += new System.Windows.Forms.MouseEventHandler(this.listBox_MouseMove);
            this.listBox_left.MouseLeave += new System.EventHandler(this.listBox_MouseLeave);
            // 
            // listBox_right
            // 
            this.listBox_right.FormattingEnabled = true;
            this.listBox_right.HorizontalScrollbar = true;
            this.listBox_right.Location = new System.Drawing.Point(430, 66);
            this.listBox_right.Name = "listBox_right";
            this.listBox_right.Size = new System.Drawing.Size(150, 212);
            this.listBox_right.TabIndex = 6;
            this.listBox_right.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.listBox_right_DrawItem);
            this.listBox_right.SelectedIndexChanged += new System.EventHandler(this.listBox_right_SelectedIndexChanged);
            this.listBox_right.DoubleClick += new System.EventHandler(this.moveSingleItem);
            this.listBox_right.MouseMove += new System.Windows.Forms.MouseEventHandler(this.listBox_MouseMove);
            this.listBox_right.MouseLeave += new System.EventHandler(this.listBox_MouseLeave);
            // 
            // button_to_right
            // 
            this.button_to_right.Location = new System.Drawing.Point(382, 106);
            this.button_to_right.Name = "button_to_right";
            this.button_to_right.Size = new System.Drawing.Size(27, 23);
            this.button_to_right.TabIndex = 7;
            this.button_to_right.Text = ">";
            this.button_to_right.UseVisualStyleBackColor = true;
            this.button_to_right.Click += new System.EventHandler(this.moveSingleItem);
            // 
            // button_to_right_all
            // 
            this.button_to_right_all.Location = new System.Drawing.Point(382, 135);
            this.button_to_right_all.Name = "button_to_right_all";
            this.button_to_right_all.Size = new System.Drawing.Size(27, 23);
            this.button_to_right_all.TabIndex = 8;
            this.button_to_right_all.Text = ">>";
            this.button_to_right_all.UseVisualStyleBackColor = true;
            this.button_to_right_all.Click += new System.EventHandler(this.moveAllItems);
            // 
            // button_to_left
            // 
            this.button_to_left.Location = new System.Drawing.Point(382, 184);
            this.button_to_left.Name = "button_to_left";
            this.button_to_left.Size = new System.Drawing.Size(27, 23);
            this.button_to_left.TabIndex = 9;
            this.button_to_left.Text = "<";
            this.button_to_left.UseVisualStyleBackColor = true;
            this.button_to_left.Click += new System.EventHandler(this.moveSingleItem);
            // 
            // button_to_left_all
            // 
            this.button_to_left_all.Location = new System.Drawing.Point(382, 213);
            this.button_to_left_all.Name = "button_to_left_all";
            this.button_to_left_all.Size = new System.Drawing.Size(27, 23);
            this.button_to_left_all.TabIndex = 10;
            this.button_to_left_all.Text = "<<";
            this.button_to_left_all.UseVisualStyleBackColor = true;
            this.button_to_left_all.Click += new System.EventHandler(this.moveAllItems);
            // 
            // button_up
            // 
            this.button_up.Location = new System.Drawing.Point(599, 124);
            this.button_up.Name = "button_up";
            this.button_up.Size = new System.Drawing.Size(27, 23);
            this.button_up.TabIndex = 11;
            this.button_up.Text = "^";
            this.button_up.UseVisualStyleBackColor = true;
            this.button_up.Click += new System.EventHandler(this.moveUpDown);
            // 
            // button_down
            // 
            this.button_down.Location = new System.Drawing.Point(599, 184);
            this.button_down.Name = "button_down";
            this.button_down.Size = new System.Drawing.Size(27, 23);
            this.button_down.TabIndex = 12;
            this.button_down.Text = "v";
            this.button_down.UseVisualStyleBackColor = true;
            this.button_down.Click += new System.EventHandler(this.moveUpDown);
            // 
            // button_property
            // 
            this.button_property.Enabled = false;
            this.button_property.Location = new System.Drawing.Point(445, 284);
            this.button_property.Margin = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.button_property.Name = "button_property";
            this.button_property.Size = new System.Drawing.Size(120, 23);
            this.button_property.TabIndex = 13;
            this.button_property.Text = "Property";
            this.button_property.UseVisualStyleBackColor = true;
            this.button_property.Click += new System.EventHandler(this.button_property_Click);
            // 
            // F3
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(708, 364);
            this.Controls.Add(this.button_property);
            this.Controls.Add(this.button_down);
            this.Controls.Add(this.button_up);
            this.Controls.Add(this.button_to_left_all);
            this.Controls.Add(this.button_to_left);
            this.Controls.Add(this.button_to_right_all);
            this.Controls.Add(this.button_to_right);
            this.Controls.Add(this.listBox_right);
            this.Controls.Add(this.listBox_left);
            this.Name = "F3";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Activated += new System.EventHandler(this.Form_Activated);
            this.Controls.SetChildIndex(this.listBox_left, 0);
            this.Controls.SetChildIndex(this.listBox_right, 0);
            this.Controls.SetChildIndex(this.button_to_right, 0);
            this.Controls.SetChildIndex(this.button_to_right_all, 0);
            this.Controls.SetChildIndex(this.button_to_left, 0);
            this.Controls.SetChildIndex(this.button_to_left_all, 0);
            this.Controls.SetChildIndex(this.button_up, 0);
            this.Controls.SetChildIndex(this.button_down, 0);
            this.Controls.SetChildIndex(this.button_property, 0);
            this.ResumeLayout(false);

        }

        public bool changeDisplay
        {
            get
            {
                return this._changeDisplay;
            }
            set
            {
                this._changeDisplay = value;
            }
        }
        public string bvfile {
            get
            {
                return this._bvfile;
            }
            set
            {
                this._bvfile = value;
            }
        }
        /// <summary>
        /// Write-only; assigning the same path twice, e.g. "data/row" then "data/row" again, clears
        /// _updated so the next setup keeps both lists and the user's selection as they were.
        /// </summary>
        public string ForeachPath
        {
            set
            {
                // 前回と同じof属性指定なら前回の一覧のまま使う
                this._foreach = value;
                if (this._foreach == this._prev_foreach) {
                    this._updated = false;
                } else {
                    this._updated = true;
                }
                this._prev_foreach = this._foreach;
            }
        }

        /// <summary>
        /// Builds a new List on every call, but it holds the same WzListItem objects shown in the
        /// right list, in display order, so Xsl set through the property dialog is carried out.
        /// </summary>
        public List<WzListItem> Items
        {
            get
            {
                List<WzListItem> items = new List<WzListItem>();
                for(int i = 0; i < this.listBox_right.Items.Count; i ++) {
                    items.Add((WzListItem)listBox_right.Items[i]);
                }
                return items;
            }
        }

        public F3(string ppath, TelvaNia.XliffTranslator ptranslator, string pimage, Form pf )
        {
            // Controls must exist before setTranslator, which writes button_property.Text.
            this.InitializeComponent();

            this._fnum = 3;
            this._fpath = ppath;
            this.setTranslator( ptranslator );
            this.imagefilePath = pimage;
            this._pf = pf;
        }
        public void ShowDlg()
        {
            // setup runs before base.ShowDlg so the lists and the Next/Finish state are ready
            // before the page is displayed.
            this.setup();

            // 親フォームの設定を取り込む
            base.ShowDlg();
        }

        #region アクティブになったときの処理
        private void Form_Activated(object sender, EventArgs e)
        {
            this.ShowForm();
        }
        #endregion

        #region
        /// <summary>
        /// ダイアログの初期化処理
        /// </summary>
        private void setup()
        {
            base.setup();

            // ツールチップ設定初期化
            this._tp.InitialDelay  = 15000;
            // Delays are in milliseconds: a tooltip appears only after 15 seconds of hovering and
            // stays up to 20 seconds.
            this._tp.ReshowDelay   = 15000;
            this._tp.AutoPopDelay  = 20000;
            this._tp.ShowAlways    = false;
            // アイテムの色変え
            this.listBox_right.DrawMode = DrawMode.OwnerDrawFixed;
            // The 16-pixel row height matches the 16x16 icon and the 16-pixel text indent used by
            // the DrawItem handlers.
            this.listBox_right.ItemHeight = 16;
            this.listBox_left.DrawMode = DrawMode.OwnerDrawFixed;
            this.listBox_left.ItemHeight = 16;

            // 選択対象のリストが更新されているときのみ初期化
            if(this._updated) 
            {
                // リストアップされた項目の整理
                // "of=データのパス"で指定したパスをルートとしたTree生成
                ComboBox cb = new ComboBox();
                // The ComboBox and TreeView are never added to the form; they serve only as
                // intermediate containers for the conversion.
                TreeView tv = new TreeView();
                XML2Treeview xml2tv = new XML2Treeview();
                xml2tv.BVFile = this._bvfile;
                xml2tv.setDispalyChange(this._changeDisplay);
                xml2tv.draw( this._fpath, tv, true);

                Treeview2Combobox tree2cb = new Treeview2Combobox();
                // RootNodePath limits the flattened entries to the subtree under the foreach path.
                tree2cb.AddType = Treeview2Combobox.AddTypes.NOATTR;
                tree2cb.RootNodePath = this._foreach;
                tree2cb.changeDisplay = this._changeDisplay;
                tree2cb.setCombobox( tv, cb, false);

                // 前回項目をクリア
                this.listBox_left.Items.Clear();
                // The right list is cleared too, so a changed data root discards any earlier
                // selection.
                this.listBox_right.Items.Clear();
                // リストに項目を追加
                foreach(ComboItem item in cb.Items) {
                    string tmpPath  = ((TreeNodeItem)item.Value).OriginalFullPath;
                    // Takes the last path segment, e.g. "/root/row/price" gives "price"; a path
                    // with no slash gives LastIndexOf -1, so the whole path is kept.
                    string tmpText  = tmpPath.Substring( tmpPath.LastIndexOf("/") + 1);
                    string tmpDisp  = ((TreeNodeItem)item.Value).Label;
                    // An empty node label falls back to the combo entry's own text.
                    if(tmpDisp.Length < 1) {
                        tmpDisp = item.ToString();
                    }

                    WzListItem wzItem = this.createWzItem(tmpText, tmpPath, tmpDisp, ((TreeNodeItem)item.Value).Type, ((TreeNodeItem)item.Value).Prefix);
                    this.listBox_left.Items.Add(wzItem);
                }
            }

            // 完了ボタン、次へボタンの初期化
            this.checkStatus();
        }

        /// <summary>
        /// Every move goes through here, so the right list holds fresh objects separate from those
        /// in the left list.
        /// </summary>
        private WzListItem createWzItem(string pText, string pPath, string pDisp, string pType, string pPrefix)
        {
            return new WzListItem(pText, pPath) {
                        DispText = pDisp
                        , Type = pType
                        , Prefix = pPrefix
                    };
        }

        /// <summary>
        /// 状態によってボタンの有効・無効を設定する
        /// </summary>
        private void checkStatus()
        {
            if(this.listBox_right.Items.Count <= 0) {
                this.buttonNext = false;
                this.buttonFinish = false;
            } else {
                this.buttonNext = true;
                this.buttonFinish = true;
            }
        }

        /// <summary>
        /// "&gt;&gt;" appends a copy of every left item to the end of the right list, even items
        /// already there, so duplicates can appear. "&lt;&lt;" simply empties the right list. The
        /// left list is never changed.
        /// </summary>
        private void moveAllItems(object sender, EventArgs e)
        {
            Button btn = sender as Button;

            ListBox srcLB, dstLB;
            bool right = true;
            // Any sender other than this button name is treated as the leftward "<<" case.
            if(btn.Name == "button_to_right_all") {
                srcLB = this.listBox_left;
                dstLB = this.listBox_right;
            } else {
                dstLB = this.listBox_left;
                srcLB = this.listBox_right;
                right = false;
            }
            // BeginUpdate/EndUpdate suppress repainting while many items are added.
            dstLB.BeginUpdate();
            if (right) {
                foreach ( WzListItem wzItem in srcLB.Items) {
                    WzListItem newWzItem = this.createWzItem(wzItem.Text, wzItem.Path, wzItem.DispText, wzItem.Type, wzItem.Prefix);
                    dstLB.Items.Add(newWzItem);
                }
            }
            dstLB.EndUpdate();
            if (!right) {
                srcLB.Items.Clear();
            }
            this.checkStatus();
        }


        /// <summary>
        /// 選択肢リストの項目を一つ移動する処理
        /// </summary>
        private void moveSingleItem(object sender, EventArgs e)
        {
            // Direction comes from the sender: the ">" button or a double-click on the left list
            // copies rightward; "<" or a double-click on the right list removes from the right
            // list. A sender of any other type keeps the default rightward direction.
            ListBox srcLB, dstLB;
            bool right = true;
            // ボタンから呼ばれた場合
            if(sender.GetType().Name == "Button") {
                Button btn = sender as Button;
                if(btn.Name == "button_to_right") {
                    right = true;
                } else {
                    right = false;
                }
            } else if(sender.GetType().Name == "ListBox") {
                // リストボックスから呼ばれている場合
                ListBox lb = sender as ListBox;
                if(lb.Name == "listBox_left") {
                    right = true;
                } else {
                    right = false;
                }
            }
            if(right) {
                srcLB = this.listBox_left;
                dstLB = this.listBox_right;
            } else {
                dstLB = this.listBox_left;
                srcLB = this.listBox_right;
            }
            int selectedIdx = srcLB.SelectedIndex;
            if(selectedIdx >= 0) {
                WzListItem wzItem = (WzListItem)srcLB.SelectedItem;
                if (right) {
                    // 選択項目を移動先にコピー
                    WzListItem newWzItem = this.createWzItem(wzItem.Text, wzItem.Path, wzItem.DispText, wzItem.Type, wzItem.Prefix);
                    dstLB.Items.Add(newWzItem);
                }
                // The selection advances before any removal. With left items A, B, C and A
                // selected, one ">" click copies A and highlights B, so repeated clicks walk down
                // the list; on the last row the selection stays put.
                if(selectedIdx + 1 < srcLB.Items.Count) {
                    srcLB.SelectedIndex = srcLB.SelectedIndex + 1;
                }
                if (!right) {
                    // 移動元から項目削除
                    srcLB.Items.RemoveAt(selectedIdx);
                }
                // Focus returns to the source list so keyboard use and further clicks continue
                // there.
                srcLB.Select();
            }
            this.checkStatus();
        }


        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            this._translator = translator;
            // 親フォームのもろもろを翻訳
            this.setParentTranslator( translator );
            // このフォーム特有のものを翻訳
            this.headerText          = translator.GetTranslation( "table_wizard.Label_direction2" );
            // The property button caption uses the running-total text.
            this.button_property.Text = translator.GetTranslation( "table_wizard.running_total" );
        }

        /// <summary>
        /// リストボックスにツールチップを引っ掛けておく
        /// 一度作ったツールチップは同じ部品に対して使いまわせる
        /// </summary>
        /// <param name="lb"></param>
        /// <param name="X"></param>
        /// <param name="Y"></param>
        private void setToolTipText(ListBox lb, int X, int Y)
        {
            // When the mouse is not over an item, IndexFromPoint gives -1; indexing with it
            // throws, the empty catch swallows it, and the tooltip is left as it was.
            try {
                string toolTipText = lb.Items[lb.IndexFromPoint(X, Y)].ToString();
                if(toolTipText.Length > 0) {
                    this._tp.SetToolTip( lb, toolTipText );
                } else {
                    // Empty item text clears the bound tip and hides any visible one.
                    this._tp.SetToolTip( lb, "" );
                    this._tp.Hide( lb );
                }
            } catch {
            }
        }
        #endregion
        /// <summary>
        /// Reorders only the right list by removing the selected item and reinserting it one step
        /// away. For [A,B,C] with B selected, "^" removes index 1 to give [A,C], then inserts B at
        /// 0 to give [B,A,C] and selects index 0. It returns early with no selection, fewer than
        /// two items, "^" on the top row, or "v" on the bottom row.
        /// </summary>
        private void moveUpDown(object sender, EventArgs e)
        {
            Button btn = sender as Button;
            { 
            // 右のリストと決め打ち
            ListBox lb = this.listBox_right;
            if(lb.SelectedIndex < 0 || lb.Items.Count < 2) return;

            int selectedIdx = lb.SelectedIndex;
            WzListItem wzItem = (WzListItem)lb.SelectedItem;
            int newIdx;
            if(btn.Name == "button_up") {
                if(selectedIdx == 0) return;
                newIdx = selectedIdx - 1;
            } else {
                // 要素数 -1 は最後のインデックスの値
                if(lb.SelectedIndex == lb.Items.Count-1) return;
                newIdx = selectedIdx + 1;
            }

            // いったん指定項目を削除し、指定位置に挿入する
            lb.Items.RemoveAt(selectedIdx);
            lb.Items.Insert(newIdx, wzItem);
            // Reselecting the moved item lets repeated clicks keep moving the same item.
            lb.SetSelected(newIdx, true);
            }
        }
        /// <summary>
        /// Rows whose item has a non-empty RandomValueName, which F6.RTItems sets, get the rt.ico
        /// icon drawn from the image folder in the first 16 pixels. The icon file is loaded on
        /// every paint of such a row. Text is drawn after a 16-pixel indent, and any drawing
        /// exception is swallowed.
        /// </summary>
        private void listBox_right_DrawItem(object sender, DrawItemEventArgs e)
        {
            if(e.Index == -1) {
                return;
            }
            try {
                // 枠線の描画
                e.DrawBackground();
                // RTの場合はアイコン表示
                if(((WzListItem)this.listBox_right.Items[e.Index]).RandomValueName.Length > 0) {
                    TBPath tp = new TBPath();
                    string filename = tp.getIMGPath() + "\\rt.ico";
                    Icon icon = new Icon(filename);
                    e.Graphics.DrawIcon( icon, new Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16));
                }
                // 下地の描画・文字の追加
                Color c;
                // A background that differs from the list's own means the row is selected; its
                // text is then drawn in the list background colour to contrast with the highlight,
                // otherwise in the foreground colour.
                if(e.BackColor != this.listBox_right.BackColor) {
                    c = this.listBox_right.BackColor;
                } else {
                    c = this.listBox_right.ForeColor;
                }
                using (Brush b = new SolidBrush( c ))
                    e.Graphics.DrawString(this.listBox_right.Items[e.Index].ToString(), e.Font, b, new RectangleF(e.Bounds.X + 16, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height));
                // フォーカスの状態によって、
                e.DrawFocusRectangle();
            } catch ( Exception) {
                // Index　の例外が起こる（アイテム削除に起因？）が処理には影響しない
            }
        }

        /// <summary>
        /// Opens FRT2 with the selected right item and every left item as the available choices,
        /// then copies the dialog item's Xsl back onto the selected right item. Any exception
        /// inside is swallowed, and the list is still asked to update afterwards.
        /// </summary>
        private void button_property_Click(object sender, EventArgs e)
        {
            if(this.listBox_right.SelectedIndex < 0) {
                return;
            }
            try {
                // 使用可能な項目リスト
                List<WzListItem> lst = new List<WzListItem>();
                for(int i = 0; i < this.listBox_left.Items.Count; i++) {
                    lst.Add((WzListItem)this.listBox_left.Items[i]);
                }
                FRT2 frt2 = new FRT2();
                frt2.Item     = (WzListItem)listBox_right.SelectedItem;
                frt2.Items    = lst;
                frt2.setTranslator( this._translator );
                frt2.ShowDlg();
                ((WzListItem)listBox_right.SelectedItem).Xsl = frt2.Item.Xsl;
            } catch {
            }
            this.listBox_right.Update();
        }

        /// <summary>
        /// The property button is usable only while a right-list item is selected.
        /// </summary>
        private void listBox_right_SelectedIndexChanged(object sender, EventArgs e)
        {
            if(this.listBox_right.SelectedIndex < 0) {
                this.button_property.Enabled = false;
            } else {
                this.button_property.Enabled = true;
            }
        }

        /// <summary>
        /// Same drawing as the right list but without the icon; the text keeps the same 16-pixel
        /// indent.
        /// </summary>
        private void listBox_left_DrawItem(object sender, DrawItemEventArgs e)
        {
            try {
                if(e.Index == -1) {
                    return;
                }
                // 枠線の描画
                e.DrawBackground();
                // 下地の描画・文字の追加
                Color c;
                if(e.BackColor != this.listBox_left.BackColor) {
                    c = this.listBox_left.BackColor;
                } else {
                    c = this.listBox_left.ForeColor;
                }
                using (Brush b = new SolidBrush( c ))
                    e.Graphics.DrawString(this.listBox_left.Items[e.Index].ToString(), e.Font, b, new RectangleF(e.Bounds.X + 16, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height));
                // フォーカスの状態によって、
                e.DrawFocusRectangle();
            } catch ( Exception) {
                // Index　の例外が起こる（アイテム削除に起因？）が処理には影響しない
            }
        }

        /// <summary>
        /// リストボックスにマウスが乗ってくるとツールチップが表示される
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void listBox_MouseMove(object sender, MouseEventArgs e)
        {
            this.setToolTipText( (ListBox)sender, e.X, e.Y);
        }
        private void listBox_MouseLeave(object sender, EventArgs e)
        {
            // Hides any tip when the pointer leaves either list, since both share _tp.
            this._tp.Hide( (ListBox)sender );
        }

        private ListBox listBox_left;
        private ListBox listBox_right;
        private Button button_to_right;
        private Button button_to_right_all;
        private Button button_to_left;
        private Button button_to_left_all;
        private Button button_up;
        private Button button_down;
        private Button button_property;
    }
}
