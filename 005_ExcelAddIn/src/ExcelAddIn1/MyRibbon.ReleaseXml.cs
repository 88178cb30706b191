/*
 * Converts the whole workbook into a ReportRelease XML document. Each non-trivial sheet becomes a
 * Table with one Row per used row and one Cell per used column. Every emitted cell's font,
 * borders, alignment, image and background are reduced to string IDs that are collected in shared
 * style collections. A combined style ID is written on the cell, and the collections are appended
 * after all tables as lookup sections. Cell content depends on the Type stored for that cell in
 * vCellsAttributeCollection, and grid-area cells embed the XML from MakeGridAreaXml. A wait dialog
 * shows progress per row with a time estimate.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using Microsoft.Office.Tools.Ribbon;
using DevExpress.XtraEditors;
using DevExpress.Utils;
using System.Reflection;
using System.Xml.Linq;
using System.Net.Sockets;
using System.Windows.Forms;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1
{
    public partial class MyRibbon : OfficeRibbon
    {
        /// <summary>
        /// Returns the report XML, and also keeps it in the ReportSaveXml field. On any exception
        /// it shows the message and returns null. The style collections are added to across sheets
        /// and are not cleared by this method.
        /// </summary>
        private XElement Save()
        {
            try
            {
                // Setting an existing dialog's result to No makes the following test true, so
                // every call creates and shows a new wait dialog.
                if (vWaitDialogForm != null)
                {
                    vWaitDialogForm.DialogResult = DialogResult.No;
                }
                if (vWaitDialogForm == null || vWaitDialogForm.DialogResult != DialogResult.OK)
                {
                    vWaitDialogForm = new WaitDialogForm("", "正在保存保存报表，请稍候......", new System.Drawing.Size(420, 100));
                    vWaitDialogForm.UseWaitCursor = true;
                    vWaitDialogForm.DialogResult = DialogResult.OK;
                    vWaitDialogForm.Show();
                }

                // The window size and version are fixed values. XAttribute writes LastSaved as an
                // XML dateTime string.
                ReportSaveXml = new XElement("ReportRelease",
                        new XAttribute("WindowHeight", "1280"),
                        new XAttribute("WindowWidth", "1024"),
                        new XAttribute("LastSaved", DateTime.Now),
                        new XAttribute("Version", "1.0"),
                        new XElement("Tables")
                    );

                // Worksheets are numbered from 1. Each sheet is activated first because every
                // later read goes through ActiveSheet or Application.Cells, which both refer to
                // the active sheet.
                for (int k = 1; k <= Globals.ThisAddIn.Application.Worksheets.Count; k++)
                {
                    ((Excel.Worksheet)Globals.ThisAddIn.Application.Worksheets[k]).Activate();
                    string sheetname = ((Excel.Worksheet)Globals.ThisAddIn.Application.Worksheets[k]).Name;
                    Excel.Worksheet sheet = (Excel.Worksheet)Globals.ThisAddIn.Application.Worksheets[k];
                    // Rows and Cols are the last used row and column, not the counts. For example,
                    // a used range of B3:E10 gives 3 + 8 - 1 = 10 rows and 2 + 4 - 1 = 5 columns.
                    // The table always starts at A1, so blank leading rows and columns are written
                    // too.
                    int Rows = ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Row + ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Rows.Count - 1;
                    int Cols = ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Column + ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).UsedRange.Columns.Count - 1;
                    int mySheetHeigh = 0;
                    int mySheetWidth = 0;
                    // When the last used cell is A1, the sheet is skipped and no Table is written
                    // for it, even if A1 holds data.
                    if (Rows != 1 || Cols != 1)
                    {
                        for (int i = 1; i <= Rows; i++)
                        {
                            // Each row height is rounded by Convert.ToInt32 before summing, with
                            // halves going to the even number: 13.5 becomes 14 and 14.5 becomes
                            // 14.
                            mySheetHeigh += Convert.ToInt32(((Excel.Range)((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, 1]).RowHeight);
                        }
                        for (int j = 1; j <= Cols; j++)
                        {
                            mySheetWidth += Convert.ToInt32(((Excel.Range)((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[1, j]).Width);
                        }

                        // sRow and sCol are the start position passed to SetBiaoTouXml and the
                        // offsets used by the loops below; both are 1 here, so loop index i maps
                        // to arrayE[i - 1].
                        Globals.ThisAddIn.sRow = 1;
                        Globals.ThisAddIn.sCol = 1;
                        // Heights below 768 are raised to 768, and the Height attribute adds 100
                        // more. For example, 20 rows of 15 points sum to 300 and give Height 868.
                        if (mySheetHeigh < 768)
                        {
                            mySheetHeigh = 768;
                        }
                        XElement XTable = new XElement("Table",
                            new XAttribute("Caption", ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name.ToString()),
                            new XAttribute("ColCount", Cols),
                            new XAttribute("RowCount", Rows),
                            new XAttribute("DefaultColWidth", "54"),
                            new XAttribute("DefaultRowHeight", "14"),
                            new XAttribute("Height", mySheetHeigh + 100),
                            new XAttribute("Width", mySheetWidth)
                        );

                        // The sheet index, the column count and the table element are passed so
                        // that column data can be added before any Row element.
                        SetColumnsWidth(k, Cols, XTable);

                        XElement XRow = null;
                        XElement XCell = null;
                        XElement XGridArea = null;
                        int RowsLength = Rows;
                        // arrayE gets one list per row with exactly Cols entries. Every entry
                        // starts as "D", which means an empty placeholder cell.
                        ArrayList[] arrayE = new ArrayList[RowsLength];
                        ArrayList[] arraySearch = new ArrayList[RowsLength];
                        SearchCell m_SearchCell = new SearchCell();
                        // arraySearch lists, for each row, the 1-based column numbers of the cells
                        // to write. It must not have more rows than Rows, because it is indexed
                        // into arrayE row by row.
                        arraySearch = m_SearchCell.SetBiaoTouXml(Rows, Cols, Globals.ThisAddIn.sRow, Globals.ThisAddIn.sCol, false);


                        for (int m = 0; m < Rows; m++)
                        {
                            arrayE[m] = new ArrayList();
                            for (int n = 0; n < Cols; n++)
                            {
                                arrayE[m].Add("D");
                            }
                        }
                        for (int m = 0; m < arraySearch.Count(); m++)
                        {
                            for (int i = 0; i < arraySearch[m].Count; i++)
                            {
                                int cell = (int)arraySearch[m][i];
                                // Column numbers are 1-based, so column 3 replaces entry 2. Any
                                // value other than "D" marks the cell for full output.
                                arrayE[m][cell - 1] = cell;
                            }
                        }
                        TimeSpan ts = new TimeSpan();
                        // The loop covers rows sRow to sRow + Rows - 1, and arrayE is indexed
                        // relative to sRow.
                        for (int i = Globals.ThisAddIn.sRow; i < arrayE.Count() + Globals.ThisAddIn.sRow; i++)
                        {
                            System.DateTime t1 = System.DateTime.Now;
                            if (i == 1)
                            {
                                // The first row has no earlier timing, so no time estimate is
                                // shown.
                                vWaitDialogForm.Caption = "正在保存第" + k+ "张表单第" + i + "行，总共" + Rows + "行，还剩" + (Rows - i).ToString() + "行";
                                vWaitDialogForm.Refresh();
                            }
                            else
                            {
                                // The estimate multiplies the previous row's duration by the rows
                                // left. For example, 0.2 seconds at row 10 of 50 gives 8 seconds.
                                vWaitDialogForm.Caption = "正在保存第" + k + "张表单第" + i + "行，总共" + Rows + "行，还剩" + (Rows - i).ToString() + "行，大约还剩" + (ts.TotalSeconds * (Rows - i)).ToString() + "秒";
                                vWaitDialogForm.Refresh();
                            }
                            // The row height is written as Excel returns it, without the rounding
                            // used for the table height.
                            XRow = new XElement("Row",
                                    new XAttribute("Height", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight)
                                );
                            // Every row gets exactly Cols Cell children, whether full or
                            // placeholder, so a cell's position in the row matches its column.
                            for (int j = Globals.ThisAddIn.sCol; j < arrayE[i - Globals.ThisAddIn.sRow].Count + Globals.ThisAddIn.sCol; j++)
                            {
                                if (arrayE[i - Globals.ThisAddIn.sRow][j - Globals.ThisAddIn.sCol].ToString() != "D")
                                {
                                    Excel.Font excelFont = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                    FontClass myfontClass = new FontClass();
                                    // Name, Color and Size can come back as null or DBNull, for
                                    // example when characters in the cell use different fonts. In
                                    // that case 宋体, color "0" and size "9" are used instead.
                                    if (excelFont.Name == null || excelFont.Name == System.DBNull.Value)
                                    {
                                        myfontClass.Family = "宋体";
                                    }
                                    else
                                    {
                                        myfontClass.Family = (string)excelFont.Name;
                                    }
                                    if (excelFont.Color == null || excelFont.Color == System.DBNull.Value)
                                    {
                                        myfontClass.Color = "0";
                                    }
                                    else
                                    {
                                        myfontClass.Color = (excelFont.Color).ToString();
                                    }
                                    if (excelFont.Size == null || excelFont.Size == System.DBNull.Value)
                                    {
                                        myfontClass.Size = "9";
                                    }
                                    else
                                    {
                                        myfontClass.Size = (excelFont.Size).ToString();
                                    }

                                    // A flag counts only when Excel reports "True" for the whole
                                    // cell. For underline, only the value 2 adds U, so other
                                    // underline styles are not recorded.
                                    String blodString = ((Excel.Font)excelFont).Bold.ToString();
                                    String underlineStyle = excelFont.Underline.ToString();
                                    String FontStyle = excelFont.Italic.ToString();
                                    String myfontType = "";

                                    ArrayList FontArray = new ArrayList();
                                    if (blodString != "" && blodString == "True")
                                    {
                                        FontArray.Add("B");
                                    }
                                    if (FontStyle != "" && FontStyle == "True")
                                    {
                                        FontArray.Add("I");
                                    }
                                    if (underlineStyle != "" && underlineStyle == "2")
                                    {
                                        FontArray.Add("U");
                                    }
                                    // The flags are always joined in B, I, U order. For example,
                                    // bold with underline builds "B|U|".
                                    foreach (String f in FontArray)
                                    {
                                        if (f != "")
                                        {
                                            myfontType += f + "|";
                                        }
                                    }
                                    if (myfontType != "")
                                    {
                                        // The trailing "|" is removed, so "B|U|" becomes "B|U".
                                        // When no flag is set, Style is not assigned here.
                                        myfontClass.Style = myfontType.Substring(0, myfontType.Length - 1);
                                    }
                                    if (myfontClass.Style != null)
                                    {
                                        // The font ID joins family, color, size and style with
                                        // "-". For example, bold italic 宋体 in color 0 at size 9
                                        // gives "宋体-0-9-B|I", while plain text gives "宋体-0-9".
                                        myfontClass.ID = myfontClass.Family + "-" + myfontClass.Color + "-" + myfontClass.Size + "-" + myfontClass.Style;
                                    }
                                    else
                                    {
                                        myfontClass.ID = myfontClass.Family + "-" + myfontClass.Color + "-" + myfontClass.Size;
                                    }

                                    // The font is added only when the collection's Contains check
                                    // does not find it. This keeps the font section from repeating
                                    // entries while every cell still refers to its font by ID.
                                    if (!fontcollection.Contains(fontcollection, myfontClass))
                                    {
                                        fontcollection.Add(myfontClass);
                                    }
                                    // Each of the four edges is read the same way: its color as
                                    // Excel returns it, its line style mapped to "1" for
                                    // continuous, "-1" for none and "0" for any other style, and
                                    // its weight as the string form of Excel's returned value.
                                    Excel.Borders b = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                    BorderClass left = new BorderClass();
                                    left.Color = b[Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                    Excel.XlLineStyle onetop = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                    if (onetop == Excel.XlLineStyle.xlContinuous)
                                    {
                                        left.LineStyle = "1";
                                    }
                                    else if (onetop == Excel.XlLineStyle.xlLineStyleNone)
                                    {
                                        left.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        left.LineStyle = "0";
                                    }
                                    left.Weight = b[Excel.XlBordersIndex.xlEdgeLeft].Weight.ToString();


                                    BorderClass top = new BorderClass();
                                    top.Color = b[Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                    Excel.XlLineStyle twotop = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                    if (twotop == Excel.XlLineStyle.xlContinuous)
                                    {
                                        top.LineStyle = "1";
                                    }
                                    else if (twotop == Excel.XlLineStyle.xlLineStyleNone)
                                    {
                                        top.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        top.LineStyle = "0";
                                    }
                                    top.Weight = b[Excel.XlBordersIndex.xlEdgeTop].Weight.ToString();


                                    BorderClass right = new BorderClass();
                                    right.Color = b[Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                    Excel.XlLineStyle threetop = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                    if (threetop == Excel.XlLineStyle.xlContinuous)
                                    {
                                        right.LineStyle = "1";
                                    }
                                    else if (threetop == Excel.XlLineStyle.xlLineStyleNone)
                                    {
                                        right.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        right.LineStyle = "0";
                                    }
                                    right.Weight = b[Excel.XlBordersIndex.xlEdgeRight].Weight.ToString();

                                    BorderClass bottom = new BorderClass();
                                    bottom.Color = b[Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                    Excel.XlLineStyle fourtop = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                    if (fourtop == Excel.XlLineStyle.xlContinuous)
                                    {
                                        bottom.LineStyle = "1";
                                    }
                                    else if (fourtop == Excel.XlLineStyle.xlLineStyleNone)
                                    {
                                        bottom.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        bottom.LineStyle = "0";
                                    }
                                    bottom.Weight = b[Excel.XlBordersIndex.xlEdgeBottom].Weight.ToString();

                                    BordersClass myBordersClass = new BordersClass();
                                    // The border ID has twelve parts: color, style and weight for
                                    // left, top, right and bottom, in that order, joined with "-".
                                    myBordersClass.ID = left.Color + "-" + left.LineStyle + "-" + left.Weight + "-" + top.Color + "-" + top.LineStyle + "-" + top.Weight + "-" + right.Color + "-" + right.LineStyle + "-" + right.Weight + "-" + bottom.Color + "-" + bottom.LineStyle + "-" + bottom.Weight;


                                    // FourSideBorder is filled only for a border set being added
                                    // now. A set that duplicates an existing one is used only for
                                    // its ID.
                                    if (!bordersCollection.Contains(bordersCollection, myBordersClass))
                                    {
                                        List<BorderClass> fourSide = new List<BorderClass>();
                                        fourSide.Add(left);
                                        fourSide.Add(top);
                                        fourSide.Add(right);
                                        fourSide.Add(bottom);
                                        bordersCollection.Add(myBordersClass);
                                        myBordersClass.FourSideBorder = fourSide;
                                    }

                                    //文字
                                    TextStyleClass myTextStyleClass = new TextStyleClass();
                                    // Horizontal alignments other than center, left and right
                                    // leave Align unset. For example, general horizontal alignment
                                    // with vertical centering and no wrap gives the ID "-C-False".
                                    Excel.XlHAlign HorizontalAlignment = (Excel.XlHAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                    if (HorizontalAlignment == Excel.XlHAlign.xlHAlignCenter)
                                    {
                                        myTextStyleClass.Align = "C";
                                    }
                                    if (HorizontalAlignment == Excel.XlHAlign.xlHAlignLeft)
                                    {
                                        myTextStyleClass.Align = "L";
                                    }
                                    if (HorizontalAlignment == Excel.XlHAlign.xlHAlignRight)
                                    {
                                        myTextStyleClass.Align = "R";
                                    }
                                    Excel.XlVAlign VAlign = (Excel.XlVAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                    if (VAlign == Excel.XlVAlign.xlVAlignCenter)
                                    {
                                        myTextStyleClass.Valign = "C";
                                    }
                                    if (VAlign == Excel.XlVAlign.xlVAlignTop)
                                    {
                                        myTextStyleClass.Valign = "T";
                                    }
                                    if (VAlign == Excel.XlVAlign.xlVAlignBottom)
                                    {
                                        myTextStyleClass.Valign = "B";
                                    }

                                    myTextStyleClass.WordWrap = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                    // The text style ID is alignment, vertical alignment and the
                                    // WrapText value joined with "-", for example "C-C-False".
                                    myTextStyleClass.ID = myTextStyleClass.Align + "-" + myTextStyleClass.Valign + "-" + myTextStyleClass.WordWrap;
                                    if (!textStyleCollection.Contains(textStyleCollection, myTextStyleClass))
                                    {
                                        textStyleCollection.Add(myTextStyleClass);
                                    }
                                    String imgID = "";
                                    // A cell's Range.ID is used as the key into the image
                                    // collection, and the image style ID found there becomes part
                                    // of the cell style. Cells with a null ID get an empty image
                                    // part.
                                    if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null)
                                    {
                                        string MyID = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                        imgID = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, MyID).ImageStyleID;
                                    }

                                    BgColorClass myBgColorClass = new BgColorClass();
                                    // The background entry's ID is the Interior color value itself
                                    // as a string.
                                    myBgColorClass.BackgroundColor = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                    myBgColorClass.ID = myBgColorClass.BackgroundColor;
                                    if (!bgColorCollection.Contains(bgColorCollection, myBgColorClass))
                                    {
                                        bgColorCollection.Add(myBgColorClass);
                                    }

                                    Styles myStyles = new Styles();
                                    myStyles.ID = "F" + myfontClass.ID + "B" + myBordersClass.ID + "T" + myTextStyleClass.ID + "I" + imgID + "C" + myBgColorClass.ID;
                                    // The component IDs are stored only on a style being added
                                    // now. The cell needs just myStyles.ID, which is the same for
                                    // any duplicate.
                                    if (!stylesCollection.Contains(stylesCollection, myStyles))
                                    {
                                        myStyles.FontID = myfontClass.ID;
                                        myStyles.BorderID = myBordersClass.ID;
                                        myStyles.ImageStyleID = imgID;
                                        myStyles.TextAlignID = myTextStyleClass.ID;
                                        myStyles.BackgroundID = myBgColorClass.ID;
                                        stylesCollection.Add(myStyles);
                                    }

                                    string MyValue = "";
                                    string MyType = "";
                                    string MyFormula = "";
                                    XAttribute XCellFormula = null;
                                    XElement Xcomponet = null;
                                    // Attributes are looked up by "sheet,row,column", for example
                                    // "Sheet1,5,3". A cell without an entry, or with a null Type,
                                    // gets MyType "", which leads to the default branch and an
                                    // empty value.
                                    if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sheetname + "," + i + "," + j) != null)
                                    {
                                        MyType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sheetname + "," + i + "," + j).Type;
                                        if (MyType == null)
                                        {
                                            MyType = "";
                                        }
                                    }
                                    // The formula text is kept only for cells that contain a
                                    // formula, and it is attached to the Cell element below.
                                    if ((bool)((Excel.Range)((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, j]).HasFormula)
                                    {
                                        MyFormula = ((Excel.Range)((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[i, j]).Formula.ToString();
                                        XCellFormula = new XAttribute("Formula", MyFormula);
                                    }
                                    // An unmerged cell's MergeArea is the cell itself, so both
                                    // counts are 1.
                                    int nCols = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                    int nRows = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                    // The value written depends on the cell type. Only type "0"
                                    // writes the cell's own Value2 text. Type "1" writes the bound
                                    // data-source field name. Type "2" can attach a component, and
                                    // type "4" writes a fixed label plus the grid-area
                                    // description.
                                    switch (MyType)
                                    {
                                        case "0":
                                            if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null)
                                            {
                                                MyValue = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString();
                                            }
                                            break;
                                        case "1":
                                            MyValue = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sheetname + "," + i + "," + j).DataSourceField;
                                            break;
                                        // A component is written only when the attribute marks it
                                        // as a component, its key exists in ComopentCollection and
                                        // its Componentname is "统计图". Otherwise the cell keeps an
                                        // empty value.
                                        case "2":
                                            bool myBoolean = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sheetname + "," + i + "," + j).Iscomponents;
                                            if (myBoolean)
                                            {
                                                if (Globals.ThisAddIn.ComopentCollection.ContainsKey(sheetname + "," + i + "," + j))
                                                {
                                                    string position = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, sheetname + "," + i + "," + j).Componentname;
                                                    if (position == "统计图")
                                                    {
                                                        XElement MyChart = null;
                                                        Globals.ThisAddIn.ComopentCollection.TryGetValue(sheetname + "," + i + "," + j, out MyChart);
                                                        // The stored chart XElement is serialized into the
                                                        // Value attribute as text. The other method-map
                                                        // attributes are left empty.
                                                        Xcomponet = new XElement("ComponentInfo",
                                                                        new XAttribute("AssemblyName", "Chart.Chart"),
                                                                        new XAttribute("Name", "Chart.dll"),
                                                                        new XElement("MethodMap",
                                                                            new XAttribute("MapMethod", ""),
                                                                            new XAttribute("Method", ""),
                                                                        new XElement("MethodValue",
                                                                            new XAttribute("Name", ""),
                                                                            new XAttribute("Type", ""),
                                                                            new XAttribute("Value", MyChart.ToString())
                                                                            )
                                                                        ));
                                                    }
                                                }
                                            }
                                            break;
                                        case "4":
                                            {
                                                MyValue = "单表数据显示";
                                                // XGridArea is reassigned for every type "4" cell
                                                // and is read only in the type "4" branch below, so
                                                // an earlier cell's grid area is never attached to a
                                                // later one.
                                                XGridArea = MakeGridAreaXml(i, j);
                                            }
                                            break;
                                        default:
                                            MyValue = "";
                                            break;
                                    }
                                    // The two branches differ only in whether XGridArea is
                                    // appended. In both, RowSpan is written only when more than
                                    // one row is merged and ColSpan only when more than one column
                                    // is. The four conditions cover every case exactly once. Width
                                    // is read from the single cell at (i, j), not from its merge
                                    // area.
                                    if (MyType == "4")
                                    {
                                        if (nCols == 1 && nRows != 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("RowSpan", nRows),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)), XGridArea);
                                        }
                                        if (nRows == 1 && nCols != 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("ColSpan", nCols),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)), XGridArea);
                                        }
                                        if (nRows == 1 && nCols == 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)), XGridArea);
                                        }
                                        if (nRows != 1 && nCols != 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("ColSpan", nCols),
                                                new XAttribute("RowSpan", nRows),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)), XGridArea);
                                        }
                                    }
                                    else
                                    {
                                        if (nCols == 1 && nRows != 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("RowSpan", nRows),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)));
                                        }
                                        if (nRows == 1 && nCols != 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("ColSpan", nCols),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)));
                                        }
                                        if (nRows == 1 && nCols == 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)));
                                        }
                                        if (nRows != 1 && nCols != 1)
                                        {
                                            XCell = new XElement("Cell",
                                                new XAttribute("StyleId", myStyles.ID.ToString()),
                                                new XAttribute("ColSpan", nCols),
                                                new XAttribute("RowSpan", nRows),
                                                new XAttribute("Width", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString()),
                                                new XElement("Data", new XAttribute("Type", MyType), new XAttribute("value", MyValue)));
                                        }
                                    }
                                    // The formula becomes an attribute of Cell, while a component
                                    // goes inside the cell's Data element.
                                    if (XCellFormula != null)
                                    {
                                        XCell.Add(XCellFormula);
                                    }
                                    if (Xcomponet != null)
                                    {
                                        XCell.Element("Data").Add(Xcomponet);
                                    }
                                    XRow.Add(XCell);
                                }
                                else
                                {
                                    // A placeholder for a position marked "D" is an empty Cell
                                    // element with no style or data.
                                    XCell = new XElement("Cell");
                                    XRow.Add(XCell);
                                }
                            }
                            XTable.Add(XRow);
                            System.DateTime t2 = System.DateTime.Now;
                            // This row's elapsed time becomes ts, which the next row uses for its
                            // estimate.
                            ts = t2.Subtract(t1);
                        }

                        // Only sheets that passed the A1 check add a Table.
                        ReportSaveXml.Element("Tables").Add(XTable);
                    }
                }

                // The lookup sections are appended after Tables, once all sheets have been
                // processed, so they include every ID the cells refer to. The styles section comes
                // last.
                ReportSaveXml.Add(GetImageXml());

                ReportSaveXml.Add(GetFontXml());

                ReportSaveXml.Add(GetTextStyleXml());

                ReportSaveXml.Add(GetBorderXml());

                ReportSaveXml.Add(GetBgColorXml());

                ReportSaveXml.Add(GetStylesXml());

                // On success the wait dialog is closed and disposed before the document is
                // returned.
                vWaitDialogForm.Close();
                vWaitDialogForm.Dispose();
                return ReportSaveXml;
            }
            catch (Exception ex)
            {
                // On failure the exception message is shown and null is returned instead of a
                // document.
                XtraMessageBox.Show(ex.Message);
                return null;
            }
        }
    }
}
