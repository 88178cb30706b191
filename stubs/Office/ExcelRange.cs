// Stands in for Excel's Range and its format objects (Borders, Border, Interior, Font) of Microsoft.Office.Interop.Excel:
// a rectangle of one worksheet whose cells are ClosedXML cells (values, formulas computed by ClosedXML, styles).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>Worksheet.Range / Application.Range: the parameterized property Range(Cell1, Cell2) as an indexer.</summary>
    public partial class RangeAccessor
    {
        private readonly Worksheet sheet;
        internal RangeAccessor(Worksheet sheet) { this.sheet = sheet; }

        public dynamic this[object Cell1, object Cell2 = null]
        {
            get { return Range.Make(sheet, Cell1, Cell2); }
        }
    }

    public partial class Range : IEnumerable
    {
        internal enum Kind { Cells, Rows, Columns }
        private readonly Kind kind;

        internal Range(Worksheet sheet, IXLRange area, Kind kind = Kind.Cells)
        {
            Worksheet = sheet;
            Area = area;
            this.kind = kind;
        }

        /// <summary>The ClosedXML range of the cells.</summary>
        public IXLRange Area { get; private set; }
        public Worksheet Worksheet { get; private set; }
        public dynamic Parent { get { return Worksheet; } }
        public Application Application { get { return Worksheet.Application; } }

        private IXLWorksheet Ws { get { return Area.Worksheet; } }
        private int R1 { get { return Area.RangeAddress.FirstAddress.RowNumber; } }
        private int C1 { get { return Area.RangeAddress.FirstAddress.ColumnNumber; } }
        private int R2 { get { return Area.RangeAddress.LastAddress.RowNumber; } }
        private int C2 { get { return Area.RangeAddress.LastAddress.ColumnNumber; } }
        private bool AllRows { get { return R1 == 1 && R2 == XLHelper.MaxRowNumber; } }
        private bool AllColumns { get { return C1 == 1 && C2 == XLHelper.MaxColumnNumber; } }

        internal static Range Make(Worksheet sheet, object Cell1, object Cell2)
        {
            Range a = Cell1 as Range ?? Parse(sheet, Convert.ToString(Cell1));
            if (Cell2 == null || Cell2 is Missing) return a;
            Range b = Cell2 as Range ?? Parse(sheet, Convert.ToString(Cell2));
            return new Range(a.Worksheet, a.Ws.Range(Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2)));
        }

        private static Range Parse(Worksheet sheet, string address)
        {
            string a = address.Replace("$", "");
            int bang = a.LastIndexOf('!');
            if (bang >= 0)
            {
                sheet = sheet.Parent.Worksheets[a.Substring(0, bang).Trim('\'')];
                a = a.Substring(bang + 1);
            }
            // Only the first area of a comma-separated address is kept, so "A1,C3" gives A1 alone;
            // Excel returns a range of several areas.
            a = a.Split(',')[0];
            var parts = a.Split(':');
            if (parts.Length == 2 && parts.All(p => p.All(char.IsLetter)))
                return new Range(sheet, sheet.Sheet.Range(1, XLHelper.GetColumnNumberFromLetter(parts[0]), XLHelper.MaxRowNumber, XLHelper.GetColumnNumberFromLetter(parts[1])));
            if (parts.Length == 2 && parts.All(p => p.All(char.IsDigit)))
                return new Range(sheet, sheet.Sheet.Range(int.Parse(parts[0]), 1, int.Parse(parts[1]), XLHelper.MaxColumnNumber));
            return new Range(sheet, sheet.Sheet.Range(a));
        }

        private Range Sub(int r1, int c1, int r2, int c2, Kind k = Kind.Cells)
        {
            return new Range(Worksheet, Ws.Range(r1, c1, r2, c2), k);
        }

        // ---- position and shape ----
        public int Row { get { return R1; } }
        public int Column { get { return C1; } }

        public int Count
        {
            get
            {
                if (areas != null) return areas.Sum(x => x.Count);
                if (kind == Kind.Rows) return R2 - R1 + 1;
                if (kind == Kind.Columns) return C2 - C1 + 1;
                // A count beyond int.MaxValue, such as for a whole sheet, is capped here; Excel
                // raises an overflow error there.
                return (int)Math.Min((long)(R2 - R1 + 1) * (C2 - C1 + 1), int.MaxValue);
            }
        }

        public Range Cells { get { return new Range(Worksheet, Area); } }
        public Range Rows { get { return new Range(Worksheet, Area, Kind.Rows); } }
        public Range Columns { get { return new Range(Worksheet, Area, Kind.Columns); } }

        /// <summary>The default member Item: Cells(row, column) relative to this range, Rows(i), Columns(i or "A:C").</summary>
        public dynamic this[object RowIndex, object ColumnIndex = null]
        {
            get { return At(RowIndex, ColumnIndex); }
            set { At(RowIndex, ColumnIndex).Value = value; }
        }

        private Range At(object RowIndex, object ColumnIndex)
        {
            bool one = ColumnIndex == null || ColumnIndex is Missing;
            if (one && RowIndex is string)
            {
                string s = (string)RowIndex;
                if (kind == Kind.Columns)
                {
                    var p = s.Replace("$", "").Split(':');
                    int c1 = XLHelper.GetColumnNumberFromLetter(p[0]), c2 = XLHelper.GetColumnNumberFromLetter(p[p.Length - 1]);
                    return Sub(R1, C1 + c1 - 1, R2, C1 + c2 - 1, Kind.Columns);
                }
                var rel = Parse(Worksheet, s);
                return Sub(R1 + rel.R1 - 1, C1 + rel.C1 - 1, R1 + rel.R2 - 1, C1 + rel.C2 - 1);
            }
            int i = Convert.ToInt32(RowIndex);
            if (one)
            {
                if (kind == Kind.Rows) return Sub(R1 + i - 1, C1, R1 + i - 1, C2, Kind.Rows);
                if (kind == Kind.Columns) return Sub(R1, C1 + i - 1, R2, C1 + i - 1, Kind.Columns);
                int w = C2 - C1 + 1;
                return Sub(R1 + (i - 1) / w, C1 + (i - 1) % w, R1 + (i - 1) / w, C1 + (i - 1) % w);
            }
            int j = ColumnIndex is string ? XLHelper.GetColumnNumberFromLetter((string)ColumnIndex) : Convert.ToInt32(ColumnIndex);
            return Sub(R1 + i - 1, C1 + j - 1, R1 + i - 1, C1 + j - 1);
        }

        public Range Offset(object RowOffset = null, object ColumnOffset = null)
        {
            int dr = ToInt(RowOffset), dc = ToInt(ColumnOffset);
            return Sub(R1 + dr, C1 + dc, R2 + dr, C2 + dc, kind);
        }

        public Range Resize(object RowSize = null, object ColumnSize = null)
        {
            int rows = RowSize == null || RowSize is Missing ? R2 - R1 + 1 : Convert.ToInt32(RowSize);
            int cols = ColumnSize == null || ColumnSize is Missing ? C2 - C1 + 1 : Convert.ToInt32(ColumnSize);
            return Sub(R1, C1, R1 + rows - 1, C1 + cols - 1);
        }

        private static int ToInt(object o) { return o == null || o is Missing ? 0 : Convert.ToInt32(o); }

        /// <summary>"$A$1:$I$33" (whole columns "$A:$C", whole rows "$1:$3"); R1C1 style; External adds "[Book]Sheet!".</summary>
        public string Address(object RowAbsolute = null, object ColumnAbsolute = null, object ReferenceStyle = null,
            object External = null, object RelativeTo = null)
        {
            if (areas != null) return string.Join(",", areas.Select(x => x.Address(RowAbsolute, ColumnAbsolute, ReferenceStyle, External, RelativeTo)));
            bool ra = RowAbsolute == null || RowAbsolute is Missing || Convert.ToBoolean(RowAbsolute);
            bool ca = ColumnAbsolute == null || ColumnAbsolute is Missing || Convert.ToBoolean(ColumnAbsolute);
            bool r1c1 = ReferenceStyle != null && !(ReferenceStyle is Missing) && Convert.ToInt32(ReferenceStyle) == (int)XlReferenceStyle.xlR1C1;
            string rp = ra ? "$" : "", cp = ca ? "$" : "";
            // R1C1 addresses are always absolute here and RelativeTo is ignored; Excel writes
            // R[1]C[1]-style relative parts when RowAbsolute or ColumnAbsolute is False.
            Func<int, int, string> cell = (r, c) => r1c1 ? "R" + r + "C" + c : cp + XLHelper.GetColumnLetterFromNumber(c) + rp + r;
            string s;
            if (AllRows && !AllColumns && !r1c1)
                s = cp + XLHelper.GetColumnLetterFromNumber(C1) + ":" + cp + XLHelper.GetColumnLetterFromNumber(C2);
            else if (AllColumns && !AllRows && !r1c1)
                s = rp + R1 + ":" + rp + R2;
            else
                s = R1 == R2 && C1 == C2 ? cell(R1, C1) : cell(R1, C1) + ":" + cell(R2, C2);
            // The sheet name is never quoted here, even when it contains spaces; Excel wraps
            // "[Book]Sheet" in single quotes then.
            if (External is bool && (bool)External)
                s = "[" + Worksheet.Parent.Name + "]" + Ws.Name + "!" + s;
            return s;
        }

        public string get_Address(object RowAbsolute = null, object ColumnAbsolute = null, object ReferenceStyle = null,
            object External = null, object RelativeTo = null)
        {
            return Address(RowAbsolute, ColumnAbsolute, ReferenceStyle, External, RelativeTo);
        }

        // ---- values ----
        private IEnumerable<IXLCell> EachCell()
        {
            // For whole rows or columns only the cells in use are visited, so For Each and
            // HasFormula skip empty cells that Excel would include.
            if (AllRows || AllColumns) return Area.CellsUsed(XLCellsUsedOptions.All);
            return Area.Cells();
        }

        private IXLCell First { get { return Ws.Cell(R1, C1); } }
        private bool Single { get { return R1 == R2 && C1 == C2; } }

        private dynamic Get(Func<IXLCell, object> f)
        {
            if (Single) return f(First);
            var arr = Array.CreateInstance(typeof(object), new[] { R2 - R1 + 1, C2 - C1 + 1 }, new[] { 1, 1 });
            for (int r = R1; r <= R2; r++)
                for (int c = C1; c <= C2; c++)
                    arr.SetValue(f(Ws.Cell(r, c)), r - R1 + 1, c - C1 + 1);
            return arr;
        }

        private void Set(object v)
        {
            var arr = v as Array;
            // A one-dimensional array is not spread across a row as Excel does; it falls through
            // to the single-value path below.
            if (arr != null && arr.Rank == 2)
            {
                int lr = arr.GetLowerBound(0), lc = arr.GetLowerBound(1);
                // An array smaller than the range fills only the matching cells and leaves the
                // rest unchanged; Excel writes #N/A into the extra cells.
                for (int r = R1; r <= R2 && r - R1 + lr <= arr.GetUpperBound(0); r++)
                    for (int c = C1; c <= C2 && c - C1 + lc <= arr.GetUpperBound(1); c++)
                        SetCell(Ws.Cell(r, c), arr.GetValue(r - R1 + lr, c - C1 + lc));
                return;
            }
            string s = v as string;
            if (s != null && s.StartsWith("=") && !Single)
            {
                // a formula written to many cells shifts its relative references, as Excel does
                var first = First;
                SetCell(first, s);
                if (!first.HasFormula) { foreach (var c in Area.Cells()) SetCell(c, s); return; }
                string r1c1 = first.FormulaR1C1;
                foreach (var c in Area.Cells().Skip(1)) { CheckLocked(c); c.FormulaR1C1 = r1c1; }
                return;
            }
            foreach (var c in Area.Cells()) SetCell(c, v);
        }

        private void CheckLocked(IXLCell c)
        {
            if (Ws.Protection.IsProtected && c.Style.Protection.Locked) Worksheet.CheckUnprotected();
        }

        private static bool IsText(IXLCell c)
        {
            return c.Style.NumberFormat.Format == "@" || c.Style.NumberFormat.NumberFormatId == 49;
        }

        /// <summary>Writes one value as Excel does: "=..." is a formula, numeric text a number, unless the cell's format is text ("@").</summary>
        private void SetCell(IXLCell c, object v)
        {
            CheckLocked(c);
            if (Worksheet.SetExternal(c, v)) return;
            if (v == null || v is Missing || v is DBNull) { c.Clear(XLClearOptions.Contents); return; }
            if (v is string)
            {
                string s = (string)v;
                double d;
                // Text that looks like a date, a time or TRUE/FALSE stays text here; Excel
                // converts such input to a date or a Boolean.
                if (IsText(c)) c.Value = s;
                else if (s.StartsWith("=") && s.Length > 1) c.FormulaA1 = s.Substring(1);
                else if (s.StartsWith("'")) c.Value = s.Substring(1);
                else if (s.Trim().Length > 0 && double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out d)) c.Value = d;
                else if (s == "") c.Clear(XLClearOptions.Contents);
                else c.Value = s;
            }
            else if (v is bool) c.Value = (bool)v;
            else if (v is DateTime) c.Value = (DateTime)v;
            else if (v is TimeSpan) c.Value = (TimeSpan)v;
            else if (v is IConvertible && !(v is char)) c.Value = Convert.ToDouble(v, CultureInfo.InvariantCulture);
            else c.Value = Convert.ToString(v);
        }

        private static readonly Dictionary<XLError, int> ErrorCodes = new Dictionary<XLError, int>
        {
            { XLError.NullValue, -2146826288 }, { XLError.DivisionByZero, -2146826281 }, { XLError.IncompatibleValue, -2146826273 },
            { XLError.CellReference, -2146826265 }, { XLError.NameNotRecognized, -2146826259 }, { XLError.NumberInvalid, -2146826252 },
            { XLError.NoValueAvailable, -2146826246 },
        };

        private static object ToCom(IXLCell c, bool value2)
        {
            XLCellValue v;
            try { v = c.Value; }
            catch (Exception) { return ErrorCodes[XLError.NameNotRecognized]; }
            return value2 && v.Type == XLDataType.DateTime ? v.GetDateTime().ToOADate() : FromValue(v);
        }

        /// <summary>The cell's value (computed for a formula), or a 1-based object[,] for several cells.</summary>
        public dynamic Value
        {
            get { return Get(c => ToCom(c, false)); }
            set { Set(value); }
        }

        public dynamic Value2
        {
            get { return Get(c => ToCom(c, true)); }
            set { Set(value); }
        }

        public dynamic Formula
        {
            get { return Get(c => Worksheet.External(c) ?? (c.HasFormula ? "=" + c.FormulaA1 : Convert.ToString(ToCom(c, true), CultureInfo.CurrentCulture) ?? "")); }
            set { Set(value); }
        }

        public dynamic HasFormula
        {
            get
            {
                if (Single) return Formulaic(First);
                int n = EachCell().Count(c => Formulaic(c));
                if (n == 0) return false;
                if (n == (long)(R2 - R1 + 1) * (C2 - C1 + 1)) return true;
                return null;
            }
        }

        /// <summary>
        /// Always the first cell's text; Excel returns Null when the cells of a range show
        /// different texts.
        /// </summary>
        public dynamic Text { get { return First.GetFormattedString(); } }

        // ---- sizes ----
        public dynamic ColumnWidth
        {
            // Gives the first column's width; Excel gives Null when the range's columns differ in
            // width.
            get { return Ws.Column(C1).Width; }
            set
            {
                double w = Convert.ToDouble(value);
                if (AllColumns) { Ws.ColumnWidth = w; Ws.Columns().Width = w; }
                else Ws.Columns(C1, C2).Width = w;
            }
        }

        public dynamic RowHeight
        {
            // Gives the first row's height; Excel gives Null when the rows differ in height.
            get { return Ws.Row(R1).Height; }
            set
            {
                double h = Convert.ToDouble(value);
                if (AllRows) { Ws.RowHeight = h; Ws.Rows().Height = h; }
                else Ws.Rows(R1, R2).Height = h;
            }
        }

        // ---- formats ----
        /// <summary>Applies a style change to the cells, through the sheet, column or row styles for whole rows/columns.</summary>
        internal void ApplyStyle(Action<IXLStyle> f)
        {
            if (AllRows && AllColumns) f(Ws.Style);
            else if (AllRows) f(Ws.Columns(C1, C2).Style);
            else if (AllColumns) f(Ws.Rows(R1, R2).Style);
            else f(Area.Style);
        }

        /// <summary>
        /// The format getters below read only the first cell; Excel returns Null for a property
        /// whose value differs across the range.
        /// </summary>
        internal IXLStyle FirstStyle { get { return First.Style; } }

        public Font Font { get { return new Font(this); } }
        public Interior Interior { get { return new Interior(this); } }
        public Borders Borders { get { return new Borders(this); } }

        public dynamic HorizontalAlignment
        {
            get { return (int)ExcelStyles.FromH(FirstStyle.Alignment.Horizontal); }
            set { var h = ExcelStyles.ToH((XlHAlign)Convert.ToInt32(value)); ApplyStyle(s => s.Alignment.Horizontal = h); }
        }

        public dynamic VerticalAlignment
        {
            get { return (int)ExcelStyles.FromV(FirstStyle.Alignment.Vertical); }
            set { var v = ExcelStyles.ToV((XlVAlign)Convert.ToInt32(value)); ApplyStyle(s => s.Alignment.Vertical = v); }
        }

        public dynamic IndentLevel
        {
            get { return FirstStyle.Alignment.Indent; }
            set { int i = Convert.ToInt32(value); ApplyStyle(s => s.Alignment.Indent = i); }
        }

        public dynamic WrapText
        {
            get { return FirstStyle.Alignment.WrapText; }
            set { bool b = Convert.ToBoolean(value); ApplyStyle(s => s.Alignment.WrapText = b); }
        }

        public dynamic NumberFormat
        {
            get
            {
                var nf = FirstStyle.NumberFormat;
                if (!string.IsNullOrEmpty(nf.Format)) return nf.Format;
                return nf.NumberFormatId == 49 ? "@" : "General";
            }
            set { string f = Convert.ToString(value); ApplyStyle(s => s.NumberFormat.Format = f); }
        }

        public dynamic NumberFormatLocal
        {
            // The format code passes through unchanged; Excel translates NumberFormatLocal into
            // the user's locale codes, such as its decimal separator.
            get { return NumberFormat; }
            set { NumberFormat = value; }
        }

        public dynamic MergeCells
        {
            get { return Area.IsMerged(); }
            set { if (Convert.ToBoolean(value)) Merge(); else UnMerge(); }
        }

        public void Merge(object Across = null)
        {
            if (Across is bool && (bool)Across)
                for (int r = R1; r <= R2; r++) Ws.Range(r, C1, r, C2).Merge();
            else Area.Merge();
        }

        public void UnMerge() { Area.Unmerge(); }

        /// <summary>
        /// ColorIndex and ThemeColor are ignored here; Excel applies them to the border color.
        /// </summary>
        public dynamic BorderAround2(object LineStyle = null, XlBorderWeight Weight = XlBorderWeight.xlThin, XlColorIndex ColorIndex = XlColorIndex.xlColorIndexAutomatic,
            object Color = null, object ThemeColor = null)
        {
            var ls = LineStyle == null || LineStyle is Missing ? XlLineStyle.xlContinuous : (XlLineStyle)Convert.ToInt32(LineStyle);
            foreach (var i in new[] { XlBordersIndex.xlEdgeLeft, XlBordersIndex.xlEdgeTop, XlBordersIndex.xlEdgeBottom, XlBordersIndex.xlEdgeRight })
            {
                var b = Borders[i];
                b.LineStyle = ls;
                if (ls != XlLineStyle.xlLineStyleNone) b.Weight = Weight;
                if (Color != null && !(Color is Missing)) b.Color = Color;
            }
            return true;
        }

        // ---- selection and clearing ----
        public dynamic Select()
        {
            Application.RaiseSheetSelectionChange(this);
            return true;
        }

        public dynamic Activate() { return Select(); }

        public dynamic Clear() { Area.Clear(XLClearOptions.All); return true; }
        public dynamic ClearContents() { Area.Clear(XLClearOptions.Contents); Worksheet.DropExternals(Area); return true; }

        /// <summary>For Each: the cells (only those in use for whole rows/columns), or the rows/columns.</summary>
        public IEnumerator GetEnumerator()
        {
            if (areas != null) return areas.SelectMany(x => x.Cast<object>()).ToList().GetEnumerator();
            if (kind == Kind.Rows)
                return Enumerable.Range(R1, AllRows ? Math.Max(Ws.LastRowUsed() == null ? 0 : Ws.LastRowUsed().RowNumber(), 1) : R2 - R1 + 1)
                    .Select(r => Sub(r, C1, r, C2, Kind.Rows)).GetEnumerator();
            if (kind == Kind.Columns)
                return Enumerable.Range(C1, AllColumns ? Math.Max(Ws.LastColumnUsed() == null ? 0 : Ws.LastColumnUsed().ColumnNumber(), 1) : C2 - C1 + 1)
                    .Select(c => Sub(R1, c, R2, c, Kind.Columns)).GetEnumerator();
            return EachCell().Select(c => Sub(c.Address.RowNumber, c.Address.ColumnNumber, c.Address.RowNumber, c.Address.ColumnNumber))
                .ToList().GetEnumerator();
        }
    }
}
