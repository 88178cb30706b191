// Stands in for Excel's PDF export (Worksheet/Workbook.ExportAsFixedFormat): lays the print area (or the used range)
// of a sheet out on an A4 page, cell texts at their column/row positions, scaled to fit the page width, and the
// sheet's pictures; written by the PDF writer of this project. Not Excel.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    internal static class ExcelPdf
    {
        private const float PageWidth = 595, PageHeight = 842, Margin = 36;

        internal static Microsoft.Office.PdfPage Render(Worksheet sheet, bool ignorePrintArea)
        {
            var ws = sheet.Sheet;
            IXLRange area = ignorePrintArea ? null : ws.PageSetup.PrintAreas.FirstOrDefault();
            if (area == null) area = sheet.UsedRange.Area;
            int r1 = area.RangeAddress.FirstAddress.RowNumber, c1 = area.RangeAddress.FirstAddress.ColumnNumber;
            int r2 = area.RangeAddress.LastAddress.RowNumber, c2 = area.RangeAddress.LastAddress.ColumnNumber;

            // column widths (characters) and row heights (points) to points
            var xs = new float[c2 - c1 + 2];
            for (int c = c1; c <= c2; c++) xs[c - c1 + 1] = xs[c - c1] + (float)(ws.Column(c).Width * 7 + 5) * 0.75f;
            var ys = new float[r2 - r1 + 2];
            for (int r = r1; r <= r2; r++) ys[r - r1 + 1] = ys[r - r1] + (float)ws.Row(r).Height;
            // The sheet is always shrunk to fit the width of one A4 portrait page, and everything
            // goes on this single page whatever the page setup says; Excel paginates by its page
            // setup.
            float scale = Math.Min(1f, (PageWidth - 2 * Margin) / Math.Max(xs[xs.Length - 1], 1));
            if (ws.PageSetup.PagesTall == 1) scale = Math.Min(scale, (PageHeight - 2 * Margin) / Math.Max(ys[ys.Length - 1], 1));

            var page = new Microsoft.Office.PdfPage(PageWidth, PageHeight);
            for (int r = r1; r <= r2; r++)
                for (int c = c1; c <= c2; c++)
                {
                    var cell = ws.Cell(r, c);
                    string text;
                    try { text = cell.GetFormattedString(); }
                    catch (Exception) { text = "#NAME?"; }
                    if (string.IsNullOrEmpty(text)) continue;
                    float size = (float)cell.Style.Font.FontSize * scale;
                    float x = Margin + xs[c - c1] * scale;
                    if (cell.Style.Alignment.Horizontal == XLAlignmentHorizontalValues.Right || cell.DataType == XLDataType.Number
                        && cell.Style.Alignment.Horizontal == XLAlignmentHorizontalValues.General)
                        x = Math.Max(Margin, Margin + xs[c - c1 + 1] * scale - text.Length * size * 0.55f);
                    float y = Margin + ys[r - r1 + 1] * scale - (ys[r - r1 + 1] - ys[r - r1]) * scale / 2 - size / 2;
                    // Only cell texts and pictures are drawn; Excel also prints borders, fills and
                    // font colors.
                    page.Texts.Add(new Microsoft.Office.PdfText(x, y, size, text));
                }

            foreach (var pic in ws.Pictures)
            {
                using (var img = Image.FromStream(new MemoryStream(pic.ImageStream.ToArray())))
                    page.Images.Add(new Microsoft.Office.PdfImage(Margin + pic.Left * 0.75f * scale, Margin + pic.Top * 0.75f * scale,
                        pic.Width * 0.75f * scale, pic.Height * 0.75f * scale, new Bitmap(img)));
            }
            return page;
        }
    }
}
