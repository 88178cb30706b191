/*
 * Handles the ribbon's events. On load, the seal button's icon is replaced by an image from the
 * user's roaming application-data folder when that file exists. The other handlers act on the
 * active sheet or workbook through Globals.ThisAddIn.Application. Both PDF handlers follow one
 * sequence: remember Excel's active printer, switch to the XPS writer when its port can be read
 * from the registry, pick an unused file name on the desktop, export, then restore the remembered
 * printer. The toggle shows or hides the add-in's task pane.
 */
using Microsoft.Office.Interop.Excel;
using Microsoft.Office.Tools.Ribbon;
using System;
using System.Drawing;
using System.IO;

namespace ExcelAddIn
{
    public partial class Ribbon1
    {
        private void Ribbon1_Load(object sender, RibbonUIEventArgs e)
        {
            LoadDynamicIcon();
        }

        /// <summary>
        /// Leaves the designer-set resource image in place when the file is absent, and the path is
        /// resolved under each user's roaming profile.
        /// </summary>
        private void LoadDynamicIcon()
        {
            string appFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string imagePath = Path.Combine(appFolder, "Dallalio\\Shutamp\\Image\\koin.png");

            if (File.Exists(imagePath))
            {
                // Opened read-only, and the file stream is disposed when the using block ends.
                using (FileStream stream = new FileStream(imagePath, FileMode.Open, FileAccess.Read))
                {
                    // メモリリークを防ぐため、ストリーム読み込み後に閉じます
                    button_seal.Image = System.Drawing.Image.FromStream(stream);
                }
            }
        }

        private void button_protect_Click(object sender, RibbonControlEventArgs e)
        {
            // Empty password, so Unprotect("") can lift it. Drawing objects, contents and
            // scenarios are protected, UserInterfaceOnly is false, and every Allow* permission
            // (formatting, inserting, deleting, sorting, filtering, pivot tables) is denied.
            Globals.ThisAddIn.Application.ActiveSheet.Protect(""
              , true, true, true, false, false, false, false, false, false, false, false, false, false, false, false);
        }

        private void button_unprotect_Click(object sender, RibbonControlEventArgs e)
        {
            // Works only because protection was applied with the same empty password.
            Globals.ThisAddIn.Application.ActiveSheet.Unprotect("");
        }


        /// <summary>
        /// Exports only the active sheet, with document properties included, print areas honoured
        /// and the PDF opened after publishing.
        /// </summary>
        private void button_sheetPDF_Click(object sender, RibbonControlEventArgs e)
        {
            // アクティブなワークシート (Worksheet オブジェクト) を取得
            Application oApp = Globals.ThisAddIn.Application;
            // The active sheet must be a worksheet, because a chart sheet cannot be converted to
            // Worksheet.
            Worksheet oSheet = Globals.ThisAddIn.Application.ActiveSheet;

            // 変更前のプリンタ名をメモ
            string stored = oApp.ActivePrinter;

            // デフォルトプリンタをMicrosoft XPS Document Writerを指定する
            string oDefaultPrinter = "Microsoft XPS Document Writer";
            string oShareName = "";
            // Under this per-user key, each installed printer is a value named after the printer.
            string platform = "Software\\Microsoft\\Windows NT\\CurrentVersion\\Devices";
            using (Microsoft.Win32.RegistryKey oKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(platform))
            {
                if (oKey != null)
                {
                    object oPrinter = oKey.GetValue(oDefaultPrinter);
                    if (oPrinter != null)
                    {
                        // Keeps the second comma-separated field: "x,Ne01:" gives "Ne01:", which
                        // becomes the port in Excel's "<name> on <port>" printer string.
                        string[] work1 = oPrinter.ToString().Split(',');
                        if (2 <= work1.Length)
                        {
                            oShareName = work1[1];
                        }
                    }
                }
            }
            // プリンタを"Microsoft XPS Document Writer"に設定
            if (!oApp.ActivePrinter.StartsWith(oDefaultPrinter) && oShareName != "")
            {
                // Skipped when the XPS writer is already active or no port was found, so the
                // export then runs on the current printer.
                oApp.ActivePrinter = oDefaultPrinter + " on " + oShareName;
            }

            // デスクトップのパスを取得
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);

