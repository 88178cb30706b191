/*
 * Ribbon handlers that place report components and mark grid areas on the active Excel sheet, plus
 * builders that turn format collections into XML. Cells are keyed by "sheet,row,column" strings.
 * vCellsAttributeCollection and vChartAttributeCollection on Globals.ThisAddIn hold per-cell and
 * per-component entries. The attribute editor's vGridAreaCollection holds the areas that the head,
 * field, foot and freeze handlers update, so an area must exist first. Most handlers do nothing
 * unless both task panes and a selection exist. Each XML builder catches its own errors and
 * returns what it built so far.
 */
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Tools.Ribbon;
using System.Xml.Linq;
using DevExpress.XtraEditors;
using Excel = Microsoft.Office.Interop.Excel;
using Microsoft.Office.Tools.Excel.Extensions;

using ExcelAddIn1.功能函数;
using ExcelAddIn1.单元格属性类;


namespace ExcelAddIn1
{
    public partial class MyRibbon
    {
        /// <summary>
        /// 工具方法：布尔值转换为int类型
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int BoolToInt(bool obj)
        {
            if (obj)
                return 0;
            return 1;
        }


        /// <summary>
        /// Needs both task panes and a selection. The value returned by SetRepIcon is cast to
        /// string and stored on the report as SetTuBiao; a failing cast or call is shown by the
        /// catch.
        /// </summary>
        private void BtnInsertIcon_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null &&
                    Globals.ThisAddIn.vAttributeCustomTaskPane != null &&
                    Globals.ThisAddIn.Selection != null)    //选中当前区域才执行生成操作
                {
                    ((Excel.Worksheet)Globals.ThisAddIn.Application.
                        ActiveWorkbook.ActiveSheet).GetVstoObject(); //获取工作表
                    Globals.ThisAddIn.report.SetTuBiao = (string)Globals.ThisAddIn.vDataUserControl.vAttributeEditor.SetRepIcon(sender, e);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }


        #region 操作中鼠标位置
        private void MyRibbon_MouseDown(object sender, MouseEventArgs e)
        {
        }

        private void MyRibbon_MouseMove(object sender, MouseEventArgs e)
        {

        }

        private void MyRibbon_MouseUp(object sender, MouseEventArgs e)
        {

        }

        private void MyRibbon_Click(object sender, EventArgs e)
        {
        }

        #endregion


        #region  菜单中：统计图、数据表格、设置表头区。。。等部分按钮处理事件

