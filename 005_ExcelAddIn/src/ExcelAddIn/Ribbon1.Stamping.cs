/*
 * Handles the seal and signature ribbon buttons, which place an image on the active worksheet.
 * Each click first calls StampPicture. Only when it finds no image file does the handler offer a
 * ZIP import through ImportZip, which extracts matching files into the AppData image folder. The
 * handler then previews the loaded PNG in Form1 or Form2. StampPicture also appends an entry to
 * excel.log in the same folder each time it places a picture.
 */
using Microsoft.Office.Core;
using Microsoft.Office.Tools.Ribbon;
using System;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Windows.Forms;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn
{
    public partial class Ribbon1
    {
        /// <summary>
        /// 押印処理
        /// スタンプ画像をアクティブシートの左上に挿入
        /// </summary>
        private void button_seal_Click(object sender, RibbonControlEventArgs e)
        {
            string appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string inputFile2 = appDataPath + "\\Dallalio\\Shutamp\\Image\\koin.png";

            // StampPicture returns false only when neither koin.emf nor koin.png exists. A
            // protected sheet and a successful stamp both return true, which ends the click here.
            if (!StampPicture("koin"))
            {
                DialogResult result = MessageBox.Show("電子印鑑ファイルを読み込みますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                if (result == DialogResult.Yes)
                {
                    // False means the file dialog was cancelled or the ZIP had no matching entry;
                    // ImportZip has already shown a message, so the handler just returns.
                    if (!ImportZip("koin", "電子印鑑"))
                    {
                        return;
                    }
                    // The preview needs the PNG, so a ZIP that held only the EMF or PDF completes
                    // the import without showing any dialog.
                    if (File.Exists(inputFile2))
                    {
                        // ファイルを開く
                        using (FileStream fs = new FileStream(inputFile2, FileMode.Open, FileAccess.Read))
                        {
                            // Bitmapを作成する
                            button_seal.Image = new Bitmap(fs);
                            // The dialog shows the same bitmap that was just set as the seal
                            // button's image.
                            Form1 showInformation = new Form1();
                            showInformation.ShowDialog("電子印鑑ファイルを読み込みました", button_seal.Image);
                            // A form shown modally is not disposed when it closes, so it is
                            // disposed here once ShowDialog returns.
                            showInformation.Dispose();
                        }
                    }
                }
                else if (result == DialogResult.No)
                {
                    MessageBox.Show("スタンプはんのサイトから\n電子印鑑ファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// 押印（サイン）
        /// サイン画像をアクティブシートの左上に挿入
        /// </summary>
        private void button_sign_Click(object sender, RibbonControlEventArgs e)
        {
            string appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string inputFile2 = appDataPath + "\\Dallalio\\Shutamp\\Image\\hikki.png";

            // Same flow as the seal button but with the hikki files and Form2; this bitmap is only
            // previewed and is not set on the ribbon button.
            if (!StampPicture("hikki"))
            {
                DialogResult result = MessageBox.Show("電子サインファイルを読み込みますか？", "情報", MessageBoxButtons.YesNo, MessageBoxIcon.Information);
                if (result == DialogResult.Yes)
                {
                    if (!ImportZip("hikki", "電子サイン"))
                    {
                        return;
                    }
                    if (File.Exists(inputFile2))
                    {
                        // ファイルを開く
                        using (FileStream fs = new FileStream(inputFile2, FileMode.Open, FileAccess.Read))
                        {
                            // Bitmapを作成する
                            Bitmap stemp = new Bitmap(fs);
                            Form2 showInformation = new Form2();
                            showInformation.ShowDialog("電子サインファイルを読み込みました", stemp);
                            showInformation.Dispose();
                        }
                    }
                }
                else if (result == DialogResult.No)
                {
                    MessageBox.Show("スタンプはんのサイトから\n電子サインファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// 画像（name.emf、なければ name.png）をアクティブシートの(0,0)位置に貼り付けて押印時刻を記録する
        /// 画像がないときは false（シート保護中はメッセージのみで true）
        /// </summary>
        private bool StampPicture(string name)
        {
            // エクセルアプリケーションを取得
            Excel.Application app = Globals.ThisAddIn.Application;
            Excel.Worksheet sheet = app.ActiveSheet;
            // シートの保護を確認
            if (sheet.ProtectContents)
            {
                MessageBox.Show("シート保護を解除してください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                // Returning true keeps the caller from offering an import, because the problem is
                // the sheet protection and not a missing file.
                return true;
            }
            // ファイルパスの取得
            string appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string inputFile = appDataPath + "\\Dallalio\\Shutamp\\Image\\" + name + ".emf";
            string inputFile2 = appDataPath + "\\Dallalio\\Shutamp\\Image\\" + name + ".png";
            string logFile = appDataPath + "\\Dallalio\\Shutamp\\Image\\excel.log";
            // ファイルの存在チェック
            if (!File.Exists(inputFile))
            {
                // EMF is preferred, and the PNG is tried only when the EMF is absent. For example,
                // with only koin.png present, inputFile ends as the koin.png path.
                inputFile = inputFile2;
                if (!File.Exists(inputFile))
                {
                    return false;
                }
            }
            // 画像の貼り付け（サイズを指定せず、元の大きさで左上に）
            Excel.Shape seal = sheet.Shapes.AddPicture(inputFile, MsoTriState.msoFalse, MsoTriState.msoTrue, 0, 0, -1, -1);
            //　縦横比を固定
            seal.LockAspectRatio = MsoTriState.msoTrue;
            // 押印時刻の記録
            using (StreamWriter sw = new StreamWriter(logFile, true))
            {
                // Each stamp appends three lines to excel.log: a label with the time, the long
                // date, and a separator. Append mode creates the file on the first write.
                sw.Write("押印時刻 : ");
                sw.WriteLine(DateTime.Now.ToLongTimeString() + " " + DateTime.Now.ToLongDateString());
                sw.WriteLine("-------------------------------");
            }
            return true;
        }

        /// <summary>
        /// ZIPファイルを選ばせて name.emf / name.png / name.pdf を画像フォルダに展開する
        /// </summary>
        private bool ImportZip(string name, string kind)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            ofd.Filter = "ZIPファイル|*.zip";
            ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\\Downloads";

            // Any result other than OK, such as Cancel, shows the download hint and returns false
            // without touching the image folder.
            if (ofd.ShowDialog() != DialogResult.OK)
            {
                MessageBox.Show("スタンプはんのサイトから\n" + kind + "ファイルをダウンロードしてください", "キャンセル", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            // ExtractToFile does not create missing directories, so this folder has to exist
            // before an import.
            string extractPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Dallalio\\Shutamp\\Image";

            bool isFileFind = false;
            using (ZipArchive archive = ZipFile.OpenRead(ofd.FileName))
            {
                // Entries are matched by the end of their full path, so a match inside any
                // subfolder counts, and a name with extra leading text also matches. Each match is
                // written under its bare file name, overwriting an existing file.
                foreach (ZipArchiveEntry entry in archive.Entries)
                {
                    // 特定のファイル名のみ抽出
                    if (entry.FullName.EndsWith(name + ".emf") || entry.FullName.EndsWith(name + ".png") || entry.FullName.EndsWith(name + ".pdf"))
                    {
                        // ファイルを展開して保存
                        entry.ExtractToFile(Path.Combine(extractPath, entry.Name), true);
                        // One matching entry of any of the three extensions is enough, so a ZIP
                        // holding only the PDF still counts as found.
                        isFileFind = true;
                    }
                }
            }

            // A ZIP with no matching entry is reported here and returns false, so the caller shows
            // no preview.
            if (!isFileFind)
            {
                MessageBox.Show("ファイルが見つかりませんでした\n" + kind + "ファイルをダウンロードしてください", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            return true;
        }
    }
}
