/*
 * Walks every worksheet of the running Excel workbook and serializes its layout into one XML
 * document, which is written to the system temp folder. For each sheet it reads a grid of
 * displayed cells from SearchCell, then reads every displayed cell's font, borders, alignment,
 * fill colour, image link, value and merge span through Excel interop. Each distinct formatting
 * combination is registered once in shared collections (fontcollection, bordersCollection,
 * textStyleCollection, bgColorCollection, stylesCollection). Cells refer to their combination only
 * by a style ID string. After all sheets, the Get*Xml helpers append those collections as sections
 * beside the Tables element.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Xml.Linq;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Tools.Ribbon;
using ExcelAddIn1;
using DevExpress.XtraEditors;

namespace ExcelAddIn1
{
    public partial class MyRibbon
    {
        #region 报表生成XML序列化
        
        #region 序列化方法

		/// <summary>
		/// Builds the whole report XML in the ReportSaveXml field and then saves it. Every step
		/// reads through ActiveSheet or Application.Cells, so each sheet must be activated before
		/// its cells are read. Style entries are only ever added to the shared collections here,
		/// never removed. Entries found on one sheet are therefore reused by later sheets of the
		/// same save.
		/// </summary>
		void BtnSaveXml_Click(object sender, RibbonControlEventArgs e)
        {
            // Any interop or lookup failure jumps to the catch below, so the file is written only
            // if every sheet finished. ReportSaveXml may be left holding a partly built tree.
            try
            {
                #region new
				
				//报表序列化结果
                ReportSaveXml = new XElement("CustomDataIn",
                new XAttribute("WindowHeight", "900"),//excel窗口高
                new XAttribute("WindowWidth", "768"),//excel窗口宽
				new XAttribute("LastSaved", System.DateTime.Now),//最近保存时间（序列化）
				new XAttribute("Version", "1.0"),//序列化版本号
                new XElement("Tables"));
                // Excel worksheet indexes are 1-based, so the loop runs from 1 to Count inclusive.
                for (int i = 1; i <= Globals.ThisAddIn.Application.Worksheets.Count; i++)
                {
                    ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.Worksheets[i]).Activate(); //激活工作薄
                    // The sheet name is kept because it forms part of the key used to find
                    // per-cell attributes in vCellsAttributeCollection.
                    string worksheetname = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name; //获取工作表名称
                    // Gives the last used row rather than the used row count, so the grid always
                    // starts at row 1. Example: a used range that starts at row 3 and spans 5 rows
                    // gives 3 + 5 - 1 = 7. Columns are computed the same way on the next line.
                    int rowCount = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Row + ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Rows.Count - 1;//获取行数
                    int colCount = ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Column + ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Columns.Count - 1;//获取列数

                    // A last used cell of row 1, column 1 means only A1 is in use, which is also
                    // what an empty sheet reports. Such a sheet gets no Table element.
                    if (rowCount == 1 && colCount == 1)
                    {
                        continue;
                    }
                    // sRow and sCol are shared add-in state that SetBiaoTouXml receives and the
                    // read loops use as offsets. Both are reset to 1 here so every sheet is read
                    // from A1.
                    Globals.ThisAddIn.sRow = 1;//初始选中区域行数位置
                    Globals.ThisAddIn.sCol = 1;//初始选中区域列数位置

                    // One Table element per non-skipped sheet, carrying the sheet name and the
                    // computed last row and column. The default width and height are fixed values,
                    // not read from the sheet.
                    XElement plxm = new XElement("Table",
                        new XAttribute("Caption", ((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name),//表名称
                        new XAttribute("ColCount", colCount),//表列数
                        new XAttribute("RowCount", rowCount),//表行数
                        new XAttribute("DefaultColWidth", "54"),//默认列宽
                        new XAttribute("DefaultRowHeight", "14")//默认行高
                        );
                    // xecYinxiao holds the Row element being filled, xecCell the Cell being added,
                    // and xec the grid subtree that only type "4" cells attach.
                    XElement xecYinxiao = null, xecCell = null, xec = null;//当前excel行节点xml
                    int numTmp = rowCount;
                    //保存数组

                    ArrayList[] sss = new ArrayList[numTmp];
                    // This allocation is replaced on the next step by the array SetBiaoTouXml
                    // returns.
                    ArrayList[] cellArrayList = new ArrayList[numTmp];
                    //保存数组
                    SearchCell objSearchCell = new SearchCell();
                    // The returned array holds, per row, the 1-based column numbers that count as
                    // displayed cells. It is used only to mark the sss grid below.
                    cellArrayList = objSearchCell.SetBiaoTouXml(rowCount, colCount, Globals.ThisAddIn.sRow, Globals.ThisAddIn.sCol, false);
                    // sss is a rowCount by colCount grid where every slot starts as the marker
                    // "D", meaning the cell is written as an empty Cell element.
                    for (int c = 0; c < rowCount; c++)
                    {
                        sss[c] = new ArrayList();
                        for (int w = 0; w < colCount; w++)
                        {
                            sss[c].Add("D");
                        }
                    }
                    // Each listed column number replaces its "D" with the number itself. Example:
                    // with colCount 4 and row entry {1, 3}, sss[0] becomes {1, "D", 3, "D"}.
                    // Columns 1 and 3 are then read in full, and columns 2 and 4 become empty
                    // Cells.
                    for (int t = 0; t < cellArrayList.Count(); t++)
                    {
                        for (int y = 0; y < cellArrayList[t].Count; y++)
                        {
                            int Yy = (int)cellArrayList[t][y];
                            // The stored numbers are 1-based, hence the minus one.
                            sss[t][Yy - 1] = Yy;
                        }
                    }
                    //从excel中读取数据
                    for (int j = Globals.ThisAddIn.sRow; j < sss.Count() + Globals.ThisAddIn.sRow; j++)//行循环
                    {
                        // Row height is taken from the cell in column 1 of the Excel row, so the
                        // whole row element uses that one value.
                        xecYinxiao = new XElement("Row",
                                           new XAttribute("Height", ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, 1]).Height));

                        // j and w are Excel's 1-based coordinates. Subtracting sRow and sCol maps
                        // them to 0-based sss slots; with both at 1, j runs 1..rowCount and reads
                        // sss[j - 1].
                        for (int w = Globals.ThisAddIn.sCol; w < sss[j - Globals.ThisAddIn.sRow].Count + Globals.ThisAddIn.sCol; w++)//列循环
                        {
                            #region 读取excel
                            // Only slots that SetBiaoTouXml listed get full formatting and value
                            // data. The comparison uses ToString because a slot holds either the
                            // string "D" or a boxed int.
                            if (sss[j - Globals.ThisAddIn.sRow][w - Globals.ThisAddIn.sCol].ToString() != "D")//excel中的显示区域
                            {
                                //获取单个excel单元格属性

                                //1.Fonts属性
                                #region Fonts
                                Microsoft.Office.Interop.Excel.Font currentFont = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).Font;
                                // Each FontClass gets an ID built from family, colour, size and
                                // style. The same combination therefore yields the same ID on any
                                // cell.
                                FontClass fontClass = new FontClass();
                                fontClass.Family = (string)currentFont.Name;
                                fontClass.Color = currentFont.Color.ToString();//颜色
                                fontClass.Size = currentFont.Size.ToString();//字号
                                // Bold, Underline and Italic come back as objects, so they are
                                // compared as strings. Bold and Italic must read "True". Underline
                                // must read "2" to count.
                                string fontStyle = ((object)currentFont.Bold).ToString();
                                string underLine = ((object)currentFont.Underline).ToString();
                                string italic = ((object)currentFont.Italic).ToString();
                                string style = "";
                                ArrayList StyleArray = new ArrayList();
                                // Flags are collected in fixed order B, I, U. The style text is
                                // the same for any cell with the same flags.
                                if (fontStyle != "" && fontStyle == "True")
                                {
                                    StyleArray.Add("B");
                                }
                                if (italic != "" && italic == "True")
                                {
                                    StyleArray.Add("I");
                                }
                                if (underLine != "" && underLine == "2")
                                {
                                    StyleArray.Add("U");
                                }
                                // Joins the flags with "|" and a trailing separator that the
                                // Substring below removes. Example: bold and underline give "B|U|"
                                // and then "B|U".
                                foreach (string stylestring in StyleArray)//Bold-Italic-Underline
                                {
                                    if (stylestring != "")
                                    {
                                        style += stylestring + "|";
                                    }
                                }
                                if (style != "")
                                {
                                    fontClass.Style = style.Substring(0, style.Length - 1);
                                }
                                // Style stays null when no flag was set, so the ID has three parts
                                // instead of four. Example: "Arial-0-11" versus "Arial-0-11-B|U".
                                if (fontClass.Style != null)
                                {
                                    fontClass.ID = fontClass.Family + "-" + fontClass.Color + "-" + fontClass.Size + "-" + fontClass.Style;
                                }
                                else
                                {
                                    fontClass.ID = fontClass.Family + "-" + fontClass.Color + "-" + fontClass.Size;
                                }
                                // The font is registered only when Contains reports it absent, so
                                // the collection holds one entry per combination rather than one
                                // per cell.
                                if (!fontcollection.Contains(fontcollection, fontClass))
                                {
                                    fontcollection.Add(fontClass);
                                }
                                #endregion
                                //2.Borders属性
                                #region Borders
                                Microsoft.Office.Interop.Excel.Borders excelBorder = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).Borders;
                                // Each of the four edges is read the same way: colour, a line
                                // style reduced to "1" for continuous and "0" for any other style,
                                // and the weight.
                                BorderClass leftLine = new BorderClass();
                                leftLine.Color = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft).Color.ToString();//左边框
                                // Every non-continuous style is stored as "0". Dashed or dotted
                                // edges therefore serialize the same as no line.
                                Microsoft.Office.Interop.Excel.XlLineStyle currentLineStyle = (Microsoft.Office.Interop.Excel.XlLineStyle)excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft).LineStyle;
                                if (currentLineStyle == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous)
                                {
                                    leftLine.LineStyle = "1";
                                }
                                else
                                {
                                    leftLine.LineStyle = "0";
                                }
                                leftLine.Weight = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeLeft).Weight.ToString();//边框宽度
                                BorderClass topLine = new BorderClass();
                                topLine.Color = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).Color.ToString();//上边框
                                Microsoft.Office.Interop.Excel.XlLineStyle currentLineStyle2 = (Microsoft.Office.Interop.Excel.XlLineStyle)excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).LineStyle;
                                if (currentLineStyle2 == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous)
                                {
                                    topLine.LineStyle = "1";
                                }
                                else
                                {
                                    topLine.LineStyle = "0";
                                }
                                topLine.Weight = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeTop).Weight.ToString();//边框宽度
                                BorderClass rightLine = new BorderClass();
                                rightLine.Color = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight).Color.ToString();//右边框
                                Microsoft.Office.Interop.Excel.XlLineStyle currentLineStyle3 = (Microsoft.Office.Interop.Excel.XlLineStyle)excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight).LineStyle;
                                if (currentLineStyle3 == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous)
                                {
                                    rightLine.LineStyle = "1";
                                }
                                else
                                {
                                    rightLine.LineStyle = "0";
                                }
                                rightLine.Weight = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight).Weight.ToString();//边框宽度
                                BorderClass bottomLine = new BorderClass();
                                bottomLine.Color = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).Color.ToString();//下边框
                                Microsoft.Office.Interop.Excel.XlLineStyle currentLineStyle4 = (Microsoft.Office.Interop.Excel.XlLineStyle)excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle;
                                if (currentLineStyle4 == Microsoft.Office.Interop.Excel.XlLineStyle.xlContinuous)
                                {
                                    bottomLine.LineStyle = "1";
                                }
                                else
                                {
                                    bottomLine.LineStyle = "0";
                                }
                                bottomLine.Weight = excelBorder.get_Item(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).Weight.ToString();//边框宽度
                                // The border ID joins colour, line style and weight of the left,
                                // top, right and bottom edges, in that order, into twelve "-"
                                // separated parts. Two cells share a border entry only when all
                                // twelve match.
                                BordersClass border = new BordersClass();
                                border.ID = leftLine.Color + "-"
                                            + leftLine.LineStyle + "-"
                                            + leftLine.Weight + "-"
                                            + topLine.Color + "-"
                                            + topLine.LineStyle + "-"
                                            + topLine.Weight + "-"
                                            + rightLine.Color + "-"
                                            + rightLine.LineStyle + "-"
                                            + rightLine.Weight + "-"
                                            + bottomLine.Color + "-"
                                            + bottomLine.LineStyle + "-"
                                            + bottomLine.Weight;
                                // The four edge objects are attached only when the combination is
                                // new. Repeated combinations reuse the entry already in
                                // bordersCollection through its ID.
                                if (!bordersCollection.Contains(bordersCollection, border))
                                {
                                    List<BorderClass> BorderClassList = new List<BorderClass>();
                                    BorderClassList.Add(leftLine);
                                    BorderClassList.Add(topLine);
                                    BorderClassList.Add(rightLine);
                                    BorderClassList.Add(bottomLine);
                                    bordersCollection.Add(border);
                                    border.FourSideBorder = BorderClassList;
                                }
                                #endregion
                                //3.TextStyle属性
                                #region TextStyle
                                TextStyleClass currentTextStyle = new TextStyleClass();
                                // Alignment is reduced to single letters. Horizontal is C, L or R,
                                // and anything else falls back to "C", as the last branch shows.
                                Microsoft.Office.Interop.Excel.XlHAlign currentHALign = (Microsoft.Office.Interop.Excel.XlHAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).HorizontalAlignment;
                                if (currentHALign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter)//中
                                {
                                    currentTextStyle.Align = "C";
                                }
                                else if (currentHALign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft)//左
                                {
                                    currentTextStyle.Align = "L";
                                }
                                else if (currentHALign == Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight)//右
                                {
                                    currentTextStyle.Align = "R";
                                }
                                else
                                {
                                    currentTextStyle.Align = "C";
                                }
                                // Vertical alignment follows the same scheme with C, T or B, again
                                // falling back to "C".
                                Microsoft.Office.Interop.Excel.XlVAlign currentVAling = (Microsoft.Office.Interop.Excel.XlVAlign)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).VerticalAlignment;
                                if (currentVAling == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter)//中
                                {
                                    currentTextStyle.Valign = "C";
                                }
                                else if (currentVAling == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignTop)//上
                                {

                                    currentTextStyle.Valign = "T";
                                }
                                else if (currentVAling == Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignBottom)//下
                                {
                                    currentTextStyle.Valign = "B";
                                }
                                else
                                {
                                    currentTextStyle.Valign = "C";
                                }
                                // The cast to bool requires WrapText to return a plain boolean for
                                // this cell.
                                bool wordwrap = (bool)((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).WrapText;
                                currentTextStyle.WordWrap = wordwrap.ToString();
                                // Example: centred, top-aligned, wrapping text gives the ID
                                // "C-T-True".
                                currentTextStyle.ID = currentTextStyle.Align + "-" + currentTextStyle.Valign + "-" + currentTextStyle.WordWrap;
                                if (!textStyleCollection.Contains(textStyleCollection, currentTextStyle))
                                {
                                    textStyleCollection.Add(currentTextStyle);
                                }
                                #endregion
                                //4.BgColor属性
                                #region BgColor
                                BgColorClass bgColor = new BgColorClass();
                                // The fill colour's numeric value, as text, is both the stored
                                // value and the ID, so equal colours share one entry.
                                bgColor.BackgroundColor = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).Interior.Color.ToString();
                                bgColor.ID = bgColor.BackgroundColor;
                                if (!bgColorCollection.Contains(bgColorCollection, bgColor))
                                {
                                    bgColorCollection.Add(bgColor);
                                }
                                #endregion
                                //5.Images属性
                                #region Images
                                //6.Styles属性
                                Styles styles = new Styles();
                                string imgid = "";
                                // A cell with a non-null Range.ID is linked to an image. Its ID
                                // string is looked up in GongNengHanshu.ImgClsCollection to get
                                // the image style ID. Cells without an ID leave imgid empty.
                                if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).ID != null)//如果是图形或图表，找到excel中的相应的对应图片ID
                                {
                                    string idstr = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).ID;
                                    imgid = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, idstr).ImageStyleID;
                                }
                                styles.ID = "F" + fontClass.ID + "B" + border.ID + "T" + currentTextStyle.ID + "I" + imgid + "C" + bgColor.ID;
                                // The component IDs are copied onto the style only when it is
                                // first registered. Later cells with the same combination only
                                // reference it by ID.
                                if (!stylesCollection.Contains(stylesCollection, styles))
                                {
                                    styles.FontID = fontClass.ID;
                                    styles.BorderID = border.ID;
                                    styles.ImageStyleID = imgid;
                                    styles.TextAlignID = currentTextStyle.ID;
                                    styles.BackgroundID = bgColor.ID;
                                    stylesCollection.Add(styles);
                                }

                                #endregion

                                #region 7.Cell属性
                                // CellType stays empty unless vCellsAttributeCollection has an
                                // entry keyed "sheet,row,column", for example "Sheet1,3,2". A null
                                // Type is also treated as empty.
                                string cellValue = "";
                                string CellType = "";
                                // Find is called again below with the same key, so the entry is
                                // looked up several times per cell.
                                if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, worksheetname + "," + j + "," + w) != null)
                                {
                                    CellType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, worksheetname + "," + j + "," + w).Type;
                                    if (CellType == null)
                                    {
                                        CellType = "";
                                    }
                                }
                                // MergeArea of a single unmerged cell is the cell itself, so both
                                // counts are 1. A cell inside a 2-row by 3-column merge reports
                                // rowNum 2 and columnNum 3.
                                int columnNum = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).MergeArea.Columns.Count;//该单元格所占列
                                int rowNum = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).MergeArea.Rows.Count;//该单元格所占行
                                // Width is the width of this one cell as Excel reports it, written
                                // as text.
                                string cellWidth = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).Width.ToString();
                                //Cell中的cellValue值
                                switch (CellType)
                                {
                                    #region 判断Cell类型
                                    // Type "4" cells store a fixed display text as their value.
                                    // They also build a grid subtree from MakeGridAreaXml for this
                                    // position, which is attached inside the Cell below.
                                    case "4":
                                        //临时处理excel单表显示为空的问题
                                        cellValue = "单表数据显示";
                                        xec = MakeGridAreaXml(j, w);
                                        break;
                                    // Type "0" stores the cell's raw Value2 as text, or leaves the
                                    // value empty when Value2 is null.
                                    case "0":
                                        if (((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).Value2 == null)
                                        {
                                            break;
                                        }
                                        cellValue = ((Microsoft.Office.Interop.Excel.Range)Globals.ThisAddIn.Application.Cells[j, w]).Value2.ToString();
                                        break;
                                    // Types "1" and "2" store the bound DataSourceField instead of
                                    // the sheet value. Reaching these cases implies the lookup
                                    // above found an entry, since CellType is otherwise empty.
                                    case "1":
                                        cellValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, worksheetname + "," + j + "," + w).DataSourceField;
                                        break;
                                    case "2":
                                        cellValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, worksheetname + "," + j + "," + w).DataSourceField;
                                        break;
                                    // Unknown or empty types write an empty value.
                                    default:
                                        cellValue = "";
                                        break;
                                    #endregion
                                }
                                // Both branches choose between the same four span shapes. The type
                                // "4" branch differs only by appending the grid subtree xec as a
                                // further child.
                                if (CellType == "4")
                                {
                                    // The four conditions cover every mix of rowNum and columnNum
                                    // equal to 1 or not. Exactly one of them builds xecCell.
                                    // RowSpan is written only when rows exceed 1, ColSpan only
                                    // when columns exceed 1, and both for a block spanning several
                                    // rows and columns.
                                    if (columnNum == 1 && rowNum != 1)//几行的复合控件
                                    {
                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("RowSpan", rowNum),
                                            new XAttribute("Width", cellWidth),
                                            new XElement("Data",
                                                new XAttribute("Type", CellType),
                                                new XAttribute("value", cellValue)
                                                ),
                                                xec);

                                    }
                                    if (rowNum == 1 && columnNum != 1)//几列的复合控件
                                    {
                                        xecCell = new XElement("Cell",
                                             new XAttribute("StyleId", styles.ID),
                                             new XAttribute("ColSpan", columnNum),
                                             new XAttribute("Width", cellWidth),
                                             new XElement("Data",
                                                 new XAttribute("Type", CellType),
                                                 new XAttribute("value", cellValue)
                                                 ),
                                                 xec);
                                    }
                                    if (rowNum == 1 && columnNum == 1)//一个控件单元格
                                    {

                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("Width", cellWidth),
                                            new XElement("Data",
                                                new XAttribute("Type", CellType),
                                                new XAttribute("value", cellValue)
                                                ),
                                                xec);
                                    }
                                    if (columnNum != 1 && rowNum != 1)//几行几列复合控件 
                                    {
                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("ColSpan", columnNum),
                                            new XAttribute("RowSpan", rowNum),
                                            new XAttribute("Width", cellWidth),
                                            new XElement("Data",
                                                new XAttribute("Type", CellType),
                                                new XAttribute("value", cellValue)
                                                ),
                                                xec);
                                    }
                                }
                                else
                                {
                                    // Same span rules as above, without a grid subtree.
                                    if (columnNum == 1 && rowNum != 1)
                                    {
                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("RowSpan", rowNum),
                                            new XAttribute("Width", cellWidth),
                                            new XElement("Data",
                                             new XAttribute("Type", CellType),
                                            new XAttribute("value", cellValue)));

                                    }
                                    if (rowNum == 1 && columnNum != 1)
                                    {
                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("ColSpan", columnNum),
                                            new XAttribute("Width", cellWidth),
                                            new XElement("Data",
                                             new XAttribute("Type", CellType),
                                            new XAttribute("value", cellValue)));
                                    }
                                    if (rowNum == 1 && columnNum == 1)
                                    {
                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("Width", cellWidth),
                                             new XElement("Data",
                                              new XAttribute("Type", CellType),
                                             new XAttribute("value", cellValue)));
                                    }
                                    if (rowNum != 1 && columnNum != 1)
                                    {
                                        xecCell = new XElement("Cell",
                                            new XAttribute("StyleId", styles.ID),
                                            new XAttribute("ColSpan", columnNum),
                                            new XAttribute("RowSpan", rowNum),
                                            new XAttribute("Width", cellWidth),
                                             new XElement("Data",
                                              new XAttribute("Type", CellType),
                                             new XAttribute("value", cellValue)));
                                    }
                                }
                                // The Cell is appended in column order, so its position in the Row
                                // matches its column.
                                xecYinxiao.Add(xecCell);

                                #endregion
                            }
                            else//excel空单元格
                            {
                                // A "D" slot still gets a bare Cell element. Every Row therefore
                                // holds exactly colCount children, keeping positions aligned with
                                // columns.
                                xecCell = new XElement("Cell");
                                xecYinxiao.Add(xecCell);
                            }
                            #endregion
                        }
                        // Rows are appended in order, one per Excel row from 1 to rowCount.
                        plxm.Add(xecYinxiao);
                    }

                    // The finished sheet table is added under Tables before the next sheet is
                    // activated.
                    ReportSaveXml.Element("Tables").Add(plxm);
                }
				
					//增加需要序列化的Styles各项内容集合
					ReportSaveXml.Add(GetImageXml());
					// The style sections are appended once, after all sheets, so they cover every
					// combination registered across the whole workbook.
					ReportSaveXml.Add(GetFontXml());
					ReportSaveXml.Add(GetTextStyleXml());
					ReportSaveXml.Add(GetBorderXml());
					ReportSaveXml.Add(GetBgColorXml());
					ReportSaveXml.Add(GetStylesXml());
					// The file name is fixed, so each successful save overwrites the previous file
					// in the temp folder.
					ReportSaveXml.Save(Path.Combine(Path.GetTempPath(), "ReportSaveXml.xml"));

                #endregion
            }
            catch (Exception ex)
            {
                // Errors are only shown to the user and are not rethrown, so the ribbon button
                // returns normally after a failure.
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message);
            }
        }
        #endregion
        #endregion
    }
}
