// Stand-in for Word's object model (Microsoft.Office.Interop.Word) and the Word add-in factory (Microsoft.Office.Tools.Word):
// an in-memory document with text, protection and pictures; ExportAsFixedFormat writes a PDF of it. Not Word.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.Office.Core;

namespace Microsoft.Office.Tools.Word
{
    /// <summary>The factory a Word add-in's ThisAddIn is made with.</summary>
    public partial class ApplicationFactory : Microsoft.Office.Tools.Factory { }
}

namespace Microsoft.Office.Interop.Word
{
    public enum WdProtectionType
    {
        wdNoProtection = -1,
        wdAllowOnlyRevisions = 0,
        wdAllowOnlyComments = 1,
        wdAllowOnlyFormFields = 2,
        wdAllowOnlyReading = 3,
    }

    public enum WdWrapType
    {
        wdWrapSquare = 0,
        wdWrapTight = 1,
        wdWrapThrough = 2,
        wdWrapNone = 3,
        wdWrapTopBottom = 4,
        wdWrapInline = 7,
    }

    public enum WdExportFormat
    {
        wdExportFormatPDF = 17,
        wdExportFormatXPS = 18,
    }

    public enum WdExportOptimizeFor
    {
        wdExportOptimizeForPrint = 0,
        wdExportOptimizeForOnScreen = 1,
    }

    public enum WdExportRange
    {
        wdExportAllDocument = 0,
        wdExportSelection = 1,
        wdExportCurrentPage = 2,
        wdExportFromTo = 3,
    }

    public enum WdExportItem
    {
        wdExportDocumentContent = 0,
        wdExportDocumentWithMarkup = 7,
    }

    public enum WdExportCreateBookmarks
    {
        wdExportCreateNoBookmarks = 0,
        wdExportCreateHeadingBookmarks = 1,
        wdExportCreateWordBookmarks = 2,
    }

    public partial class Application
    {
        public Application()
        {
            Documents = new Documents(this);
            try
            {
                ActivePrinter = new PrinterSettings().PrinterName ?? "";
            }
            catch (Exception)
            {
                ActivePrinter = "";
            }
        }

        public Documents Documents { get; }

        public Document ActiveDocument
        {
            get
            {
                if (Documents.Count == 0)
                    throw new COMException("This command is not available because no document is open.");
                return Documents.Active;
            }
        }

        public string ActivePrinter { get; set; }
    }

    public partial class Documents : IEnumerable<Document>
    {
        private readonly Application application;
        private readonly List<Document> documents = new List<Document>();

        internal Documents(Application application)
        {
            this.application = application;
        }

        internal Document Active { get; private set; }

        public int Count { get { return documents.Count; } }

        public Document Add()
        {
            Document doc = new Document(application, "文書" + (documents.Count + 1));
            documents.Add(doc);
            Active = doc;
            return doc;
        }

