/*
 * Exercises the add-in's ribbon buttons inside one Word instance shared through the "add-in"
 * fixture. Each test presses buttons by name with addIn.Click, then checks the document, the image
 * folder or files on disk. When a click raises message boxes or a file picker, the click is
 * wrapped in a Dialogs scope that answers them in the given order and records their captions.
 * Images are written into the image folder before a click, so each result depends on what that
 * folder holds when the button runs.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using Microsoft.Office.Tools.Ribbon;
using Xunit;
using Word = Microsoft.Office.Interop.Word;

namespace WordAddIn.Tests
{
    /// <summary>
    /// The collection attribute gives every test here the same AddInFixture instance, and xUnit
    /// runs tests of one collection one after another, so they never touch the shared Word instance
    /// at once.
    /// </summary>
    [Collection("add-in")]
    public class Ribbon1Tests
    {
        private readonly AddInFixture addIn;

        public Ribbon1Tests(AddInFixture addIn)
        {
            this.addIn = addIn;
        }

        /// <summary>
        /// The add-in reads seal images from this folder and writes word.log there.
        /// </summary>
        private static string ImageFile(string name)
        {
            return Path.Combine(AddInFixture.ImageDir, name);
        }

        [Fact]
        public void StartupMakesTheImageFolder()
        {
            Assert.True(addIn.ImageDirMadeAtStartup);
        }

        [Fact]
        public void SealInsertsThePictureAtTopLeftAndLogsTheTime()
        {
            Word.Document doc = addIn.NewDocument();
            AddInFixture.SavePng(ImageFile("koin.png"), 60, 40);

            addIn.Click("button_seal");

            Word.Shape seal = doc.Shapes.Cast<Word.Shape>().Single();
            Assert.Equal(0f, seal.Left);
            Assert.Equal(0f, seal.Top);
            // A 60×40 pixel image is expected at 45×30 points, a ratio of 0.75, compared to one
            // decimal place.
            Assert.Equal(45f, seal.Width, 1);
            Assert.Equal(30f, seal.Height, 1);
            Assert.Equal(Word.WdWrapType.wdWrapNone, seal.WrapFormat.Type);
            Assert.Contains("押印時刻 : ", File.ReadAllText(ImageFile("word.log")));
        }

        [Fact]
        public void SealOnAProtectedDocumentShowsTheErrorAndInsertsNothing()
        {
            Word.Document doc = addIn.NewDocument();
            AddInFixture.SavePng(ImageFile("koin.png"), 60, 40);
            addIn.Click("button_protect");

            // Answering OK keeps the click from blocking on the box, and the single-caption
            // assertion expects exactly one error dialog.
            using (Dialogs dialogs = new Dialogs(Dialogs.Press("OK")))
            {
                addIn.Click("button_seal");
                Assert.Equal(new[] { "エラー" }, dialogs.Captions);
            }
            Assert.Equal(0, doc.Shapes.Count);
            Assert.False(File.Exists(ImageFile("word.log")));
        }

        [Fact]
        public void ProtectThenUnprotect()
        {
            Word.Document doc = addIn.NewDocument();

            addIn.Click("button_protect");
            Assert.Equal(Word.WdProtectionType.wdAllowOnlyFormFields, doc.ProtectionType);

            addIn.Click("button_unprotect");
            Assert.Equal(Word.WdProtectionType.wdNoProtection, doc.ProtectionType);
        }

        [Fact]
        public void SignAfterAnImportFindsTheImportedFile()
        {
            Word.Document doc = addIn.NewDocument();
            string zip = MakeZip("sign.zip", "stamp/hikki.png");

            // The three answers are used in order: Yes, then the zip path for the picker, then OK.
            // The count assertion fails if any dialog is added or skipped.
            using (Dialogs dialogs = new Dialogs(Dialogs.Press("Yes"), Dialogs.Choose(zip), Dialogs.Press("OK")))
            {
                addIn.Click("button_sign");
                Assert.Equal(3, dialogs.Captions.Count);
            }
            Assert.True(File.Exists(ImageFile("hikki.png")));
            // The first click only extracts the file. The picture is inserted by the second click,
            // once hikki.png exists.
            Assert.Equal(0, doc.Shapes.Count);

            addIn.Click("button_sign");
            Assert.Equal(1, doc.Shapes.Count);
            Assert.Contains("押印時刻 : ", File.ReadAllText(ImageFile("word.log")));
        }

        [Fact]
        public void SealImportOfAZipWithoutTheSealShowsTheErrorAndExtractsNothing()
        {
            Word.Document doc = addIn.NewDocument();
            // The entry is not koin.png, so the seal import must reject the archive.
            string zip = MakeZip("other.zip", "hikki.png");

            using (Dialogs dialogs = new Dialogs(Dialogs.Press("Yes"), Dialogs.Choose(zip), Dialogs.Press("OK")))
            {
                addIn.Click("button_seal");
                Assert.Equal("エラー", dialogs.Captions.Last());
            }
            Assert.Empty(Directory.GetFiles(AddInFixture.ImageDir));
            Assert.Equal(0, doc.Shapes.Count);
        }

        [Fact]
        public void PdfExportNamesASecondFileWithACounter()
        {
            addIn.NewDocument();
            string desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
            Directory.CreateDirectory(desktop);
            // Removing earlier exports makes the first click produce plain Word.pdf and the second
            // Word(1).pdf.
            foreach (string old in Directory.GetFiles(desktop, "Word*.pdf"))
                File.Delete(old);
            // The printer is captured to check that the export leaves Word's active printer as it
            // found it.
            string printer = addIn.Word.ActivePrinter;

            addIn.Click("button_sheetPDF");
            addIn.Click("button_sheetPDF");

            Assert.StartsWith("%PDF", File.ReadAllText(Path.Combine(desktop, "Word.pdf")));
            Assert.StartsWith("%PDF", File.ReadAllText(Path.Combine(desktop, "Word(1).pdf")));
            Assert.Equal(printer, addIn.Word.ActivePrinter);
        }

        [Fact]
        public void ToggleShowsAndHidesThePane()
        {
            addIn.Click("toggleButton_shutamp");
            Assert.True(addIn.Hosted.TaskPanes.Single().Visible);

            addIn.Click("toggleButton_shutamp");
            Assert.False(addIn.Hosted.TaskPanes.Single().Visible);
        }

        [Fact]
        public void LoadShowsTheImportedSealOnTheButton()
        {
            addIn.NewDocument();
            AddInFixture.SavePng(ImageFile("koin.png"), 60, 40);
            RibbonBase ribbon = addIn.Hosted.Ribbons.Single();

            // OnLoad is rerun by hand after koin.png exists. The width 60 shows the button shows
            // the saved image at its pixel size.
            ribbon.OnLoad();

            Assert.Equal(60, ((RibbonButton)addIn.Hosted.FindControl("button_seal")).Image.Width);
        }

        /// <summary>
        /// Zips a fresh 30×30 PNG from the temp folder into the user's Downloads folder under
        /// entryName, which may carry a folder path. The old zip is deleted first because
        /// ZipArchiveMode.Create cannot open a file that already exists.
        /// </summary>
        private static string MakeZip(string name, string entryName)
        {
            string downloads = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads");
            Directory.CreateDirectory(downloads);
            string zip = Path.Combine(downloads, name);
            string png = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".png");
            AddInFixture.SavePng(png, 30, 30);
            File.Delete(zip);
            using (ZipArchive archive = ZipFile.Open(zip, ZipArchiveMode.Create))
                archive.CreateEntryFromFile(png, entryName);
            return zip;
        }
    }
}