        /// <summary>
        /// Places a component in the selection: merges the cells and writes the component's display
        /// name. It then clears the attributes of every covered cell and registers one component
        /// attribute for the top-left cell. Finally it adds a position entry to
        /// vChartAttributeCollection and hands it to the attribute editor.
        /// </summary>
        private void gallery1_ButtonClick(object sender, RibbonControlEventArgs e)
        {
            RibbonButton rb = (RibbonButton)sender;
            try
            {
                string activesheetname = ((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Name;
                string type = "";
                // The ribbon button's Name picks the text: Chart gives 统计图, DataGrid gives 数据浏览,
                // and any other name 预留扩展接口.
                switch (rb.Name)
                {
                    case "Chart":
                        type = "统计图";
                        break;
                    case "DataGrid":
                        type = "数据浏览";
                        break;
                    default:
                        type = "预留扩展接口";
                        break;
                }

                if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null &&
                      Globals.ThisAddIn.vAttributeCustomTaskPane != null &&
                      Globals.ThisAddIn.Selection != null)    //选中当前区域才执行操作
                {
                    // Cells are merged before the merge area is measured, so the size read below
                    // covers the whole selection.
                    Globals.ThisAddIn.Selection.MergeCells = true;
                    Globals.ThisAddIn.Selection.Value2 = type;    //当前单元格内赋值组件类型名称
                    int Row = Globals.ThisAddIn.Selection.Row;
                    int Column = Globals.ThisAddIn.Selection.Column;
                    // Size of the merged block at the top-left cell: a 2x3 selection gives
                    // mergerow 2 and mergecolumn 3.
                    int mergerow = ((Excel.Range)((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Cells[Row, Column]).MergeArea.Rows.Count;
                    int mergecolumn = ((Excel.Range)((Excel.Worksheet)(Globals.ThisAddIn.Application).
                                        ActiveSheet).Cells[Row, Column]).MergeArea.Columns.Count;
                    #region 添加组件位置属性
                    // One ID per covered cell, in row-major order at index i*mergecolumn+j. Sheet
                    // S at row 2, column 3 with a 2x2 block gives S,2,3 then S,2,4, S,3,3 and
                    // S,3,4. The i == 0 branch fills the same slots as the general formula.
                    string[] ArraySheetccRowID = new string[mergerow * mergecolumn];
                    for (int i = 0; i < mergerow; i++)
                    {
                        if (i == 0)
                        {
                            for (int j = 0; j < mergecolumn; j++)
                            {
                                ArraySheetccRowID[j] = activesheetname + "," + Row + "," + (Column + j);
                            }
                        }
                        else
                        {
                            for (int j = 0; j < mergecolumn; j++)
                            {
                                ArraySheetccRowID[i * mergecolumn + j] = activesheetname + "," + (Row + i) + "," + (Column + j);
                            }
                        }
                    }
                    if (ArraySheetccRowID.Length > 0)
                    {
                        foreach (string item in ArraySheetccRowID)
                        {
                            // Any earlier attribute on a covered cell is dropped, so only the
                            // component entry added below remains for the block.
                            if (Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, item) != null)
                            {
                                Globals.ThisAddIn.vCellsAttributeCollection.Remove(Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, item));
                            }
                        }
                    }
                    //位置属性类
                    CellsAttribute CA = new CellsAttribute();
                    CA.Iscomponents = true;
                    CA.Componentname = rb.Name;
                    CA.ID = activesheetname + "," + Row + "," + Column;
                    Globals.ThisAddIn.vCellsAttributeCollection.Add(CA);
                    #endregion

                    #region  组件位置属性集
                    Chart FA = new Chart();
                    FA.CurrentHang = 0;
                    FA.ID = activesheetname + "," + Row + "," + Column;
                    FA.Type = "";
                    FA.DataSourceField = "";
                    // An entry already stored under this ID is kept, and the new FA is then not
                    // stored, though FA is still what the editor receives. This step runs for
                    // every button type, not only Chart.
                    if (Globals.ThisAddIn.vChartAttributeCollection.Find(Globals.ThisAddIn.vChartAttributeCollection, FA.ID) == null)
                    {
                        Globals.ThisAddIn.vChartAttributeCollection.Add(FA);
                    }

                    #endregion 

                    Globals.ThisAddIn.vDataUserControl.vAttributeEditor.ComopentAttribute(FA);    //组件属性赋值
                }
            }
            catch (Exception ExpE)
            {
                // Steps that ran before the error, such as merging and attribute changes, stay in
                // place.
                XtraMessageBox.Show(ExpE.Message);
            }
        }

        /// <summary>
        /// 删除当前组件 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DeleteComopent_Click(object sender, RibbonControlEventArgs e)
        {
            //清空选中区域
            Globals.ThisAddIn.Selection.Value2 = "";
            // Clearing and unmerging run even when no attribute is found. The ID uses the
            // selection's top-left cell, so the selection must start at the cell where the
            // component was placed for anything to match.
            Globals.ThisAddIn.Selection.MergeCells = false;
            string SheetName = ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name; //工作表名称
            int Row = Globals.ThisAddIn.Selection.Row;
            int Col = Globals.ThisAddIn.Selection.Column;
            string ID = SheetName + "," + Row + "," + Col;
            #region 清空组件
            CellsAttribute CA = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, ID);
            if (CA != null)
            {
                // Only component entries are removed; a plain cell attribute at this ID stays.
                if (CA.Iscomponents)  //如果为组件
                {
                    string elementname = CA.Componentname;   //组件名称
                    switch (elementname)
                    {
                        // For Chart, the entry with the same ID is removed from
                        // vChartAttributeCollection. Other component names leave that collection
                        // unchanged.
                        case "Chart":
                            Globals.ThisAddIn.vChartAttributeCollection.Remove(
                                Globals.ThisAddIn.vChartAttributeCollection.Find(Globals.ThisAddIn.vChartAttributeCollection, ID));
                            break;
                        default:
                            break;
                    }

                    //单元格属性集移除
                    Globals.ThisAddIn.vCellsAttributeCollection.Remove(CA);
                }
            }
            #endregion
        }