        public IEnumerator<Document> GetEnumerator() { return documents.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public partial class Document
    {
        private string protectionPassword = "";
        internal readonly StringBuilder text = new StringBuilder();

        internal Document(Application application, string name)
        {
            Application = application;
            Name = name;
            ProtectionType = WdProtectionType.wdNoProtection;
            Shapes = new Shapes(this);
        }

        public Application Application { get; }
        public string Name { get; }
        public WdProtectionType ProtectionType { get; private set; }
        public Shapes Shapes { get; }

        /// <summary>Raised when text, pictures or protection change (the host redraws).</summary>
        public event EventHandler Changed;

        public Range Content
        {
            // Word's Content always ends with a paragraph mark, so its Text is never empty; in
            // this stub a new document's Content is the empty range from 0 to 0.
            get { return new Range(this, 0, text.Length); }
        }

        public Range Range(ref object Start, ref object End)
        {
            int start = Start == null || Start == Type.Missing ? 0 : Convert.ToInt32(Start);
            int end = End == null || End == Type.Missing ? text.Length : Convert.ToInt32(End);
            return new Range(this, Math.Min(start, text.Length), Math.Min(Math.Max(end, start), text.Length));
        }

        public void Protect(WdProtectionType Type, object NoReset = null, object Password = null, object UseIRM = null, object EnforceStyleLock = null)
        {
            if (ProtectionType != WdProtectionType.wdNoProtection)
                throw new COMException("The document is already protected.");
            ProtectionType = Type;
            protectionPassword = Password as string ?? "";
            OnChanged();
        }

        public void Unprotect(object Password = null)
        {
            if (ProtectionType == WdProtectionType.wdNoProtection)
                return;
            if ((Password as string ?? "") != protectionPassword)
                throw new COMException("The password is incorrect.");
            ProtectionType = WdProtectionType.wdNoProtection;
            OnChanged();
        }

        /// <summary>Writes the document (its text and pictures) to OutputFileName as a one-page PDF.</summary>
        public void ExportAsFixedFormat(string OutputFileName, WdExportFormat ExportFormat, bool OpenAfterExport = false,
            WdExportOptimizeFor OptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint,
            WdExportRange Range = WdExportRange.wdExportAllDocument, int From = 1, int To = 1,
            WdExportItem Item = WdExportItem.wdExportDocumentContent, bool IncludeDocProps = false, bool KeepIRM = true,
            WdExportCreateBookmarks CreateBookmarks = WdExportCreateBookmarks.wdExportCreateNoBookmarks,
            bool DocStructureTags = true, bool BitmapMissingFonts = true, bool UseISO19005_1 = false, object FixedFormatExtClassPtr = null)
        {
            // Word also writes XPS when given wdExportFormatXPS, but this stub throws for anything
            // but PDF. It also ignores every argument after ExportFormat, so it always writes the
            // whole document and never opens it afterwards.
            if (ExportFormat != WdExportFormat.wdExportFormatPDF)
                throw new COMException("Only PDF can be written.");
            // Word lays out fonts, formatting and as many pages as the text needs. This stub puts
            // everything on one 595 by 842 page, one 11-point line every 14 points from y = 72.
            // The 60th line lands at 72 + 59 × 14 = 898, past the page height of 842.
            PdfPage page = new PdfPage(595, 842);
            float y = 72;
            foreach (string line in text.ToString().Replace("\r\n", "\n").Replace('\r', '\n').Split('\n'))
            {
                page.Texts.Add(new PdfText(72, y, 11, line));
                y += 14;
            }
            foreach (Shape shape in Shapes)
                page.Images.Add(new PdfImage(shape.Left, shape.Top, shape.Width, shape.Height, shape.Picture));
            PdfWriter.Write(OutputFileName, new[] { page });
        }

        internal void CheckEditable()
        {
            if (ProtectionType != WdProtectionType.wdNoProtection)
                throw new COMException("This method or property is not available because the document is protected.");
        }

        internal void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    public partial class Range
    {
        private readonly Document document;

        internal Range(Document document, int start, int end)
        {
            this.document = document;
            Start = start;
            End = end;
        }

        public int Start { get; }
        public int End { get; }

        public string Text
        {
            get { return document.text.ToString(Start, End - Start); }
            set
            {
                document.CheckEditable();
                document.text.Remove(Start, End - Start).Insert(Start, value ?? "");
                document.OnChanged();
            }
        }
    }

    public partial class Shapes : IEnumerable<Shape>
    {
        private readonly Document document;
        private readonly List<Shape> shapes = new List<Shape>();

        internal Shapes(Document document)
        {
            this.document = document;
        }

        public int Count { get { return shapes.Count; } }

        /// <summary>Reads the picture file; a width or height of 0 or less takes the picture's own size (in points).</summary>
        public Shape AddPicture(string FileName, object LinkToFile = null, object SaveWithDocument = null, object Left = null,
            object Top = null, object Width = null, object Height = null, object Anchor = null)
        {
            // LinkToFile, SaveWithDocument and Anchor are ignored, and the picture is always read
            // into memory. Word instead can link to the file and anchors the shape to a range.
            document.CheckEditable();
            Image picture;
            using (MemoryStream ms = new MemoryStream(File.ReadAllBytes(FileName)))
                picture = new Bitmap(Image.FromStream(ms));
            Shape shape = new Shape(document, "Picture " + (shapes.Count + 1), picture);
            shape.Left = ToSingle(Left, 0);
            shape.Top = ToSingle(Top, 0);
            float width = ToSingle(Width, 0);
            float height = ToSingle(Height, 0);
            shape.Width = width > 0 ? width : shape.OriginalWidth;
            shape.Height = height > 0 ? height : shape.OriginalHeight;
            shapes.Add(shape);
            document.OnChanged();
            return shape;
        }

        private static float ToSingle(object value, float missing)
        {
            return value == null || value == Type.Missing ? missing : Convert.ToSingle(value);
        }

        public IEnumerator<Shape> GetEnumerator() { return shapes.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>A picture on the page; positions and sizes in points from the page's top left.</summary>
    public partial class Shape
    {
        private readonly Document document;
        private float width;
        private float height;

        internal Shape(Document document, string name, Image picture)
        {
            this.document = document;
            Name = name;
            Picture = picture;
            OriginalWidth = picture.Width * 72f / (picture.HorizontalResolution > 0 ? picture.HorizontalResolution : 96f);
            OriginalHeight = picture.Height * 72f / (picture.VerticalResolution > 0 ? picture.VerticalResolution : 96f);
            WrapFormat = new WrapFormat();
        }

        public string Name { get; set; }
        public Image Picture { get; }
        internal float OriginalWidth { get; }
        internal float OriginalHeight { get; }
        public float Left { get; set; }
        public float Top { get; set; }
        public MsoTriState LockAspectRatio { get; set; }
        public WrapFormat WrapFormat { get; }

        public float Width
        {
            get { return width; }
            set
            {
                if (LockAspectRatio == MsoTriState.msoTrue && width > 0)
                    height = height * value / width;
                width = value;
            }
        }

        public float Height
        {
            get { return height; }
            set
            {
                if (LockAspectRatio == MsoTriState.msoTrue && height > 0)
                    width = width * value / height;
                height = value;
            }
        }

        public void ScaleHeight(float Factor, MsoTriState RelativeToOriginalSize, MsoScaleFrom Scale = MsoScaleFrom.msoScaleFromTopLeft)
        {
            float old = height;
            float target = (RelativeToOriginalSize == MsoTriState.msoTrue ? OriginalHeight : height) * Factor;
            if (LockAspectRatio == MsoTriState.msoTrue && old > 0)
                width = width * target / old;
            height = target;
            MoveFor(Scale, 0, old - height);
            document.OnChanged();
        }

        public void ScaleWidth(float Factor, MsoTriState RelativeToOriginalSize, MsoScaleFrom Scale = MsoScaleFrom.msoScaleFromTopLeft)
        {
            float old = width;
            float target = (RelativeToOriginalSize == MsoTriState.msoTrue ? OriginalWidth : width) * Factor;
            if (LockAspectRatio == MsoTriState.msoTrue && old > 0)
                height = height * target / old;
            width = target;
            MoveFor(Scale, old - width, 0);
            document.OnChanged();
        }

        private void MoveFor(MsoScaleFrom scale, float dw, float dh)
        {
            if (scale == MsoScaleFrom.msoScaleFromMiddle)
            {
                Left += dw / 2;
                Top += dh / 2;
            }
            else if (scale == MsoScaleFrom.msoScaleFromBottomRight)
            {
                Left += dw;
                Top += dh;
            }
        }
    }

    public partial class WrapFormat
    {
        public WdWrapType Type { get; set; } = WdWrapType.wdWrapInline;
    }
}
