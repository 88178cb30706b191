/*
 * Builds a sample business form on a newly added worksheet. It sizes columns and rows and draws
 * bordered blocks, then applies fonts and number formats. Next it writes a title and due date
 * chosen by the estimate, order or invoice radio button, sample header and item rows, and formulas
 * that total the items by tax rate. Finally it fits the used range onto one printed page and
 * switches the window to page break preview. Formatting runs before any values are written. The
 * sheet-wide text format is set before the number formats that override it for cells that hold
 * numbers or formulas.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Tools.Excel;
using Microsoft.Office.Core;

namespace ExcelAddIn
{
    public partial class TaskPaneControl : UserControl
    {
        private void button_makeform_Click(object sender, EventArgs e)
        {
            var app = Globals.ThisAddIn.Application;
            var bk = app.ActiveWorkbook;
            int newIndex = bk.Sheets.Count;
            bk.Worksheets.Add(After: bk.Worksheets[newIndex]);
            // Worksheets.Add activates the sheet it creates, so ActiveSheet here is the new sheet
            // that every later step writes to.
            var sh = (Microsoft.Office.Interop.Excel.Worksheet)app.ActiveSheet;

            // Sheet-wide defaults: every column is 11 wide and every row 23.25 high. The narrow
            // columns are carved out next.
            sh.Columns.ColumnWidth = 11;
            sh.Rows.RowHeight = 23.25;

            // ColumnWidth set through a range applies to whole columns, so row 3 only selects
            // columns. A–F become 2 wide, then B–E are set back to 11, leaving A and F narrow.
            var r01 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[3, 1], sh.Cells[3, 6]];
            r01.ColumnWidth = 2;
            r01.RowHeight = 23.25;

            var r02 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[3, 2], sh.Cells[3, 5]];
            r02.ColumnWidth = 11;

            // Draws a single line under B12:D12, the row that holds the amount label and the
            // linked total.
            var r03 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[12, 2], sh.Cells[12, 4]];
            var r03borders = r03.Borders;
            r03borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;

            // The item table A14:I24 gets an outer frame and a full inner grid; the next block
            // removes some of the vertical lines.
            var r04 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[14, 1], sh.Cells[24, 9]];
            var r04borders = r04.Borders;
            r04.BorderAround2();
            r04borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
            r04borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;

            var r05 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[14, 1], sh.Cells[24, 6]];
            var r05borders = r05.Borders;
            r05borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone;

            // Breakdown table B26:E28 gets a frame and grid; the next block drops the B|C divider
            // so each label spans B and C, while D and E stay separate.
            var r06 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[26, 2], sh.Cells[28, 5]];
            var r06borders = r06.Borders;
            r06.BorderAround2();
            r06borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
            r06borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;

            var r07 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[26, 2], sh.Cells[28, 3]];
            var r07borders = r07.Borders;
            r07borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone;

            // Totals table G26:I28 is framed the same way; the next block drops the G|H divider so
            // labels span G and H, with values in I.
            var r08 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[26, 7], sh.Cells[28, 9]];
            var r08borders = r08.Borders;
            r08.BorderAround2();
            r08borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
            r08borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;

            var r09 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[26, 7], sh.Cells[28, 8]];
            var r09borders = r09.Borders;
            r09borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone;

            // Remarks block A30:I33 gets a frame and grid, and the next two blocks strip its inner
            // lines.
            var r10 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[30, 1], sh.Cells[33, 9]];
            var r10borders = r10.Borders;
            r10.BorderAround2();
            r10borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;
            r10borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous;

            // All inner verticals go. Removing the inner horizontals of rows 31–33 then leaves the
            // line under heading row 30 as the only inner line, because that line is r11b's top
            // edge.
            var r11 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[30, 1], sh.Cells[33, 9]];
            var r11borders = r11.Borders;
            r11borders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideVertical].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone;

            var r11b = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[31, 1], sh.Cells[33, 9]];
            var r11bborders = r11b.Borders;
            r11bborders[Microsoft.Office.Interop.Excel.XlBordersIndex.xlInsideHorizontal].LineStyle =
                Microsoft.Office.Interop.Excel.XlLineStyle.xlLineStyleNone;

            // Heading rows 14 and 30 get fill colour index 15; r19 and r25 below set the same fill
            // again along with font size and alignment.
            var r12 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[14, 1], sh.Cells[14, 9]];
            r12.Interior.ColorIndex = 15;

            var r13 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[30, 1], sh.Cells[30, 9]];
            r13.Interior.ColorIndex = 15;

            // Sheet-wide font, 10 pt bold, vertical centring, left alignment, no wrap and the text
            // format "@". Later ranges override the alignment and format wherever numbers or
            // formulas go.
            var r14 = (Microsoft.Office.Interop.Excel.Range)sh.Cells;
            r14.Font.Name = "游ゴシック";
            r14.Font.Size = 10;
            r14.Font.Bold = true;
            r14.VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter;
            r14.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft;
            r14.IndentLevel = 0;
            r14.WrapText = false;
            r14.NumberFormatLocal = "@";

            // Right-aligns the date in I1 and the document number in I2.
            var r15 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[1, 9], sh.Cells[2, 9]];
            r15.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight;

            // Centres the title in E3 and its spaced-out English subtitle in E4.
            var r16 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[3, 5], sh.Cells[4, 5]];
            r16.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter;

            // Recipient lines B5:B6 at 12 pt, underlined.
            var r17 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[5, 2], sh.Cells[6, 2]];
            r17.Cells.Font.Size = 12;
            r17.Cells.Font.Underline = true;

            var r18 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[12, 2], sh.Cells[12, 4]];
            r18.Cells.Font.Size = 12;

            var r19 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[14, 1], sh.Cells[14, 9]];
            r19.Cells.Font.Size = 12;
            r19.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter;
            r19.Cells.Interior.ColorIndex = 15;

            // Quantity column G15:G24, right-aligned, shows integers with one trailing space; this
            // replaces the text format from r14 for these cells.
            var r20 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[15, 7], sh.Cells[24, 7]];
            r20.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight;
            r20.Cells.NumberFormatLocal = "0 ";

            var r21 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[15, 8], sh.Cells[24, 9]];
            r21.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight;
            r21.Cells.NumberFormatLocal = "#,##0 ;-#,##0 ";

            // Totals I26:I28 use the same numeric format, so their formulas are not in
            // text-formatted cells.
            var r22 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[26, 9], sh.Cells[28, 9]];
            r22.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight;
            r22.Cells.NumberFormatLocal = "#,##0 ;-#,##0 ";

            // Centres the rate labels in D25 and E25 above the breakdown columns.
            var r23 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[25, 4], sh.Cells[25, 5]];
            r23.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter;

            // Breakdown values D26:E28 get the same numeric format as the totals.
            var r24 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[26, 4], sh.Cells[28, 5]];
            r24.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight;
            r24.Cells.NumberFormatLocal = "#,##0 ;-#,##0 ";

            var r25 = (Microsoft.Office.Interop.Excel.Range)sh.Range[sh.Cells[30, 1], sh.Cells[30, 9]];
            r25.Cells.Font.Size = 12;
            r25.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter;
            r25.Cells.Interior.ColorIndex = 15;

            // Today's date; the "D" pattern writes the current culture's long date into I1.
            var dt = DateTime.Today;
            sh.Cells[1, 9].Value = dt.ToString("D");

            // Each branch writes the same cells: I2, E3, E4, B8, B10 and B12. If none of the
            // buttons is checked, those cells stay empty.
            if (radioButton_estimate.Checked)
            {
                // The number is today's date as yyyyMMdd followed by -001, so every form made on
                // the same day gets the same number.
                sh.Cells[2, 9].Value = "見積番号：" + dt.ToString("yyyyMMdd") + "-001";
                var rt01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[3, 5];
                rt01.Cells.Font.Size = 22;
                rt01.Cells.Value = "見 積 書";
                sh.Cells[4, 5].Value = "E S T I M A T E";

                var rt02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[8, 2];
                // The estimate expires three months after today. AddMonths clamps to the last
                // valid day, so day 31 becomes the last day of a shorter target month.
                var nextdt = dt.AddMonths(3);
                rt02.Cells.Value = "有効期限：" + nextdt.ToString("D");
                sh.Cells[10, 2].Value = "下記の通りお見積り申し上げます。";
                sh.Cells[12, 2].Value = "お見積金額";
            }

            if (radioButton_order.Checked)
            {
                sh.Cells[2, 9].Value = "発注番号：" + dt.ToString("yyyyMMdd") + "-001";
                var rt01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[3, 5];
                rt01.Cells.Font.Size = 22;
                rt01.Cells.Value = "発 注 書";
                sh.Cells[4, 5].Value = "P U R C H A S E  O R D E R";

                var rt02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[8, 2];
                // The order delivery deadline is one month after today, with the same end-of-month
                // clamping.
                var nextdt = dt.AddMonths(1);
                rt02.Cells.Value = "納入期限：" + nextdt.ToString("D");
                sh.Cells[10, 2].Value = "下記の通り発注いたします。";
                sh.Cells[12, 2].Value = "合計金額";
            }

            if (radioButton_invoice.Checked)
            {
                sh.Cells[2, 9].Value = "請求番号：" + dt.ToString("yyyyMMdd") + "-001";
                var rt01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[3, 5];
                rt01.Cells.Font.Size = 22;
                rt01.Cells.Value = "請 求 書";
                sh.Cells[4, 5].Value = "I N V O I C E";

                var rt02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[8, 2];
                // Payment is due on the last day of next month. Going to day 1 of this month,
                // adding two months and subtracting one day gives that date whatever the month
                // lengths are.
                var nextdt = new DateTime(dt.Year, dt.Month, 1).AddMonths(2).AddDays(-1);
                rt02.Cells.Value = "支払期限：" + nextdt.ToString("D");
                sh.Cells[10, 2].Value = "下記の通りご請求申し上げます。";
                sh.Cells[12, 2].Value = "ご請求金額";
            }

            // Fixed sample text for the recipient, the subject and the issuer block in column G.
            sh.Cells[5, 2].Value = "株式会社 〇〇";
            sh.Cells[6, 2].Value = "佐藤　太郎 様";

            sh.Cells[7, 2].Value = "件名：食材および飲料品の仕入れ";
            sh.Cells[7, 7].Value = "△△ 株式会社";
            sh.Cells[8, 7].Value = "〒xxx-xxxx 東京都XXXXXXXXXXXX";
            sh.Cells[9, 7].Value = "TEL：xxx-xxxx-xxxx";
            sh.Cells[10, 7].Value = "E-Mail：xxxx@xxxx.com";
            sh.Cells[11, 7].Value = "担当：印鑑　押太";
            // I11 holds a seal placeholder character in font colour index 15, the same palette
            // entry used for the heading fills.
            var rt03 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[11, 9];
            rt03.Cells.Font.ColorIndex = 15;
            rt03.Cells.Value = "印";
            sh.Cells[12, 7].Value = "登録番号：T 1234567890123";

            // D12 shows the total linked from I28 below. After C# unescaping, the format is \\
            // #,##0 ;\\ \-#,##0 , which prints a literal backslash and a space before the amount,
            // plus a literal minus for negatives.
            var rt04 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[12, 4];
            rt04.Cells.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight;
            rt04.Cells.NumberFormat = "\\\\ #,##0 ;\\\\ \\-#,##0 ";

            // Column headings in row 14: item name in D, then quantity, unit price and amount in
            // G, H and I.
            var rh01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[14, 4];
            rh01.Cells.Value = "品番・品名";
            var rh02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[14, 7];
            rh02.Cells.Value = "数量";
            var rh03 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[14, 8];
            rh03.Cells.Value = "単価";
            var rh04 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[14, 9];
            rh04.Cells.Value = "金額";

            // Sample items fill rows 15–18 with the name in B, quantity in G and price in H. A
            // full-width asterisk in column A marks a row for the 8% rate in the SUMIF formulas
            // below.
            var rd01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[15, 1];
            rd01.Cells.Value = "＊";
            var rd02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[15, 2];
            rd02.Cells.Value = "牛肉";
            var rd03 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[15, 7];
            rd03.Cells.Value = "5";
            var rd04 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[15, 8];
            rd04.Cells.Value = "1000";

            var rd05 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[16, 1];
            rd05.Cells.Value = "＊";
            var rd06 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[16, 2];
            rd06.Cells.Value = "小麦粉";
            var rd07 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[16, 7];
            rd07.Cells.Value = "10";
            var rd08 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[16, 8];
            rd08.Cells.Value = "200";

            var re01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[17, 1];
            re01.Cells.Value = "＊";
            var re02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[17, 2];
            re02.Cells.Value = "しょうゆ";
            var re03 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[17, 7];
            re03.Cells.Value = "6";
            var re04 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[17, 8];
            re04.Cells.Value = "500";

            // Row 18 has no marker in column A, so its amount is counted at the 10% rate.
            var ra02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[18, 2];
            ra02.Cells.Value = "ビール";
            var ra03 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[18, 7];
            ra03.Cells.Value = "30";
            var ra04 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[18, 8];
            ra04.Cells.Value = "200";

            // Legend for the asterisk marker, the 10%/8% column labels in D25 and E25, and the row
            // labels for the breakdown table.
            var r26 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[25, 1];
            r26.Cells.Value = " ＊印は軽減税率対象商品";
            var r27 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[25, 4];
            r27.Cells.Value = "10%対象";
            var r28 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[25, 5];
            r28.Cells.Value = "8%対象";
            var r29 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[26, 2];
            r29.Cells.Value = "小計(内訳)";
            var r30 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[27, 2];
            r30.Cells.Value = "消費税(内訳)";
            var r31 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[28, 2];
            r31.Cells.Value = "合計(内訳)";

            var r32 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[26, 7];
            r32.Cells.Value = "小計";
            var r33 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[27, 7];
            r33.Cells.Value = "消費税";
            var r34 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[28, 7];
            r34.Cells.Value = "合計";

            var r35 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[30, 5];
            r35.Cells.Value = "備考";

            // One formula is written to I15:I24, and Excel shifts its relative references per row,
            // so I16 computes G16*H16. A blank quantity gives a blank; otherwise the result is the
            // product rounded up to an integer. Row 15 gives 5×1000 = 5000.
            sh.Range[sh.Cells[15, 9], sh.Cells[24, 9]].Formula = "=IF(G15=\"\",\"\",ROUNDUP(G15*H15,0))";

            var rf01 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[26, 4];
            // The "" criterion sums amounts whose column A is empty, which are the 10% items; "<>"
            // sums those with any marker, the 8% items. With the samples, D26 = 30×200 = 6000 and
            // E26 = 5000+2000+3000 = 10000.
            rf01.Cells.Formula = "=SUMIF(A15:A24,\"\",I15:I24)";

            var rf02 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[26, 5];
            rf02.Cells.Formula = "=SUMIF(A15:A24,\"<>\",I15:I24)";

            var rf03 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[27, 4];
            // Tax per rate is rounded down to an integer: D27 = 600 and E27 = 800.
            rf03.Cells.Formula = "=ROUNDDOWN(D26*0.1,0)";

            var rf04 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[27, 5];
            rf04.Cells.Formula = "=ROUNDDOWN(E26*0.08,0)";

            // Per-rate totals: D28 = 6600 and E28 = 10800.
            var rf05 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[28, 4];
            rf05.Cells.Formula = "=SUM(D26:D27)";

            var rf06 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[28, 5];
            rf06.Cells.Formula = "=SUM(E26:E27)";

            var rf07 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[26, 9];
            rf07.Cells.Formula = "=SUM(D26:E26)";

            var rf08 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[27, 9];
            rf08.Cells.Formula = "=SUM(D27:E27)";

            // I26:I28 add both rates, giving 16000, 1400 and 17400 with the samples.
            var rf09 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[28, 9];
            rf09.Cells.Formula = "=SUM(D28:E28)";

            // The headline amount in D12 mirrors the grand total in I28, 17400 with the samples.
            var rf10 = (Microsoft.Office.Interop.Excel.Range)sh.Cells[12, 4];
            rf10.Cells.Formula = "=I28";

            // The print area is the used range's A1-style address. Zoom must be false for
            // FitToPagesWide and FitToPagesTall to apply, so the area prints on one page.
            sh.PageSetup.PrintArea = sh.UsedRange.get_Address(ReferenceStyle: Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1);
            sh.PageSetup.Zoom = false;
            sh.PageSetup.FitToPagesWide = 1;
            sh.PageSetup.FitToPagesTall = 1;
            
            // Page break preview at 100% shows the one-page print layout just set.
            var wk = app.ActiveWindow;
            wk.View = Microsoft.Office.Interop.Excel.XlWindowView.xlPageBreakPreview;
            wk.Zoom = 100;
        }
    }
}
