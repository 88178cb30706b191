/*
 * Converts one horizontally filled display area of the active Excel sheet into a GridArea
 * XElement. In that element the ComplexHead, Fields and Foot parts sit side by side across
 * columns, starting at column lie. MiaoShuHfillGridArea first checks the GridArea description ga
 * and returns null with a message when a required part is missing. It then marks occupied
 * positions using SearchCell.SetBiaoTouXml and reads each occupied cell's font, borders,
 * alignment, image style and background, registering them in the shared style collections. Cell
 * data comes from the record in Globals.ThisAddIn.vCellsAttributeCollection keyed by sheet, row
 * and column.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using System.Windows.Forms;
using System.Collections;
using System.Drawing;
using DevExpress.XtraEditors;
using Microsoft.Office.Tools.Ribbon;
using Microsoft.Office.Tools.Excel;
using Excel = Microsoft.Office.Interop.Excel;
using Office = Microsoft.Office.Core;
using System.Windows;
using System.Security.Cryptography;
using ExcelAddIn1.控件类;
using ExcelAddIn1.显示区域数据许可管理;
using DataObject;
using ExcelAddIn1.单元格属性类;

namespace ExcelAddIn1
{
    public partial class MyRibbon
    {
        /// <summary>
        /// 根据传入的行列查找点（该行列）所在的gridArea，并将GridArea所在Excel文件中的数据转换为XLinq格式的GridArea并输出
        /// </summary>
        public System.Xml.Linq.XElement MiaoShuHfillGridArea(int hang,int lie,GridArea ga ,单元格属性类.CellsAttribute ca)
        {
            // vGridArea stays null until one of the two Autofill branches builds it. It is the
            // only successful return value; every validation failure and the catch block return
            // null instead.
            XElement vGridArea = null;
            try
            {
                // The sheet name is read once and reused in every user message and in each vcellid
                // key. Every later read, whether through ActiveSheet.Cells or Application.Cells,
                // addresses this same active sheet, so the active sheet must not change while the
                // method runs.
                string sheetname = ((Excel.Worksheet)((Excel.Application)Globals.ThisAddIn.Application).ActiveSheet).Name;

                #region
                //GridArea的行数为XML文件中指定的行数
                int vGridAreaHangCount = 0;

                // Despite the Hang in their names, these counters hold column counts. In
                // horizontal fill the head and the foot each occupy Liecount columns of the area,
                // and vGridAreaHangCount becomes the number of body columns left between them.
                // Each stays 0 when its part is absent.
                int vComplexHeadHangCount = 0, vFootHangCount = 0;
              
                // The checks run in a fixed order: data source, head, fields, then the foot rule.
                // The first failure stops the method, so the user sees at most one message per
                // attempt and no XML is built.
                if (ga != null)
                {
                    // A null or empty DatasourceID is rejected. Every early exit closes and
                    // disposes the shared vWaitDialogForm before showing its message and returning
                    // null, so a caller that receives null must not use that dialog again.
                    if (ga.DatasourceID == null || ga.DatasourceID == "")
                    {
                        vWaitDialogForm.Close();
                        vWaitDialogForm.Dispose();
                        DevExpress.XtraEditors.XtraMessageBox.Show("表单" + sheetname + "中位置为（行：" + hang + "列：" + lie + ")处的表单显示区域数据源为空\r\n，请设置其数据源");
                        return null;
                    }
                    if (ga.ComplexHead != null)
                    {
                        // Liecount, not Hangcount, is taken because in horizontal fill the head's
                        // width in columns is what is subtracted from the area width further down.
                        vComplexHeadHangCount = ga.ComplexHead.Liecount;
                    }
                    else
                    {
                        vWaitDialogForm.Close();
                        vWaitDialogForm.Dispose();
                        DevExpress.XtraEditors.XtraMessageBox.Show("表单" + sheetname + "中位置为（行：" + hang + "列：" + lie + ")处的表单显示区域没有设置表头\r\n，请设置其表头部分");
                        return null;
                    }
                    // Fields is only checked for presence here. Its start row, row count and
                    // column count are read later, when the Fields element is built.
                    if (ga.Fields == null)
                    {
                        vWaitDialogForm.Close();
                        vWaitDialogForm.Dispose();
                        DevExpress.XtraEditors.XtraMessageBox.Show("表单" + sheetname + "中位置为（行：" + hang + "列：" + lie + ")处的表单显示区域没有设置字段显示区\r\n，请设置其字段显示部分");
                        return null;
                    }
                    // A foot is optional only for formula-free areas. Every entry of ga.Position
                    // is tested, and the first one pointing at a formula cell makes the method
                    // exit with a request to define a foot. When a foot exists, its Liecount is
                    // recorded instead and no scan is done.
                    if (ga.Foot == null)
                    {
                        foreach (string position in ga.Position)
                        {
                            // Position strings are comma separated, and parts 1 and 2 are parsed
                            // as row and column, the same order used by vcellid below. For
                            // example, "Sheet1,5,3" tests the cell at row 5, column 3. An entry
                            // with fewer parts or non-numeric parts throws and ends in the catch
                            // block.
                            string[] arr = position.Split(',');
                            if ((bool)((Excel.Range)((Excel.Worksheet)((Excel.Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[int.Parse(arr[1]), int.Parse(arr[2])]).HasFormula)
                            {
                                vWaitDialogForm.Close();
                                vWaitDialogForm.Dispose();
                                DevExpress.XtraEditors.XtraMessageBox.Show("表单" + sheetname + "中位置为（行：" + hang + "列：" + lie + ")处的表单显示区域中包含公式单元格，因此必须要设置表尾\r\n，请设置其表尾部分");
                                return null;
                            }
                        }
                    }
                    else
                    {
                        vFootHangCount = ga.Foot.Liecount;
                    }
                    // Worked example: with AreaColunms 10, head Liecount 2 and foot Liecount 3,
                    // the result is 10 - 2 - 3 = 5 body columns. That value is written out as
                    // BodyRowCount. Without a foot, the body takes every column after the head.
                    vGridAreaHangCount = ca.AreaColunms - vComplexHeadHangCount - vFootHangCount;
                }
                //生成GridAreaXLinq结构
                if (ga.Autofill == false)
                {
                    // The two branches differ only in the AutoFill attribute, which is written
                    // only when Autofill is true. FillWay is always "H" and BodyRowHeight is
                    // always 14, whatever the sheet's real heights. SJY_ID is taken from the cell
                    // attributes ca, not from ga.
                    vGridArea = new XElement("GridArea",
                                new XAttribute("SJY_ID", ca.Sjyid),
                                new XAttribute("FillWay", "H"),
                                new XAttribute("BodyRowHeight", 14),
                                new XAttribute("BodyRowCount", vGridAreaHangCount));
                }
                if (ga.Autofill == true)
                {
                    // BoolToInt turns the flag into the AutoFill attribute value. Inside this
                    // branch the flag is always true, so every area with this attribute carries
                    // the same converted value.
                    vGridArea = new XElement("GridArea",
                                new XAttribute("SJY_ID", ca.Sjyid),
                                new XAttribute("FillWay", "H"),
                                new XAttribute("AutoFill", BoolToInt(ga.Autofill)),
                                new XAttribute("BodyRowHeight", 14),
                                new XAttribute("BodyRowCount", vGridAreaHangCount));
                }

                //设置单元格对应行列
                ArrayList[] colarr = new ArrayList[ca.AreaRows];
                ArrayList[] colarr2 = new ArrayList[ca.AreaRows];
                SearchCell search = new SearchCell();
                // SetBiaoTouXml receives the area's row and column counts plus its anchor hang and
                // lie. It returns one ArrayList per area row, and each list holds the absolute
                // column numbers, read as int below, of that row's occupied cells.
                colarr2 = search.SetBiaoTouXml(ca.AreaRows, ca.AreaColunms, hang, lie,true);
                // Every slot of colarr starts as the marker "D", meaning "nothing here". Only
                // positions later reported by colarr2 are overwritten. Head, Fields and Foot all
                // test this marker before reading a cell's formatting from Excel.
                for (int i = 0; i < ca.AreaRows; i++)
                {
                    colarr[i] = new ArrayList();
                    for (int j = 0; j < ca.AreaColunms; j++)
                    {
                        colarr[i].Add("D");
                    }
                }
                // Each listed column vcol is stored at offset vcol - lie. Example: with lie 3 and
                // colarr2[0] = {3, 5}, colarr[0][0] becomes 3 and colarr[0][2] becomes 5, while
                // colarr[0][1] stays "D" and later yields an empty Cell. colarr2 must have at most
                // AreaRows lists, and each column must fall between lie and lie + AreaColunms - 1;
                // otherwise indexing throws into the catch block.
                for (int k = 0; k < colarr2.Count(); k++)
                {
                    for (int l = 0; l < colarr2[k].Count; l++)
                    {
                        int vcol = (int)colarr2[k][l];
                        colarr[k][vcol - lie] = vcol;
                    }
                }
                #endregion

                #region 构造XML
                //开始构造ComplexHead部分XML
                if (ga != null)
                {
                    // The head covers Hangcount sheet rows from Starthang and Liecount columns
                    // from lie. Its occupancy row is i - starthang, so the head's first sheet row
                    // reads colarr[0], and its occupancy slot is j - lie.
                    if (ga.ComplexHead != null)
                    {
                        int starthang, startlie, hangcount, liecount;
                        starthang = ga.ComplexHead.Starthang;
                        startlie = ga.ComplexHead.Startlie;
                        hangcount = ga.ComplexHead.Hangcount;
                        liecount = ga.ComplexHead.Liecount;

                        // One Row element is added per sheet row, and each holds exactly liecount
                        // Cell elements, occupied or empty, so column positions inside the XML
                        // match the sheet.
                        XElement ComplexHead = new XElement("ComplexHead");//<ComplexHead>
                        for (int i = starthang; i < starthang + hangcount; i++)
                        {
                            // Row height is read from column 1 of the row because Excel keeps a
                            // single height per row. The Fields and Foot rows below take their
                            // heights the same way.
                            XElement row = new XElement("Row", new XAttribute("Height", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight));//<Row Height=32>
                            for (int j = lie; j < liecount + lie; j++)
                            {
                                // cell is assigned by exactly one of the four span branches
                                // further down, or as an empty element in the else branch, before
                                // it is added to the row.
                                XElement cell = null;
                                //判断单元格是否有值
                                if (colarr[i - starthang][j - lie].ToString() != "D")
                                    //如果有值
                                {
                                    #region 获取单元格属性,并转换为对应的类存储到类集合中
                                    //声明字体类变量
                                    Excel.Font f;
                                    // The steps from here to the Styles object turn the cell's
                                    // formatting into four registered parts: font, borders, text
                                    // style and background, plus an optional image style. Their
                                    // IDs are then combined into one style key for the Cell.
                                    FontClass tempf;
                                    //获取Excel单元格的字体属性
                                    f = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                        tempf = new FontClass();
                                        // Missing or DBNull font properties fall back to family
                                        // 宋体, color "0" and size "10". This way every FontClass
                                        // gets all three parts its ID needs, even when Excel gives
                                        // no value.
                                        if (f.Name == null || f.Name == DBNull.Value)
                                        {
                                            tempf.Family = "宋体";
                                        }
                                        else
                                        {
                                            tempf.Family = (string)f.Name;
                                        }
                                        if (f.Color == null || f.Color == DBNull.Value)
                                        {
                                            tempf.Color = "0";
                                        }
                                        else
                                        {
                                            tempf.Color = f.Color.ToString();
                                        }
                                        if (f.Size == null || f.Size == DBNull.Value)
                                        {
                                            tempf.Size = "10";
                                        }
                                        else
                                        {
                                            tempf.Size = f.Size.ToString();
                                        }
                                        // Bold, Underline and Italic are compared as strings. Only
                                        // "True" counts for bold and italic, and only the
                                        // underline value "2" adds U, so any other underline value
                                        // contributes nothing to the style.
                                        string vBold = f.Bold.ToString();
                                        string vUnderLine = f.Underline.ToString();
                                        string vItalic = f.Italic.ToString();
                                        string df_Style = "";
                                        ArrayList coll_Style = new ArrayList();
                                        if (vBold != "" && vBold == "True")//粗体
                                        {
                                            coll_Style.Add("B");
                                        }
                                        if (vItalic != "" && vItalic == "True")//斜体
                                        {
                                            coll_Style.Add("I");
                                        }
                                        if (vUnderLine != "" && vUnderLine == "2")//下划线
                                        {
                                            coll_Style.Add("U");
                                        }
                                        // The collected letters are joined with "|" and the
                                        // trailing separator is then removed, so bold plus
                                        // underline gives "B|U". With no letters, Style is never
                                        // assigned and the font ID keeps three parts instead of
                                        // four.
                                        foreach (string s in coll_Style)
                                        {
                                            if (s != "")
                                            {
                                                df_Style = df_Style + s + "|";
                                            }
                                        }
                                        if (df_Style != "")
                                        {
                                            tempf.Style = df_Style.Substring(0, df_Style.Length - 1);
                                        }

                                        if (tempf.Style != null)
                                        {
                                            // Example: family Arial, color 0, size 11 and style
                                            // "B" give the ID "Arial-0-11-B". The object is added
                                            // only when fontcollection.Contains reports no match,
                                            // but tempf.ID feeds the style key either way.
                                            tempf.ID = tempf.Family + "-" + tempf.Color + "-" + tempf.Size + "-" + tempf.Style;
                                        }
                                        else
                                        {
                                            tempf.ID = tempf.Family + "-" + tempf.Color + "-" + tempf.Size;
                                        }
                                        if (!fontcollection.Contains(fontcollection, tempf))
                                        {
                                            fontcollection.Add(tempf);
                                        }

                                        //声明边框类变量
                                        Excel.Borders b;
                                        // The four edges are read in the order top, bottom, right,
                                        // left. That same order is kept in the borders ID and in
                                        // the FourSideBorder list, so positions in one match
                                        // positions in the other.
                                        BorderClass tempb1, tempb2, tempb3, tempb4;
                                        BordersClass tempbs;
                                        //获取Excel单元格的边框属性
                                        b = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                        tempb1 = new BorderClass();
                                        tempb1.Color = b[Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                        Excel.XlLineStyle ls = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                        // Line style is reduced to three codes: "1" for continuous
                                        // lines, "-1" when the raw value equals -4142, and "0" for
                                        // every other style such as dashes or dots. The three
                                        // other edges below use the same mapping.
                                        if (ls == Excel.XlLineStyle.xlContinuous)
                                        {
                                            tempb1.LineStyle = "1";
                                        }
                                        else if ((int)ls == -4142)
                                        {
                                            tempb1.LineStyle = "-1";
                                        }
                                        else
                                        {
                                            tempb1.LineStyle = "0";
                                        }
                                        // LineWeightToInt receives the enum's text, such as
                                        // "xlThin", rather than its number, because ToString on an
                                        // XlBorderWeight gives the member name for defined values.
                                        tempb1.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeTop].Weight).ToString());
                                        tempb2 = new BorderClass();
                                        tempb2.Color = b[Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                        Excel.XlLineStyle ls2 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                        if (ls2 == Excel.XlLineStyle.xlContinuous)
                                        {
                                            tempb2.LineStyle = "1";
                                        }
                                        else if ((int)ls2 == -4142)
                                        {
                                            tempb2.LineStyle = "-1";
                                        }
                                        else
                                        {
                                            tempb2.LineStyle = "0";
                                        }
                                        tempb2.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                        // The right edge follows the same color, style code and
                                        // weight steps as the top and bottom edges, and the left
                                        // edge follows right after it.
                                        tempb3 = new BorderClass();
                                        tempb3.Color = b[Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                        Excel.XlLineStyle ls3 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                        if (ls3 == Excel.XlLineStyle.xlContinuous)
                                        {
                                            tempb3.LineStyle = "1";
                                        }
                                        else if ((int)ls3 == -4142)
                                        {
                                            tempb3.LineStyle = "-1";
                                        }
                                        else
                                        {
                                            tempb3.LineStyle = "0";
                                        }
                                        tempb3.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeRight].Weight).ToString());
                                        tempb4 = new BorderClass();
                                        tempb4.Color = b[Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                        Excel.XlLineStyle ls4 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                        if (ls4 == Excel.XlLineStyle.xlContinuous)
                                        {
                                            tempb4.LineStyle = "1";
                                        }
                                        else if ((int)ls4 == -4142)
                                        {
                                            tempb4.LineStyle = "-1";
                                        }
                                        else
                                        {
                                            tempb4.LineStyle = "0";
                                        }
                                        tempb4.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeLeft].Weight).ToString());
                                        //生成单边边框类变量
                                        tempbs = new BordersClass();
                                        // The borders ID joins color, style code and weight of all
                                        // four edges: twelve parts in top, bottom, right, left
                                        // order separated by "-". Two cells with identical edges
                                        // therefore produce the same ID.
                                        tempbs.ID = tempb1.Color + "-" + tempb1.LineStyle + "-" + tempb1.Weight + "-" + tempb2.Color + "-" + tempb2.LineStyle + "-" + tempb2.Weight + "-" + tempb3.Color + "-" + tempb3.LineStyle + "-" + tempb3.Weight + "-" + tempb4.Color + "-" + tempb4.LineStyle + "-" + tempb4.Weight;

                                        // The four-edge list is attached only when the border set
                                        // is new. tempbs.ID is used in the style key whether or
                                        // not this object was added.
                                        if (!bordersCollection.Contains(bordersCollection, tempbs))
                                        {
                                            List<BorderClass> templist = new List<BorderClass>();
                                            templist.Add(tempb1);
                                            templist.Add(tempb2);
                                            templist.Add(tempb3);
                                            templist.Add(tempb4);
                                            bordersCollection.Add(tempbs);
                                            tempbs.FourSideBorder = templist;
                                        }
                                        //获取Excel单元格的文本样式属性
                                        TextStyleClass temptxs;
                                        // Horizontal alignment maps to C, L or R, and vertical
                                        // alignment to C, T or B. Any other alignment leaves that
                                        // field as TextStyleClass initializes it, and the ID
                                        // simply concatenates whatever is there.
                                        temptxs = new TextStyleClass();
                                        Excel.XlHAlign xh = (Excel.XlHAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                        if (xh == Excel.XlHAlign.xlHAlignCenter)//居中
                                        {
                                            temptxs.Align = "C";
                                        }
                                        if (xh == Excel.XlHAlign.xlHAlignLeft)//左对齐
                                        {
                                            temptxs.Align = "L";
                                        }
                                        if (xh == Excel.XlHAlign.xlHAlignRight)//右对齐
                                        {
                                            temptxs.Align = "R";
                                        }
                                        Excel.XlVAlign xv = (Excel.XlVAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                        if (xv == Excel.XlVAlign.xlVAlignCenter)//居中
                                        {
                                            temptxs.Valign = "C";
                                        }
                                        if (xv == Excel.XlVAlign.xlVAlignTop)//顶端对齐
                                        {
                                            temptxs.Valign = "T";
                                        }
                                        if (xv == Excel.XlVAlign.xlVAlignBottom)//底端对齐
                                        {
                                            temptxs.Valign = "B";
                                        }
                                        // WordWrap holds the text of WrapText, for example "True",
                                        // giving text style IDs such as "C-C-True". Equal
                                        // alignment and wrap settings share one
                                        // textStyleCollection entry.
                                        temptxs.WordWrap = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                        temptxs.ID = temptxs.Align + "-" + temptxs.Valign + "-" + temptxs.WordWrap;
                                        if (!textStyleCollection.Contains(textStyleCollection, temptxs))
                                        {
                                            textStyleCollection.Add(temptxs);
                                        }

                                        //通过Excel单元格的ID找到（imgclass的集合）与之相匹配的类，再返回类的ID，并根据该ID生成BodyStyles
                                        string vimgstyle = "";
                                        // Only cells with a non-null Excel ID look up an image
                                        // style in GongNengHanshu.ImgClsCollection. Every other
                                        // cell contributes an empty image part to the style key.
                                        if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null)
                                        {
                                            string cellid = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                            vimgstyle = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, cellid).ImageStyleID;
                                        }

                                        //Background处理
                                        BgColorClass tempbg = new BgColorClass();
                                        // The background ID is the interior color's text itself,
                                        // so cells with the same fill color share one
                                        // bgColorCollection entry.
                                        tempbg.BackgroundColor = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                        tempbg.ID = tempbg.BackgroundColor;
                                        if (!bgColorCollection.Contains(bgColorCollection, tempbg))
                                        {
                                            bgColorCollection.Add(tempbg);
                                        }

                                        Styles temps;
                                        temps = new Styles();
                                        // The style key is built as "F" + font ID + "B" + borders
                                        // ID + "T" + text ID + "I" + image style + "C" +
                                        // background ID. The Cell's StyleId is this exact string,
                                        // so a cell whose style already exists reuses that entry
                                        // and its ID.
                                        temps.ID = "F" + tempf.ID + "B" + tempbs.ID + "T" + temptxs.ID + "I" + vimgstyle + "C" + tempbg.ID;
                                        // The component IDs are copied onto temps only when it is
                                        // new. An equal entry already in stylesCollection holds
                                        // its own copies.
                                        if (!stylesCollection.Contains(stylesCollection, temps))
                                        {
                                            temps.FontID = tempf.ID;
                                            temps.BorderID = tempbs.ID;
                                            temps.ImageStyleID = vimgstyle;
                                            temps.TextAlignID = temptxs.ID;
                                            temps.BackgroundID = tempbg.ID;
                                            stylesCollection.Add(temps);
                                        }
                                    #endregion

                                    #region 将获取数据后显示的Excel值转换为XML格式
                                    // vData and vType start empty, so a cell with no attribute
                                    // record is written with Type "" and value "". vFormula stays
                                    // null unless the cell holds a formula.
                                    string vData = "";
                                    string vType = "";
                                    XAttribute vFormula = null;

                                    //寻找cellid
                                    string vcellid = sheetname + "," + i + "," + j;
                                    // The key has the form "sheet,row,column", for example
                                    // "Sheet1,4,7", and selects the cell's record in
                                    // vCellsAttributeCollection. A null Type in that record is
                                    // turned into "".
                                    if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid) != null)
                                    {
                                        vType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).Type;
                                        if (vType == null)
                                            vType = "";
                                    }
                                    //判断单元格是不是函数格
                                    if ((bool)((Excel.Range)((Excel.Worksheet)((Excel.Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[i, j]).HasFormula)                                    
                                    {
                                        // The formula is taken as written in the cell, for example
                                        // "=SUM(C4:C9)", independent of the type-based data below.
                                        // A formula cell can therefore carry both a Data value and
                                        // a Formula attribute.
                                        string vformula = ((Excel.Range)((Excel.Worksheet)((Excel.Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[i, j]).Formula.ToString();
                                        vFormula = new XAttribute("Formula", vformula);
                                    }
                                    //获取当前单元格合并列数
                                    int ret = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                    //获取当前单元格合并行数
                                    int canret = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                    // ret and canret count the columns and rows of the merge area
                                    // that contains the cell; both are 1 for an unmerged cell.
                                    // Width is that of the single cell Cells[i, j], not of the
                                    // whole merge area, turned into text.
                                    string vwidth = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString();
                                    // Type selects the Data value. "4" copies the raw Value2 text.
                                    // "0" does the same but passes text with line breaks through
                                    // GongNengHanshu.WrapText. "1" and "2" use the record's
                                    // DataSourceField instead of the sheet value. Any other type,
                                    // including "", gives an empty value.
                                    switch (vType)
                                    {
                                        case "4":
                                            {
                                                if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null)
                                                {
                                                    vData = (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2).ToString();
                                                }
                                                break;
                                            }
                                        case "0":
                                            {
                                                if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null)
                                                {
                                                    vData = (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2).ToString();

                                                    if (vData.Contains("\n"))
                                                    {
                                                        vData = GongNengHanshu.WrapText(vData);
                                                    }

                                                }
                                                break;
                                            }
                                        case "1":
                                            {
                                                // Reaching "1" or "2" means a record was found
                                                // above, because vType otherwise stays "". The same
                                                // Find is repeated here to read DataSourceField.
                                                vData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).DataSourceField;
                                                break;
                                            }
                                        case "2":
                                            {
                                                vData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).DataSourceField;
                                                break;
                                            }
                                        default:
                                            {
                                                vData = "";
                                                break;
                                            }
                                    }
                                    #endregion
                                    #region 构造不同合并情况下的cell
                                    // The four branches cover every span combination and differ
                                    // only in ColSpan and RowSpan; each attribute is written only
                                    // when its count is not 1. Example: a cell merged over 2
                                    // columns and 3 rows gets ColSpan="2" and RowSpan="3", while
                                    // an unmerged cell gets neither.
                                    if (ret == 1 && canret != 1)//合并行
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("RowSpan", canret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (canret == 1 && ret != 1)//合并列
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("ColSpan", ret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (canret == 1 && ret == 1)//不合并
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (ret != 1 && canret != 1)//合并行和列
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("ColSpan", ret), new XAttribute("RowSpan", canret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    // The Formula attribute is appended last, after Width, and
                                    // only for formula cells. Plain values carry no Formula
                                    // attribute at all.
                                    if (vFormula != null)
                                    {
                                        cell.Add(vFormula);
                                    }
                                    #endregion
                                    row.Add(cell);
                                }
                                else//表明这个cell没有值，则需要填充空格
                                {
                                    // Unoccupied positions still get an empty Cell so that every
                                    // Row keeps exactly one element per column and later cells are
                                    // not shifted left.
                                    cell = new XElement("Cell");
                                    row.Add(cell);
                                }
                            }
                            ComplexHead.Add(row);
                        }
                        // ComplexHead is appended before Fields and Foot. The XML child order
                        // follows the order of these blocks, with FreezeFields, when present,
                        // coming last.
                        vGridArea.Add(ComplexHead);
                    }
                }

                //构造Fileds部分
                if (ga != null)
                {
                    if (ga.Fields != null)
                    {
                        // ga.ID is parsed like the Position strings: part 1 is the area's starting
                        // row and part 2 its starting column. Fields and Foot count their
                        // occupancy rows from this starting row, while the head counts from its
                        // own Starthang.
                        string[] ss = ga.ID.Split(',');
                        int baseheadstarthang = int.Parse(ss[1]);
                        int baseheadstartlie = int.Parse(ss[2]);

                        int starthang, hangcount;
                        // Fields spans Hangcount sheet rows from Starthang. Example: with ID row 4
                        // and Starthang 4, sheet row 4 reads colarr[0] and sheet row 5 reads
                        // colarr[1].
                        starthang = ga.Fields.Starthang;
                        hangcount = ga.Fields.Hangcount;
                        XElement fields = new XElement("Fields");//<Fields>
                        for (int i = starthang; i < starthang + hangcount; i++)
                        {
                            XElement row = new XElement("Row", new XAttribute("Height", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight));//<Row Height=32>
                            // Body columns come right after the head: they start at lie + head
                            // Liecount and run for Fields.Liecount columns. Example: lie 3, head 2
                            // and Fields 5 give sheet columns 5 to 9, which are occupancy slots 2
                            // to 6.
                            for (int j = lie + ga.ComplexHead.Liecount; j < ga.Fields.Liecount + ga.ComplexHead.Liecount + lie; j++)
                            {
                                XElement cell = null;

                                //判断单元格是否有值
                                if (colarr[i - baseheadstarthang][j - lie].ToString() != "D")
                                {                                    
                                    #region 获取字体属性信息，存对应的类并放到类集合中
                                    Excel.Font f;
                                    FontClass tempf;
                                    //获取Excel单元格的字体属性
                                    f = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                    // Body font handling uses the same defaults, style letters and
                                    // ID format as the head. Equal formatting in head and body
                                    // therefore lands on one fontcollection entry.
                                    tempf = new FontClass();
                                    if (f.Name == null || f.Name == DBNull.Value)
                                    {
                                        tempf.Family = "宋体";
                                    }
                                    else
                                    {
                                        tempf.Family = (string)f.Name;
                                    }
                                    if (f.Color == null || f.Color == DBNull.Value)
                                    {
                                        tempf.Color = "0";
                                    }
                                    else
                                    {
                                        tempf.Color = f.Color.ToString();
                                    }
                                    if (f.Size == null || f.Size == DBNull.Value)
                                    {
                                        tempf.Size = "10";
                                    }
                                    else
                                    {
                                        tempf.Size = f.Size.ToString();
                                    }
                                    string vBold = f.Bold.ToString();
                                    string vUnderLine = f.Underline.ToString();
                                    string vItalic = f.Italic.ToString();

                                   
                                    string df_Style = "";
                                    ArrayList coll_Style = new ArrayList();
                                    if (vBold != "" && vBold == "True")//粗体
                                    {
                                        coll_Style.Add("B");
                                    }
                                    if (vItalic != "" && vItalic == "True")//斜体
                                    {
                                        coll_Style.Add("I");
                                    }
                                    if (vUnderLine != "" && vUnderLine == "2")//下划线
                                    {
                                        coll_Style.Add("U");
                                    }
                                    foreach (string s in coll_Style)
                                    {
                                        if (s != "")
                                        {
                                            df_Style = df_Style + s + "|";
                                        }
                                    }
                                    if (df_Style != "")
                                    {
                                        tempf.Style = df_Style.Substring(0, df_Style.Length - 1);
                                    }

                                    if (tempf.Style != null)
                                    {
                                        tempf.ID = tempf.Family + "-" + tempf.Color + "-" + tempf.Size + "-" + tempf.Style;
                                    }
                                    else
                                    {
                                        tempf.ID = tempf.Family + "-" + tempf.Color + "-" + tempf.Size;
                                    }
                                    if (!fontcollection.Contains(fontcollection, tempf))
                                    {
                                        fontcollection.Add(tempf);
                                    }
                                    #endregion
                                    #region
                                    //声明边框类变量
                                    Excel.Borders b;
                                    BorderClass tempb1, tempb2, tempb3, tempb4;
                                    BordersClass tempbs;
                                    //获取Excel单元格的边框属性
                                    b = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                    // Body borders are read top, bottom, right, left with the same
                                    // style codes, so a body cell and a head cell with identical
                                    // edges get identical borders IDs.
                                    tempb1 = new BorderClass();
                                    tempb1.Color = b[Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                    Excel.XlLineStyle ls = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                    if (ls == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb1.LineStyle = "1";
                                    }
                                    else if ((int)ls == -4142)
                                    {
                                        tempb1.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb1.LineStyle = "0";
                                    }
                                    tempb1.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeTop].Weight).ToString());
                                    tempb2 = new BorderClass();
                                    tempb2.Color = b[Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                    Excel.XlLineStyle ls2 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                    if (ls2 == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb2.LineStyle = "1";
                                    }
                                    else if ((int)ls2 == -4142)
                                    {
                                        tempb2.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb2.LineStyle = "0";
                                    }
                                    tempb2.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                    tempb3 = new BorderClass();
                                    tempb3.Color = b[Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                    Excel.XlLineStyle ls3 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                    if (ls3 == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb3.LineStyle = "1";
                                    }
                                    else if ((int)ls3 == -4142)
                                    {
                                        tempb3.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb3.LineStyle = "0";
                                    }
                                    tempb3.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeRight].Weight).ToString());
                                    tempb4 = new BorderClass();
                                    tempb4.Color = b[Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                    Excel.XlLineStyle ls4 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                    if (ls4 == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb4.LineStyle = "1";
                                    }
                                    else if ((int)ls4 == -4142)
                                    {
                                        tempb4.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb4.LineStyle = "0";
                                    }
                                    tempb4.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeLeft].Weight).ToString());
                                    //生成单边边框类变量
                                    tempbs = new BordersClass();
                                    tempbs.ID = tempb1.Color + "-" + tempb1.LineStyle + "-" + tempb1.Weight + "-" + tempb2.Color + "-" + tempb2.LineStyle + "-" + tempb2.Weight + "-" + tempb3.Color + "-" + tempb3.LineStyle + "-" + tempb3.Weight + "-" + tempb4.Color + "-" + tempb4.LineStyle + "-" + tempb4.Weight;

                                    if (!bordersCollection.Contains(bordersCollection, tempbs))
                                    {
                                        List<BorderClass> templist = new List<BorderClass>();
                                        templist.Add(tempb1);
                                        templist.Add(tempb2);
                                        templist.Add(tempb3);
                                        templist.Add(tempb4);
                                        bordersCollection.Add(tempbs);
                                        tempbs.FourSideBorder = templist;
                                    }
                                    #endregion
                                    //获取Excel单元格的文本样式属性
                                    #region//获取Excel单元格的文本样式属性
                                    TextStyleClass temptxs;
                                    // Body text styles use the same C/L/R and C/T/B codes and the
                                    // same ID format as the head.
                                    temptxs = new TextStyleClass();
                                    Excel.XlHAlign xh = (Excel.XlHAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                    if (xh == Excel.XlHAlign.xlHAlignCenter)//居中
                                    {
                                        temptxs.Align = "C";
                                    }
                                    if (xh == Excel.XlHAlign.xlHAlignLeft)//左对齐
                                    {
                                        temptxs.Align = "L";
                                    }
                                    if (xh == Excel.XlHAlign.xlHAlignRight)//右对齐
                                    {
                                        temptxs.Align = "R";
                                    }
                                    Excel.XlVAlign xv = (Excel.XlVAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                    if (xv == Excel.XlVAlign.xlVAlignCenter)//居中
                                    {
                                        temptxs.Valign = "C";
                                    }
                                    if (xv == Excel.XlVAlign.xlVAlignTop)//顶端对齐
                                    {
                                        temptxs.Valign = "T";
                                    }
                                    if (xv == Excel.XlVAlign.xlVAlignBottom)//底端对齐
                                    {
                                        temptxs.Valign = "B";
                                    }
                                    temptxs.WordWrap = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                    temptxs.ID = temptxs.Align + "-" + temptxs.Valign + "-" + temptxs.WordWrap;
                                    if (!textStyleCollection.Contains(textStyleCollection, temptxs))
                                    {
                                        textStyleCollection.Add(temptxs);
                                    }
                                    #endregion
                                    //通过Excel单元格的ID找到（imgclass的集合）与之相匹配的类，再返回类的ID，并根据该ID生成BodyStyles
                                    #region//通过Excel单元格的ID找到（imgclass的集合）与之相匹配的类，再返回类的ID，并根据该ID生成BodyStyles
                                    string vimgstyle = "";
                                    // As in the head, only a non-null Excel cell ID triggers the
                                    // image style lookup; otherwise the image part of the style
                                    // key stays empty.
                                    if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null)
                                    {
                                        string cellid = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                        vimgstyle = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, cellid).ImageStyleID;
                                    }
                                    #endregion
                                    #region
                                    //Background处理
                                    BgColorClass tempbg = new BgColorClass();
                                    // The background color text doubles as the background ID here
                                    // too.
                                    tempbg.BackgroundColor = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                    tempbg.ID = tempbg.BackgroundColor;
                                    if (!bgColorCollection.Contains(bgColorCollection, tempbg))
                                    {
                                        bgColorCollection.Add(tempbg);
                                    }

                                    Styles temps;
                                    temps = new Styles();
                                    // The style key format matches the head's, so head and body
                                    // cells with identical formatting point to the same
                                    // stylesCollection entry.
                                    temps.ID = "F" + tempf.ID + "B" + tempbs.ID + "T" + temptxs.ID + "I" + vimgstyle + "C" + tempbg.ID;
                                    if (!stylesCollection.Contains(stylesCollection, temps))
                                    {
                                        temps.FontID = tempf.ID;
                                        temps.BorderID = tempbs.ID;
                                        temps.ImageStyleID = vimgstyle;
                                        temps.TextAlignID = temptxs.ID;
                                        temps.BackgroundID = tempbg.ID;
                                        stylesCollection.Add(temps);
                                    }
                                    #endregion

                                    //Cell中添加Data数据      
                                    string vData = "";
                                    string vType = "";
                                    // Body cells carry a Merge attribute taken from the record's
                                    // IsMerge flag instead of a Formula attribute. With no record,
                                    // both vType and isMerge keep their defaults, "" and false.
                                    bool isMerge = false;
                                    XAttribute vMerge = null;
                                    //获取单元格相应的类型
                                    string vcellid = sheetname + "," + i + "," + j;
                                    if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid) != null)
                                    {
                                        vType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).Type;
                                        // IsMerge is read from the same record that supplies Type.
                                        // It only decides whether the Merge attribute is added;
                                        // the span attributes come from Excel's merge area.
                                        isMerge = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).IsMerge;

                                        if (vType == null)
                                            vType = "";
                                    }
                                    //获取当前单元格合并列数
                                    int ret = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                    //获取当前单元格合并行数
                                    int canret = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                    string vwidth = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString();
                                    //判断是否是合并格
                                    if (isMerge)
                                    {
                                        // An XAttribute built from a bool writes lowercase "true".
                                        // Because this line runs only when isMerge is true, every
                                        // Merge attribute reads Merge="true".
                                        vMerge = new XAttribute("Merge", isMerge);
                                    }
                                    // The body switch has no "4" case, so a type "4" cell in the
                                    // body is written with an empty value. "0" keeps the raw
                                    // Value2 text, wrapped when it contains line breaks, and "1"
                                    // or "2" take DataSourceField.
                                    switch (vType)
                                    {
                                        case "0":
                                            {
                                                if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null)
                                                {
                                                    vData = (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2).ToString();

                                                    if (vData.Contains("\n"))
                                                    {
                                                        vData = GongNengHanshu.WrapText(vData);
                                                    }

                                                }
                                                break;
                                            }
                                        case "1":
                                            {
                                                vData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).DataSourceField;
                                                break;
                                            }
                                        case "2":
                                            {
                                                vData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).DataSourceField;
                                                break;
                                            }
                                        default:
                                            {
                                                vData = "";
                                                break;
                                            }
                                    }
                                    #region
                                    #region
                                    // The spans follow the same rule as in the head: ColSpan and
                                    // RowSpan are written only when their counts are not 1.
                                    if (ret == 1 && canret != 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("RowSpan", canret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (canret == 1 && ret != 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("ColSpan", ret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (canret == 1 && ret == 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (ret != 1 && canret != 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("ColSpan", ret), new XAttribute("RowSpan", canret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    // Merge is appended after the Data child is in place, so it
                                    // becomes the last attribute of the Cell.
                                    if (vMerge != null)
                                    {
                                        cell.Add(vMerge);
                                    }
                                    #endregion
                                    row.Add(cell);
                                    #endregion
                                }
                                else
                                {
                                    // An empty Cell keeps the body row aligned with the occupancy
                                    // grid when a position holds nothing.
                                    cell = new XElement("Cell");
                                    row.Add(cell);
                                }
                            }
                            fields.Add(row);
                        }
                        // Fields is added after ComplexHead, giving the head, body, foot order
                        // that the horizontal layout needs.
                        vGridArea.Add(fields);
                    }
                }

                //构造Foot部分
                if (ga != null)
                {
                    if (ga.Foot != null)
                    {
                        string[] ss = ga.ID.Split(',');
                        // The foot shares the body's occupancy base row from ga.ID. Its rows run
                        // from Foot.Starthang for Foot.Hangcount rows.
                        int baseheadstarthang = int.Parse(ss[1]);

                        int starthang, hangcount;
                        starthang = ga.Foot.Starthang;
                        hangcount = ga.Foot.Hangcount;
                        XElement foot = new XElement("Foot");//<Foot>
                        for (int i = starthang; i < starthang + hangcount; i++)
                        {
                            XElement row = new XElement("Row", new XAttribute("Height", ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, 1]).RowHeight));//<Row Height=32>
                            // Foot columns start after the head and body columns and end at the
                            // area's last column. Example: lie 3, AreaColunms 10, head 2 and body
                            // 5 give sheet columns 10 to 12, occupancy slots 7 to 9, which is the
                            // foot's 3 columns.
                            for (int j = lie + ga.ComplexHead.Liecount + vGridAreaHangCount; j < lie + ca.AreaColunms; j++)
                            {
                                XElement cell = null;

                                //判断单元格是否有值
                                if (colarr[i - baseheadstarthang][j - lie].ToString() != "D")
                                {
                                    #region 获取字体属性信息，存对应的类并放到类集合中
                                    Excel.Font f;
                                    FontClass tempf;
                                    //获取Excel单元格的字体属性
                                    f = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Font;
                                    // Foot fonts use the same fallbacks (宋体, "0", "10") and the
                                    // same B|I|U style string as the other parts.
                                    tempf = new FontClass();
                                    if (f.Name == null || f.Name == DBNull.Value)
                                    {
                                        tempf.Family = "宋体";
                                    }
                                    else
                                    {
                                        tempf.Family = (string)f.Name;
                                    }
                                    if (f.Color == null || f.Color == DBNull.Value)
                                    {
                                        tempf.Color = "0";
                                    }
                                    else
                                    {
                                        tempf.Color = f.Color.ToString();
                                    }
                                    if (f.Size == null || f.Size == DBNull.Value)
                                    {
                                        tempf.Size = "10";
                                    }
                                    else
                                    {
                                        tempf.Size = f.Size.ToString();
                                    }
                                    string vBold = f.Bold.ToString();
                                    string vUnderLine = f.Underline.ToString();
                                    string vItalic = f.Italic.ToString();


                                    string df_Style = "";
                                    ArrayList coll_Style = new ArrayList();
                                    if (vBold != "" && vBold == "True")//粗体
                                    {
                                        coll_Style.Add("B");
                                    }
                                    if (vItalic != "" && vItalic == "True")//斜体
                                    {
                                        coll_Style.Add("I");
                                    }
                                    if (vUnderLine != "" && vUnderLine == "2")//下划线
                                    {
                                        coll_Style.Add("U");
                                    }
                                    foreach (string s in coll_Style)
                                    {
                                        if (s != "")
                                        {
                                            df_Style = df_Style + s + "|";
                                        }
                                    }
                                    if (df_Style != "")
                                    {
                                        tempf.Style = df_Style.Substring(0, df_Style.Length - 1);
                                    }

                                    if (tempf.Style != null)
                                    {
                                        tempf.ID = tempf.Family + "-" + tempf.Color + "-" + tempf.Size + "-" + tempf.Style;
                                    }
                                    else
                                    {
                                        tempf.ID = tempf.Family + "-" + tempf.Color + "-" + tempf.Size;
                                    }
                                    if (!fontcollection.Contains(fontcollection, tempf))
                                    {
                                        fontcollection.Add(tempf);
                                    }
                                    #endregion
                                    #region
                                    //声明边框类变量
                                    Excel.Borders b;
                                    BorderClass tempb1, tempb2, tempb3, tempb4;
                                    BordersClass tempbs;
                                    //获取Excel单元格的边框属性
                                    b = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Borders;
                                    // Foot borders follow the same four-edge order and the same
                                    // style codes, so their IDs can be compared with head and body
                                    // IDs.
                                    tempb1 = new BorderClass();
                                    tempb1.Color = b[Excel.XlBordersIndex.xlEdgeTop].Color.ToString();
                                    Excel.XlLineStyle ls = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeTop].LineStyle;
                                    if (ls == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb1.LineStyle = "1";
                                    }
                                    else if ((int)ls == -4142)
                                    {
                                        tempb1.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb1.LineStyle = "0";
                                    }
                                    tempb1.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeTop].Weight).ToString());
                                    tempb2 = new BorderClass();
                                    tempb2.Color = b[Excel.XlBordersIndex.xlEdgeBottom].Color.ToString();
                                    Excel.XlLineStyle ls2 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeBottom].LineStyle;
                                    if (ls2 == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb2.LineStyle = "1";
                                    }
                                    else if ((int)ls2 == -4142)
                                    {
                                        tempb2.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb2.LineStyle = "0";
                                    }
                                    tempb2.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeBottom].Weight).ToString());
                                    tempb3 = new BorderClass();
                                    tempb3.Color = b[Excel.XlBordersIndex.xlEdgeRight].Color.ToString();
                                    Excel.XlLineStyle ls3 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeRight].LineStyle;
                                    if (ls3 == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb3.LineStyle = "1";
                                    }
                                    else if ((int)ls3 == -4142)
                                    {
                                        tempb3.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb3.LineStyle = "0";
                                    }
                                    tempb3.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeRight].Weight).ToString());
                                    tempb4 = new BorderClass();
                                    tempb4.Color = b[Excel.XlBordersIndex.xlEdgeLeft].Color.ToString();
                                    Excel.XlLineStyle ls4 = (Excel.XlLineStyle)b[Excel.XlBordersIndex.xlEdgeLeft].LineStyle;
                                    if (ls4 == Excel.XlLineStyle.xlContinuous)
                                    {
                                        tempb4.LineStyle = "1";
                                    }
                                    else if ((int)ls4 == -4142)
                                    {
                                        tempb4.LineStyle = "-1";
                                    }
                                    else
                                    {
                                        tempb4.LineStyle = "0";
                                    }
                                    tempb4.Weight = LineWeightToInt(((Excel.XlBorderWeight)b[Excel.XlBordersIndex.xlEdgeLeft].Weight).ToString());
                                    //生成单边边框类变量
                                    tempbs = new BordersClass();
                                    tempbs.ID = tempb1.Color + "-" + tempb1.LineStyle + "-" + tempb1.Weight + "-" + tempb2.Color + "-" + tempb2.LineStyle + "-" + tempb2.Weight + "-" + tempb3.Color + "-" + tempb3.LineStyle + "-" + tempb3.Weight + "-" + tempb4.Color + "-" + tempb4.LineStyle + "-" + tempb4.Weight;

                                    if (!bordersCollection.Contains(bordersCollection, tempbs))
                                    {
                                        List<BorderClass> templist = new List<BorderClass>();
                                        templist.Add(tempb1);
                                        templist.Add(tempb2);
                                        templist.Add(tempb3);
                                        templist.Add(tempb4);
                                        bordersCollection.Add(tempbs);
                                        tempbs.FourSideBorder = templist;
                                    }
                                    #endregion
                                    //获取Excel单元格的文本样式属性
                                    #region//获取Excel单元格的文本样式属性
                                    TextStyleClass temptxs;
                                    // Foot text style codes and IDs follow the head's rules.
                                    temptxs = new TextStyleClass();

                                    Excel.XlHAlign xh = (Excel.XlHAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HorizontalAlignment;
                                    if (xh == Excel.XlHAlign.xlHAlignCenter)//居中
                                    {
                                        temptxs.Align = "C";
                                    }
                                    if (xh == Excel.XlHAlign.xlHAlignLeft)//左对齐
                                    {
                                        temptxs.Align = "L";
                                    }
                                    if (xh == Excel.XlHAlign.xlHAlignRight)//右对齐
                                    {
                                        temptxs.Align = "R";
                                    }
                                    Excel.XlVAlign xv = (Excel.XlVAlign)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).VerticalAlignment;
                                    if (xv == Excel.XlVAlign.xlVAlignCenter)//居中
                                    {
                                        temptxs.Valign = "C";
                                    }
                                    if (xv == Excel.XlVAlign.xlVAlignTop)//顶端对齐
                                    {
                                        temptxs.Valign = "T";
                                    }
                                    if (xv == Excel.XlVAlign.xlVAlignBottom)//底端对齐
                                    {
                                        temptxs.Valign = "B";
                                    }
                                    temptxs.WordWrap = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).WrapText.ToString();
                                    temptxs.ID = temptxs.Align + "-" + temptxs.Valign + "-" + temptxs.WordWrap;
                                    if (!textStyleCollection.Contains(textStyleCollection, temptxs))
                                    {
                                        textStyleCollection.Add(temptxs);
                                    }
                                    #endregion
                                    //通过Excel单元格的ID找到（imgclass的集合）与之相匹配的类，再返回类的ID，并根据该ID生成BodyStyles
                                    #region//通过Excel单元格的ID找到（imgclass的集合）与之相匹配的类，再返回类的ID，并根据该ID生成BodyStyles
                                    string vimgstyle = "";
                                    // The image style lookup is the same as in the head and body:
                                    // it runs only for cells that have an Excel ID.
                                    if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID != null)
                                    {
                                        string cellid = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).ID;
                                        vimgstyle = GongNengHanshu.ImgClsCollection.Find(GongNengHanshu.ImgClsCollection, cellid).ImageStyleID;
                                    }
                                    #endregion
                                    #region
                                    //Background处理
                                    BgColorClass tempbg = new BgColorClass();
                                    // The foot background is registered the same way, keyed by its
                                    // color text.
                                    tempbg.BackgroundColor = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Interior.Color.ToString();
                                    tempbg.ID = tempbg.BackgroundColor;
                                    if (!bgColorCollection.Contains(bgColorCollection, tempbg))
                                    {
                                        bgColorCollection.Add(tempbg);
                                    }

                                    Styles temps;
                                    temps = new Styles();
                                    // The same key format lets foot cells reuse any existing head
                                    // or body style.
                                    temps.ID = "F" + tempf.ID + "B" + tempbs.ID + "T" + temptxs.ID + "I" + vimgstyle + "C" + tempbg.ID;
                                    if (!stylesCollection.Contains(stylesCollection, temps))
                                    {
                                        temps.FontID = tempf.ID;
                                        temps.BorderID = tempbs.ID;
                                        temps.ImageStyleID = vimgstyle;
                                        temps.TextAlignID = temptxs.ID;
                                        temps.BackgroundID = tempbg.ID;
                                        stylesCollection.Add(temps);
                                    }
                                    #endregion

                                    //Cell中添加Data数据      
                                    string vData = "";
                                    string vType = "";
                                    // Foot cells, like head cells, carry a Formula attribute
                                    // rather than a Merge attribute.
                                    XAttribute vFormula = null;
                                    //获取单元格相应的类型
                                    string vcellid = sheetname + "," + i + "," + j;
                                    // The foot infers a missing type. When the record exists but
                                    // its Type is null, and the cell holds a non-empty value
                                    // without a formula, vType becomes "0" so that the plain text
                                    // is kept. With no record at all, vType stays "" and the value
                                    // is written empty.
                                    if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid) != null)
                                    {
                                        vType = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).Type;
                                        if (vType == null)
                                        {
                                            vType = "";
                                            if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null && ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2.ToString() != "" && !(bool)((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).HasFormula)
                                            {
                                                vType = "0";
                                            }
                                        }
                                    }
                                    //判断单元格是不是函数格
                                    if ((bool)((Excel.Range)((Excel.Worksheet)((Excel.Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[i, j]).HasFormula)
                                    {
                                        // The foot formula is taken as written in the cell, just
                                        // as in the head, and is attached after the Cell is built.
                                        string vformula = ((Excel.Range)((Excel.Worksheet)((Excel.Application)Globals.ThisAddIn.Application).ActiveSheet).Cells[i, j]).Formula.ToString();
                                        vFormula = new XAttribute("Formula", vformula);
                                    }
                                    //获取当前单元格合并列数
                                    int ret = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Columns.Count;
                                    //获取当前单元格合并行数
                                    int canret = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).MergeArea.Rows.Count;
                                    string vwidth = ((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Width.ToString();
                                    // As in the body, there is no "4" case here, so only "0", "1"
                                    // and "2" produce a value. Type "0" text with line breaks goes
                                    // through GongNengHanshu.WrapText.
                                    switch (vType)
                                    {
                                        case "0":
                                            {
                                                if (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2 != null)
                                                {
                                                    vData = (((Excel.Range)Globals.ThisAddIn.Application.Cells[i, j]).Value2).ToString();

                                                    if (vData.Contains("\n"))
                                                    {
                                                        vData = GongNengHanshu.WrapText(vData);
                                                    }

                                                }
                                                break;
                                            }
                                        case "1":
                                            {
                                                vData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).DataSourceField;
                                                break;
                                            }
                                        case "2":
                                            {
                                                vData = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, vcellid).DataSourceField;
                                                break;
                                            }
                                        default:
                                            {
                                                vData = "";
                                                break;
                                            }
                                    }
                                    #region
                                    #region 构造新的合并情况形式
                                    // The foot spans follow the same rule: only counts other than
                                    // 1 produce ColSpan or RowSpan.
                                    if (ret == 1 && canret != 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("RowSpan", canret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (canret == 1 && ret != 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("ColSpan", ret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (canret == 1 && ret == 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    if (ret != 1 && canret != 1)
                                    {
                                        cell = new XElement("Cell", new XAttribute("StyleId", temps.ID), new XAttribute("ColSpan", ret), new XAttribute("RowSpan", canret), new XAttribute("Width", vwidth), new XElement("Data", new XAttribute("Type", vType), new XAttribute("value", vData)));
                                    }
                                    // The Formula attribute is added last and only for formula
                                    // cells.
                                    if (vFormula != null)
                                    {
                                        cell.Add(vFormula);
                                    }
                                    #endregion
                                    row.Add(cell);
                                    #endregion
                                }
                                else
                                {
                                    cell = new XElement("Cell");
                                    row.Add(cell);
                                }
                            }
                            foot.Add(row);
                        }
                        // Foot is the final part added. It is present only when ga.Foot is set,
                        // which the check near the top requires for areas that contain formulas.
                        vGridArea.Add(foot);
                    }
                }
                //判断有没有控件名，若有则增加FreezeFields节点
                if (ga != null)
                {
                    // A FreezeFields element carrying the configured text is added only for a
                    // non-empty value, and it becomes the last child of GridArea.
                    if (ga.FreezeFields != null && ga.FreezeFields!="")//添加了控件
                    {
                        XElement vGridArea_FreezeFields = new XElement("FreezeFields", ga.FreezeFields);
                        vGridArea.Add(vGridArea_FreezeFields);
                    }
                }
                #endregion

            }
            catch (Exception ex)
            {
                // Any exception from Excel reads, string parsing or indexing lands here. The
                // message names hang and lie, the shared wait dialog is disposed and closed, and
                // null is returned, just as on the validation exits.
                DevExpress.XtraEditors.XtraMessageBox.Show("构造水平填充的GridArea失败\r\n[行：" + hang + "、列：" + lie + "]\r\n" + ex.Message);
                vWaitDialogForm.Dispose();
                vWaitDialogForm.Close();
                return null;
            }

            // Reached only when no check failed and no exception occurred. The element then holds
            // every part that ga defines.
            return vGridArea;
        }
    }
}
