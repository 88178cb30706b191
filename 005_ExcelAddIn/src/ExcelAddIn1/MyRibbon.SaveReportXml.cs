/*
 * Exports each worksheet of the open workbook whose used area extends past A1 into one XML report
 * model, and uploads it through the data communication service when the ribbon save button is
 * clicked. For each such sheet the handler activates it, measures its used area, and builds a
 * Table element of Row and Cell elements. Along the way it registers the font, border, text style,
 * background and combined style of each exported cell in shared collections keyed by composite ID
 * strings, and each cell refers to its combined style by that ID. After all sheets, the elements
 * returned by the Get…Xml helpers and the page setup are appended to the root, and the XML is sent
 * as a resource record, a file record and a byte payload. A wait dialog shows per-row progress
 * throughout.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Text;
using System.Windows.Forms;
using System.Xml.Linq;
using System.IO;
using System.Xml;
using System.Collections;
using System.Reflection;
using System.Xml.Serialization;
using Microsoft.Office.Interop.Excel;
using Microsoft.Office.Tools.Ribbon;
using DevExpress.XtraEditors;
using DevExpress.Utils;
using System.Threading;

namespace ExcelAddIn1
{
    public partial class MyRibbon
    {
        /// <summary>
        /// Runs the whole save on the UI thread: it shows the wait dialog, rebuilds ReportSaveXml
        /// from scratch, fills it sheet by sheet, then uploads it. The style collections and
        /// psCollection are fields this method adds to but never clears, so entries from earlier
        /// clicks remain.
        /// </summary>
        private void BtnSaveReportXml_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                // Any dialog left from an earlier run is marked No, so the check below always
                // builds, flags and shows a fresh dialog for this run.
                if (vWaitDialogForm != null)
                {
                    ((Form)vWaitDialogForm).DialogResult = DialogResult.No;
                }

                if (vWaitDialogForm == null || ((Form)vWaitDialogForm).DialogResult != DialogResult.OK)
                {
                    // The dialog is sized 420 by 100, and its Caption is overwritten with per-row
                    // progress inside the row loop.
                    vWaitDialogForm = new DevExpress.Utils.WaitDialogForm(@"", @"正在保存报表，请稍候......", new System.Drawing.Size(420, 100));
                    ((Control)vWaitDialogForm).UseWaitCursor = true;
                    ((Form)vWaitDialogForm).DialogResult = DialogResult.OK;
                    ((Control)vWaitDialogForm).Show();
                }
                // The root is replaced on every click; window size and version are fixed attribute
                // values, LastSaved takes the current time, and the empty Tables element receives
                // one Table per exported sheet.
                ReportSaveXml = new System.Xml.Linq.XElement("ReportRelease", new System.Xml.Linq.XAttribute("WindowHeight", "1280"),
                new System.Xml.Linq.XAttribute("WindowWidth", "1024"), new System.Xml.Linq.XAttribute("LastSaved", System.DateTime.Now),
                new System.Xml.Linq.XAttribute("Version", "1.0"), new System.Xml.Linq.XElement("Tables"));
              
                #region  遍历各张表单、生成表单节点数据

                //循环表单
                for (int i = 1; i <= Globals.ThisAddIn.Application.Worksheets.Count; i++)
                {

                    ((Worksheet)Globals.ThisAddIn.Application.Worksheets[i]).Activate();
                    // The Activate call just above is what points the unqualified
                    // Application.Cells and ActiveSheet references in the rest of this iteration
                    // at sheet i. sSheetName later forms the first part of each cell attribute
                    // key.
                    string sSheetName = ((Worksheet)Globals.ThisAddIn.Application.Worksheets[i]).Name;
                    Microsoft.Office.Interop.Excel.Worksheet vWorksheet = (Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.Worksheets[i];
                    // The last used row is the used range's first row plus its row count minus
                    // one, so the export always starts at row 1 and includes leading blank rows.
                    // For example, a used range of B3:E10 gives 3 + 8 - 1 = 10 rows, and the
                    // column count below is derived the same way.
                    int iActiveSheetUsedRows = ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Row + ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Rows.Count - 1;
                    int iActiveSheetSUsedCols = ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Column + ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Columns.Count - 1;
                    float iSheetHeight = 0f;
                    float iSheetWidth = 0f;
                    // A sheet whose used area ends at A1, such as an empty sheet, gets no Table
                    // element and is skipped entirely.
                    if (iActiveSheetUsedRows == 1 && iActiveSheetSUsedCols == 1)
                    {
                        continue;
                    }
                    // Height sums row heights down column A and width sums cell widths across row
                    // 1, both over the used extent; these sizes feed the Table's Height and Width
                    // attributes.
                    for (int m = 1; m <= iActiveSheetUsedRows; m++)
                    {
                        iSheetHeight += Convert.ToSingle(((Range)((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[m, 1]).RowHeight);
                    }
                    for (int n = 1; n <= iActiveSheetSUsedCols; n++)
                    {
                        iSheetWidth += Convert.ToSingle(((Range)((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[1, n]).Width);
                    }
                    // sRow and sCol are the 1-based origin used to turn sheet coordinates into
                    // 0-based indexes of the header grid; the row and column loops below depend on
                    // both being 1.
                    Globals.ThisAddIn.sRow = 1;
                    Globals.ThisAddIn.sCol = 1;

                    // The height is raised to at least 768 before 100 is added in the Table
                    // attribute, so 20 rows of 15 give 300, raised to 768, and written as 868.
                    if (iSheetHeight < 768)
                    {
                        iSheetHeight = 768;
                    }

                    // Print and page settings are read only from the first worksheet; if that
                    // sheet was skipped by the empty check, nothing is recorded on this run.
                    if (i == 1)
                    {
                        PrintSetup vPrintSetup = new PrintSetup();
                        Print vPrint = new Print();
                        // Orientation and paper size are stored as their enum names rather than as
                        // numbers.
                        vPrint.PrintDirection = vWorksheet.PageSetup.Orientation.ToString();
                        vPrint.PrintSize = vWorksheet.PageSetup.PaperSize.ToString();
                        vPrintSetup.Print = vPrint;

                        PageSetup vPageSetup = new PageSetup();
                        vPageSetup.TopMargin = vWorksheet.PageSetup.TopMargin;
                        vPageSetup.BottomMargin = vWorksheet.PageSetup.BottomMargin;
                        vPageSetup.LeftMargin = vWorksheet.PageSetup.LeftMargin;
                        vPageSetup.RightMargin = vWorksheet.PageSetup.RightMargin;
                        Head vHead = new Head();
                        vHead.HeadMargin = vWorksheet.PageSetup.HeaderMargin;
                        vHead.LeftHeader = vWorksheet.PageSetup.LeftHeader;
                        vHead.CenterHeader = vWorksheet.PageSetup.CenterHeader;
                        vHead.RightHeader = vWorksheet.PageSetup.RightHeader;
                        vPageSetup.Header = vHead;
                        Foot vFoot = new Foot();
                        vFoot.FootMargin = vWorksheet.PageSetup.FooterMargin;
                        // Footer texts are stored in the Foot properties named LeftHeader,
                        // CenterHeader and RightHeader.
                        vFoot.LeftHeader = vWorksheet.PageSetup.LeftFooter;
                        vFoot.CenterHeader = vWorksheet.PageSetup.CenterFooter;
                        vFoot.RightHeader = vWorksheet.PageSetup.RightFooter;
                        vPageSetup.Footer = vFoot;

                        vPrintSetup.PageSetup = vPageSetup;

                        // The setup is added only when psCollection's Contains reports no match
                        // for it.
                        if (!psCollection.Contains(psCollection, vPrintSetup))
                        {
                            psCollection.Add(vPrintSetup);
                        }
                    }

                    #region 表级属性，    如定义单元格的行数列数以及高度宽度列宽行高默认值等属性值
                    //表级属性，如定义单元格的行数列数以及高度宽度列宽行高默认值等属性值
                    XElement TableXmlElement = new XElement("Table",
                        new System.Xml.Linq.XAttribute("Caption", ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name),
                        new System.Xml.Linq.XAttribute("ColCount", iActiveSheetSUsedCols),
                        new System.Xml.Linq.XAttribute("RowCount", iActiveSheetUsedRows),
                        new System.Xml.Linq.XAttribute("DefaultColWidth", "54"),
                        new System.Xml.Linq.XAttribute("DefaultRowHeight", "14"),
                       new System.Xml.Linq.XAttribute("Height", iSheetHeight + 100),
                       new System.Xml.Linq.XAttribute("Width", iSheetWidth + 100));
                    // SetColumnsWidth receives the sheet index, the used column count and the
                    // table before any Row is added, so anything it appends to the table comes
                    // ahead of the rows.
                    SetColumnsWidth(i, iActiveSheetSUsedCols, TableXmlElement);
                    #endregion
                    #region 定义一些需要用到的参数
                    // These are reused across cells; CellModulXmlElement is read only for type 4
                    // cells, and each of those assigns it first.
                    XElement RowXmlElement = null;
                    XElement ColXmlElement = null;
                    XElement CellModulXmlElement = null;
                    #endregion
                    #region 定义列表头数据，遍历此数据还原表头、、
                    int iRow = iActiveSheetUsedRows;
                    // arrayBiaoTou becomes a grid of used rows by used columns in which every slot
                    // starts as the marker D; slots listed by SetBiaoTouXml then receive their
                    // 1-based column number, and D slots are written as empty Cell elements.
                    ArrayList[] arrayBiaoTou = new ArrayList[iRow];
                    ArrayList[] arrayBiaoTouI = new ArrayList[iRow];
                    SearchCell sCell = new SearchCell();
                    // SetBiaoTouXml returns, per row, the 1-based column numbers to export. Its
                    // array must not be longer than the used row count, and each number must lie
                    // within the used columns, or the copy below throws.
                    arrayBiaoTouI = sCell.SetBiaoTouXml(iActiveSheetUsedRows, iActiveSheetSUsedCols, 1, 1, false);
                    //将列表头数据遍历创建成二维数组
                    for (int i1 = 0; i1 < iActiveSheetUsedRows; i1++)
                    {
                        arrayBiaoTou[i1] = new ArrayList();
                        for (int i2 = 0; i2 < iActiveSheetSUsedCols; i2++)
                        {
                            arrayBiaoTou[i1].Add("D");
                        }
                    }
                    //将表头数据复制到二维数组中
                    for (int i1 = 0; i1 < arrayBiaoTouI.Count(); i1++)
                    {
                        for (int i2 = 0; i2 < arrayBiaoTouI[i1].Count; i2++)
                        {
                            int a = Convert.ToInt32(arrayBiaoTouI[i1][i2]);
                            // For example, a row list of 1 and 3 over four used columns turns that
                            // grid row into 1, D, 3, D.
                            arrayBiaoTou[i1][a - 1] = a;
                        }
                    }
                    #endregion

                    #region 一行一行的导出、遍历每一行、然后再遍历每一行的每一列
                    // ST and t time each row, so the next row's caption can estimate the remaining
                    // time from the previous row's duration.
                    DateTime ST;
                    TimeSpan t = new TimeSpan();
                    // With sRow at 1, i5 runs over sheet rows 1 to the used row count, and i5 -
                    // sRow is the 0-based grid row.
                    for (int i5 = Globals.ThisAddIn.sRow; i5 < arrayBiaoTou.Count() + Globals.ThisAddIn.sRow; i5++)
                    {
                        ST = DateTime.Now;
                        // The first row has no measured duration yet, so its caption omits the
                        // time estimate.
                        if (i5 == 1)
                        {
                            vWaitDialogForm.Caption = @"正在保存" + "第" + i + "张表单" + "第" + i5 + "行，总共" + iRow + "行，还剩" + (iRow - i5).ToString() + "行";
                            ((Control)vWaitDialogForm).Refresh();
                        }
                        else
                        {
                            // The estimate is the remaining rows times the last row's seconds: on
                            // row 5 of 40, with row 4 having taken 0.2 s, the caption shows 35
                            // rows and about 7 seconds left.
                            vWaitDialogForm.Caption = @"正在保存" + "第" + i + "张表单" + "第" + i5 + "行，总共" + iRow + "行，还剩" + (iRow - i5).ToString() + "行" + "，大约还剩" + (t.TotalSeconds * (iRow - i5)).ToString() + "秒";
                            ((Control)vWaitDialogForm).Refresh();
                        }
                        //每一行的数据为一个元素、保存行的高度
                        RowXmlElement = new XElement("Row",
                        new System.Xml.Linq.XAttribute("Height", ((Range)Globals.ThisAddIn.Application.Cells[i5, 1]).RowHeight));
                        //遍历列数
                        for (int i6 = Globals.ThisAddIn.sCol; i6 < arrayBiaoTou[i5 - Globals.ThisAddIn.sRow].Count + Globals.ThisAddIn.sCol; i6++)
                        {

                            // Cells marked D get a bare Cell element that keeps later columns in
                            // position; all other cells are described with style, data, span and
                            // any formula or component.
                            if (arrayBiaoTou[i5 - Globals.ThisAddIn.sRow][i6 - Globals.ThisAddIn.sCol].ToString() != "D")
                            {
                                #region 表级属性，字体属性、字体属性集合,
                                // Font name, color and size fall back to fixed defaults whenever
                                // Excel gives null or DBNull for them.
                                Microsoft.Office.Interop.Excel.Font fontTemp = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Font;
                                FontClass vFont = new FontClass();

                                if (fontTemp.Name == null || fontTemp.Name == DBNull.Value)
                                {
                                    vFont.Family = "宋体";

                                }
                                else
                                {
                                    vFont.Family = (string)fontTemp.Name;

                                }
                                if (fontTemp.Color == null || fontTemp.Color == DBNull.Value)
                                {
                                    vFont.Color = "0";
                                }
                                else
                                {
                                    vFont.Color = (fontTemp.Color).ToString();
                                }
                                if (fontTemp.Size == null || fontTemp.Size == DBNull.Value)
                                {
                                    vFont.Size = "10";
                                }
                                else
                                {
                                    vFont.Size = (fontTemp.Size).ToString();
                                }
                                string sBold = (fontTemp.Bold).ToString();
                                string sUnderline = (fontTemp.Underline).ToString();
                                string sItalic = (fontTemp.Italic).ToString();
                                string styleTemp = "";
                                //定义了一个集合、该集合存储加粗、倾斜、下划线等属性
                                //由这些列的状态判断该文本的属性信息

                                ArrayList alTemp = new ArrayList();


                                if (sBold != "" && sBold == "True") alTemp.Add("B");
                                if (sItalic != "" && sItalic == "True") alTemp.Add("I");
                                if (sUnderline != "" && sUnderline == "2") alTemp.Add("U");

                                foreach (string matchString in alTemp)
                                {
                                    if (matchString != "")
                                        styleTemp += matchString + "|";
                                }
                                //字体在Excel中的一种样式组合包括大小写下划线等组合信息
                                if (styleTemp != "")
                                    vFont.Style = styleTemp.Substring(0, styleTemp.Length - 1);
                                //将字体属性组合在一起、每个属性之间用“-”隔开
                                if (vFont.Style != null)
                                {
                                    // The font ID joins family, color, size and any style with -,
                                    // so the default family with color 0, size 10, bold and italic
                                    // gives 宋体-0-10-B|I; the combined style key embeds this ID.
                                    vFont.ID = vFont.Family + "-" + vFont.Color + "-" + vFont.Size + "-" + vFont.Style;
                                }
                                else
                                {
                                    vFont.ID = vFont.Family + "-" + vFont.Color + "-" + vFont.Size;
                                }
                                //将字体属性添加到集合中
                                if (!fontcollection.Contains(fontcollection, vFont))
                                {
                                    // The font is registered only when the collection's Contains
                                    // reports no match, so a repeated font is not added again by
                                    // this check.
                                    fontcollection.Add(vFont);

                                }
                                #endregion
                                #region 表级属性，边框属性及边框属性集合，需要定义四个边，上下左右

                                // Each of the four edges is reduced to a color string, a line
                                // style code and a weight. Continuous lines map to 1, the value
                                // -4142 maps to -1 and any other style maps to 0, while the weight
                                // enum's name is converted by LineWeightToInt.
                                Microsoft.Office.Interop.Excel.Borders bordersTemp = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Borders;
                                BorderClass vBorder = new BorderClass();

                                vBorder.Color = (bordersTemp[XlBordersIndex.xlEdgeLeft].Color).ToString();
                                XlLineStyle EdgeLeftLineStyle = (XlLineStyle)bordersTemp[XlBordersIndex.xlEdgeLeft].LineStyle;
                                if (EdgeLeftLineStyle == XlLineStyle.xlContinuous)
                                {
                                    vBorder.LineStyle = "1";
                                }
                                else if ((int)EdgeLeftLineStyle == -4142)
                                {
                                    vBorder.LineStyle = "-1";
                                }
                                else
                                {
                                    vBorder.LineStyle = "0";
                                }
                                vBorder.Weight = LineWeightToInt(((XlBorderWeight)bordersTemp[XlBordersIndex.xlEdgeLeft].Weight).ToString());



                                // The top, right and bottom edges below are read exactly like the
                                // left edge.
                                BorderClass vBorderTop = new BorderClass();
                                vBorderTop.Color = (bordersTemp[XlBordersIndex.xlEdgeTop].Color).ToString();
                                XlLineStyle EdgeTopLineStyle = (XlLineStyle)bordersTemp[XlBordersIndex.xlEdgeTop].LineStyle;
                                if (EdgeTopLineStyle == XlLineStyle.xlContinuous)
                                {
                                    vBorderTop.LineStyle = "1";
                                }
                                else if ((int)EdgeTopLineStyle == -4142)
                                {
                                    vBorderTop.LineStyle = "-1";
                                }
                                else
                                {
                                    vBorderTop.LineStyle = "0";
                                }
                                vBorderTop.Weight = LineWeightToInt(((XlBorderWeight)bordersTemp[XlBordersIndex.xlEdgeTop].Weight).ToString());

                                BorderClass vBorderRight = new BorderClass();
                                vBorderRight.Color = (bordersTemp[XlBordersIndex.xlEdgeRight].Color).ToString();
                                XlLineStyle EdgeRightLineStyle = (XlLineStyle)bordersTemp[XlBordersIndex.xlEdgeRight].LineStyle;
                                if (EdgeRightLineStyle == XlLineStyle.xlContinuous)
                                {
                                    vBorderRight.LineStyle = "1";
                                }
                                else if ((int)EdgeRightLineStyle == -4142)
                                {
                                    vBorderRight.LineStyle = "-1";
                                }
                                else
                                {
                                    vBorderRight.LineStyle = "0";
                                }
                                vBorderRight.Weight = LineWeightToInt(((XlBorderWeight)bordersTemp[XlBordersIndex.xlEdgeRight].Weight).ToString());

                                BorderClass vBorderBottom = new BorderClass();
                                vBorderBottom.Color = (bordersTemp[XlBordersIndex.xlEdgeBottom].Color).ToString();
                                XlLineStyle EdgeBottomLineStyle = (XlLineStyle)bordersTemp[XlBordersIndex.xlEdgeBottom].LineStyle;
                                if (EdgeBottomLineStyle == XlLineStyle.xlContinuous)
                                {
                                    vBorderBottom.LineStyle = "1";
                                }
                                else if ((int)EdgeBottomLineStyle == -4142)
                                {
                                    vBorderBottom.LineStyle = "-1";
                                }
                                else
                                {
                                    vBorderBottom.LineStyle = "0";
                                }
                                vBorderBottom.Weight = LineWeightToInt(((XlBorderWeight)bordersTemp[XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                //表级集合属性，将边框属性组合在一起、边框属性集合中收集了边框属性的集合
                                BordersClass vBorders = new BordersClass();
                                // The border ID chains twelve values in left, top, right, bottom
                                // order, each edge as color-style-weight, so two cells share a
                                // border entry only when all four edges match.
                                vBorders.ID = vBorder.Color + "-" + vBorder.LineStyle + "-" + vBorder.Weight
                                    + "-" + vBorderTop.Color + "-" + vBorderTop.LineStyle + "-" + vBorderTop.Weight
                                    + "-" + vBorderRight.Color + "-" + vBorderRight.LineStyle + "-" + vBorderRight.Weight
                                    + "-" + vBorderBottom.Color + "-" + vBorderBottom.LineStyle + "-" + vBorderBottom.Weight;
                                //集合判断、防止同样的属性重复添加
                                if (!bordersCollection.Contains(bordersCollection, vBorders))
                                {
                                    // The four edge objects are attached only to a newly
                                    // registered entry; when a matching entry already exists, this
                                    // cell's vBorders is used only for its ID.
                                    List<BorderClass> bTempList = new List<BorderClass>();
                                    bTempList.Add(vBorder);
                                    bTempList.Add(vBorderTop);
                                    bTempList.Add(vBorderRight);
                                    bTempList.Add(vBorderBottom);
                                    bordersCollection.Add(vBorders);
                                    vBorders.FourSideBorder = bTempList;
                                }

                                #endregion
                                #region 表级属性，文本样式属性及文本样式属性集合
                                // Only center, left and right horizontal and center, top and
                                // bottom vertical alignments are mapped. Any other alignment
                                // leaves that part null, which adds nothing to the ID; for
                                // example, general horizontal with center vertical and wrap off
                                // gives -C-False.
                                TextStyleClass vTextAlign = new TextStyleClass();
                                XlHAlign va = (XlHAlign)((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).HorizontalAlignment;
                                if (va == XlHAlign.xlHAlignCenter)
                                {
                                    vTextAlign.Align = "C";
                                }
                                if (va == XlHAlign.xlHAlignLeft)
                                {
                                    vTextAlign.Align = "L";
                                }
                                if (va == XlHAlign.xlHAlignRight)
                                {
                                    vTextAlign.Align = "R";
                                }
                                XlVAlign vv = (XlVAlign)((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).VerticalAlignment;
                                //垂直方向
                                if (vv == XlVAlign.xlVAlignCenter)
                                {
                                    vTextAlign.Valign = "C";
                                }
                                if (vv == XlVAlign.xlVAlignTop)
                                {
                                    vTextAlign.Valign = "T";
                                }
                                if (vv == XlVAlign.xlVAlignBottom)
                                {
                                    vTextAlign.Valign = "B";
                                }

                                vTextAlign.WordWrap = (((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).WrapText).ToString();
                                //判断文本样式是否重复添加、若无则添加
                                vTextAlign.ID = vTextAlign.Align + "-" + vTextAlign.Valign + "-" + vTextAlign.WordWrap;
                                if (!textStyleCollection.Contains(textStyleCollection, vTextAlign))
                                {
                                    textStyleCollection.Add(vTextAlign);
                                }
                                #endregion
                                #region 表级属性，图片属性，图片通过定义的采集函数、存在该节点
                                var imgId = "";
                                // A non-null Range.ID is looked up in the image collection to
                                // obtain the image style ID; otherwise the image part of the style
                                // key stays empty.
                                if (((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).ID != null)
                                {
                                    var sImgCell = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).ID;
                                    imgId = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, sImgCell).ImageStyleID;
                                }
                                #endregion
                                #region 表级属性，背景色背景色属性集合
                                BgColorClass vBackColor = new BgColorClass();
                                // The background color text doubles as its own ID.
                                vBackColor.BackgroundColor = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Interior.Color.ToString();
                                vBackColor.ID = vBackColor.BackgroundColor;
                                if (!bgColorCollection.Contains(bgColorCollection, vBackColor))
                                {
                                    bgColorCollection.Add(vBackColor);
                                }
                                #endregion
                                #region 表级属性，样式属性及样式属性集合，集合包括前面几个属性的组合
                                Styles BlankStyles = new Styles();
                                BlankStyles.ID = "F" + vFont.ID + "B" + vBorders.ID + "T" + vTextAlign.ID + "I" + imgId + "C" + vBackColor.ID;
                                if (!stylesCollection.Contains(stylesCollection, BlankStyles))
                                {
                                    // The component IDs are copied only onto a newly registered
                                    // style.
                                    BlankStyles.FontID = vFont.ID;
                                    BlankStyles.BorderID = vBorders.ID;
                                    BlankStyles.ImageStyleID = imgId;
                                    BlankStyles.TextAlignID = vTextAlign.ID;
                                    BlankStyles.BackgroundID = vBackColor.ID;
                                    stylesCollection.Add(BlankStyles);
                                }
                                #endregion
                                #region 变量定义数据类型及控件类型，数据值，与控件有关的绑定属性，绑定的数据源字段名，
                                //变量定义
                                string sCellData = "";//变量定义数据值
                                string sCellType = "";//变量定义数据源类型
                                string sCellFormula = "";//单元格的公式
                                XAttribute xCellFormula = null;
                                XElement xCellCompent = null;

                                #endregion

                                // Cell attributes are keyed by sheet name, row and column joined
                                // with commas, such as Sheet1,3,2. A cell without an entry keeps
                                // an empty type and is exported with empty data.
                                if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sSheetName + "," + i5 + "," + i6) != null)
                                {
                                    sCellType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sSheetName + "," + i5 + "," + i6).Type;
                                    // An entry with no type is treated as type 0 when the cell
                                    // holds a non-empty value, and otherwise stays empty.
                                    if (sCellType == null)
                                    {
                                        sCellType = "";
                                        if (((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Value2 != null && ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Value2.ToString() != "")
                                        {
                                            sCellType = "0";
                                        }
                                    }
                                }
                                //公式单元格、记录其公式
                                if (((Range)((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i5, i6]).HasFormula)
                                {
                                    // The formula text becomes a Formula attribute that is
                                    // appended after the Cell element is built.
                                    sCellFormula = ((Range)((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i5, i6]).Formula.ToString();
                                    xCellFormula = new XAttribute("Formula", sCellFormula);
                                }

                                // The MergeArea of a merged cell covers the whole merge, so these
                                // counts become ColSpan and RowSpan; an unmerged cell gives 1 and
                                // 1, which adds no span attributes.
                                int iSpanCol = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).MergeArea.Columns.Count;
                                int iSpanRow = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).MergeArea.Rows.Count;
                                // The column width is written as text in each Cell's Width
                                // attribute.
                                string iWidth = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).ColumnWidth.ToString();
                                // Type 0 writes the cell value, 1 writes the bound data source
                                // field name, and 2 may build component XML while leaving the data
                                // empty. Every other type, including 4, falls to the default with
                                // empty data before the type 4 handling below.
                                switch (sCellType)
                                {
                                    case "0"://单元格数据类型为普通类型
                                        {
                                            if (((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Value2 != null)
                                            {
                                                sCellData = ((Range)Globals.ThisAddIn.Application.Cells[i5, i6]).Value2.ToString();
                                                if (sCellData.Contains("\n"))
                                                {
                                                    // Values containing line breaks are rewritten by
                                                    // GongNengHanshu.WrapText before export.
                                                    sCellData = GongNengHanshu.WrapText(sCellData);
                                                }
                                            }
                                            else
                                            {
                                                // A null cell value exports as empty data.
                                                sCellData = ""; break;
                                            }
                                            break;
                                        }
                                    case "1":
                                        {
                                            // Type 1 cells export the bound field name instead of
                                            // the cell's value.
                                            sCellData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sSheetName + "," + i5 + "," + i6).DataSourceField;
                                            break;
                                        }

                                    case "2"://单元格为（需要获取组件信息）
                                        {
                                            //控件类型单元格
                                            //先判断是否是组件类型，若为组件、则判断是否为报表统计图组。
                                            //因为业务规则中规定。统计图的组件信息为XML节点，需单独储存
                                            /*
                             * 用每个单先的行号、列号、所在的表单名、以及该行绑定的控件类型
                             * 来查找当前单元格的控件属性节点
                           */
                                            //判断是否为组件类型
                                            if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sSheetName + "," + i5 + "," + i6).Iscomponents == true)
                                            {
                                                //组件信息不为空时
                                                if (Globals.ThisAddIn.ComopentCollection.ContainsKey(sSheetName + "," + i5 + "," + i6))
                                                {
                                                    ///判断是否是组件统计图
                                                    ///在七类控件中若为统计图、则单独拿出统计图的所有信息、并组合为与统计图相同类型的XML片段
                                                    string sComponentName = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sSheetName + "," + i5 + "," + i6).Componentname;
                                                    // Only the component named 统计图 gets ComponentInfo.
                                                    // Its stored XML element is embedded, as a string,
                                                    // in the Value of an InitializeByXml method
                                                    // parameter, beside fixed datasource, datasourceid
                                                    // and xtid attributes.
                                                    if (sComponentName == "统计图")
                                                    {

                                                        XElement xmlTemp = null;

                                                        Globals.ThisAddIn.ComopentCollection.TryGetValue(sSheetName + "," + i5 + "," + i6, out xmlTemp);
                                                        xCellCompent = new XElement("ComponentInfo", new XAttribute("AssemblyName", "Chart.Chart"),
                                                            new XAttribute("Name", "Chart.dll"), new XElement("Attribute",
                                                                new XAttribute("Name", "datasource"), new XAttribute("Value", "#ins:datasource")), new XElement("Attribute",
                                                                new XAttribute("Name", "datasourceid"), new XAttribute("Value", "#ins:sjy_id")), new XElement("Attribute",
                                                                new XAttribute("Name", "xtid"), new XAttribute("Value", "#ins:xtid")), new XElement("MethodMap",
                                                                new XAttribute("MapMethod", "InitializeByXml"), new XAttribute("Method", "InitializeByXml"),
                                                                new XElement("MethodValue", new XAttribute("Name", "xmlString"), new XAttribute("Type", "string"), new XAttribute("Value",
                                                                    xmlTemp.ToString()))));
                                                    }
                                                    // Stored components with any other name leave both
                                                    // the data and the component empty.
                                                    break;
                                                }
                                                else
                                                {
                                                    sCellData = ""; break;
                                                }
                                            }
                                            else
                                            {
                                                // Type 2 cells not flagged as components, or lacking
                                                // stored component info, export empty data.
                                                sCellData = ""; break;
                                            }
                                        }
                                    default:
                                        {
                                            sCellData = "";
                                            break;
                                        }
                                }
                                // Type 4 cells get a fixed data text and the element from
                                // MakeGridAreaXml. A null result stops the whole save, closing the
                                // dialog and returning before anything is uploaded.
                                if (sCellType == "4")
                                {
                                    sCellData = "单表数据显示";
                                    CellModulXmlElement = MakeGridAreaXml(i5, i6);
                                    if (CellModulXmlElement == null)
                                    {
                                        ((Form)vWaitDialogForm).Close();
                                        ((System.ComponentModel.Component)vWaitDialogForm).Dispose();
                                        return;
                                    }
                                }
                                //单个单元格属性生成
                                #region 单格属性设置、区分是否合并列、合并行
                                if (sCellType == "4")
                                {
                                    // The four span checks are mutually exclusive and cover every
                                    // case, so exactly one Cell is built. Only spans above 1
                                    // produce ColSpan or RowSpan attributes, and type 4 cells also
                                    // carry the grid area element as their last child.
                                    if (iSpanCol == 1 && iSpanRow != 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID),
                                            new System.Xml.Linq.XAttribute("RowSpan", iSpanRow), new XAttribute("Width", iWidth), new XElement("Data",
                                            new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)), CellModulXmlElement);
                                    }
                                    if (iSpanRow == 1 && iSpanCol != 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID),
                                                                    new System.Xml.Linq.XAttribute("ColSpan", iSpanCol), new XAttribute("Width", iWidth), new XElement("Data"
                                                                    , new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)), CellModulXmlElement);
                                    }
                                    if (iSpanRow == 1 && iSpanCol == 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID)
                                            , new XAttribute("Width", iWidth), new XElement("Data", new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)), CellModulXmlElement);
                                    }
                                    if (iSpanRow != 1 && iSpanCol != 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID),
                                            new System.Xml.Linq.XAttribute("ColSpan", iSpanCol), new System.Xml.Linq.XAttribute("RowSpan", iSpanRow), new XAttribute("Width", iWidth),
                                                                    new XElement("Data", new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)), CellModulXmlElement);
                                    }
                                }
                                else
                                {

                                    // The same four span cases apply to all other types, without
                                    // the grid area element.
                                    if (iSpanRow == 1 && iSpanCol != 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID),
                                                                    new System.Xml.Linq.XAttribute("ColSpan", iSpanCol), new XAttribute("Width", iWidth), new XElement("Data"
                                                                   , new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)));
                                    }
                                    if (iSpanCol == 1 && iSpanRow != 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID),
                                            new System.Xml.Linq.XAttribute("RowSpan", iSpanRow), new XAttribute("Width", iWidth), new XElement("Data",
                                            new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)));
                                    }
                                    if (iSpanRow == 1 && iSpanCol == 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID)
                                            , new XAttribute("Width", iWidth), new XElement("Data", new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)));
                                    }
                                    if (iSpanRow != 1 && iSpanCol != 1)
                                    {
                                        ColXmlElement = new XElement("Cell", new System.Xml.Linq.XAttribute("StyleId", BlankStyles.ID),
                                            new System.Xml.Linq.XAttribute("ColSpan", iSpanCol), new System.Xml.Linq.XAttribute("RowSpan", iSpanRow), new XAttribute("Width", iWidth),
                                                                    new XElement("Data", new System.Xml.Linq.XAttribute("Type", sCellType), new System.Xml.Linq.XAttribute("value", sCellData)));
                                    }
                                }
                                #endregion

                                #region 将公式数据和组件数据附加到单格中
                                // The formula attribute is added after the element's children, and
                                // component XML goes inside the Data child, which every built Cell
                                // has.
                                if (xCellFormula != null)
                                {
                                    ColXmlElement.Add(xCellFormula);
                                }
                                if (xCellCompent != null)
                                {
                                    ColXmlElement.Element("Data").Add(xCellCompent);
                                }

                                RowXmlElement.Add(ColXmlElement);
                                #endregion
                            }
                            else
                            {
                                // This placeholder keeps later cells of the row in their column
                                // positions.
                                ColXmlElement = new XElement("Cell");
                                RowXmlElement.Add(ColXmlElement);
                            }
                        }
                        // The row's elapsed time becomes t for the next row's caption estimate.
                        TableXmlElement.Add(RowXmlElement);
                        DateTime Et = DateTime.Now;
                        t = Et - ST;
                    }
                    //将节点数据先加入 表属性节点下、在添加到全局类的公共属性中去
                    ReportSaveXml.Element("Tables").Add(TableXmlElement);
                    #endregion
                }

                #endregion

                #region 将报表样式节点添加到报表发布组件节点中
                // These helpers run only after every sheet has been scanned and registered into
                // the shared collections; the order of these calls sets the order of the root's
                // children after Tables.
                ReportSaveXml.Add(GetImageXml());
                ReportSaveXml.Add(GetFontXml());
                ReportSaveXml.Add(GetTextStyleXml());
                ReportSaveXml.Add(GetBorderXml());
                ReportSaveXml.Add(GetBgColorXml());
                ReportSaveXml.Add(GetStylesXml());
                //将页面设置信息添加到报表发布组件节点中
                ReportSaveXml.Add(GetPagesSetupXml());
                #endregion

                //将等待框显示对象关闭
                ((Form)vWaitDialogForm).Close();

                ((System.ComponentModel.Component)vWaitDialogForm).Dispose();
                // Pauses 125 ms after the dialog is disposed and before the service calls begin.
                Thread.Sleep(125);
                #region 回传数据库区域
                // The upload takes three calls on the shared DataCommunication instance: a
                // resource record, a file record, then the XML bytes, and only the last call's
                // result decides success.
                DataCommunications.DataCommunication dc = DataCommunications.DataCommunication.GetInstance();
                if (Wjid == "")
                {
                    // The generated ID is the sum of day, hour and minute followed by seconds and
                    // milliseconds as text: day 5, hour 14, minute 30, second 7 and millisecond
                    // 250 give 49, 7 and 250, which form 497250.
                    wjid = (DateTime.Now.Day + DateTime.Now.Hour + DateTime.Now.Minute).ToString() + DateTime.Now.Second.ToString() + DateTime.Now.Millisecond.ToString();
                }
                // The resource record carries repId as zyid, the file ID, the report's BBMC and
                // WJM values, and the type code 8 as text.
                XElement resource = new XElement("resource", new XAttribute("zyid", Globals.ThisAddIn.repId), new XElement("wj_id", wjid), new XElement("zymc",
            Globals.ThisAddIn.report.BBMC), new XElement("zyms", Globals.ThisAddIn.report.WJM), new XElement("lx", "8"));
                var resourceStr = resource.ToString();
                // The payload is the whole serialized root, encoded as UTF-8 bytes.
                byte[] bsaveinfo = System.Text.Encoding.UTF8.GetBytes(ReportSaveXml.ToString());
                dc.AddResource(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, Globals.ThisAddIn.XTID, resourceStr);
                var zyid = Globals.ThisAddIn.repId;
                string sFilemc = Globals.ThisAddIn.repId + ".xml";

                XElement xe = new XElement("File",
                    new XElement("WJ_ID", wjid), new XElement("WJMC", sFilemc), new XElement("WJLX"), new XElement("WJDX"),
                     new XElement("ZYID", zyid), new XElement("VERSION", 1),
                        new XElement("SOURCEURL"), new XElement("SCZ"), new XElement("SCRQ", System.DateTime.Now.ToString())
                    );
                string fileStr = xe.ToString();
                // The file record names the file repId.xml, and its result is kept in savefile.
                savefile = dc.SaveFile(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, fileStr);
                //将字符数组写到报表模型文件中
                string savabinaryFile = dc.SaveAttributeFile(Globals.ThisAddIn.IP, Globals.ThisAddIn.Service, Globals.ThisAddIn.Port, zyid, bsaveinfo);
                // IsComplete is true only when SaveAttributeFile returns exactly this success
                // text; any other returned text is shown to the user instead.
                Globals.ThisAddIn.IsComplete = savabinaryFile == "success：保存文件成功";
                #endregion
                if (savabinaryFile == "success：保存文件成功")

                {
                    // On success a copy of the XML is also written as ReportSaveXml.xml in the
                    // temp folder, and then the user chooses whether to clear the configuration.
                    ReportSaveXml.Save(Path.Combine(Path.GetTempPath(), "ReportSaveXml.xml"));
                    DialogResult dialog = XtraMessageBox.Show("报表发布组件XMl格式保存成功\r\n是否需要清除配置文件信息", "交互信息", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1);
                    if (dialog == DialogResult.Yes)
                    {
                        // Clearing the configuration also hides the tab and both task panes;
                        // answering No returns and leaves them unchanged.
                        CleanConfigMessage();
                        tab.Visible = false;
                        Globals.ThisAddIn.vAttributeCustomTaskPane.Visible = false;
                        Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible = false;
                    }
                    else
                    {
                        return;
                    }
                }
                else
                {
                    XtraMessageBox.Show(savabinaryFile);
                }
            }

            catch (Exception ex)
            {
                ((Form)vWaitDialogForm).Close();
                ((System.ComponentModel.Component)vWaitDialogForm).Dispose();
                // An exception anywhere, including in the service calls, closes the dialog and
                // shows only its message, and no temp copy is written.
                XtraMessageBox.Show(ex.Message);
            }
        }
    }
}
