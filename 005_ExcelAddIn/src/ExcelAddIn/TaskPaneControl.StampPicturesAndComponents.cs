/*
 * Handles the task pane's picture boxes. The logo shrinks by one pixel while the mouse is over it.
 * Double-clicking the seal or signature box lets the user replace that image from a downloaded
 * ZIP. Each replace handler asks for confirmation and opens a ZIP picker in the Downloads folder.
 * It then extracts the matching .emf, .png and .pdf entries into the per-user Image folder under
 * ApplicationData, which ThisAddIn_Startup creates. Finally it reloads only the .png: the seal
 * image is scaled down, while the signature is redrawn onto a bitmap the size of its box.
 */
using Microsoft.Office.Tools.Excel;
using System;
using System.IO;
using System.IO.Compression;
using System.Windows.Forms;
using System.Drawing;

namespace ExcelAddIn
{
    public partial class TaskPaneControl : UserControl
    {
        /// <summary>
        /// Container that InitializeComponent hands to the tooltip; Dispose releases it.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Works as a pair with MouseLeave below: entering shrinks the logo box by one pixel each
        /// way and leaving grows it back, so the two handlers must stay balanced. With SizeMode
        /// Zoom the image follows the box, e.g. 150x70 becomes 149x69 while hovered.
        /// </summary>
        private void pictureBox_shutamp_MouseEnter(object sender, EventArgs e)
        {
            pictureBox_shutamp.Width = pictureBox_shutamp.Width - 1;
            pictureBox_shutamp.Height = pictureBox_shutamp.Height - 1;
        }

        private void pictureBox_shutamp_MouseLeave(object sender, EventArgs e)
        {
            pictureBox_shutamp.Width = pictureBox_shutamp.Width + 1;
            pictureBox_shutamp.Height = pictureBox_shutamp.Height + 1;
        }