            // 文字列連結でファイルパスを作る
            string filePath = folder + "\\Excel.pdf";

            // for文で被らないファイル名を決める
            for (int i = 1; File.Exists(filePath); i++)
            {
                // With Excel.pdf and Excel(1).pdf both present, the loop tries Excel(1).pdf and
                // then Excel(2).pdf, and stops at Excel(2).pdf.
                filePath = folder + string.Format("\\Excel({0}).pdf", i);
            }

            // シート (Worksheet オブジェクト) を指定した設定でPDFに出力
            oSheet.ExportAsFixedFormat(XlFixedFormatType.xlTypePDF, filePath, XlFixedFormatQuality.xlQualityStandard, true, false, Type.Missing, Type.Missing, true);

            // 変更前のプリンタ名に差し戻し
            oApp.ActivePrinter = stored;
        }

        /// <summary>
        /// Uses the same printer and file-name steps as the sheet export, but selects every
        /// worksheet so the whole workbook is published. Afterwards it reselects the first sheet,
        /// which leaves sheet 1 active rather than the sheet the user was on.
        /// </summary>
        private void button_bookPDF_Click(object sender, RibbonControlEventArgs e)
        {
            // アクティブなブック (Workbook オブジェクト) を取得
            Application oApp = Globals.ThisAddIn.Application;
            Workbook oBook = Globals.ThisAddIn.Application.ActiveWorkbook;

            // 変更前のプリンタ名をメモ
            string stored = oApp.ActivePrinter;

            // デフォルトプリンタをMicrosoft XPS Document Writerを指定する
            string oDefaultPrinter = "Microsoft XPS Document Writer";
            string oShareName = "";
            string platform = "Software\\Microsoft\\Windows NT\\CurrentVersion\\Devices";
            using (Microsoft.Win32.RegistryKey oKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(platform))
            {
                if (oKey != null)
                {
                    object oPrinter = oKey.GetValue(oDefaultPrinter);
                    if (oPrinter != null)
                    {
                        string[] work1 = oPrinter.ToString().Split(',');
                        if (2 <= work1.Length)
                        {
                            oShareName = work1[1];
                        }
                    }
                }
            }
            // プリンタを"Microsoft XPS Document Writer"に設定
            if (!oApp.ActivePrinter.StartsWith(oDefaultPrinter) && oShareName != "")
            {
                oApp.ActivePrinter = oDefaultPrinter + " on " + oShareName;
            }

            // デスクトップのパスを取得
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);

            // 文字列連結でファイルパスを作る
            string filePath = folder + "\\Excel.pdf";

            // for文で被らないファイル名を決める
            for (int i = 1; File.Exists(filePath); i++)
            {
                filePath = folder + string.Format("\\Excel({0}).pdf", i);
            }

            // すべてのシートを選択状態にする
            oBook.Worksheets.Select();

            // ブック (Workbook オブジェクト) を指定した設定でPDFに出力
            oBook.ExportAsFixedFormat(XlFixedFormatType.xlTypePDF, filePath, XlFixedFormatQuality.xlQualityStandard, true, false, Type.Missing, Type.Missing, true);

            // シート(1)を選択状態にする
            oBook.Sheets[1].Select();

            // 変更前のプリンタ名に差し戻し
            oApp.ActivePrinter = stored;
        }

        private void toggleButton_shutamp_Click(object sender, RibbonControlEventArgs e)
        {
            // Checked already holds the new state when Click fires, so true shows the pane and
            // false hides it.
            Globals.ThisAddIn.TaskPane.Visible = toggleButton_shutamp.Checked;
        }
    }
}
