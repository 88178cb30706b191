// Stands in for Excel's Worksheet, PageSetup, Shapes and Shape (Microsoft.Office.Interop.Excel), over a ClosedXML worksheet.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using ClosedXML.Excel;
using XlRange = Microsoft.Office.Interop.Excel.Range;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Worksheet
    {
        internal Worksheet(Workbook wb, IXLWorksheet ws)
        {
            Parent = wb;
            Sheet = ws;
            PageSetup = new PageSetup(ws);
            Shapes = new Shapes(this);
        }

        /// <summary>The ClosedXML worksheet that holds the data.</summary>
        public IXLWorksheet Sheet { get; private set; }
        public Workbook Parent { get; private set; }
        public Application Application { get { return Parent.Application; } }
        public PageSetup PageSetup { get; private set; }
        public Shapes Shapes { get; private set; }

        public string Name
        {
            get { return Sheet.Name; }
            set { Sheet.Name = value; }
        }

        public int Index { get { return Parent.Worksheets.List.IndexOf(this) + 1; } }

        /// <summary>All the cells of the sheet.</summary>
        public XlRange Cells { get { return new XlRange(this, Sheet.Range(1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)); } }
        public XlRange Rows { get { return Cells.Rows; } }
        public XlRange Columns { get { return Cells.Columns; } }

        /// <summary>Range["A1"], Range["A1:B2"], Range[cell1, cell2].</summary>
        public RangeAccessor Range { get { return new RangeAccessor(this); } }

        public XlRange UsedRange
        {
            get
            {
                var used = Sheet.RangeUsed(XLCellsUsedOptions.Contents | XLCellsUsedOptions.NormalFormats | XLCellsUsedOptions.MergedRanges);
                return new XlRange(this, used ?? Sheet.Range(1, 1, 1, 1));
            }
        }

        public bool ProtectContents { get { return Sheet.Protection.IsProtected; } }

        /// <summary>
        /// UserInterfaceOnly and Contents are ignored, and a sheet that is already protected keeps
        /// its old settings. Excel applies the new options on a second call, and there
        /// UserInterfaceOnly lets macros change a protected sheet.
        /// </summary>
        public void Protect(object Password = null, object DrawingObjects = null, object Contents = null, object Scenarios = null,
            object UserInterfaceOnly = null, object AllowFormattingCells = null, object AllowFormattingColumns = null,
            object AllowFormattingRows = null, object AllowInsertingColumns = null, object AllowInsertingRows = null,
            object AllowInsertingHyperlinks = null, object AllowDeletingColumns = null, object AllowDeletingRows = null,
            object AllowSorting = null, object AllowFiltering = null, object AllowUsingPivotTables = null)
        {
            if (Sheet.Protection.IsProtected) return;
            string pw = Password as string;
            var p = string.IsNullOrEmpty(pw) ? Sheet.Protect() : Sheet.Protect(pw);
            var allowed = new[]
            {
                Tuple.Create(DrawingObjects, XLSheetProtectionElements.EditObjects, true),
                Tuple.Create(Scenarios, XLSheetProtectionElements.EditScenarios, true),
                Tuple.Create(AllowFormattingCells, XLSheetProtectionElements.FormatCells, false),
                Tuple.Create(AllowFormattingColumns, XLSheetProtectionElements.FormatColumns, false),
                Tuple.Create(AllowFormattingRows, XLSheetProtectionElements.FormatRows, false),
                Tuple.Create(AllowInsertingColumns, XLSheetProtectionElements.InsertColumns, false),
                Tuple.Create(AllowInsertingRows, XLSheetProtectionElements.InsertRows, false),
                Tuple.Create(AllowInsertingHyperlinks, XLSheetProtectionElements.InsertHyperlinks, false),
                Tuple.Create(AllowDeletingColumns, XLSheetProtectionElements.DeleteColumns, false),
                Tuple.Create(AllowDeletingRows, XLSheetProtectionElements.DeleteRows, false),
                Tuple.Create(AllowSorting, XLSheetProtectionElements.Sort, false),
                Tuple.Create(AllowFiltering, XLSheetProtectionElements.AutoFilter, false),
                Tuple.Create(AllowUsingPivotTables, XLSheetProtectionElements.PivotTables, false),
            };
            foreach (var a in allowed)
            {
                // DrawingObjects and Scenarios say what is protected, the Allow* flags what stays allowed.
                bool flag = a.Item1 is bool ? (bool)a.Item1 : a.Item3;
                if (flag != a.Item3) p.AllowElement(a.Item2);
            }
        }

        public void Unprotect(object Password = null)
        {
            if (!Sheet.Protection.IsProtected) return;
            string pw = Password as string;
            try
            {
                if (string.IsNullOrEmpty(pw)) Sheet.Unprotect(); else Sheet.Unprotect(pw);
            }
            catch (ArgumentException ex)
            {
                throw new COMException(ex.Message, unchecked((int)0x800A03EC));
            }
        }

        internal void CheckUnprotected()
        {
            if (Sheet.Protection.IsProtected)
                throw new COMException("The cell or chart you're trying to change is on a protected sheet.", unchecked((int)0x800A03EC));
        }

        public void Activate()
        {
            Parent.SetActive(this);
            if (Application.ActiveWorkbook != Parent) Parent.Activate();
            Application.OnSheetActivate(this);
        }

        /// <summary>
        /// Replace is ignored and only this sheet becomes active, whereas Excel with Replace False
        /// adds it to the selected sheets.
        /// </summary>
        public void Select(object Replace = null) { Activate(); }

        public void Delete()
        {
            Parent.Worksheets.Remove(this);
            bool wasActive = Parent.ActiveSheet == this;
            Sheet.Delete();
            if (wasActive) Parent.SetActive(Parent.Worksheets.List[0]);
        }

        /// <summary>Writes the print area (or the used range) of the sheet as a PDF (one page per sheet) at Filename.</summary>
        public void ExportAsFixedFormat(XlFixedFormatType Type, object Filename = null, object Quality = null, object IncludeDocProperties = null,
            object IgnorePrintAreas = null, object From = null, object To = null, object OpenAfterPublish = null, object FixedFormatExtClassPtr = null)
        {
            // Type, Quality, From, To and OpenAfterPublish are ignored, so the file is always a
            // PDF, even where Excel would write XPS.
            bool ignore = IgnorePrintAreas is bool && (bool)IgnorePrintAreas;
            Microsoft.Office.PdfWriter.Write((string)Filename, new[] { ExcelPdf.Render(this, ignore) });
        }
    }

    public partial class Workbook
    {
        /// <summary>Writes every worksheet as a page of one PDF at Filename.</summary>
        public void ExportAsFixedFormat(XlFixedFormatType Type, object Filename = null, object Quality = null, object IncludeDocProperties = null,
            object IgnorePrintAreas = null, object From = null, object To = null, object OpenAfterPublish = null, object FixedFormatExtClassPtr = null)
        {
            bool ignore = IgnorePrintAreas is bool && (bool)IgnorePrintAreas;
            Microsoft.Office.PdfWriter.Write((string)Filename, Worksheets.List.Select(s => ExcelPdf.Render(s, ignore)).ToArray());
        }
    }

    public partial class PageSetup
    {
        private readonly IXLWorksheet ws;
        internal PageSetup(IXLWorksheet ws) { this.ws = ws; }

        /// <summary>Address of the print area ("$A$1:$I$33"), "" when none.</summary>
        public string PrintArea
        {
            get
            {
                var a = ws.PageSetup.PrintAreas.FirstOrDefault();
                // Only the first print area is returned, while Excel lists every area, separated
                // by commas.
                return a == null ? "" : new XlRange(null, a).get_Address();
            }
            set
            {
                ws.PageSetup.PrintAreas.Clear();
                if (!string.IsNullOrEmpty(value))
                    foreach (var part in value.Split(','))
                        ws.PageSetup.PrintAreas.Add(part.Replace("$", "").Split('!').Last());
            }
        }

        /// <summary>A percentage, or false to fit the print to FitToPagesWide x FitToPagesTall.</summary>
        public dynamic Zoom
        {
            get { return ws.PageSetup.PagesWide > 0 || ws.PageSetup.PagesTall > 0 ? (object)false : ws.PageSetup.Scale; }
            set
            {
                // Setting a number leaves PagesWide and PagesTall as they are, so the getter can
                // still give false, while Excel then prints at that zoom. Setting false changes
                // nothing here.
                if (value is bool) { if ((bool)value) ws.PageSetup.Scale = 100; }
                else ws.PageSetup.Scale = Convert.ToInt32(value);
            }
        }

        public dynamic FitToPagesWide
        {
            get { return ws.PageSetup.PagesWide; }
            set { ws.PageSetup.PagesWide = value is bool ? 0 : Convert.ToInt32(value); }
        }

        public dynamic FitToPagesTall
        {
            get { return ws.PageSetup.PagesTall; }
            set { ws.PageSetup.PagesTall = value is bool ? 0 : Convert.ToInt32(value); }
        }
    }

    public partial class Shapes : IEnumerable
    {
        private readonly Worksheet sheet;
        internal Shapes(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>
        /// Only pictures are counted and listed here, while Excel's Shapes also holds charts and
        /// other drawn shapes.
        /// </summary>
        public int Count { get { return sheet.Sheet.Pictures.Count; } }

        public Shape this[object Index]
        {
            get
            {
                // A name that matches no picture throws InvalidOperationException from First,
                // where Excel raises a COM error.
                if (Index is string) return new Shape(sheet, sheet.Sheet.Pictures.First(p => p.Name == (string)Index));
                return new Shape(sheet, sheet.Sheet.Pictures.ElementAt(Convert.ToInt32(Index) - 1));
            }
        }

        /// <summary>Places the picture file at Left/Top (points); Width/Height -1 (or 0) keep its own size.</summary>
        public Shape AddPicture(string Filename, Microsoft.Office.Core.MsoTriState LinkToFile, Microsoft.Office.Core.MsoTriState SaveWithDocument,
            float Left, float Top, float Width = -1, float Height = -1)
        {
            // LinkToFile and SaveWithDocument are ignored, so the picture is always embedded and
            // never linked to the file as Excel does with msoTrue.
            var pic = sheet.Sheet.AddPicture(Filename);
            pic.MoveTo((int)Math.Round(Left * 4 / 3), (int)Math.Round(Top * 4 / 3));
            var shape = new Shape(sheet, pic);
            if (Width > 0) shape.Width = Width;
            if (Height > 0) shape.Height = Height;
            return shape;
        }

        public IEnumerator GetEnumerator()
        {
            return sheet.Sheet.Pictures.Select(p => new Shape(sheet, p)).ToList().GetEnumerator();
        }
    }

    /// <summary>A picture of a worksheet; sizes in points.</summary>
    public partial class Shape
    {
        private readonly Worksheet sheet;
        internal Shape(Worksheet sheet, ClosedXML.Excel.Drawings.IXLPicture pic) { this.sheet = sheet; Picture = pic; }

        public ClosedXML.Excel.Drawings.IXLPicture Picture { get; private set; }
        public Microsoft.Office.Core.MsoTriState LockAspectRatio { get; set; } = Microsoft.Office.Core.MsoTriState.msoTrue;

        public string Name
        {
            get { return Picture.Name; }
            set { Picture.Name = value; }
        }

        public float Left
        {
            get { return Picture.Left * 0.75f; }
            set { Picture.MoveTo((int)Math.Round(value * 4 / 3), Picture.Top); }
        }

        public float Top
        {
            get { return Picture.Top * 0.75f; }
            set { Picture.MoveTo(Picture.Left, (int)Math.Round(value * 4 / 3)); }
        }

        public float Width
        {
            get { return Picture.Width * 0.75f; }
            set
            {
                int w = (int)Math.Round(value * 4 / 3);
                int h = LockAspectRatio == Microsoft.Office.Core.MsoTriState.msoTrue && Picture.Width > 0 ? Picture.Height * w / Picture.Width : Picture.Height;
                Picture.WithSize(w, h);
            }
        }

        public float Height
        {
            get { return Picture.Height * 0.75f; }
            set
            {
                int h = (int)Math.Round(value * 4 / 3);
                int w = LockAspectRatio == Microsoft.Office.Core.MsoTriState.msoTrue && Picture.Height > 0 ? Picture.Width * h / Picture.Height : Picture.Width;
                Picture.WithSize(w, h);
            }
        }

        public void Delete() { Picture.Delete(); }
    }
}
