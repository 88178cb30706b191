// Stands in for Excel's Font, Interior, Borders, Border and the format constants (Microsoft.Office.Interop.Excel),
// written to and read from the ClosedXML styles of the cells.
using System;
using System.Linq;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Font
    {
        private readonly Range range;
        internal Font(Range range) { this.range = range; }
        /// <summary>
        /// Every Font getter reads only the first cell's style, so a range with mixed formats
        /// reports that cell's value, unlike Excel, which returns null for mixed ranges.
        /// </summary>
        private IXLFont F { get { return range.FirstStyle.Font; } }

        public object Name
        {
            get { return F.FontName; }
            set { string v = Convert.ToString(value); range.ApplyStyle(s => s.Font.FontName = v); }
        }

        public object Size
        {
            get { return F.FontSize; }
            set { double v = Convert.ToDouble(value); range.ApplyStyle(s => s.Font.FontSize = v); }
        }

        public dynamic Bold
        {
            get { return F.Bold; }
            set { bool v = Convert.ToBoolean(value); range.ApplyStyle(s => s.Font.Bold = v); }
        }

        public dynamic Italic
        {
            get { return F.Italic; }
            set { bool v = Convert.ToBoolean(value); range.ApplyStyle(s => s.Font.Italic = v); }
        }

        /// <summary>true/false or an XlUnderlineStyle.</summary>
        public dynamic Underline
        {
            get
            {
                switch (F.Underline)
                {
                    case XLFontUnderlineValues.Single: return (int)XlUnderlineStyle.xlUnderlineStyleSingle;
                    case XLFontUnderlineValues.Double: return (int)XlUnderlineStyle.xlUnderlineStyleDouble;
                    case XLFontUnderlineValues.SingleAccounting: return (int)XlUnderlineStyle.xlUnderlineStyleSingleAccounting;
                    case XLFontUnderlineValues.DoubleAccounting: return (int)XlUnderlineStyle.xlUnderlineStyleDoubleAccounting;
                    default: return (int)XlUnderlineStyle.xlUnderlineStyleNone;
                }
            }
            set
            {
                XLFontUnderlineValues u;
                if (value is bool) u = (bool)value ? XLFontUnderlineValues.Single : XLFontUnderlineValues.None;
                else
                    switch ((XlUnderlineStyle)Convert.ToInt32(value))
                    {
                        case XlUnderlineStyle.xlUnderlineStyleSingle: u = XLFontUnderlineValues.Single; break;
                        case XlUnderlineStyle.xlUnderlineStyleDouble: u = XLFontUnderlineValues.Double; break;
                        case XlUnderlineStyle.xlUnderlineStyleSingleAccounting: u = XLFontUnderlineValues.SingleAccounting; break;
                        case XlUnderlineStyle.xlUnderlineStyleDoubleAccounting: u = XLFontUnderlineValues.DoubleAccounting; break;
                        default: u = XLFontUnderlineValues.None; break;
                    }
                range.ApplyStyle(s => s.Font.Underline = u);
            }
        }

        public dynamic ColorIndex
        {
            get { return ExcelStyles.ToColorIndex(F.FontColor); }
            // An index that FromColorIndex maps to null, such as xlColorIndexAutomatic, sets black
            // here, unlike Excel, where automatic gives the automatic font colour.
            set { var c = ExcelStyles.FromColorIndex(Convert.ToInt32(value)); range.ApplyStyle(s => s.Font.FontColor = c ?? XLColor.Black); }
        }

        public object Color
        {
            get { return ExcelStyles.ToRgb(F.FontColor); }
            set { var c = ExcelStyles.FromRgb(Convert.ToInt32(value)); range.ApplyStyle(s => s.Font.FontColor = c); }
        }
    }

    public partial class Interior
    {
        private readonly Range range;
        internal Interior(Range range) { this.range = range; }
        /// <summary>
        /// The Interior getters also read only the first cell, where Excel returns null for mixed
        /// fills.
        /// </summary>
        private IXLFill F { get { return range.FirstStyle.Fill; } }

        public dynamic ColorIndex
        {
            get { return F.PatternType == XLFillPatternValues.None ? (int)XlColorIndex.xlColorIndexNone : ExcelStyles.ToColorIndex(F.BackgroundColor); }
            set
            {
                var c = ExcelStyles.FromColorIndex(Convert.ToInt32(value));
                range.ApplyStyle(s => { if (c == null) s.Fill.PatternType = XLFillPatternValues.None; else s.Fill.BackgroundColor = c; });
            }
        }

        public dynamic Color
        {
            get { return F.PatternType == XLFillPatternValues.None ? 16777215 : ExcelStyles.ToRgb(F.BackgroundColor); }
            set { var c = ExcelStyles.FromRgb(Convert.ToInt32(value)); range.ApplyStyle(s => s.Fill.BackgroundColor = c); }
        }
    }

    /// <summary>Borders[index] gives one edge (or the inside lines) of the range.</summary>
    public partial class Borders
    {
        private readonly Range range;
        internal Borders(Range range) { this.range = range; }

        public Border this[XlBordersIndex Index] { get { return new Border(range, Index); } }

        /// <summary>Every edge and inside line.</summary>
        public dynamic LineStyle
        {
            // The Borders getters report the top edge alone, unlike Excel, which returns null when
            // the edges differ.
            get { return this[XlBordersIndex.xlEdgeTop].LineStyle; }
            set { foreach (var b in All()) b.LineStyle = value; }
        }

        public dynamic Weight
        {
            get { return this[XlBordersIndex.xlEdgeTop].Weight; }
            set { foreach (var b in All()) b.Weight = value; }
        }

        private Border[] All()
        {
            return new[] { XlBordersIndex.xlEdgeLeft, XlBordersIndex.xlEdgeTop, XlBordersIndex.xlEdgeBottom, XlBordersIndex.xlEdgeRight,
                XlBordersIndex.xlInsideVertical, XlBordersIndex.xlInsideHorizontal }.Select(i => this[i]).ToArray();
        }
    }

    public partial class Border
    {
        private readonly Range range;
        private readonly XlBordersIndex index;
        internal Border(Range range, XlBordersIndex index) { this.range = range; this.index = index; }

        private IXLRange A { get { return range.Area; } }

        /// <summary>Calls f with each cell style and the side of it that this border is.</summary>
        private void Each(Action<IXLRange, int> f)
        {
            int r1 = A.RangeAddress.FirstAddress.RowNumber, c1 = A.RangeAddress.FirstAddress.ColumnNumber;
            int r2 = A.RangeAddress.LastAddress.RowNumber, c2 = A.RangeAddress.LastAddress.ColumnNumber;
            var ws = A.Worksheet;
            // The diagonal indices match no case, so xlDiagonalDown and xlDiagonalUp read as no
            // line and setting them draws nothing, unlike Excel, which draws diagonal borders.
            switch (index)
            {
                case XlBordersIndex.xlEdgeLeft: f(ws.Range(r1, c1, r2, c1), 0); break;
                case XlBordersIndex.xlEdgeTop: f(ws.Range(r1, c1, r1, c2), 1); break;
                case XlBordersIndex.xlEdgeRight: f(ws.Range(r1, c2, r2, c2), 2); break;
                case XlBordersIndex.xlEdgeBottom: f(ws.Range(r2, c1, r2, c2), 3); break;
                case XlBordersIndex.xlInsideVertical:
                    if (c2 > c1) { f(ws.Range(r1, c1, r2, c2 - 1), 2); f(ws.Range(r1, c1 + 1, r2, c2), 0); }
                    break;
                case XlBordersIndex.xlInsideHorizontal:
                    if (r2 > r1) { f(ws.Range(r1, c1, r2 - 1, c2), 3); f(ws.Range(r1 + 1, c1, r2, c2), 1); }
                    break;
            }
        }

        private static XLBorderStyleValues GetSide(IXLBorder b, int side)
        {
            return side == 0 ? b.LeftBorder : side == 1 ? b.TopBorder : side == 2 ? b.RightBorder : b.BottomBorder;
        }

        private static void SetSide(IXLBorder b, int side, XLBorderStyleValues v)
        {
            if (side == 0) b.LeftBorder = v; else if (side == 1) b.TopBorder = v; else if (side == 2) b.RightBorder = v; else b.BottomBorder = v;
        }

        private XLBorderStyleValues Current
        {
            get
            {
                XLBorderStyleValues v = XLBorderStyleValues.None;
                bool got = false;
                // Only the first cell of the edge is read, so a partly styled edge reports that
                // cell alone, unlike Excel's null for mixed lines.
                Each((r, side) => { if (!got) { v = GetSide(r.FirstCell().Style.Border, side); got = true; } });
                return v;
            }
        }

        private void Write(XLBorderStyleValues v) { Each((r, side) => SetSide(r.Style.Border, side, v)); }

        public dynamic LineStyle
        {
            get { return (int)ExcelStyles.FromBorder(Current).Item1; }
            set
            {
                var cur = ExcelStyles.FromBorder(Current);
                Write(ExcelStyles.ToBorder((XlLineStyle)Convert.ToInt32(value), cur.Item2));
            }
        }

        public dynamic Weight
        {
            get { return (int)ExcelStyles.FromBorder(Current).Item2; }
            set
            {
                var cur = ExcelStyles.FromBorder(Current);
                var ls = cur.Item1 == XlLineStyle.xlLineStyleNone ? XlLineStyle.xlContinuous : cur.Item1;
                Write(ExcelStyles.ToBorder(ls, (XlBorderWeight)Convert.ToInt32(value)));
            }
        }

        public dynamic Color
        {
            // The getter reads the first cell's bottom border colour whatever edge this is, unlike
            // Excel, which reports this edge's own colour.
            get { return ExcelStyles.ToRgb(A.FirstCell().Style.Border.BottomBorderColor); }
            set
            {
                var c = ExcelStyles.FromRgb(Convert.ToInt32(value));
                Each((r, side) =>
                {
                    var b = r.Style.Border;
                    if (side == 0) b.LeftBorderColor = c; else if (side == 1) b.TopBorderColor = c;
                    else if (side == 2) b.RightBorderColor = c; else b.BottomBorderColor = c;
                });
            }
        }
    }

    /// <summary>Conversions between Excel's constants and ClosedXML's style values.</summary>
    internal static class ExcelStyles
    {
        internal static XLBorderStyleValues ToBorder(XlLineStyle ls, XlBorderWeight w)
        {
            bool heavy = w == XlBorderWeight.xlMedium || w == XlBorderWeight.xlThick;
            switch (ls)
            {
                case XlLineStyle.xlLineStyleNone: return XLBorderStyleValues.None;
                case XlLineStyle.xlDash: return heavy ? XLBorderStyleValues.MediumDashed : XLBorderStyleValues.Dashed;
                case XlLineStyle.xlDot: return XLBorderStyleValues.Dotted;
                case XlLineStyle.xlDouble: return XLBorderStyleValues.Double;
                case XlLineStyle.xlDashDot: return heavy ? XLBorderStyleValues.MediumDashDot : XLBorderStyleValues.DashDot;
                case XlLineStyle.xlDashDotDot: return heavy ? XLBorderStyleValues.MediumDashDotDot : XLBorderStyleValues.DashDotDot;
                case XlLineStyle.xlSlantDashDot: return XLBorderStyleValues.SlantDashDot;
                default:
                    return w == XlBorderWeight.xlHairline ? XLBorderStyleValues.Hair : w == XlBorderWeight.xlMedium ? XLBorderStyleValues.Medium
                        : w == XlBorderWeight.xlThick ? XLBorderStyleValues.Thick : XLBorderStyleValues.Thin;
            }
        }

        internal static Tuple<XlLineStyle, XlBorderWeight> FromBorder(XLBorderStyleValues v)
        {
            switch (v)
            {
                case XLBorderStyleValues.None: return Tuple.Create(XlLineStyle.xlLineStyleNone, XlBorderWeight.xlThin);
                case XLBorderStyleValues.Hair: return Tuple.Create(XlLineStyle.xlContinuous, XlBorderWeight.xlHairline);
                case XLBorderStyleValues.Medium: return Tuple.Create(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium);
                case XLBorderStyleValues.Thick: return Tuple.Create(XlLineStyle.xlContinuous, XlBorderWeight.xlThick);
                case XLBorderStyleValues.Dashed: return Tuple.Create(XlLineStyle.xlDash, XlBorderWeight.xlThin);
                case XLBorderStyleValues.MediumDashed: return Tuple.Create(XlLineStyle.xlDash, XlBorderWeight.xlMedium);
                case XLBorderStyleValues.Dotted: return Tuple.Create(XlLineStyle.xlDot, XlBorderWeight.xlThin);
                case XLBorderStyleValues.Double: return Tuple.Create(XlLineStyle.xlDouble, XlBorderWeight.xlThick);
                case XLBorderStyleValues.DashDot: return Tuple.Create(XlLineStyle.xlDashDot, XlBorderWeight.xlThin);
                case XLBorderStyleValues.MediumDashDot: return Tuple.Create(XlLineStyle.xlDashDot, XlBorderWeight.xlMedium);
                case XLBorderStyleValues.DashDotDot: return Tuple.Create(XlLineStyle.xlDashDotDot, XlBorderWeight.xlThin);
                case XLBorderStyleValues.MediumDashDotDot: return Tuple.Create(XlLineStyle.xlDashDotDot, XlBorderWeight.xlMedium);
                case XLBorderStyleValues.SlantDashDot: return Tuple.Create(XlLineStyle.xlSlantDashDot, XlBorderWeight.xlMedium);
                default: return Tuple.Create(XlLineStyle.xlContinuous, XlBorderWeight.xlThin);
            }
        }

        internal static XLAlignmentHorizontalValues ToH(XlHAlign h)
        {
            switch (h)
            {
                case XlHAlign.xlHAlignLeft: return XLAlignmentHorizontalValues.Left;
                case XlHAlign.xlHAlignCenter: return XLAlignmentHorizontalValues.Center;
                case XlHAlign.xlHAlignRight: return XLAlignmentHorizontalValues.Right;
                case XlHAlign.xlHAlignFill: return XLAlignmentHorizontalValues.Fill;
                case XlHAlign.xlHAlignJustify: return XLAlignmentHorizontalValues.Justify;
                case XlHAlign.xlHAlignCenterAcrossSelection: return XLAlignmentHorizontalValues.CenterContinuous;
                case XlHAlign.xlHAlignDistributed: return XLAlignmentHorizontalValues.Distributed;
                default: return XLAlignmentHorizontalValues.General;
            }
        }

        internal static XlHAlign FromH(XLAlignmentHorizontalValues h)
        {
            foreach (XlHAlign x in Enum.GetValues(typeof(XlHAlign))) if (ToH(x) == h) return x;
            return XlHAlign.xlHAlignGeneral;
        }

        internal static XLAlignmentVerticalValues ToV(XlVAlign v)
        {
            switch (v)
            {
                case XlVAlign.xlVAlignTop: return XLAlignmentVerticalValues.Top;
                case XlVAlign.xlVAlignCenter: return XLAlignmentVerticalValues.Center;
                case XlVAlign.xlVAlignJustify: return XLAlignmentVerticalValues.Justify;
                case XlVAlign.xlVAlignDistributed: return XLAlignmentVerticalValues.Distributed;
                default: return XLAlignmentVerticalValues.Bottom;
            }
        }

        internal static XlVAlign FromV(XLAlignmentVerticalValues v)
        {
            foreach (XlVAlign x in Enum.GetValues(typeof(XlVAlign))) if (ToV(x) == v) return x;
            return XlVAlign.xlVAlignBottom;
        }

        /// <summary>Excel's ColorIndex n is the n+7th entry of the indexed palette; none/automatic give null.</summary>
        internal static XLColor FromColorIndex(int i)
        {
            // The default indexed palette is used, not a workbook's own palette as in Excel.
            return i >= 1 && i <= 56 ? XLColor.FromIndex(i + 7) : null;
        }

        internal static int ToColorIndex(XLColor c)
        {
            if (c.ColorType == XLColorType.Indexed) return c.Indexed >= 8 && c.Indexed <= 63 ? c.Indexed - 7 : (int)XlColorIndex.xlColorIndexAutomatic;
            if (c.ColorType != XLColorType.Color) return (int)XlColorIndex.xlColorIndexAutomatic;
            int rgb = ToRgb(c);
            // An RGB colour that is not exactly in the 56-entry palette gives
            // xlColorIndexAutomatic here, unlike Excel, which returns the nearest palette index.
            for (int i = 1; i <= 56; i++) if (ToRgb(FromColorIndex(i)) == rgb) return i;
            return (int)XlColorIndex.xlColorIndexAutomatic;
        }

        /// <summary>Excel's colour number: red + green * 256 + blue * 65536.</summary>
        internal static int ToRgb(XLColor c)
        {
            // Theme colours read as black (0) in this stub, unlike Excel, which resolves them
            // through the workbook theme.
            System.Drawing.Color d = c.ColorType == XLColorType.Theme ? System.Drawing.Color.Black : c.Color;
            return d.R | d.G << 8 | d.B << 16;
        }

        internal static XLColor FromRgb(int rgb)
        {
            return XLColor.FromArgb(rgb & 0xFF, (rgb >> 8) & 0xFF, (rgb >> 16) & 0xFF);
        }
    }

    public enum XlBordersIndex
    {
        xlDiagonalDown = 5,
        xlDiagonalUp = 6,
        xlEdgeLeft = 7,
        xlEdgeTop = 8,
        xlEdgeBottom = 9,
        xlEdgeRight = 10,
        xlInsideVertical = 11,
        xlInsideHorizontal = 12,
    }

    public enum XlLineStyle
    {
        xlContinuous = 1,
        xlDash = -4115,
        xlDashDot = 4,
        xlDashDotDot = 5,
        xlDot = -4118,
        xlDouble = -4119,
        xlSlantDashDot = 13,
        xlLineStyleNone = -4142,
    }

    public enum XlBorderWeight
    {
        xlHairline = 1,
        xlThin = 2,
        xlMedium = -4138,
        xlThick = 4,
    }

    public enum XlHAlign
    {
        xlHAlignGeneral = 1,
        xlHAlignLeft = -4131,
        xlHAlignCenter = -4108,
        xlHAlignRight = -4152,
        xlHAlignFill = 5,
        xlHAlignJustify = -4130,
        xlHAlignCenterAcrossSelection = 7,
        xlHAlignDistributed = -4117,
    }

    public enum XlVAlign
    {
        xlVAlignTop = -4160,
        xlVAlignCenter = -4108,
        xlVAlignBottom = -4107,
        xlVAlignJustify = -4130,
        xlVAlignDistributed = -4117,
    }

    public enum XlUnderlineStyle
    {
        xlUnderlineStyleNone = -4142,
        xlUnderlineStyleSingle = 2,
        xlUnderlineStyleDouble = -4119,
        xlUnderlineStyleSingleAccounting = 4,
        xlUnderlineStyleDoubleAccounting = 5,
    }

    public enum XlColorIndex
    {
        xlColorIndexAutomatic = -4105,
        xlColorIndexNone = -4142,
    }
}