        /// <summary>
        /// Replaces the seal image in this order: confirm, pick a ZIP, extract, then reload
        /// koin.png from the Image folder. Answering No to the first box does nothing. Cancelling
        /// the file dialog only shows a warning telling the user to download the file.
        /// </summary>
        private void pictureBox_seal_DoubleClick(object sender, EventArgs e)
        {
            // Only this PNG is read back for display; the .emf and .pdf copies are just extracted
            // next to it.
            string filepath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Dallalio\\Shutamp\\Image\\koin.png";
            DialogResult result = MessageBox.Show("電子印鑑ファイルを交換しますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
            if (result == DialogResult.Yes)
            {
                OpenFileDialog ofd = new OpenFileDialog();
                ofd.Filter = "ZIPファイル|*.zip";
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\\Downloads";
                if (ofd.ShowDialog() == DialogResult.OK)
                {
                    string dirPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Dallalio\\Shutamp\\Image";
                    bool isFindFile = false;
                    // An entry matches by the ending of its full path, so entries in subfolders
                    // (or names such as xkoin.png) also match. Every match is written flat into
                    // dirPath under its bare Name, overwriting any existing file. A later entry
                    // with the same Name overwrites an earlier one.
                    foreach (var entory in ZipFile.OpenRead(ofd.FileName).Entries)
                    {
                        if (entory.FullName.EndsWith("koin.emf"))
                        {
                            entory.ExtractToFile(Path.Combine(dirPath, entory.Name), true);
                            isFindFile = true;
                        }
                        if (entory.FullName.EndsWith("koin.png"))
                        {
                            entory.ExtractToFile(Path.Combine(dirPath, entory.Name), true);
                            isFindFile = true;
                        }
                        if (entory.FullName.EndsWith("koin.pdf"))
                        {
                            entory.ExtractToFile(Path.Combine(dirPath, entory.Name), true);
                            isFindFile = true;
                        }
                    }
                    //ファイルが見つからなければ中断
                    if (isFindFile == false)
                    {
                        MessageBox.Show("ファイルが見つかりませんでした\n電子印鑑ファイルをダウンロードしてください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }

                    // A ZIP holding only koin.emf or koin.pdf passes the check above but extracts
                    // no PNG. In that case this branch shows whatever koin.png is already in the
                    // folder, or is skipped if there is none.
                    if (File.Exists(filepath))
                    {
                        // Drops the designer's FixedSingle border once an image is present.
                        pictureBox_seal.BorderStyle = BorderStyle.None;
                        // 指定された拡張子のファイルを開く
                        using (System.IO.FileStream fs = new System.IO.FileStream(filepath, FileMode.Open, FileAccess.Read))
                        {
                            // ピクチャーボックスにイメージを読み込む
                            Bitmap img = new Bitmap(fs);
                            // Form1's ShowDialog overload receives the message and the full-size
                            // bitmap modally; the form is disposed as soon as it returns, before
                            // the box is updated.
                            Form1 f1 = new Form1();
                            f1.ShowDialog("電子印鑑ファイルを読み込みました", img);
                            f1.Dispose();

                            // Scales to 80% with truncation: a 100x100 image becomes 80x80, and
                            // 101x51 becomes 80x40 because 80.8 and 40.8 are cut to int.
                            var p = 0.8;
                            int width = (int)(img.Width * p);
                            int height = (int)(img.Height * p);
                            // The scaled copy is a separate Bitmap, so it keeps the picture after
                            // the using block closes the FileStream that img was read from.
                            Bitmap scaledImg = new Bitmap(img, width, height);

                            pictureBox_seal.Image = scaledImg;
                        }
                    }
                }
                else
                {
                    MessageBox.Show("スタンプはんのサイトから\n電子印鑑ファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }
        /// <summary>
        /// Same ZIP flow as the seal handler, but for the hikki.* files and pictureBox_sign. Only
        /// the rendering differs: the PNG is fitted into a 20-pixel-high strip near the bottom of
        /// the box.
        /// </summary>
        private void pictureBox_sign_DoubleClick(object sender, EventArgs e)
        {
            string filepath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Dallalio\\Shutamp\\Image\\hikki.png";
            DialogResult result = MessageBox.Show("電子サインファイルを交換しますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
            if (result == DialogResult.Yes)
            {
                OpenFileDialog ofd = new OpenFileDialog();
                ofd.Filter = "ZIPファイル|*.zip";
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\\Downloads";
                if (ofd.ShowDialog() == DialogResult.OK)
                {
                    string dirPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Dallalio\\Shutamp\\Image";
                    bool isFindFile = false;
                    foreach (var entory in ZipFile.OpenRead(ofd.FileName).Entries)
                    {
                        if (entory.FullName.EndsWith("hikki.emf"))
                        {
                            entory.ExtractToFile(Path.Combine(dirPath, entory.Name), true);
                            isFindFile = true;
                        }
                        if (entory.FullName.EndsWith("hikki.png"))
                        {
                            entory.ExtractToFile(Path.Combine(dirPath, entory.Name), true);
                            isFindFile = true;
                        }
                        if (entory.FullName.EndsWith("hikki.pdf"))
                        {
                            entory.ExtractToFile(Path.Combine(dirPath, entory.Name), true);
                            isFindFile = true;
                        }
                    }
                    //ファイルが見つからなければ中断
                    if (isFindFile == false)
                    {
                        MessageBox.Show("ファイルが見つかりませんでした\n電子サインファイルをダウンロードしてください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }

                    if (File.Exists(filepath))
                    {
                        pictureBox_sign.BorderStyle = BorderStyle.None;
                        // 指定された拡張子のファイルを開く
                        using (System.IO.FileStream fs = new System.IO.FileStream(filepath, FileMode.Open, FileAccess.Read))
                        {
                            // ピクチャーボックスにイメージを読み込む
                            Bitmap img = new Bitmap(fs);

                            // Form2 gets the message and the original bitmap modally, then is
                            // disposed.
                            Form2 f2 = new Form2();
                            f2.ShowDialog("電子サインファイルを読み込みました", img);
                            f2.Dispose();

                            //描画する画像の高さを20にする
                            var height = 20;
                            // Keeps the aspect ratio using integer division: a 300x60 signature
                            // gives 300*20/60 = 100 pixels wide.
                            var width = img.Width * height / img.Height;

                            //pictureboxの幅よりサイン画像の方が大きいとき
                            if (width > pictureBox_sign.Width)
                            {
                                // Clamps to the box width (130 from the designer). The height
                                // stays 20, so a clamped signature is squeezed horizontally.
                                width = pictureBox_sign.Width;
                            }

                            //pictureboxのサイズの画像を作成
                            Bitmap resizedImage = new Bitmap(pictureBox_sign.Width, pictureBox_sign.Height);

                            // The bitmap is exactly the box size, so with SizeMode CenterImage it
                            // is shown unscaled, and the drawing position below is what the user
                            // sees.
                            using (Graphics g = Graphics.FromImage(resizedImage))
                            {
                                g.Clear(System.Drawing.Color.Transparent); // 背景を透明にする

                                // アスペクト比を保ちながらリサイズした画像を中央に描画
                                // ピクチャボックスの下から5ピクセル上に元の画像を表示
                                var y = pictureBox_sign.Height - height- 5;

                                // Horizontally centred and 5 pixels above the bottom: for the
                                // 130x40 box and a 100-wide image, x = (130-100)/2 = 15 and y =
                                // 40-20-5 = 15.
                                g.DrawImage(img, new System.Drawing.Rectangle((pictureBox_sign.Width - width) / 2, y, width, height));
                            }

                            pictureBox_sign.SizeMode = PictureBoxSizeMode.CenterImage;
                            pictureBox_sign.Image = resizedImage;
                        }
                    }
                }
                else
                {
                    MessageBox.Show("スタンプはんのサイトから\n電子サインファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Releases the components container, and with it the tooltip, only when disposing is true;
        /// then disposes the base control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Builds the 200x441 pane: a logo box, the seal (40x40) and signature (130x40) boxes with
        /// tooltips, three template radio buttons with 見積書 checked by default, and two buttons. It
        /// wires Click, MouseEnter and MouseLeave on the logo, and DoubleClick on the seal and
        /// signature boxes, to their handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TaskPaneControl));
            this.button_open = new System.Windows.Forms.Button();
            this.toolTip_shutamp = new System.Windows.Forms.ToolTip(this.components);
            this.button_makeform = new System.Windows.Forms.Button();
            this.pictureBox_shutamp = new System.Windows.Forms.PictureBox();
            this.pictureBox_seal = new System.Windows.Forms.PictureBox();
            this.pictureBox_sign = new System.Windows.Forms.PictureBox();
            this.radioButton_estimate = new System.Windows.Forms.RadioButton();
            this.radioButton_order = new System.Windows.Forms.RadioButton();
            this.radioButton_invoice = new System.Windows.Forms.RadioButton();
            this.pictureBox_indai1 = new System.Windows.Forms.PictureBox();
            this.pictureBox_indai2 = new System.Windows.Forms.PictureBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_shutamp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_seal)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_sign)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_indai1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_indai2)).BeginInit();
            this.SuspendLayout();
            // 
            // button_open
            // 
            this.button_open.Cursor = System.Windows.Forms.Cursors.Hand;
            this.button_open.Location = new System.Drawing.Point(110, 225);
            this.button_open.Name = "button_open";
            this.button_open.Size = new System.Drawing.Size(80, 23);
            this.button_open.TabIndex = 1;
            this.button_open.Text = "フォルダを開く";
            this.toolTip_shutamp.SetToolTip(this.button_open, "ファイルの保存場所を開きます");
            this.button_open.UseVisualStyleBackColor = true;
            this.button_open.Click += new System.EventHandler(this.button_open_Click);
            // 
            // button_makeform
            // 
            this.button_makeform.Cursor = System.Windows.Forms.Cursors.Hand;
            this.button_makeform.Location = new System.Drawing.Point(110, 355);
            this.button_makeform.Name = "button_makeform";
            this.button_makeform.Size = new System.Drawing.Size(80, 23);
            this.button_makeform.TabIndex = 5;
            this.button_makeform.Text = "シートを追加";
            this.toolTip_shutamp.SetToolTip(this.button_makeform, "テンプレートを新しいシートに追加します");
            this.button_makeform.UseVisualStyleBackColor = true;
            this.button_makeform.Click += new System.EventHandler(this.button_makeform_Click);
            // 
            // pictureBox_shutamp
            // 
            this.pictureBox_shutamp.BackColor = System.Drawing.SystemColors.Control;
            this.pictureBox_shutamp.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox_shutamp.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox_shutamp.Image")));
            this.pictureBox_shutamp.Location = new System.Drawing.Point(20, 25);
            this.pictureBox_shutamp.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.pictureBox_shutamp.Name = "pictureBox_shutamp";
            this.pictureBox_shutamp.Size = new System.Drawing.Size(150, 70);
            this.pictureBox_shutamp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox_shutamp.TabIndex = 0;
            this.pictureBox_shutamp.TabStop = false;
            this.toolTip_shutamp.SetToolTip(this.pictureBox_shutamp, "トップページへ");
            this.pictureBox_shutamp.Click += new System.EventHandler(this.pictureBox_shutamp_Click);
            this.pictureBox_shutamp.MouseEnter += new System.EventHandler(this.pictureBox_shutamp_MouseEnter);
            this.pictureBox_shutamp.MouseLeave += new System.EventHandler(this.pictureBox_shutamp_MouseLeave);
            // 
            // pictureBox_seal
            // 
            this.pictureBox_seal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_seal.Location = new System.Drawing.Point(12, 160);
            this.pictureBox_seal.Name = "pictureBox_seal";
            this.pictureBox_seal.Padding = new System.Windows.Forms.Padding(3);
            this.pictureBox_seal.Size = new System.Drawing.Size(40, 40);
            this.pictureBox_seal.TabIndex = 12;
            this.pictureBox_seal.TabStop = false;
            this.toolTip_shutamp.SetToolTip(this.pictureBox_seal, "ダブルクリックでファイルを交換します");
            this.pictureBox_seal.DoubleClick += new System.EventHandler(this.pictureBox_seal_DoubleClick);
            // 
            // pictureBox_sign
            // 
            this.pictureBox_sign.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_sign.Location = new System.Drawing.Point(58, 160);
            this.pictureBox_sign.Margin = new System.Windows.Forms.Padding(5);
            this.pictureBox_sign.MinimumSize = new System.Drawing.Size(130, 40);
            this.pictureBox_sign.Name = "pictureBox_sign";
            this.pictureBox_sign.Padding = new System.Windows.Forms.Padding(3);
            this.pictureBox_sign.Size = new System.Drawing.Size(130, 40);
            this.pictureBox_sign.TabIndex = 13;
            this.pictureBox_sign.TabStop = false;
            this.toolTip_shutamp.SetToolTip(this.pictureBox_sign, "ダブルクリックでファイルを交換します");
            this.pictureBox_sign.DoubleClick += new System.EventHandler(this.pictureBox_sign_DoubleClick);
            // 
            // radioButton_estimate
            // 
            this.radioButton_estimate.AutoSize = true;
            this.radioButton_estimate.Checked = true;
            this.radioButton_estimate.Location = new System.Drawing.Point(12, 300);
            this.radioButton_estimate.Name = "radioButton_estimate";
            this.radioButton_estimate.Size = new System.Drawing.Size(59, 16);
            this.radioButton_estimate.TabIndex = 2;
            this.radioButton_estimate.TabStop = true;
            this.radioButton_estimate.Text = "見積書";
            this.radioButton_estimate.UseVisualStyleBackColor = true;
            // 
            // radioButton_order
            // 
            this.radioButton_order.AutoSize = true;
            this.radioButton_order.Location = new System.Drawing.Point(70, 300);
            this.radioButton_order.Name = "radioButton_order";
            this.radioButton_order.Size = new System.Drawing.Size(59, 16);
            this.radioButton_order.TabIndex = 3;
            this.radioButton_order.TabStop = true;
            this.radioButton_order.Text = "発注書";
            this.radioButton_order.UseVisualStyleBackColor = true;
            // 
            // radioButton_invoice
            // 
            this.radioButton_invoice.AutoSize = true;
            this.radioButton_invoice.Location = new System.Drawing.Point(129, 300);
            this.radioButton_invoice.Name = "radioButton_invoice";
            this.radioButton_invoice.Size = new System.Drawing.Size(59, 16);
            this.radioButton_invoice.TabIndex = 4;
            this.radioButton_invoice.TabStop = true;
            this.radioButton_invoice.Text = "請求書";
            this.radioButton_invoice.UseVisualStyleBackColor = true;
            // 
            // pictureBox_indai1
            // 
            this.pictureBox_indai1.BackgroundImage = global::ExcelAddIn.Properties.Resources.indai;
            this.pictureBox_indai1.Location = new System.Drawing.Point(10, 140);
            this.pictureBox_indai1.Name = "pictureBox_indai1";
            this.pictureBox_indai1.Size = new System.Drawing.Size(180, 80);
            this.pictureBox_indai1.TabIndex = 10;
            this.pictureBox_indai1.TabStop = false;
            // 
            // pictureBox_indai2
            // 
            this.pictureBox_indai2.BackgroundImage = global::ExcelAddIn.Properties.Resources.indai;
            this.pictureBox_indai2.Location = new System.Drawing.Point(10, 270);
            this.pictureBox_indai2.Name = "pictureBox_indai2";
            this.pictureBox_indai2.Size = new System.Drawing.Size(180, 80);
            this.pictureBox_indai2.TabIndex = 11;
            this.pictureBox_indai2.TabStop = false;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(15, 123);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(67, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "はんこ・サイン";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(15, 253);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(59, 12);
            this.label2.TabIndex = 0;
            this.label2.Text = "テンプレート";
            // 
            // TaskPaneControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.pictureBox_sign);
            this.Controls.Add(this.pictureBox_seal);
            this.Controls.Add(this.pictureBox_indai1);
            this.Controls.Add(this.button_makeform);
            this.Controls.Add(this.radioButton_invoice);
            this.Controls.Add(this.radioButton_order);
            this.Controls.Add(this.radioButton_estimate);
            this.Controls.Add(this.button_open);
            this.Controls.Add(this.pictureBox_shutamp);
            this.Controls.Add(this.pictureBox_indai2);
            this.Margin = new System.Windows.Forms.Padding(5, 4, 5, 4);
            this.Name = "TaskPaneControl";
            this.Size = new System.Drawing.Size(200, 441);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_shutamp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_seal)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_sign)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_indai1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_indai2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
        private System.Windows.Forms.PictureBox pictureBox_shutamp;
        private System.Windows.Forms.Button button_open;
        private System.Windows.Forms.ToolTip toolTip_shutamp;
        private System.Windows.Forms.RadioButton radioButton_estimate;
        private System.Windows.Forms.RadioButton radioButton_order;
        private System.Windows.Forms.RadioButton radioButton_invoice;
        private System.Windows.Forms.Button button_makeform;
        private System.Windows.Forms.PictureBox pictureBox_indai1;
        private System.Windows.Forms.PictureBox pictureBox_indai2;
        private System.Windows.Forms.PictureBox pictureBox_seal;
        private System.Windows.Forms.PictureBox pictureBox_sign;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
    }
}
