using Microsoft.Office.Core;
using Microsoft.Office.Interop.Word;
using Microsoft.Office.Tools.Ribbon;
using Microsoft.Win32;
using System;
using System.Data;
using System.Drawing;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace WordAddIn
{
    public partial class Ribbon1 : Microsoft.Office.Tools.Ribbon.RibbonBase
    {
        private System.ComponentModel.IContainer components = null;
        internal Microsoft.Office.Tools.Ribbon.RibbonTab tab_shutamp;
        internal Microsoft.Office.Tools.Ribbon.RibbonGroup group_title;
        internal Microsoft.Office.Tools.Ribbon.RibbonMenu menu_protect;
        internal Microsoft.Office.Tools.Ribbon.RibbonToggleButton toggleButton_shutamp;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_seal;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_sign;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_protect;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_unprotect;
        internal Microsoft.Office.Tools.Ribbon.RibbonButton button_sheetPDF;

        public Ribbon1()
            : base(Globals.Factory.GetRibbonFactory())
        {
            InitializeComponent();
        }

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
            this.tab_shutamp = this.Factory.CreateRibbonTab();
            this.group_title = this.Factory.CreateRibbonGroup();
            this.button_seal = this.Factory.CreateRibbonButton();
            this.button_sign = this.Factory.CreateRibbonButton();
            this.menu_protect = this.Factory.CreateRibbonMenu();
            this.button_protect = this.Factory.CreateRibbonButton();
            this.button_unprotect = this.Factory.CreateRibbonButton();
            this.button_sheetPDF = this.Factory.CreateRibbonButton();
            this.toggleButton_shutamp = this.Factory.CreateRibbonToggleButton();
            this.tab_shutamp.SuspendLayout();
            this.group_title.SuspendLayout();
            this.SuspendLayout();
            // 
            // tab_shutamp
            // 
            this.tab_shutamp.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office;
            this.tab_shutamp.ControlId.OfficeId = "TabHome";
            this.tab_shutamp.Groups.Add(this.group_title);
            this.tab_shutamp.Label = "TabHome";
            this.tab_shutamp.Name = "tab_shutamp";
            // 
            // group_title
            // 
            this.group_title.Items.Add(this.button_seal);
            this.group_title.Items.Add(this.button_sign);
            this.group_title.Items.Add(this.menu_protect);
            this.group_title.Items.Add(this.button_sheetPDF);
            this.group_title.Items.Add(this.toggleButton_shutamp);
            this.group_title.Label = "印鑑ツール";
            this.group_title.Name = "group_title";
            // 
            // button_seal
            // 
            this.button_seal.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.button_seal.Image = global::WordAddIn.Properties.Resources.seal32;
            this.button_seal.Label = "押印\u3000はんこ";
            this.button_seal.Name = "button_seal";
            this.button_seal.ShowImage = true;
            this.button_seal.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_seal_Click);
            // 
            // button_sign
            // 
            this.button_sign.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.button_sign.Image = global::WordAddIn.Properties.Resources.sign32;
            this.button_sign.Label = "押印\u3000サイン";
            this.button_sign.Name = "button_sign";
            this.button_sign.ShowImage = true;
            this.button_sign.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_sign_Click);
            // 
            // menu_protect
            // 
            this.menu_protect.Items.Add(this.button_protect);
            this.menu_protect.Items.Add(this.button_unprotect);
            this.menu_protect.Label = "シート保護";
            this.menu_protect.Name = "menu_protect";
            this.menu_protect.OfficeImageId = "SheetProtect";
            this.menu_protect.ShowImage = true;
            // 
            // button_protect
            // 
            this.button_protect.Label = "保護";
            this.button_protect.Name = "button_protect";
            this.button_protect.OfficeImageId = "SheetProtect";
            this.button_protect.ShowImage = true;
            this.button_protect.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_protect_Click);
            // 
            // button_unprotect
            // 
            this.button_unprotect.Label = "解除";
            this.button_unprotect.Name = "button_unprotect";
            this.button_unprotect.OfficeImageId = "HeaderFooterSheetNameInsert";
            this.button_unprotect.ShowImage = true;
            this.button_unprotect.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_unprotect_Click);
            // 
            // button_sheetPDF
            // 
            this.button_sheetPDF.Label = "PDF出力";
            this.button_sheetPDF.Name = "button_sheetPDF";
            this.button_sheetPDF.OfficeImageId = "SaveAsPDF";
            this.button_sheetPDF.ShowImage = true;
            this.button_sheetPDF.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button_sheetPDF_Click);
            // 
            // toggleButton_shutamp
            // 
            this.toggleButton_shutamp.Image = global::WordAddIn.Properties.Resources.shutamp_mini;
            this.toggleButton_shutamp.ImageName = "PictureChange";
            this.toggleButton_shutamp.Label = "スタンプはん";
            this.toggleButton_shutamp.Name = "toggleButton_shutamp";
            this.toggleButton_shutamp.ShowImage = true;
            this.toggleButton_shutamp.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.toggleButton_shutamp_Click);
            // 
            // Ribbon1
            // 
            this.Name = "Ribbon1";
            this.RibbonType = "Microsoft.Word.Document";
            this.Tabs.Add(this.tab_shutamp);
            this.Load += new Microsoft.Office.Tools.Ribbon.RibbonUIEventHandler(this.Ribbon1_Load);
            this.tab_shutamp.ResumeLayout(false);
            this.tab_shutamp.PerformLayout();
            this.group_title.ResumeLayout(false);
            this.group_title.PerformLayout();
            this.ResumeLayout(false);
        }

        private void Ribbon1_Load(object sender, RibbonUIEventArgs e)
        {
            LoadDynamicIcon();
        }

        private void LoadDynamicIcon()
        {
            //ファイルパスの取得

            string filePath = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData),
                "Dallalio", "Shutamp", "Image", "koin.png");

            // ファイルの存在チェック
            if (System.IO.File.Exists(filePath))
            {
                // ファイルを開く
                using (FileStream fs = new FileStream(filePath, FileMode.Open, FileAccess.Read))
                {
                    // Bitmapを作成する
                    button_seal.Image = new Bitmap(fs);
                }
            }
        }

        /// <summary>
        /// 押印処理
        /// スタンプ画像を1ページ目の(0,0）位置に挿入
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button_seal_Click(object sender, RibbonControlEventArgs e)
        {
            // ワードアプリケーションを取得
            Microsoft.Office.Interop.Word.Application app = Globals.ThisAddIn.Application;
            Microsoft.Office.Interop.Word.Document doc = app.ActiveDocument;
            // シートの保護を確認
            if (doc.ProtectionType != WdProtectionType.wdNoProtection)
            {
                MessageBox.Show("シート保護を解除してください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // ファイルパスの取得
            string appDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
            string inputFile = appDataPath + "\\Dallalio\\Shutamp\\Image\\koin.emf";
            string inputFile2 = appDataPath + "\\Dallalio\\Shutamp\\Image\\koin.png";
            string logFile = appDataPath + "\\Dallalio\\Shutamp\\Image\\word.log";
            // ファイルの存在チェック
            if (System.IO.File.Exists(inputFile))
            {
                // 左上座標の取得
                Document wdDoc2 = app.ActiveDocument;
                object objp1 = 0;
                object objp2 = 0;
                Microsoft.Office.Interop.Word.Range r_set = wdDoc2.Range(ref objp1, ref objp2);
                float imgLeft = r_set.Start;
                float imgTop = r_set.Start;
                // サイズを指定せず押印（縦、横の倍率を1.0）
                float width = 0;
                float height = 0;
                // 画像の貼り付け
                Microsoft.Office.Interop.Word.Shape seal = doc.Shapes.AddPicture(inputFile, MsoTriState.msoFalse, MsoTriState.msoTrue, imgLeft, imgTop, width, height);
                //　縦横比を固定
                seal.LockAspectRatio = MsoTriState.msoTrue;
                // 文字列の前面に配置
                seal.WrapFormat.Type = WdWrapType.wdWrapNone;
                // 縦横の大きさを変更（縦、横の倍率を1.0）
                seal.ScaleHeight(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                seal.ScaleWidth(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                // 押印時刻の記録
                using (StreamWriter sw = new StreamWriter(logFile, true))
                {
                    sw.Write("押印時刻 : ");
                    sw.WriteLine(DateTime.Now.ToLongTimeString() + " " + DateTime.Now.ToLongDateString());
                    sw.WriteLine("-------------------------------");
                }
            }
            else if (System.IO.File.Exists(inputFile2))
            {
                // 左上座標の取得
                Document wdDoc2 = app.ActiveDocument;
                object objp1 = 0;
                object objp2 = 0;
                Microsoft.Office.Interop.Word.Range r_set = wdDoc2.Range(ref objp1, ref objp2);
                float imgLeft = r_set.Start;
                float imgTop = r_set.Start;
                // サイズを指定せず押印（縦、横の倍率を1.0）
                float width = 0;
                float height = 0;
                // 画像の貼り付け
                Microsoft.Office.Interop.Word.Shape seal = doc.Shapes.AddPicture(inputFile2, MsoTriState.msoFalse, MsoTriState.msoTrue, imgLeft, imgTop, width, height);
                //　縦横比を固定
                seal.LockAspectRatio = MsoTriState.msoTrue;
                // 文字列の前面に配置
                seal.WrapFormat.Type = WdWrapType.wdWrapNone;
                // 縦横の大きさを変更（縦、横の倍率を1.0）
                seal.ScaleHeight(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                seal.ScaleWidth(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                // 押印時刻の記録
                using (StreamWriter sw = new StreamWriter(logFile, true))
                {
                    sw.Write("押印時刻 : ");
                    sw.WriteLine(DateTime.Now.ToLongTimeString() + " " + DateTime.Now.ToLongDateString());
                    sw.WriteLine("-------------------------------");
                }
            }
            else
            {
                DialogResult result = MessageBox.Show("電子印鑑ファイルを読み込みますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                if (result == DialogResult.Yes)
                {
                    OpenFileDialog ofd = new OpenFileDialog();
                    ofd.Filter = "ZIPファイル|*.zip";
                    ofd.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\\Downloads";

                    if (ofd.ShowDialog() == DialogResult.OK)
                    {
                        string extractPath = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData),
                            "Dallalio", "Shutamp", "Image");

                        bool isJsonfileFind = false;
                        using (ZipArchive archive = ZipFile.OpenRead(ofd.FileName))
                        {
                            foreach (ZipArchiveEntry entry in archive.Entries)
                            {
                                // 特定のファイル名のみ抽出
                                if (entry.FullName.EndsWith("koin.emf") || entry.FullName.EndsWith("koin.png") || entry.FullName.EndsWith("koin.pdf"))
                                {
                                    // ファイルを展開して保存
                                    entry.ExtractToFile(Path.Combine(extractPath, entry.Name), true);
                                    isJsonfileFind = true;
                                }
                            }
                        }

                        if (!isJsonfileFind)
                        {
                            MessageBox.Show("ファイルが見つかりませんでした\n電子印鑑ファイルをダウンロードしてください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return;
                        }
                        if (System.IO.File.Exists(inputFile2))
                        {
                            // ファイルを開く
                            using (FileStream fs = new FileStream(inputFile2, FileMode.Open, FileAccess.Read))
                            {
                                // Bitmapを作成する
                                button_seal.Image = new Bitmap(fs);
                                Form1 showInformation = new Form1();
                                showInformation.ShowDialog("電子印鑑ファイルを読み込みました", button_seal.Image);
                            }
                        }
                    }
                    else
                    {
                        MessageBox.Show("スタンプはんのサイトから\n電子印鑑ファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }
                }
                else if (result == DialogResult.No)
                {
                    MessageBox.Show("スタンプはんのサイトから\n電子印鑑ファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }
        /// <summary>
        /// 押印
        /// スタンプ画像を1ページ目の(0,0）位置に挿入
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button_sign_Click(object sender, RibbonControlEventArgs e)
        {
            // ワードアプリケーションを取得
            Microsoft.Office.Interop.Word.Application app = Globals.ThisAddIn.Application;
            Microsoft.Office.Interop.Word.Document doc = app.ActiveDocument;
            // シートの保護を確認
            if (doc.ProtectionType != WdProtectionType.wdNoProtection)
            {
                MessageBox.Show("シート保護を解除してください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // ファイルパスの取得
            string appDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
            string inputFile = appDataPath + @"\Dallalio\Shutamp\Image\hikki.emf";
            string inputFile2 = appDataPath + @"\Dallalio\Shutamp\Image\hikki.png";
            string logFile = appDataPath + @"\Dallalio\Shutamp\Image\word.log";
            // ファイルの存在チェック
            if (System.IO.File.Exists(inputFile))
            {
                // 左上座標の取得
                Document wdDoc2 = app.ActiveDocument;
                object objp1 = 0;
                object objp2 = 0;
                Range r_set = wdDoc2.Range(ref objp1, ref objp2);
                float imgLeft = r_set.Start;
                float imgTop = r_set.Start;
                // サイズを指定せず押印（縦、横の倍率を1.0）
                float width = 0;
                float height = 0;
                // 画像の貼り付け
                Microsoft.Office.Interop.Word.Shape sign = doc.Shapes.AddPicture(inputFile, MsoTriState.msoFalse, MsoTriState.msoTrue, imgLeft, imgTop, width, height);
                //　縦横比を固定
                sign.LockAspectRatio = MsoTriState.msoTrue;
                // 文字列の前面に配置
                sign.WrapFormat.Type = WdWrapType.wdWrapNone;
                // 縦横の大きさを変更（縦、横の倍率を1.0）
                sign.ScaleHeight(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                sign.ScaleWidth(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                // 押印時刻の記録
                using (StreamWriter sw = new StreamWriter(logFile, true))
                {
                    sw.Write("押印時刻 : ");
                    sw.WriteLine(DateTime.Now.ToLongTimeString() + " " + DateTime.Now.ToLongDateString());
                    sw.WriteLine("-------------------------------");
                }
            }
            else if (System.IO.File.Exists(inputFile2))
            {
                // 左上座標の取得
                Document wdDoc2 = app.ActiveDocument;
                object objp1 = 0;
                object objp2 = 0;
                Microsoft.Office.Interop.Word.Range r_set = wdDoc2.Range(ref objp1, ref objp2);
                float imgLeft = r_set.Start;
                float imgTop = r_set.Start;
                // サイズを指定せず押印（縦、横の倍率を1.0）
                float width = 0;
                float height = 0;
                // 画像の貼り付け
                Microsoft.Office.Interop.Word.Shape sign = doc.Shapes.AddPicture(inputFile2, MsoTriState.msoFalse, MsoTriState.msoTrue, imgLeft, imgTop, width, height);
                // 縦横比を固定
                sign.LockAspectRatio = MsoTriState.msoTrue;
                // 文字列の前面に配置
                sign.WrapFormat.Type = WdWrapType.wdWrapNone;
                // 縦横の大きさを変更（縦、横の倍率を1.0）
                sign.ScaleHeight(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                sign.ScaleWidth(1.0F, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoScaleFrom.msoScaleFromTopLeft);
                // 押印時刻の記録
                using (StreamWriter sw = new StreamWriter(logFile, true))
                {
                    sw.Write("押印時刻 : ");
                    sw.WriteLine(DateTime.Now.ToLongTimeString() + " " + DateTime.Now.ToLongDateString());
                    sw.WriteLine("-------------------------------");
                }
            }
            else
            {
                DialogResult result = MessageBox.Show("電子サインファイルを読み込みますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                if (result == DialogResult.Yes)
                {
                    OpenFileDialog ofd = new OpenFileDialog();
                    ofd.Filter = "ZIPファイル|*.zip";
                    ofd.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\\Downloads";

                    if (ofd.ShowDialog() == DialogResult.OK)
                    {
                        string extractPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\\Dallalio\\Shutamp\\Image";

                        bool isJsonfileFind = false;
                        using (ZipArchive archive = ZipFile.OpenRead(ofd.FileName))
                        {
                            foreach (ZipArchiveEntry entry in archive.Entries)
                            {
                                // 特定のファイル名のみ抽出
                                if (entry.FullName.EndsWith("hikki.emf") || entry.FullName.EndsWith("hikki.png") || entry.FullName.EndsWith("hikki.pdf"))
                                {
                                    // ファイルを展開して保存
                                    entry.ExtractToFile(Path.Combine(extractPath, entry.Name), true);
                                    isJsonfileFind = true;
                                }
                            }
                        }

                        if (!isJsonfileFind)
                        {
                            MessageBox.Show("ファイルが見つかりませんでした\n電子サインファイルをダウンロードしてください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return;
                        }
                        Bitmap stemp = null;
                        if (System.IO.File.Exists(inputFile2))
                        {
                            // ファイルを開く
                            using (FileStream fs = new FileStream(inputFile2, FileMode.Open, FileAccess.Read))
                            {
                                // Bitmapを作成する
                                stemp = new Bitmap(fs);
                                Form2 showInformation = new Form2();
                                showInformation.ShowDialog("電子サインファイルを読み込みました", stemp);
                            }
                        }
                    }
                    else
                    {
                        MessageBox.Show("スタンプはんのサイトから\n電子サインファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        return;
                    }
                }
                else if (result == DialogResult.No)
                {
                    MessageBox.Show("スタンプはんのサイトから\n電子サインファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }
        private void button_protect_Click(object sender, RibbonControlEventArgs e)
        {
            Microsoft.Office.Interop.Word.Application app = Globals.ThisAddIn.Application;
            Microsoft.Office.Interop.Word.Document doc = app.ActiveDocument;
            doc.Protect(Microsoft.Office.Interop.Word.WdProtectionType.wdAllowOnlyFormFields, false, string.Empty,
                false, false);
        }

        private void button_unprotect_Click(object sender, RibbonControlEventArgs e)
        {
            Microsoft.Office.Interop.Word.Application app = Globals.ThisAddIn.Application;
            Microsoft.Office.Interop.Word.Document doc = app.ActiveDocument;
            doc.Unprotect(string.Empty);
        }

        private void button_sheetPDF_Click(object sender, RibbonControlEventArgs e)
        {
            Microsoft.Office.Interop.Word.Application app = Globals.ThisAddIn.Application;
            Microsoft.Office.Interop.Word.Document doc = app.ActiveDocument;
            string originalPrinter = app.ActivePrinter;

            string pdfPrinter = "Microsoft XPS Document Writer";
            string printerPort = "";

            //ポート取得
            string regKey = @"Software\Microsoft\Windows NT\CurrentVersion\Devices";
            using (RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regKey))
            {
                if (key != null)
                {
                    object device = key.GetValue(pdfPrinter);
                    if (device != null)
                    {
                        string[] printerData = device.ToString().Split(',');
                        if (printerData.Length >= 2)
                            printerPort = printerData[1];
                    }
                }
            }

            // プリンターを指定してPDF化
            if (!app.ActivePrinter.StartsWith(pdfPrinter)) //プリンター名が変わっていなければ何もしない。
            {
                if (printerPort != "")
                    app.ActivePrinter = pdfPrinter + " on " + printerPort;
            }
            //保存場所をデスクトップに設定（シートを開いた本人でしか保存できないので、多重保存の危惧はない）
            string dirPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory);
            string path = dirPath + @"\Word.pdf";

            //ファイル存在確認
            int counter = 1;
            while (File.Exists(path))
            {
                path = dirPath + string.Format(@"\Word({0}).pdf", counter++);
            }

            doc.ExportAsFixedFormat(path, Microsoft.Office.Interop.Word.WdExportFormat.wdExportFormatPDF,
                        true, Microsoft.Office.Interop.Word.WdExportOptimizeFor.wdExportOptimizeForPrint,
                        Microsoft.Office.Interop.Word.WdExportRange.wdExportAllDocument, 0, 0,
                        Microsoft.Office.Interop.Word.WdExportItem.wdExportDocumentContent, true, true,
                        Microsoft.Office.Interop.Word.WdExportCreateBookmarks.wdExportCreateNoBookmarks,
                        true, true, false, Type.Missing);
            //アクティブプリンターを元に戻す
            app.ActivePrinter = originalPrinter;
        }


        private void toggleButton_shutamp_Click(object sender, RibbonControlEventArgs e)
        {
            Globals.ThisAddIn.TaskPane.Visible = ((RibbonToggleButton)sender).Checked;
        }
    }

    [System.Diagnostics.DebuggerNonUserCode]
    [System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")]
    internal sealed class ThisRibbonCollection : Microsoft.Office.Tools.Ribbon.RibbonCollectionBase
    {
        internal ThisRibbonCollection(Microsoft.Office.Tools.Ribbon.RibbonFactory factory)
            : base(factory)
        {
        }

        internal Ribbon1 Ribbon1
        {
            get { return this.GetRibbon<Ribbon1>(); }
        }
    }
}
