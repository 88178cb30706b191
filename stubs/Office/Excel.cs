// Stands in for Excel's object model (Microsoft.Office.Interop.Excel): Application, Workbooks, Workbook,
// Sheets, Worksheet, Window. Not Excel: the workbook data is held by ClosedXML (values, formulas computed
// by it, styles, merges, pictures), .xlsx files are read and written by it.
//
// For the host (stubs/OfficeHost) and for other helpers extending this model:
// - every class is public partial: add members in your own file, grep stubs/Office first.
// - the host shows Application.ActiveSheet; when the user selects cells it calls
//   Application.RaiseSheetSelectionChange(range) (sets Selection/ActiveCell, raises SheetSelectionChange);
//   when the user types, Range.Value = text.
// - Application.Run writes "workbook!macro(args)" to Application.MacroLog and raises MacroLogged.
// - Workbooks.Open(path) / Workbooks.Add() make the workbook active; Worksheet.Activate() raises SheetActivate.
// - A Range is a rectangle of one worksheet (Range.Area, a ClosedXML IXLRange); see ExcelRange.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public delegate void AppEvents_SheetSelectionChangeEventHandler(object Sh, Range Target);
    public delegate void AppEvents_SheetActivateEventHandler(object Sh);
    public delegate void AppEvents_WorkbookOpenEventHandler(Workbook Wb);
    public delegate void AppEvents_WorkbookBeforeCloseEventHandler(Workbook Wb, ref bool Cancel);

    public partial class Application
    {
        /// <summary>
        /// One Window object serves every workbook and always shows the active sheet, unlike Excel,
        /// where each workbook has windows of its own.
        /// </summary>
        private Window window;
        private Range selection;

        public Application()
        {
            Workbooks = new Workbooks(this);
            window = new Window(this);
        }

        public event AppEvents_SheetSelectionChangeEventHandler SheetSelectionChange;
        public event AppEvents_SheetActivateEventHandler SheetActivate;
        public event AppEvents_WorkbookOpenEventHandler WorkbookOpen;
        public event AppEvents_WorkbookBeforeCloseEventHandler WorkbookBeforeClose;

        /// <summary>Lines written by Run: the host shows them.</summary>
        public readonly List<string> MacroLog = new List<string>();
        public event Action<string> MacroLogged;

        public string Name { get { return "Microsoft Excel"; } }
        public Workbooks Workbooks { get; private set; }
        public Workbook ActiveWorkbook { get; internal set; }
        public dynamic ActiveSheet { get { return ActiveWorkbook == null ? null : ActiveWorkbook.ActiveSheet; } }
        public Window ActiveWindow { get { return ActiveWorkbook == null ? null : window; } }
        public Sheets Worksheets { get { return ActiveWorkbook.Worksheets; } }
        public Sheets Sheets { get { return ActiveWorkbook.Sheets; } }
        public Range Cells { get { return ((Worksheet)ActiveSheet).Cells; } }
        public RangeAccessor Range { get { return ((Worksheet)ActiveSheet).Range; } }
        /// <summary>
        /// ScreenUpdating, DisplayAlerts and Visible are only stored in this stub and change
        /// nothing, unlike Excel; EnableEvents does gate the events raised below.
        /// </summary>
        public bool ScreenUpdating { get; set; } = true;
        public bool DisplayAlerts { get; set; } = true;
        public bool EnableEvents { get; set; } = true;
        public bool Visible { get; set; } = true;
        /// <summary>
        /// ActivePrinter starts as this fixed name rather than the system's current printer as in
        /// Excel, and setting it accepts any string.
        /// </summary>
        public string ActivePrinter { get; set; } = "PDF on Ne00:";

        public dynamic Selection
        {
            get
            {
                Worksheet sh = ActiveSheet;
                if (sh == null) return null;
                if (selection == null || selection.Worksheet != sh) selection = sh.Cells[1, 1];
                return SelectedShape() ?? selection;
            }
        }

        public Range ActiveCell
        {
            get
            {
                Range sel = Selection as Range ?? selection;
                return sel == null ? null : sel.Cells[1, 1];
            }
        }

        /// <summary>The macros live in add-in files that are not here: the call is logged and nothing returned.</summary>
        public dynamic Run(object Macro, params object[] Args)
        {
            string book = ActiveWorkbook == null ? "" : ActiveWorkbook.Name;
            string line = string.Format("{0}: {1}({2})", book, Macro,
                string.Join(", ", (Args ?? new object[0]).Where(a => a != null && !(a is System.Reflection.Missing)).Select(a => Convert.ToString(a))));
            MacroLog.Add(line);
            if (MacroLogged != null) MacroLogged(line);
            return null;
        }

        /// <summary>
        /// Quit does nothing in this stub, unlike Excel, which closes the application and its
        /// workbooks.
        /// </summary>
        public void Quit() { }

        // Raised by the host (and by the model itself).
        public void RaiseSheetSelectionChange(Range Target)
        {
            selection = Target;
            if (SheetSelectionChange != null && EnableEvents) SheetSelectionChange(Target.Worksheet, Target);
        }

        /// <summary>
        /// Activating a sheet drops the selection, so Selection falls back to A1, whereas Excel
        /// restores the selection last made on that sheet.
        /// </summary>
        internal void OnSheetActivate(Worksheet sh)
        {
            selection = null;
            if (SheetActivate != null && EnableEvents) SheetActivate(sh);
        }

        internal void OnWorkbookActivate(Workbook wb)
        {
            ActiveWorkbook = wb;
            selection = null;
        }

        internal void OnWorkbookOpen(Workbook wb, bool isNew)
        {
            OnWorkbookActivate(wb);
            if (!isNew && WorkbookOpen != null && EnableEvents) WorkbookOpen(wb);
        }

        internal bool OnWorkbookBeforeClose(Workbook wb)
        {
            bool cancel = false;
            if (WorkbookBeforeClose != null && EnableEvents) WorkbookBeforeClose(wb, ref cancel);
            return cancel;
        }
    }

    public partial class Workbooks : IEnumerable
    {
        private readonly List<Workbook> books = new List<Workbook>();
        private int created;

        internal Workbooks(Application app) { Application = app; }

        public Application Application { get; private set; }
        public int Count { get { return books.Count(w => !w.IsAddin); } } // add-ins are not among the workbooks

        public Workbook this[object Index]
        {
            get
            {
                // A name that matches no workbook makes First throw InvalidOperationException, and
                // a number out of range throws ArgumentOutOfRangeException, unlike Excel's
                // COMException for a bad subscript.
                if (Index is string)
                    return books.First(b => string.Equals(b.Name, (string)Index, StringComparison.OrdinalIgnoreCase)
                        || string.Equals(Path.GetFileNameWithoutExtension(b.Name), (string)Index, StringComparison.OrdinalIgnoreCase));
                return books.Where(w => !w.IsAddin).ToList()[Convert.ToInt32(Index) - 1];
            }
        }

        public Workbook Add(object Template = null)
        {
            XLWorkbook xl = Template is string ? new XLWorkbook((string)Template) : new XLWorkbook();
            if (xl.Worksheets.Count == 0) xl.Worksheets.Add("Sheet1");
            var wb = new Workbook(Application, xl, null, "Book" + (++created));
            books.Add(wb);
            Application.OnWorkbookOpen(wb, true);
            return wb;
        }

        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null,
            object Password = null, object WriteResPassword = null, object IgnoreReadOnlyRecommended = null,
            object Origin = null, object Delimiter = null, object Editable = null, object Notify = null,
            object Converter = null, object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            // Every argument but Filename is ignored here, so ReadOnly, Password and the rest have
            // none of their Excel effects.
            string full = Path.GetFullPath(LocalPath(Filename));
            var wb = new Workbook(Application, Load(full), full, Path.GetFileName(full));
            books.Add(wb);
            wb.IsAddin = Workbook.IsAddinFile(full);
            if (wb.IsAddin) return wb; // an add-in opens hidden: it does not become the active workbook
            Application.OnWorkbookOpen(wb, false);
            return wb;
        }

        public void Close()
        {
            // This also closes open add-ins, since they are kept in books, whereas Excel's
            // Workbooks.Close leaves add-ins open.
            foreach (var wb in books.ToList()) wb.Close(false);
        }

        internal void Remove(Workbook wb)
        {
            books.Remove(wb);
            if (Application.ActiveWorkbook == wb)
                Application.ActiveWorkbook = books.Count > 0 ? books[books.Count - 1] : null;
        }

        public IEnumerator GetEnumerator() { return books.Where(w => !w.IsAddin).ToList().GetEnumerator(); }
    }

    public partial class Workbook
    {
        private Worksheet active;

        internal Workbook(Application app, XLWorkbook xl, string fullName, string name)
        {
            Application = app;
            Book = xl;
            FullName = fullName ?? name;
            Name = name;
            Worksheets = new Sheets(this);
            foreach (var ws in xl.Worksheets) Worksheets.Attach(ws);
            active = Worksheets.List.FirstOrDefault(s => s.Sheet.TabActive) ?? Worksheets.List[0];
        }

        /// <summary>The ClosedXML workbook that holds the data.</summary>
        public XLWorkbook Book { get; private set; }
        public Application Application { get; private set; }
        public Application Parent { get { return Application; } }
        public string Name { get; private set; }
        public string FullName { get; private set; }
        public string Path { get { return FullName == Name ? "" : System.IO.Path.GetDirectoryName(FullName); } }
        public Sheets Worksheets { get; private set; }
        public Sheets Sheets { get { return Worksheets; } }
        public bool Saved { get; set; }

        public dynamic ActiveSheet { get { return active; } }

        internal void SetActive(Worksheet sh)
        {
            active = sh;
            foreach (var s in Worksheets.List) s.Sheet.TabActive = s == sh;
        }

        public void Activate()
        {
            if (IsAddin) return; // an add-in has no window to activate
            Application.OnWorkbookActivate(this);
        }

        public void Save()
        {
            if (FullName == Name) SaveAs(System.IO.Path.Combine(Environment.CurrentDirectory, System.IO.Path.ChangeExtension(Name, ".xlsx")));
            else { SaveBook(); Saved = true; }
        }

        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AccessMode = null, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            string full = System.IO.Path.GetFullPath((string)Filename);
            // FileFormat, Password and the other arguments are ignored, and ClosedXML always
            // writes an .xlsx package, unlike Excel's SaveAs, which honours them.
            Book.SaveAs(full);
            FullName = full;
            Name = System.IO.Path.GetFileName(full);
            Saved = true;
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (Application.OnWorkbookBeforeClose(this)) return;
            // With SaveChanges omitted the workbook closes unsaved and without a prompt, unlike
            // Excel, which asks when there are unsaved changes and alerts are on.
            if (SaveChanges is bool && (bool)SaveChanges)
            {
                if (Filename is string) SaveAs(Filename); else Save();
            }
            Application.Workbooks.Remove(this);
        }
    }

    public partial class Sheets : IEnumerable
    {
        internal readonly List<Worksheet> List = new List<Worksheet>();

        internal Sheets(Workbook wb) { Parent = wb; }

        public Workbook Parent { get; private set; }
        public Application Application { get { return Parent.Application; } }
        public int Count { get { return List.Count; } }

        public dynamic this[object Index]
        {
            get
            {
                if (Index is string)
                {
                    var sh = List.FirstOrDefault(s => string.Equals(s.Name, (string)Index, StringComparison.OrdinalIgnoreCase));
                    if (sh == null) throw new System.Runtime.InteropServices.COMException("Subscript out of range", unchecked((int)0x8002000B));
                    return sh;
                }
                int i = Convert.ToInt32(Index);
                if (i < 1 || i > List.Count) throw new System.Runtime.InteropServices.COMException("Subscript out of range", unchecked((int)0x8002000B));
                return List[i - 1];
            }
        }

        internal Worksheet Attach(IXLWorksheet ws)
        {
            var sh = new Worksheet(Parent, ws);
            List.Add(sh);
            return sh;
        }

        /// <summary>Adds a worksheet before Before, after After, or before the active sheet; it becomes the active sheet.</summary>
        public dynamic Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            // Type is ignored, so only worksheets are added, unlike Excel, where Type can add
            // other kinds of sheet such as charts.
            int n = Count == null || Count is System.Reflection.Missing ? 1 : Convert.ToInt32(Count);
            Worksheet last = null;
            for (int k = 0; k < n; k++)
            {
                int pos;
                if (After is Worksheet) pos = List.IndexOf((Worksheet)After) + 1;
                else if (Before is Worksheet) pos = List.IndexOf((Worksheet)Before);
                else pos = List.IndexOf((Worksheet)Parent.ActiveSheet);
                int num = List.Count + 1;
                while (List.Any(s => string.Equals(s.Name, "Sheet" + num, StringComparison.OrdinalIgnoreCase))) num++;
                var ws = Parent.Book.Worksheets.Add("Sheet" + num, pos + 1);
                last = new Worksheet(Parent, ws);
                List.Insert(pos, last);
                After = null;
                Before = last;
            }
            last.Activate();
            return last;
        }

        /// <summary>
        /// Select has an empty body in this stub, unlike Excel, which selects these sheets.
        /// </summary>
        public void Select(object Replace = null)
        {
        }

        internal void Remove(Worksheet sh) { List.Remove(sh); }

        public IEnumerator GetEnumerator() { return List.ToList().GetEnumerator(); }
    }

    public partial class Window
    {
        private readonly Application app;
        internal Window(Application app) { this.app = app; }

        private IXLWorksheet Sheet { get { return ((Worksheet)app.ActiveSheet).Sheet; } }

        public Application Application { get { return app; } }

        public XlWindowView View
        {
            get
            {
                switch (Sheet.SheetView.View)
                {
                    case XLSheetViewOptions.PageBreakPreview: return XlWindowView.xlPageBreakPreview;
                    case XLSheetViewOptions.PageLayout: return XlWindowView.xlPageLayoutView;
                    default: return XlWindowView.xlNormalView;
                }
            }
            set
            {
                Sheet.SheetView.View = value == XlWindowView.xlPageBreakPreview ? XLSheetViewOptions.PageBreakPreview
                    : value == XlWindowView.xlPageLayoutView ? XLSheetViewOptions.PageLayout : XLSheetViewOptions.Normal;
            }
        }

        public dynamic Zoom
        {
            get { return (double)Sheet.SheetView.ZoomScale; }
            set { Sheet.SheetView.ZoomScale = Convert.ToInt32(value); }
        }

        public bool DisplayGridlines
        {
            get { return Sheet.ShowGridLines; }
            set { Sheet.ShowGridLines = value; }
        }
    }

    public enum XlWindowView
    {
        xlNormalView = 1,
        xlPageBreakPreview = 2,
        xlPageLayoutView = 3,
    }

    public enum XlFixedFormatType
    {
        xlTypePDF = 0,
        xlTypeXPS = 1,
    }

    public enum XlFixedFormatQuality
    {
        xlQualityStandard = 0,
        xlQualityMinimum = 1,
    }

    public enum XlReferenceStyle
    {
        xlA1 = 1,
        xlR1C1 = -4150,
    }
}