        /// <summary>
        /// 设置表头区控件
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SetHead_Click(object sender, RibbonControlEventArgs e)
        {
            // Works only when the selection's top-left cell lies in an existing GridArea; the
            // whole selection then becomes that area's header.
            if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null
                && Globals.ThisAddIn.vAttributeCustomTaskPane != null &&
                Globals.ThisAddIn.Selection != null)    //选中当前区域才执行操作
            {
                string sheetname = ((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Name;
                int Row = Globals.ThisAddIn.Selection.Row;
                int Column = Globals.ThisAddIn.Selection.Column;
                int mergerow = Globals.ThisAddIn.Selection.Rows.Count;     //表头区行数
                int mergecolumn = Globals.ThisAddIn.Selection.Columns.Count;   //表头区列数
                // Marks the header block light blue; ToOle turns the Color into the OLE colour
                // integer that Interior.Color takes.
                Globals.ThisAddIn.Selection.Interior.Color = ColorTranslator.ToOle(Color.FromArgb(242, 249, 255));
                string IDIsEidt = "";
                GridAreaCollection newgridareas = new GridAreaCollection();
                // The new collection is replaced at once, so newgridareas is the editor's own
                // collection and the matched area is changed in place.
                newgridareas = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection;
                if (newgridareas.Count > 0)
                {
                    foreach (GridArea item in newgridareas)
                    {
                        // A non-empty FindPoint result counts as a hit and becomes the header's
                        // ID.
                        IDIsEidt = item.FindPoint(item.Position, sheetname + "," + Row + "," + Column);
                        if (IDIsEidt != "")
                        {
                            GridHead newhead = new GridHead();
                            newhead.ID = IDIsEidt;
                            newhead.Starthang = Row;
                            newhead.Startlie = Column;
                            newhead.Liecount = mergecolumn;
                            newhead.Hangcount = mergerow;
                            // Find on the same collection returns the matched area, whose
                            // ComplexHead is replaced by the new header.
                            Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection.
                                Find(newgridareas, item).ComplexHead = newhead;

                            Excel.Range rg1 = (Excel.Range)((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Cells[Row, Column];

                            // The note is extended only when the cell already has one. Its text is
                            // copied, the note deleted and re-added with 表头已设置 on a new line, then
                            // made 40 points taller to fit.
                            if (rg1.Comment != null)
                            {
                                string str = rg1.Comment.Text();
                                rg1.Comment.Delete();
                                rg1.AddComment(str + "\r\n" + "表头已设置");

                                rg1.Comment.Shape.Height = rg1.Comment.Shape.Height + 40;
                            }

                            MessageBoxTimeOut MBT = new MessageBoxTimeOut();
                            MBT.Show("设置表头成功", "交互信息", 500);
                            // Liecount was just set from mergecolumn, so this passes the
                            // selection's width.
                            SetTextEdit(Row, Column, mergerow, (item.ComplexHead).Liecount);   //根据表头区设置，确定属性区
                            // Only the first matching area is used.
                            break;
                        }
                    }
                }
                // IDIsEidt keeps the last FindPoint result. After a match, the break leaves it
                // non-empty, so the warning shows only when nothing matched.
                if (newgridareas.Count == 0 || IDIsEidt == "")
                {
                    XtraMessageBox.Show("请先设置表单数据显示区域GridAra，表头为其依赖属性");

                }
            }
        }

        /// <summary>
        /// 根据表头区设置，确定属性区
        /// </summary>
        /// <param name="hang">表头区开始行数</param>
        /// <param name="lie">表头区开始列数</param>
        /// <param name="hangcount">层级</param>
        /// <param name="liecount"></param>
        private void SetTextEdit(int hang, int lie, int hangcount, int liecount)
        {
            string activesheetname = ((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Name;
            Excel.Range Current = Globals.ThisAddIn.Selection;
            SearchCell search = new SearchCell();
            // One ArrayList comes back per row offset from hang, and its entries are used below as
            // column numbers in cell IDs.
            ArrayList[] gridheadcontent = search.SetBiaoTouXml(hangcount, liecount, hang, lie, true);
            // h runs from hang for as many rows as were returned, and h - hang indexes the array.
            for (int h = hang; h < gridheadcontent.Count() + hang; h++)
            {
                for (int l = 0; l < gridheadcontent[h - hang].Count; l++)
                {
                    // Skips the first entry of the first row. With hang 2 and rows [3,4] and [3]
                    // on sheet S, it marks S,2,4 and S,3,3 and leaves S,2,3.
                    if (h != hang || l != 0)
                    {
                        string ID = activesheetname + "," + h + "," + gridheadcontent[h - hang][l];
                        CellsAttribute ComArr = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, ID);
                        // A missing cell gets a new attribute tied to the header start through
                        // CurrentHang and CurrentLie. An existing one only has its Type set to
                        // "0".
                        if (ComArr == null)
                        {
                            CellsAttribute CA = new CellsAttribute();
                            CA.ID = ID;
                            CA.CurrentHang = hang;
                            CA.CurrentLie = lie;
                            CA.Type = "0";
                            Globals.ThisAddIn.vCellsAttributeCollection.Add(CA);
                        }
                        else
                        {
                            ComArr.Type = "0";
                        }
                    }
                }
            }
        }


        /// <summary>
        /// 设置数据表格展现方式
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SetFiled_Click(object sender, RibbonControlEventArgs e)
        {
            // Same lookup as SetHead_Click, but the selection's start and size are stored as the
            // matched area's Fields.
            if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null
            && Globals.ThisAddIn.vAttributeCustomTaskPane != null &&
            Globals.ThisAddIn.Selection != null)    //选中当前区域才执行操作
            {
                int Row = Globals.ThisAddIn.Selection.Row;
                int Column = Globals.ThisAddIn.Selection.Column;
                int mergerow = Globals.ThisAddIn.Selection.Rows.Count;     //数据区区行数
                int mergecolumn = Globals.ThisAddIn.Selection.Columns.Count;   //数据区区列数
                string activesheetname = ((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Name;
                string searchsourceResult = "";
                GridAreaCollection newgridareas = new GridAreaCollection();
                newgridareas = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection;
                if (newgridareas.Count > 0)
                {
                    foreach (GridArea item in newgridareas)
                    {
                        searchsourceResult = item.FindPoint(item.Position, activesheetname + "," + Row + "," + Column);
                        if (searchsourceResult != "")
                        {
                            GridView gv = new GridView();
                            gv.ID = searchsourceResult;
                            gv.Startlie = Column;
                            gv.Starthang = Row;
                            gv.Hangcount = mergerow;
                            gv.Liecount = mergecolumn;
                            Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection.
                                Find(newgridareas, item).Fields = gv;
                            // The note goes on the area's own anchor cell, not the selection's.
                            // item.ID is split as sheet,row,column, so "S,5,2" targets row 5,
                            // column 2 of the active sheet, and the sheet part is not used.
                            string[] ss = item.ID.Split(',');
                            Excel.Range rg1 = (Excel.Range)((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Cells[Convert.ToInt32(ss[1]), Convert.ToInt32(ss[2])];

                            // As for the header, an existing note is extended, here with 数据显示区已设置.
                            if (rg1.Comment != null)
                            {
                                string str = rg1.Comment.Text();
                                rg1.Comment.Delete();
                                rg1.AddComment(str + "\r\n" + "数据显示区已设置");
                                rg1.Comment.Shape.Height = rg1.Comment.Shape.Height + 40;
                            }

                            MessageBoxTimeOut MBT = new MessageBoxTimeOut();
                            MBT.Show("设置表单数据显示区成功", "交互信息", 1000);
                            break;
                        }
                    }
                }
                // Shown when there are no areas or no area held the selection's top-left cell.
                if (newgridareas.Count == 0 || searchsourceResult == "")
                {
                    XtraMessageBox.Show("请先设置表单数据显示区域GridAra，表头为其依赖属性");
                }

            }
        }


        /// <summary>
        /// 设置表尾区
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SetFoot_Click(object sender, RibbonControlEventArgs e)
        {
            // Same flow as SetFiled_Click, except a GridFoot is stored as the area's Foot and the
            // note grows by 60 points.
            if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null
              && Globals.ThisAddIn.vAttributeCustomTaskPane != null &&
              Globals.ThisAddIn.Selection != null)    //选中当前区域才执行操作
            {
                int Row = Globals.ThisAddIn.Selection.Row;
                int Column = Globals.ThisAddIn.Selection.Column;
                int mergerow = Globals.ThisAddIn.Selection.Rows.Count;     //表尾区行数
                int mergecolumn = Globals.ThisAddIn.Selection.Columns.Count;   //表尾区列数
                string activesheetname = ((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Name;
                string searchsourceResult = "";
                GridAreaCollection newgridareas = new GridAreaCollection();
                newgridareas = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection;
                if (newgridareas.Count > 0)
                {
                    foreach (GridArea item in newgridareas)
                    {
                        searchsourceResult = item.FindPoint(item.Position, activesheetname + "," + Row + "," + Column);
                        if (searchsourceResult != "")
                        {
                            GridFoot gv = new GridFoot();
                            gv.ID = searchsourceResult;
                            gv.Starthang = Row;
                            gv.Startlie = Column;
                            gv.Hangcount = mergerow;
                            gv.Liecount = mergecolumn;
                            Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection.
                                Find(newgridareas, item).Foot = gv;

                            string[] ss = item.ID.Split(',');
                            Excel.Range rg1 = (Excel.Range)((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Cells[Convert.ToInt32(ss[1]), Convert.ToInt32(ss[2])];

                            if (rg1.Comment != null)
                            {
                                string str = rg1.Comment.Text();
                                rg1.Comment.Delete();
                                rg1.AddComment(str + "\r\n" + "表尾已设置");
                                rg1.Comment.Shape.Height = rg1.Comment.Shape.Height + 60;
                            }
                            MessageBoxTimeOut MBT = new MessageBoxTimeOut();
                            MBT.Show("设置表尾成功", "交互信息", 1000);
                            break;
                        }
                    }
                }
                if (newgridareas.Count == 0 || searchsourceResult == "")
                {
                    XtraMessageBox.Show("请先设置表单数据显示区域GridAra，表头为其依赖属性");

                }

            }
        }

        /// <summary>
        /// 设置冻结列冻结哪一列或者哪几列
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SetFerrze_Click(object sender, RibbonControlEventArgs e)
        {
            // For each GridArea, every selected cell is checked. For each FindPoint hit, the
            // DataSourceField of the cell attribute it names is added to a comma list. The first
            // area that yields any fields gets FreezeFields, and Excel's panes are frozen.
            if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null
              && Globals.ThisAddIn.vAttributeCustomTaskPane != null &&
              Globals.ThisAddIn.Selection != null)    //选中当前区域才执行操作
            {
                string activesheetname = ((Excel.Worksheet)(Globals.ThisAddIn.Application).ActiveSheet).Name;
                int Row = Globals.ThisAddIn.Selection.Row;
                int Column = Globals.ThisAddIn.Selection.Column;
                int mergerow = Globals.ThisAddIn.Selection.Rows.Count;     //行数
                int mergecolumn = Globals.ThisAddIn.Selection.Columns.Count;   //列数
                GridAreaCollection newgridareas = new GridAreaCollection();
                newgridareas = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection;

                string fieldsCollection = "";    //冻结列
                string searchsourceResult = "";    //表单数据显示属性
                if (newgridareas.Count > 0)
                {
                    foreach (GridArea item in newgridareas)
                    {
                        for (int i = 0; i < mergerow; i++)
                        {
                            for (int j = 0; j < mergecolumn; j++)
                            {
                                // Each selected cell is tested, not only the top-left one, so a
                                // selection spanning several columns can collect several fields.
                                searchsourceResult = item.FindPoint(item.Position, activesheetname + "," + (Row + i) + "," + (Column + j));
                                if (searchsourceResult != "")
                                {
                                    // The lookup key is the FindPoint result, not the selected
                                    // cell's own ID.
                                    CellsAttribute ComArr = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, searchsourceResult);
                                    if (ComArr != null)
                                    {
                                        if (ComArr.DataSourceField != null)
                                        {
                                            fieldsCollection = fieldsCollection + ComArr.DataSourceField + ",";
                                        }
                                    }
                                }
                            }
                        }
                        if (fieldsCollection != "")
                        {
                            // Drops the trailing comma: fields A and B give "A,B," and then "A,B".
                            item.FreezeFields = fieldsCollection.Substring(0, fieldsCollection.Length - 1);
                            ((Excel.Range)((Excel.Worksheet)(Globals.ThisAddIn.Application).
                                ActiveSheet)  //对数据区数据加冻结
                                          .Cells[Row, Column + mergecolumn]).Select();
                            // FreezePanes freezes above and left of the active cell, here the cell
                            // just right of the selection on its first row. A selection at row 3,
                            // columns 2 to 3 keeps rows 1-2 and columns 1-3 fixed. The Select call
                            // above also moves the user's selection to that cell.
                            Globals.ThisAddIn.Application.ActiveWindow.FreezePanes = true;
                            MessageBoxTimeOut MBT = new MessageBoxTimeOut();
                            MBT.Show("冻结列设置成功", "交互信息", 1000);
                            break;
                        }
                    }
                }
                if (newgridareas.Count == 0 || searchsourceResult == "")
                {
                    XtraMessageBox.Show("请先设置表单数据显示区域GridAra，表头为其依赖属性");
                }
            }
        }

        #endregion

        #region 菜单导出、导入设计思路（暂时不用）

        /// <summary>
        /// 获取自定义字体格式XML
        /// </summary>
        /// <returns></returns>
        private XElement GetFontXml()
        {
            // Builds Fonts with one Font per entry in fontcollection. On any exception the message
            // is shown and the elements added so far are returned.
            XElement ParentEle = new XElement("Fonts");
            try
            {
                XElement xe;
                foreach (FontClass item in fontcollection)
                {
                    // Style alone is guarded because XAttribute does not accept a null value. A
                    // null in any other attribute throws and ends the loop early.
                    xe = new XElement("Font",     //每个Font保存在XML文件中
                       new XAttribute("ID", item.ID),    //字体格式id。
                       new XAttribute("Color", item.Color),   //字体颜色
                       new XAttribute("Family", item.Family),   //字体名称
                       new XAttribute("Size", item.Size),     //字体大小
                       new XAttribute("Style", item.Style == null ? "" : item.Style)    //字体样式：空白为Normal，可选值为Bold、Italic、Bold Italic
                        );
                    ParentEle.Add(xe);
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return ParentEle;
        }

        /// <summary>
        /// 获取自定义边框格式XML
        /// </summary>
        /// <returns></returns>
        private XElement GetBorderXml()
        {
            // Builds Borders with one Border per entry. Each side child is written only when its
            // LineStyle is not "-1".
            XElement ParentEle = new XElement("Borders");
            try
            {
                XElement xe, le, te, re, be;
                foreach (BordersClass item in bordersCollection)
                {
                    xe = new XElement("Border",    //每个Borders都对应一个border
                    new XAttribute("ID", item.ID)    //边框id
                         );

                    // Reset for each entry so a side from the previous border is not carried over.
                    le = te = re = be = null;
                    if (item.FourSideBorder[0].LineStyle != "-1")   //左侧边框
                    {
                        le = new XElement("LeftBorder",     //每个表格四周边框
                         new XAttribute("Color", item.FourSideBorder[0].Color),     //色彩
                         new XAttribute("LineStyle", item.FourSideBorder[0].LineStyle),     //线样式
                         new XAttribute("Weight", item.FourSideBorder[0].Weight)     //线粗细
                         );
                    }
                    if (item.FourSideBorder[1].LineStyle != "-1")    //上方边框
                    {
                        te = new XElement("TopBorder",     //每个表格四周边框
                         new XAttribute("Color", item.FourSideBorder[1].Color),     //色彩
                         new XAttribute("LineStyle", item.FourSideBorder[1].LineStyle),     //线样式
                         new XAttribute("Weight", item.FourSideBorder[1].Weight)     //线粗细
                         );
                    }
                    if (item.FourSideBorder[2].LineStyle != "-1")   //右侧边框
                    {
                        re = new XElement("RightBorder",     //每个表格四周边框
                         new XAttribute("Color", item.FourSideBorder[2].Color),     //色彩
                         new XAttribute("LineStyle", item.FourSideBorder[2].LineStyle),     //线样式
                         new XAttribute("Weight", item.FourSideBorder[2].Weight)     //线粗细
                         );
                    }
                    if (item.FourSideBorder[3].LineStyle != "-1")     //下方边框
                    {
                        be = new XElement("BottomBorder",     //每个表格四周边框
                         new XAttribute("Color", item.FourSideBorder[3].Color),     //色彩
                         new XAttribute("LineStyle", item.FourSideBorder[3].LineStyle),     //线样式
                         new XAttribute("Weight", item.FourSideBorder[3].Weight)     //线粗细
                         );
                    }
                    // A border with no sides is still written, as an empty Border holding only its
                    // ID. Otherwise children go in left, top, right, bottom order, so setting only
                    // indexes 1 and 3 gives TopBorder then BottomBorder.
                    if (le == null && te == null && re == null && be == null)
                    {
                        ParentEle.Add(xe);
                        continue;
                    }
                    if (le != null)
                    {
                        xe.Add(le);
                    }
                    if (te != null)
                    {
                        xe.Add(te);
                    }
                    if (re != null)
                    {
                        xe.Add(re);
                    }
                    if (be != null)
                    {
                        xe.Add(be);
                    }
                    ParentEle.Add(xe);
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return ParentEle;
        }

        /// <summary>
        /// 获取自定义文本样式XML
        /// </summary>
        /// <returns></returns>
        private XElement GetTextStyleXml()
        {
            // Same pattern for TextStyles: one TextStyle per entry with ID, Align, Valign and
            // WordWrap; a failure returns the part built so far.
            XElement ParentEle = new XElement("TextStyles");
            try
            {
                XElement xe;
                foreach (TextStyleClass item in textStyleCollection)
                {
                    xe = new XElement("TextStyle",     //每个TextStyle保存在XML文件中
                       new XAttribute("ID", item.ID),    //文本样式格式id。
                       new XAttribute("Align", item.Align),   //对齐方式==水平居中
                       new XAttribute("Valign", item.Valign),   //垂直居中
                       new XAttribute("WordWrap", item.WordWrap)     //是否换行
                        );
                    ParentEle.Add(xe);
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return ParentEle;
        }

        /// <summary>
        /// 获取自定义图片格式XML
        /// </summary>
        /// <returns></returns>
        private XElement GetImageXml()
        {
            // Images holds alternating pairs: each Image, with ImageValue as its content, is
            // followed by an ImageStyle whose ID counts up from ImageStyle0. Three images give
            // Image, ImageStyle0, Image, ImageStyle1, Image, ImageStyle2.
            XElement ParentEle = new XElement("Images");
            try
            {
                int imageStyle = 0;
                foreach (ImageClass item in GongNengHanshu.ImgClsCollection)
                {
                    XElement xe = new XElement("Image",     //每个Image保存在XML文件中
                       new XAttribute("ID", item.ImageID),     //图片id
                       new XAttribute("Name", item.ImageName),    //图片名字
                       item.ImageValue     //图片信息
                        );
                    XElement poie = new XElement("ImageStyle",     //每个背景图位置保存
                        new XAttribute("ID", "ImageStyle" + imageStyle),//背景图位置集合，与背景图逐一对应
                        new XElement("EnableImage", new XAttribute("ImageID", item.ImageStyleID))
                         //背景图位置
                         );
                    // The counter advances once per image, so the Nth ImageStyle always follows
                    // the Nth Image.
                    imageStyle++;
                    ParentEle.Add(xe);
                    ParentEle.Add(poie);
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return ParentEle;
        }

        /// <summary>
        /// 获取自定义背景色XML
        /// </summary>
        /// <returns></returns>
        private XElement GetBgColorXml()
        {
            // One BackgroundColor per entry with ID and Color; a failure returns the part built so
            // far.
            XElement ParentEle = new XElement("BackgroundColors");
            try
            {
                XElement xe;
                foreach (BgColorClass item in bgColorCollection)
                {
                    xe = new XElement("BackgroundColor",     //每个颜色保存在xml文件中
                       new XAttribute("ID", item.ID),     //颜色id
                       new XAttribute("Color", item.BackgroundColor)//颜色内容
                        );
                    ParentEle.Add(xe);
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return ParentEle;
        }

        /// <summary>
        /// 获取自定义页面布局XML
        /// </summary>
        /// <returns></returns>
        private XElement GetPagesSetupXml()
        {
            // PageLayout holds a PageSetup followed by a Print element for each entry, as sibling
            // pairs in that order.
            XElement ParentEle = new XElement("PageLayout");
            try
            {
                XElement PS, Pr;
                //页面布局
                foreach (PrintSetup item in psCollection)
                {
                    // Footer reuses the LeftHeader, CenterHeader and RightHeader attribute names
                    // for its three parts, with FootMargin in place of HeadMargin.
                    PS = new XElement("PageSetup",     //打印设置
                         new XAttribute("TopMargin", item.PageSetup.TopMargin),     //上边距
                         new XAttribute("BottomMargin", item.PageSetup.BottomMargin),   //下边距
                         new XAttribute("LeftMargin", item.PageSetup.LeftMargin),     //左边距
                         new XAttribute("RightMargin", item.PageSetup.RightMargin),    //右边距
                         new XElement("Header",     //页头设置
                           new XAttribute("HeadMargin", item.PageSetup.Header.HeadMargin),   //页头边距
                           new XAttribute("LeftHeader", item.PageSetup.Header.LeftHeader), //左上角页眉设置
                           new XAttribute("CenterHeader", item.PageSetup.Header.CenterHeader), //中间页眉
                           new XAttribute("RightHeader", item.PageSetup.Header.RightHeader)   //右上角页眉
                         ),
                         new XElement("Footer",     //页尾设置
                           new XAttribute("FootMargin", item.PageSetup.Footer.FootMargin),   //页脚边距
                           new XAttribute("LeftHeader", item.PageSetup.Footer.LeftHeader), //左下脚页脚设置
                           new XAttribute("CenterHeader", item.PageSetup.Footer.CenterHeader), //中间页脚设置
                           new XAttribute("RightHeader", item.PageSetup.Footer.RightHeader)   //右下脚页脚设置
                         )

                       );
                    Pr = new XElement("Print",     //打印设置
                           new XAttribute("PrintDirection", item.Print.PrintDirection),     //打印方向
                           new XAttribute("PrintSize", item.Print.PrintSize)    //打印大小

                         );
                    ParentEle.Add(PS);
                    ParentEle.Add(Pr);
                }
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show(ex.Message);
            }
            return ParentEle;
        }

        #endregion
    }
}
