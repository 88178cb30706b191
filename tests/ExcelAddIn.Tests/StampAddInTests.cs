/*
 * Loads the stamp add-in into the Office host on a new Excel application for each test, then
 * drives its ribbon buttons with host.FindControl and its task pane controls with Controls.Find.
 * Each test then checks the sheet, the picture folder, the log file or the desktop. Pictures are
 * written to the image folder before the action that reads them, and ModalDriver answers any
 * message box or file dialog the action opens while it runs, returning the window titles in the
 * order they were seen. The constructor empties the image folder, and Dispose shuts the host down
 * after each test.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using OfficeHost;
using Xunit;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn.Tests
{
    /// <summary>The stamp add-in loaded in the Office host as the runtime loads it, on a new workbook; its jobs through its ribbon and pane.</summary>
    public class StampAddInTests : IDisposable
    {
        /// <summary>
        /// The add-in's picture folder under roaming application data; the stamp pictures and
        /// excel.log are kept here.
        /// </summary>
        private static readonly string ImageFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Dallalio", "Shutamp", "Image");
        private readonly HostedAddIn host;
        private readonly Excel.Application app;

        public StampAddInTests()
        {
            // Deleted before the add-in loads, so pictures and log lines from an earlier test
            // cannot carry over into this one.
            if (Directory.Exists(ImageFolder)) Directory.Delete(ImageFolder, true);
            app = (Excel.Application)AddInLoader.CreateApplication("excel", null);
            host = AddInLoader.Load(app, typeof(ThisAddIn).Assembly);
        }

        /// <summary>
        /// xUnit builds a new instance of this class for each test and disposes it afterwards, so
        /// every test gets its own Excel application and add-in.
        /// </summary>
        public void Dispose() { host.Shutdown(); }

        /// <summary>
        /// Read on each use, so once a new sheet is added and activated this gives that new sheet.
        /// </summary>
        private Excel.Worksheet Sheet { get { return app.ActiveSheet; } }
        private TaskPaneControl Pane { get { return (TaskPaneControl)((ThisAddIn)host.AddIn).TaskPane.Control; } }

        private void Click(string name) { host.FindControl(name).PerformClick(); }

        /// <summary>
        /// Searches all nested controls; Single throws if the name matches no control or more than
        /// one.
        /// </summary>
        private T PaneControl<T>(string name) where T : Control { return (T)Pane.Controls.Find(name, true).Single(); }

        private static void SavePng(string path)
        {
            // A blank 30×20 image; the widths the tests expect (30 on the ribbon, 24 in the pane,
            // 22.5 on the sheet) all come from this size.
            using (var bmp = new Bitmap(30, 20)) bmp.Save(path, ImageFormat.Png);
        }

        /// <summary>
        /// Builds a zip under a new GUID name in the temp folder, holding one copy of the same
        /// blank PNG for each name under a "stamp/" folder.
        /// </summary>
        private static string Zip(params string[] names)
        {
            string zip = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".zip");
            string png = Path.GetTempFileName();
            SavePng(png);
            using (var z = ZipFile.Open(zip, ZipArchiveMode.Create))
                foreach (string n in names) z.CreateEntryFromFile(png, "stamp/" + n);
            return zip;
        }

        [Fact]
        public void RibbonAndToggleShowThePane()
        {
            // Single requires exactly one group across all ribbons and tabs.
            var group = host.Ribbons.SelectMany(r => r.Tabs).SelectMany(t => t.Groups).Single();
            Assert.Equal("ねこ化計画", group.Label);
            Assert.False(((ThisAddIn)host.AddIn).TaskPane.Visible);
            Click("toggleButton_shutamp");
            Assert.True(((ThisAddIn)host.AddIn).TaskPane.Visible);
        }

        [Fact]
        public void PicturesInTheImageFolderShowOnTheRibbonAndThePane()
        {
            SavePng(Path.Combine(ImageFolder, "koin.png"));
            SavePng(Path.Combine(ImageFolder, "hikki.png"));
            // The pictures are saved after the first host has loaded, so a second application
            // loads the add-in again to see them in the folder at load time.
            var second = AddInLoader.Load(AddInLoader.CreateApplication("excel", null), typeof(ThisAddIn).Assembly);
            try
            {
                Assert.Equal(30, ((Microsoft.Office.Tools.Ribbon.RibbonButton)second.FindControl("button_seal")).Image.Width);
                var pane = (TaskPaneControl)((ThisAddIn)second.AddIn).TaskPane.Control;
                Assert.Equal(24, ((PictureBox)pane.Controls.Find("pictureBox_seal", true).Single()).Image.Width);
                // With a picture present, the sign box is expected to lose its border.
                Assert.Equal(BorderStyle.None, ((PictureBox)pane.Controls.Find("pictureBox_sign", true).Single()).BorderStyle);
            }
            finally { second.Shutdown(); }
        }

        [Theory]
        [InlineData("button_seal", "koin.png")]
        [InlineData("button_sign", "hikki.png")]
        public void StampPutsThePictureAtTheTopLeftAndLogs(string button, string image)
        {
            SavePng(Path.Combine(ImageFolder, image));
            Click(button);
            Excel.Shape shape = Sheet.Shapes[1];
            // Exactly one shape, placed at the sheet's top-left corner; 22.5 is 30 × 0.75.
            Assert.Equal(1, Sheet.Shapes.Count);
            Assert.Equal(0, shape.Left);
            Assert.Equal(0, shape.Top);
            Assert.Equal(22.5, shape.Width);
            Assert.Contains("押印時刻", File.ReadAllText(Path.Combine(ImageFolder, "excel.log")));
        }

        [Fact]
        public void ProtectStopsTheStampAndUnprotectFreesTheSheet()
        {
            SavePng(Path.Combine(ImageFolder, "koin.png"));
            Click("button_protect");
            Assert.True(Sheet.ProtectContents);
            // The only window expected is one box with this title, which ModalDriver answers; no
            // shape may be added while the sheet is protected.
            var seen = ModalDriver.Run(() => Click("button_seal"));
            Assert.Equal(new[] { "エラー" }, seen);
            Assert.Equal(0, Sheet.Shapes.Count);
            // Writing a cell on the protected sheet fails through COM interop.
            Assert.Throws<System.Runtime.InteropServices.COMException>(() => Sheet.Cells[1, 1].Value = "x");
            Click("button_unprotect");
            Assert.False(Sheet.ProtectContents);
            Sheet.Cells[1, 1].Value = "x";
        }

        [Fact]
        public void PdfGoesToTheDesktopUnderAFreeName()
        {
            string desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
            Directory.CreateDirectory(desktop);
            // Earlier exports are removed so the first click takes the plain name and the second
            // gets "(1)"; the count of 2 then shows no third file was made.
            foreach (string f in Directory.GetFiles(desktop, "Excel*.pdf")) File.Delete(f);
            Sheet.Cells[1, 1].Value = "total";
            Click("button_sheetPDF");
            Click("button_sheetPDF");
            Assert.StartsWith("%PDF", File.ReadAllText(Path.Combine(desktop, "Excel.pdf")));
            Assert.Contains("total", File.ReadAllText(Path.Combine(desktop, "Excel(1).pdf")));
            Assert.Equal(2, Directory.GetFiles(desktop, "Excel*.pdf").Length);
        }

        [Theory]
        [InlineData("radioButton_estimate", "見 積 書", "お見積金額")]
        [InlineData("radioButton_order", "発 注 書", "合計金額")]
        [InlineData("radioButton_invoice", "請 求 書", "ご請求金額")]
        public void AddSheetGivesTheFormWithItsFormulas(string radio, string title, string amountLabel)
        {
            // The new workbook's sheet plus this added one make two, so the form sheet is expected
            // as the third and last sheet.
            app.ActiveWorkbook.Worksheets.Add();
            // the window shows each sheet activated: its grid reads the columns' widths
            app.SheetActivate += s => Enumerable.Range(1, 26).Select(c => ((Excel.Worksheet)s).Columns[c].ColumnWidth).ToList();
            // The radio button picks which of the three forms the button builds; each case then
            // checks that form's title and amount label.
            PaneControl<RadioButton>(radio).Checked = true;
            PaneControl<Button>("button_makeform").PerformClick();

            Excel.Worksheet sh = Sheet;
            Assert.Equal(3, app.ActiveWorkbook.Sheets.Count);
            Assert.Equal(3, sh.Index);
            Assert.Equal(title, sh.Cells[3, 5].Value);
            Assert.Equal(amountLabel, sh.Cells[12, 2].Value);
            // an invoice is due on the last day of next month
            DateTime next = DateTime.Today.AddMonths(1);
            if (radio == "radioButton_invoice")
                Assert.Equal("支払期限：" + new DateTime(next.Year, next.Month, DateTime.DaysInMonth(next.Year, next.Month)).ToString("D"), sh.Cells[8, 2].Value);
            // Only the last detail row is checked; its formula stays blank while G24 is empty.
            Assert.Equal("=IF(G24=\"\",\"\",ROUNDUP(G24*H24,0))", sh.Cells[24, 9].Formula);
            Assert.Equal("=SUMIF(A15:A24,\"<>\",I15:I24)", sh.Cells[26, 5].Formula);
            // These are calculated results, so the form's formulas must already have been
            // evaluated after the sheet was built.
            Assert.Equal(6000.0, sh.Cells[26, 4].Value);
            Assert.Equal(10000.0, sh.Cells[26, 5].Value);
            Assert.Equal(17400.0, sh.Cells[12, 4].Value);
            Assert.Equal("$A$1:$I$33", sh.PageSetup.PrintArea);
            Assert.Equal(Excel.XlWindowView.xlPageBreakPreview, app.ActiveWindow.View);
            Assert.Equal(new[] { 2.0, 11, 11, 11, 11, 2, 11, 11, 11 }, Enumerable.Range(1, 9).Select(c => (double)sh.Columns[c].ColumnWidth));
        }

        [Fact]
        public void RibbonImportsTheSealFromAZip()
        {
            // With no picture in the folder, pressing seal is expected to show an info box, then a
            // file dialog (answered with this zip), then an info box; only the entry whose name
            // the add-in looks for is extracted, and no shape is placed.
            string zip = Zip("koin.png", "other.png");
            var seen = ModalDriver.Run(() => Click("button_seal"), zip);
            Assert.Equal(new[] { "情報", "Open", "情報" }, seen);
            Assert.True(File.Exists(Path.Combine(ImageFolder, "koin.png")));
            Assert.False(File.Exists(Path.Combine(ImageFolder, "other.png")));
            Assert.Equal(0, Sheet.Shapes.Count);
        }

        [Fact]
        public void PaneDoubleClickImportsTheSignOrSaysNoneFound()
        {
            var sign = PaneControl<PictureBox>("pictureBox_sign");
            // OnDoubleClick is protected, so it is called through reflection; this raises the
            // picture box's DoubleClick handlers.
            var doubleClick = typeof(Control).GetMethod("OnDoubleClick", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);

            // This zip lacks the sign's picture, so the run is expected to end on an error box
            // with nothing extracted.
            var seen = ModalDriver.Run(() => doubleClick.Invoke(sign, new object[] { EventArgs.Empty }), Zip("koin.png"));
            Assert.Equal(new[] { "情報", "Open", "エラー" }, seen);
            Assert.False(File.Exists(Path.Combine(ImageFolder, "hikki.png")));

            seen = ModalDriver.Run(() => doubleClick.Invoke(sign, new object[] { EventArgs.Empty }), Zip("hikki.png"));
            Assert.Equal(new[] { "情報", "Open", "情報" }, seen);
            Assert.True(File.Exists(Path.Combine(ImageFolder, "hikki.png")));
            Assert.Equal(BorderStyle.None, sign.BorderStyle);
        }
    }

    /// <summary>Answers the modal windows an action opens: message boxes Yes/OK, the file dialog with the given file; returns their titles.</summary>
    internal static class ModalDriver
    {
        /// <summary>
        /// The action runs on the test thread, and each modal window's message loop keeps pumping
        /// the timer, so every 200 ms each open modal form has its title recorded and is then
        /// answered. A form with a "File name:" label is treated as the file dialog: the combo box
        /// nearest that label vertically gets the file path, and Open is clicked. Any other form
        /// gets DialogResult.Yes, which closes a modal form.
        /// </summary>
        public static List<string> Run(Action action, string file = null)
        {
            var seen = new List<string>();
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                {
                    seen.Add(f.Text);
                    var label = f.Controls.OfType<Label>().FirstOrDefault(l => l.Text == "File name:");
                    if (label != null)
                    {
                        f.Controls.OfType<ComboBox>().OrderBy(c => Math.Abs(c.Top - label.Top)).First().Text = file;
                        f.Controls.OfType<Button>().First(b => b.Text == "Open").PerformClick();
                    }
                    else
                        f.DialogResult = DialogResult.Yes;
                }
            };
            // The timer is stopped in finally, so an exception from the action does not leave it
            // answering windows in later tests.
            timer.Start();
            try { action(); }
            finally { timer.Stop(); timer.Dispose(); }
            return seen;
        }
    }
}
