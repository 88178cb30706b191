// Stands in for the members of Excel's object model (Microsoft.Office.Interop.Excel) and of the Excel add-in
// runtime (Microsoft.Office.Tools.Excel) that the VB Excel add-in (005_ExcelAddIn/src/App.vbproj) calls, beside
// the core in Excel*.cs: the constants it reads as members of the Application, comments (a comment's box
// selected is the Selection, its fill), precedents and dependents (from the references in formulas), find/replace, copy/paste. Not Excel.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using ClosedXML.Excel;
using XlRange = Microsoft.Office.Interop.Excel.Range;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlCellType { xlCellTypeComments = -4144, xlCellTypeConstants = 2, xlCellTypeFormulas = -4123, xlCellTypeLastCell = 11 }
    public enum XlSearchOrder { xlByRows = 1, xlByColumns = 2 }
    public enum XlLookAt { xlWhole = 1, xlPart = 2 }
    public enum XlSheetVisibility { xlSheetVisible = -1, xlSheetHidden = 0, xlSheetVeryHidden = 2 }
    public enum XlCalculation { xlCalculationAutomatic = -4105, xlCalculationManual = -4135, xlCalculationSemiautomatic = 2 }
    public enum XlSearchDirection { xlNext = 1, xlPrevious = 2 }
    public enum XlPasteType { xlPasteAll = -4104, xlPasteFormulas = -4123, xlPasteValues = -4163, xlPasteFormats = -4122 }
    public enum XlPasteSpecialOperation { xlPasteSpecialOperationNone = -4142, xlPasteSpecialOperationAdd = 2 }
    public enum XlFindLookIn { xlFormulas = -4123, xlValues = -4163, xlComments = -4144 }
    public enum XlDirection { xlUp = -4162 }

    public partial class Application
    {
        // Constants the add-in reads as members of the Application.
        public int xlR1C1 { get { return -4150; } }
        public int xlCellTypeLastCell { get { return 11; } }
        public int msoTrue { get { return -1; } }
        public int msoConnectorStraight { get { return 1; } }
        public int msoArrowheadNarrow { get { return 1; } }
        public int msoArrowheadWidthMedium { get { return 2; } }
        public int msoArrowheadStealth { get { return 4; } }
        public int msoArrowheadOval { get { return 6; } }

        private AddIns addIns;
        private Range clipboard;

        /// <summary>XL.Application (VB binds the name without regard to case; C# keeps a member from taking its class's name).</summary>
        public Application application { get { return this; } }
        public string Version { get { return "16.0"; } }
        public string UserName { get; set; } = Environment.UserName;
        public string PathSeparator { get { return System.IO.Path.DirectorySeparatorChar.ToString(); } }
        public XlCalculation Calculation { get; set; } = XlCalculation.xlCalculationAutomatic;
        public Range Rows { get { return ((Worksheet)ActiveSheet).Rows; } }
        public AddIns AddIns { get { return addIns ?? (addIns = new AddIns()); } }
        public WorkbookWindows Windows { get { return new WorkbookWindows(this); } }

        /// <summary>False or 0 ends copy mode; Range.Copy without a destination starts it.</summary>
        public dynamic CutCopyMode
        {
            get { return clipboard == null ? (object)false : 1; }
            set { if (!Convert.ToBoolean(value)) clipboard = null; }
        }

        internal Range Clipboard { get { return clipboard; } set { clipboard = value; } }

        /// <summary>Computes an expression or a reference on the active sheet, as a formula would.</summary>
        public dynamic Evaluate(object Name)
        {
            string s = Convert.ToString(Name);
            if (s.StartsWith("=")) s = s.Substring(1);
            try { return XlRange.FromValue(((Worksheet)ActiveSheet).Sheet.Evaluate(s)); }
            catch (Exception) { return -2146826259; }
        }

        /// <summary>Asks for a file; False when the user cancels.</summary>
        public dynamic GetOpenFilename(object FileFilter = null, object FilterIndex = null, object Title = null, object ButtonText = null, object MultiSelect = null)
        {
            using (var d = new OpenFileDialog())
            {
                if (Title is string) d.Title = (string)Title;
                string[] f = Convert.ToString(FileFilter ?? "").Split(',');
                if (f.Length >= 2) d.Filter = f[0] + "|" + f[1].Replace(",", ";");
                return d.ShowDialog() == DialogResult.OK ? (object)d.FileName : false;
            }
        }

        /// <summary>Activates the workbook and sheet of the reference and selects it.</summary>
        public void Goto(object Reference = null, object Scroll = null)
        {
            XlRange r = Reference as XlRange ?? (XlRange)Range[Convert.ToString(Reference)];
            r.Worksheet.Parent.Activate();
            r.Worksheet.Activate();
            r.Select();
        }

        /// <summary>The cells both ranges hold, or Nothing.</summary>
        public Range Intersect(Range Arg1, Range Arg2, params object[] More)
        {
            if (Arg1.Worksheet != Arg2.Worksheet) return null;
            var cells = Arg1.CellList().Intersect(Arg2.CellList()).ToList();
            return cells.Count == 0 ? null : XlRange.OfCells(Arg1.Worksheet, cells);
        }

        /// <summary>The cells of both ranges (of one sheet).</summary>
        public Range Union(Range Arg1, Range Arg2, params object[] More)
        {
            return XlRange.OfCells(Arg1.Worksheet, Arg1.CellList().Union(Arg2.CellList()).ToList());
        }
    }

    /// <summary>
    /// The add-ins Excel knows, by title (file name without extension) or file name: those its Add-in Manager key
    /// lists (HKCU\Software\Microsoft\Office\16.0\Excel\Add-in Manager, one value a full file name).
    /// </summary>
    public partial class AddIns
    {
        private readonly List<AddIn> list = new List<AddIn>();

        internal AddIns()
        {
            using (var key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Office\16.0\Excel\Add-in Manager"))
                if (key != null)
                    foreach (string name in key.GetValueNames()) list.Add(new AddIn(name));
        }

        public AddIn this[object Index]
        {
            get
            {
                if (!(Index is string)) return list[Convert.ToInt32(Index) - 1];
                var a = list.FirstOrDefault(x => string.Equals(x.Title, (string)Index, StringComparison.OrdinalIgnoreCase)
                    || string.Equals(x.Name, (string)Index, StringComparison.OrdinalIgnoreCase));
                if (a == null) throw new System.Runtime.InteropServices.COMException("Subscript out of range", unchecked((int)0x8002000B));
                return a;
            }
        }
    }

    public partial class AddIn
    {
        internal AddIn(string fullName) { FullName = System.IO.Path.GetFullPath(fullName); }
        public string FullName { get; private set; }
        public string Name { get { return System.IO.Path.GetFileName(FullName); } }
        public string Path { get { return System.IO.Path.GetDirectoryName(FullName); } }
        public string Title { get { return System.IO.Path.GetFileNameWithoutExtension(FullName); } }
    }

    /// <summary>Windows(caption): one window a workbook, captioned with its name.</summary>
    public partial class WorkbookWindows
    {
        private readonly Application app;
        internal WorkbookWindows(Application app) { this.app = app; }
        public dynamic this[object Index] { get { return app.Workbooks[Index]; } }
    }

    public partial class Window
    {
        public Sheets SelectedSheets { get { return new Sheets(app.ActiveWorkbook, new[] { (Worksheet)app.ActiveSheet }); } }
    }

    public partial class Sheets
    {
        internal Sheets(Workbook wb, IEnumerable<Worksheet> some) : this(wb) { List.AddRange(some); }

        public void Delete()
        {
            foreach (var s in List.ToList()) s.Delete();
        }
    }

    public partial class Workbook
    {
        /// <summary>True for an add-in (a package whose workbook is an add-in's, whatever the file's extension).</summary>
        public bool IsAddin { get; internal set; }

        internal static bool IsAddinFile(string full)
        {
            try
            {
                using (var doc = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(full, false))
                    return doc.DocumentType == DocumentFormat.OpenXml.SpreadsheetDocumentType.AddIn;
            }
            catch (Exception) { return false; }
        }

        /// <summary>The colour (red + green * 256 + blue * 65536) of the palette entry 1 to 56.</summary>
        public dynamic Colors(object Index = null)
        {
            return ExcelStyles.ToRgb(ExcelStyles.FromColorIndex(Convert.ToInt32(Index)));
        }

        public bool ProtectStructure { get { return Book.LockStructure; } }
    }

    public partial class Worksheet
    {
        public XlSheetVisibility Visible
        {
            get { return Sheet.Visibility == XLWorksheetVisibility.Visible ? XlSheetVisibility.xlSheetVisible : Sheet.Visibility == XLWorksheetVisibility.Hidden ? XlSheetVisibility.xlSheetHidden : XlSheetVisibility.xlSheetVeryHidden; }
            set { Sheet.Visibility = value == XlSheetVisibility.xlSheetVisible ? XLWorksheetVisibility.Visible : value == XlSheetVisibility.xlSheetHidden ? XLWorksheetVisibility.Hidden : XLWorksheetVisibility.VeryHidden; }
        }

        private List<Tuple<Range, Range>> arrows;

        /// <summary>The tracer arrows shown (from, to), as ShowPrecedents and ShowDependents draw them.</summary>
        public List<Tuple<Range, Range>> TracerArrows { get { return arrows ?? (arrows = new List<Tuple<Range, Range>>()); } }

        public void ClearArrows() { TracerArrows.Clear(); }

        /// <summary>Moves the sheet before Before or after After, in its workbook.</summary>
        public void Move(object Before = null, object After = null)
        {
            var list = Parent.Worksheets.List;
            list.Remove(this);
            int at = After is Worksheet ? list.IndexOf((Worksheet)After) + 1 : Before is Worksheet ? list.IndexOf((Worksheet)Before) : list.Count;
            list.Insert(at, this);
            for (int i = 0; i < list.Count; i++) list[i].Sheet.Position = i + 1;
        }

        /// <summary>The comments of the sheet, row by row.</summary>
        public Comments Comments
        {
            get { return new Comments(Sheet.CellsUsed(XLCellsUsedOptions.Comments).Where(c => c.HasComment).Select(c => new Comment(new Range(this, c.AsRange()))).ToList()); }
        }
    }

    public partial class Comments : IEnumerable
    {
        private readonly List<Comment> list;
        internal Comments(List<Comment> list) { this.list = list; }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public partial class Comment
    {
        public Range Parent { get { return cell; } }

        public bool Visible
        {
            get { return Xl.Visible; }
            set { Xl.Visible = value; }
        }
    }

    public partial class CommentShape
    {
        /// <summary>Selecting the box shows the comment and makes the box the Selection, until a range is selected.</summary>
        public void Select(object Replace = null)
        {
            comment.Visible = true;
            Application app = comment.Parent.Application;
            app.shapeOver = app.Selection as Range ?? app.shapeOver;
            app.selectedShape = this;
        }

        public CommentShape ShapeRange { get { return this; } }
        public FillFormat Fill { get { return new FillFormat(comment); } }
        /// <summary>The font of the text, when the box is the Selection.</summary>
        public CommentFont Font { get { return new CommentFont(comment); } }
    }

    public partial class CommentFont
    {
        private readonly Comment comment;
        internal CommentFont(Comment comment) { this.comment = comment; }

        public bool Bold
        {
            get { return comment.Xl.Any() && comment.Xl.All(r => r.Bold); }
            set { comment.Xl.Bold = value; }
        }
    }

    /// <summary>The fill of a comment's box (ClosedXML's comment colours).</summary>
    public partial class FillFormat
    {
        private readonly Comment comment;
        internal FillFormat(Comment comment) { this.comment = comment; }

        /// <summary>msoTrue (-1) when the box is filled.</summary>
        public int Visible
        {
            get { return comment.Xl.Style.ColorsAndLines.FillTransparency < 1 ? -1 : 0; }
            set { comment.Xl.Style.ColorsAndLines.FillTransparency = value != 0 ? 0 : 1; }
        }

        public ColorFormat ForeColor { get { return new ColorFormat(comment); } }
    }

    public partial class ColorFormat
    {
        private readonly Comment comment;
        internal ColorFormat() { }
        internal ColorFormat(Comment comment) { this.comment = comment; }

        /// <summary>The fill's entry of the colour scheme: palette entries 8 to 63 (colour index + 7).</summary>
        public int SchemeColor
        {
            get
            {
                var c = comment.Xl.Style.ColorsAndLines.FillColor;
                return c.ColorType == XLColorType.Indexed ? c.Indexed : ExcelStyles.ToColorIndex(c) + 7;
            }
            set { comment.Xl.Style.ColorsAndLines.FillColor = XLColor.FromIndex(value); }
        }
    }

    public partial class Interior
    {
        /// <summary>xlNone (-4142) takes the fill off; xlSolid (1) fills.</summary>
        public dynamic Pattern
        {
            get { return F.PatternType == XLFillPatternValues.None ? -4142 : 1; }
            set
            {
                bool none = Convert.ToInt32((object)value) == -4142;
                Action<IXLStyle> f = s => s.Fill.PatternType = none ? XLFillPatternValues.None : XLFillPatternValues.Solid;
                range.ApplyStyle(f);
            }
        }
    }

    public partial class Range
    {
        internal static object FromValue(XLCellValue v)
        {
            switch (v.Type)
            {
                case XLDataType.Blank: return null;
                case XLDataType.Boolean: return v.GetBoolean();
                case XLDataType.Number: return v.GetNumber();
                case XLDataType.Text: return v.GetText();
                case XLDataType.Error: return ErrorCodes[v.GetError()];
                case XLDataType.DateTime: return v.GetDateTime();
                case XLDataType.TimeSpan: return v.GetTimeSpan().TotalDays;
            }
            return null;
        }

        /// <summary>The cells as (row, column) pairs.</summary>
        internal List<Tuple<int, int>> CellList()
        {
            var l = new List<Tuple<int, int>>();
            foreach (Range c in this) l.Add(Tuple.Create(c.Row, c.Column));
            return l;
        }

        /// <summary>The areas when the range is more than one rectangle (Union, SpecialCells, precedents); else null.</summary>
        private List<Range> areas;

        /// <summary>The cells as a range of one sheet: runs of cells in a row, joined down where the runs match.</summary>
        internal static Range OfCells(Worksheet sheet, List<Tuple<int, int>> cells)
        {
            if (cells.Count == 0) return null;
            var runs = new List<int[]>();
            foreach (var row in cells.Distinct().GroupBy(c => c.Item1).OrderBy(g => g.Key))
            {
                int[] run = null;
                foreach (int col in row.Select(c => c.Item2).OrderBy(c => c))
                {
                    if (run != null && col == run[3] + 1) { run[3] = col; continue; }
                    run = new[] { row.Key, col, row.Key, col };
                    runs.Add(run);
                }
            }
            var rects = new List<int[]>();
            foreach (var r in runs)
            {
                var above = rects.FirstOrDefault(x => x[2] == r[0] - 1 && x[1] == r[1] && x[3] == r[3]);
                if (above != null) above[2] = r[0]; else rects.Add(r);
            }
            var list = rects.Select(x => new Range(sheet, sheet.Sheet.Range(x[0], x[1], x[2], x[3]))).ToList();
            if (list.Count == 1) return list[0];
            var all = new Range(sheet, list[0].Area);
            all.areas = list;
            return all;
        }

        public string AddressLocal(object RowAbsolute = null, object ColumnAbsolute = null, object ReferenceStyle = null, object External = null, object RelativeTo = null)
        {
            return Address(RowAbsolute, ColumnAbsolute, ReferenceStyle, External, RelativeTo);
        }

        /// <summary>Up (xlUp, the direction the callers pass) from an empty cell: the first filled cell above it, else row 1.</summary>
        public Range End(object Direction)
        {
            var last = R1 == 1 ? null : Ws.Range(1, C1, R1 - 1, C1).LastCellUsed();
            return last == null ? Sub(1, C1, 1, C1) : Sub(last.Address.RowNumber, C1, last.Address.RowNumber, C1);
        }

        // ---- regions and special cells ----
        /// <summary>The block of filled cells around the first cell, bounded by empty rows and columns.</summary>
        public Range CurrentRegion
        {
            get
            {
                int r1 = R1, c1 = C1, r2 = R1, c2 = C1;
                Func<int, int, int, int, bool> filled = (a, b, c, d) =>
                    a >= 1 && b >= 1 && c <= XLHelper.MaxRowNumber && d <= XLHelper.MaxColumnNumber && Ws.Range(a, b, c, d).CellsUsed().Any();
                bool grown = true;
                while (grown)
                {
                    grown = false;
                    if (filled(r1 - 1, Math.Max(c1 - 1, 1), r1 - 1, c2 + 1)) { r1--; grown = true; }
                    if (filled(r2 + 1, Math.Max(c1 - 1, 1), r2 + 1, c2 + 1)) { r2++; grown = true; }
                    if (filled(Math.Max(r1 - 1, 1), c1 - 1, r2 + 1, c1 - 1)) { c1--; grown = true; }
                    if (filled(Math.Max(r1 - 1, 1), c2 + 1, r2 + 1, c2 + 1)) { c2++; grown = true; }
                }
                return Sub(r1, c1, r2, c2);
            }
        }

        /// <summary>The cells with formulas, constants or comments, or the last cell in use; an error when there are none.</summary>
        public Range SpecialCells(XlCellType Type, object Value = null)
        {
            if (Type == XlCellType.xlCellTypeLastCell)
            {
                var last = Ws.LastCellUsed(XLCellsUsedOptions.All);
                return last == null ? Sub(1, 1, 1, 1) : Sub(last.Address.RowNumber, last.Address.ColumnNumber, last.Address.RowNumber, last.Address.ColumnNumber);
            }
            Func<IXLCell, bool> f = Type == XlCellType.xlCellTypeFormulas ? (Func<IXLCell, bool>)(c => Formulaic(c))
                : Type == XlCellType.xlCellTypeComments ? (Func<IXLCell, bool>)(c => c.HasComment)
                : c => !Formulaic(c) && !c.IsEmpty();
            var cells = Area.CellsUsed(XLCellsUsedOptions.All, c => f(c)).Select(c => Tuple.Create(c.Address.RowNumber, c.Address.ColumnNumber)).ToList();
            if (cells.Count == 0) throw new System.Runtime.InteropServices.COMException("No cells were found.", unchecked((int)0x800A03EC));
            return OfCells(Worksheet, cells);
        }

        // ---- precedents and dependents, from the references in formulas ----
        private static readonly Regex Reference = new Regex(
            @"""[^""]*""|(?:(?:'(?<sheet>[^']+)'|(?<sheet>[A-Za-z_][\w\.]*))!)?(?<ref>\$?[A-Za-z]{1,3}\$?\d+(?::\$?[A-Za-z]{1,3}\$?\d+)?)(?![\w\(!])",
            RegexOptions.Compiled);

        /// <summary>The ranges a cell's formula refers to, each on its sheet (books in other files left out).</summary>
        internal static List<Range> DirectRefs(Worksheet sheet, IXLCell c)
        {
            var l = new List<Range>();
            if (!c.HasFormula || c.FormulaA1.Contains("[")) return l;
            foreach (Match m in Reference.Matches(c.FormulaA1))
            {
                if (!m.Groups["ref"].Success) continue;
                Worksheet sh = sheet;
                if (m.Groups["sheet"].Success)
                {
                    sh = sheet.Parent.Worksheets.List.FirstOrDefault(s => string.Equals(s.Name, m.Groups["sheet"].Value, StringComparison.OrdinalIgnoreCase));
                    if (sh == null) continue;
                }
                try { l.Add(new Range(sh, sh.Sheet.Range(m.Groups["ref"].Value.Replace("$", "")))); }
                catch (Exception) { }
            }
            return l;
        }

        private static IEnumerable<Tuple<int, int>> CellsOf(Range r)
        {
            return r.Area.Cells().Select(c => Tuple.Create(c.Address.RowNumber, c.Address.ColumnNumber));
        }

        private Range Trace(bool precedents, bool direct)
        {
            var start = CellsOf(this).ToList();
            var found = new HashSet<Tuple<int, int>>();
            var todo = new Queue<Tuple<int, int>>(start);
            var formulas = precedents ? null : Ws.CellsUsed(c => c.HasFormula).ToList();
            while (todo.Count > 0)
            {
                var at = todo.Dequeue();
                IEnumerable<Tuple<int, int>> next;
                if (precedents)
                    next = DirectRefs(Worksheet, Ws.Cell(at.Item1, at.Item2)).Where(r => r.Worksheet == Worksheet).SelectMany(CellsOf);
                else
                    next = formulas.Where(f => DirectRefs(Worksheet, f).Any(r => r.Worksheet == Worksheet && CellsOf(r).Contains(at)))
                        .Select(f => Tuple.Create(f.Address.RowNumber, f.Address.ColumnNumber));
                foreach (var n in next.ToList())
                    if (found.Add(n) && !direct) todo.Enqueue(n);
            }
            if (found.Count == 0) throw new System.Runtime.InteropServices.COMException("No cells were found.", unchecked((int)0x800A03EC));
            return OfCells(Worksheet, found.ToList());
        }

        public Range DirectPrecedents { get { return Trace(true, true); } }
        public Range Precedents { get { return Trace(true, false); } }
        public Range DirectDependents { get { return Trace(false, true); } }
        public Range Dependents { get { return Trace(false, false); } }

        /// <summary>Draws arrows from the direct precedents (or to the direct dependents) on this sheet; Remove takes them away.</summary>
        public dynamic ShowPrecedents(object Remove = null) { return Arrows(true, Remove); }
        public dynamic ShowDependents(object Remove = null) { return Arrows(false, Remove); }

        private bool Arrows(bool precedents, object Remove)
        {
            Range cell = Sub(R1, C1, R1, C1);
            List<Range> others;
            try { others = (precedents ? cell.DirectPrecedents : cell.DirectDependents).Cast<Range>().ToList(); }
            catch (System.Runtime.InteropServices.COMException) { return true; }
            var list = Worksheet.TracerArrows;
            foreach (var o in others)
            {
                var from = precedents ? o : cell;
                var to = precedents ? cell : o;
                list.RemoveAll(a => a.Item1.Address() == from.Address() && a.Item2.Address() == to.Address());
                if (!(Remove is bool && (bool)Remove)) list.Add(Tuple.Create(from, to));
            }
            return true;
        }

        // ---- find, replace, copy, delete ----
        /// <summary>* and ? in what stand for any text and any one character, as in Excel's Find.</summary>
        private static bool Matches(string text, string what, bool whole, bool matchCase)
        {
            string pattern = Regex.Escape(what).Replace(@"\*", ".*").Replace(@"\?", ".");
            if (whole) pattern = "^" + pattern + "$";
            return Regex.IsMatch(text, pattern, (matchCase ? RegexOptions.None : RegexOptions.IgnoreCase) | RegexOptions.Singleline);
        }

        private string Look(IXLCell c, bool formulas)
        {
            return formulas && Formulaic(c) ? Worksheet.External(c) ?? "=" + c.FormulaA1 : c.GetFormattedString();
        }

        /// <summary>The first cell after After (row by row or column by column) whose formula or value holds What, or Nothing.</summary>
        public Range Find(object What, object After = null, object LookIn = null, object LookAt = null, object SearchOrder = null,
            XlSearchDirection SearchDirection = XlSearchDirection.xlNext, object MatchCase = null, object MatchByte = null, object SearchFormat = null)
        {
            string what = Convert.ToString(What);
            bool whole = LookAt != null && !(LookAt is Missing) && Convert.ToInt32(LookAt) == (int)XlLookAt.xlWhole;
            bool formulas = LookIn == null || LookIn is Missing || Convert.ToInt32(LookIn) == (int)XlFindLookIn.xlFormulas;
            bool byCols = SearchOrder != null && !(SearchOrder is Missing) && Convert.ToInt32(SearchOrder) == (int)XlSearchOrder.xlByColumns;
            bool mc = MatchCase is bool && (bool)MatchCase;
            var cells = EachCell().Where(c => Matches(Look(c, formulas), what, whole, mc))
                .OrderBy(c => byCols ? c.Address.ColumnNumber : c.Address.RowNumber).ThenBy(c => byCols ? c.Address.RowNumber : c.Address.ColumnNumber).ToList();
            if (cells.Count == 0) return null;
            Range after = After as Range;
            Func<IXLCell, long> key = c => byCols ? (long)c.Address.ColumnNumber << 21 | (long)c.Address.RowNumber : (long)c.Address.RowNumber << 15 | (long)c.Address.ColumnNumber;
            long from = after == null ? -1 : (byCols ? (long)after.Column << 21 | (long)after.Row : (long)after.Row << 15 | (long)after.Column);
            var hit = SearchDirection == XlSearchDirection.xlNext
                ? cells.FirstOrDefault(c => key(c) > from) ?? cells[0]
                : cells.LastOrDefault(c => key(c) < from) ?? cells[cells.Count - 1];
            return Sub(hit.Address.RowNumber, hit.Address.ColumnNumber, hit.Address.RowNumber, hit.Address.ColumnNumber);
        }

        /// <summary>Replaces What by Replacement in the formulas and values of the cells; True when something changed.</summary>
        public bool Replace(object What, object Replacement, object LookAt = null, object SearchOrder = null, object MatchCase = null,
            object MatchByte = null, object SearchFormat = null, object ReplaceFormat = null)
        {
            string what = Convert.ToString(What), by = Convert.ToString(Replacement);
            bool whole = LookAt != null && !(LookAt is Missing) && Convert.ToInt32(LookAt) == (int)XlLookAt.xlWhole;
            bool mc = MatchCase is bool && (bool)MatchCase;
            bool any = false;
            foreach (var c in EachCell().ToList())
            {
                string s = Look(c, true);
                if (!Matches(s, what, whole, mc)) continue;
                string t = whole ? by : Regex.Replace(s, Regex.Escape(what), by.Replace("$", "$$"), mc ? RegexOptions.None : RegexOptions.IgnoreCase);
                SetCell(c, t);
                any = true;
            }
            return any;
        }

        /// <summary>Copies formulas, values and styles to Destination; without one the range waits on the clipboard for PasteSpecial.</summary>
        public dynamic Copy(object Destination = null)
        {
            Range to = Destination as Range;
            if (to == null) { Application.Clipboard = this; return true; }
            Area.CopyTo(to.Area.FirstCell());
            return true;
        }

        /// <summary>Pastes the range on the clipboard here: everything, or the values only.</summary>
        public dynamic PasteSpecial(XlPasteType Paste = XlPasteType.xlPasteAll, XlPasteSpecialOperation Operation = XlPasteSpecialOperation.xlPasteSpecialOperationNone,
            object SkipBlanks = null, object Transpose = null)
        {
            Range from = Application.Clipboard;
            if (from == null) throw new System.Runtime.InteropServices.COMException("Nothing to paste.", unchecked((int)0x800A03EC));
            if (Paste != XlPasteType.xlPasteValues) { from.Area.CopyTo(First); return true; }
            var values = new List<Tuple<int, int, XLCellValue>>();
            foreach (var c in from.Area.Cells())
            {
                XLCellValue v;
                try { v = c.Value; } catch (Exception) { v = Blank.Value; }
                values.Add(Tuple.Create(c.Address.RowNumber - from.R1, c.Address.ColumnNumber - from.C1, v));
            }
            foreach (var v in values) { Ws.Cell(R1 + v.Item1, C1 + v.Item2).Value = v.Item3; Worksheet.SetExternal(Ws.Cell(R1 + v.Item1, C1 + v.Item2), null); }
            return true;
        }

        /// <summary>Deletes the cells, moving those below up (whole columns move left).</summary>
        public dynamic Delete(object Shift = null)
        {
            if (AllRows) Ws.Columns(C1, C2).Delete();
            else if (AllColumns) Ws.Rows(R1, R2).Delete();
            else Area.Delete(Shift != null && !(Shift is Missing) && Convert.ToInt32(Shift) == -4159 ? XLShiftDeletedCells.ShiftCellsLeft : XLShiftDeletedCells.ShiftCellsUp);
            return true;
        }

        /// <summary>Fits the widths of the columns (or heights of the rows) to their contents.</summary>
        public dynamic AutoFit()
        {
            try
            {
                // only the rows or columns in use: a whole sheet's are many
                if (kind == Kind.Rows)
                    foreach (var r in Ws.RowsUsed().Where(x => x.RowNumber() >= R1 && x.RowNumber() <= R2).ToList()) r.AdjustToContents();
                else
                    foreach (var c in Ws.ColumnsUsed().Where(x => x.ColumnNumber() >= C1 && x.ColumnNumber() <= C2).ToList()) c.AdjustToContents();
            }
            catch (Exception) { }
            return true;
        }
    }
}
