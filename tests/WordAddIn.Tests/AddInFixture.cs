/*
 * Loads the Word add-in once through AddInLoader and shares helpers for the Word tests. They
 * provide a new document with the image folder emptied, ribbon clicks by control name, a PNG
 * writer, and a Dialogs scope that answers modal forms. Dialogs polls Application.OpenForms on a
 * Windows Forms timer, so it only acts while a message loop runs, such as the loop of a modal
 * dialog a click opened.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using OfficeHost;
using Xunit;
using Word = Microsoft.Office.Interop.Word;

namespace WordAddIn.Tests
{
    /// <summary>The add-in loaded once, as the Office host loads it (its Globals can be set only once a process).</summary>
    public sealed class AddInFixture
    {
        /// <summary>
        /// Folder under the user's roaming application data whose files NewDocument deletes.
        /// </summary>
        public static readonly string ImageDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Dallalio", "Shutamp", "Image");

        public AddInFixture()
        {
            Hosted = AddInLoader.Load(AddInLoader.CreateApplication("word", null), typeof(ThisAddIn).Assembly);
            // Records whether the folder existed right after the add-in was loaded.
            ImageDirMadeAtStartup = Directory.Exists(ImageDir);
        }

        public HostedAddIn Hosted { get; }
        public bool ImageDirMadeAtStartup { get; }
        public Word.Application Word { get { return (Word.Application)Hosted.Application; } }

        /// <summary>A new empty document, no seal or sign files, no log.</summary>
        public Word.Document NewDocument()
        {
            // Directory.GetFiles throws if ImageDir is missing, so this relies on the folder
            // existing.
            foreach (string file in Directory.GetFiles(ImageDir))
                File.Delete(file);
            return Word.Documents.Add();
        }

        public void Click(string name)
        {
            Hosted.FindControl(name).PerformClick();
        }

        /// <summary>
        /// Writes a solid red PNG at 96 dpi, so each pixel maps to 1/96 inch.
        /// </summary>
        public static void SavePng(string path, int width, int height)
        {
            using (Bitmap bmp = new Bitmap(width, height))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                    g.Clear(Color.Red);
                bmp.SetResolution(96, 96);
                bmp.Save(path, ImageFormat.Png);
            }
        }
    }

    /// <summary>
    /// Binds the "add-in" collection to one AddInFixture shared by all its test classes.
    /// </summary>
    [CollectionDefinition("add-in")]
    public sealed class AddInCollection : ICollectionFixture<AddInFixture> { }

    /// <summary>Answers the modal dialogs a job opens, in order (a dialog with no answer left is closed), and keeps their captions.</summary>
    internal sealed class Dialogs : IDisposable
    {
        private readonly Queue<Action<Form>> answers;
        /// <summary>
        /// Forms already handled, so a dialog left open across several ticks is answered only once.
        /// </summary>
        private readonly HashSet<Form> seen = new HashSet<Form>();
        private readonly Timer timer = new Timer { Interval = 100 };

        public Dialogs(params Action<Form>[] answers)
        {
            this.answers = new Queue<Action<Form>>(answers);
            timer.Tick += (s, e) =>
            {
                // The matches are copied with ToList first, because answering or closing a form
                // changes OpenForms during the loop.
                foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible && !seen.Contains(f)).ToList())
                {
                    seen.Add(form);
                    // The caption is recorded before the answer runs, so it is kept even if the
                    // answer throws.
                    Captions.Add(form.Text);
                    if (this.answers.Count > 0)
                        this.answers.Dequeue()(form);
                    else
                        form.Close();
                }
            };
            timer.Start();
        }

        public List<string> Captions { get; } = new List<string>();

        public static Action<Form> Press(string text)
        {
            // Searches every nested control for the first button whose text, with & markers
            // removed, equals text, so "&Open" matches "Open". First throws if there is none.
            return form => All(form).OfType<Button>().First(b => b.Text.Replace("&", "") == text).PerformClick();
        }

        /// <summary>Types the path into a file dialog's name box and presses Open.</summary>
        public static Action<Form> Choose(string path)
        {
            return form =>
            {
                // The name box is the first editable control whose exact type is ComboBox;
                // subclasses and DropDownList boxes are skipped.
                All(form).OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle != ComboBoxStyle.DropDownList).Text = path;
                Press("Open")(form);
            };
        }

        private static IEnumerable<Control> All(Control parent)
        {
            // Lists each control followed by all of its descendants, depth first.
            return parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(All(c)));
        }

        public void Dispose()
        {
            // Disposing the timer stops further answers; Captions keeps what was already seen.
            timer.Dispose();
        }
    }
}
