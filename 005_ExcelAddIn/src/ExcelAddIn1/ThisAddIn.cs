/*
 * Holds the state of an Excel report designer and reacts to worksheet events to map data-source
 * fields and components onto cells. InitConnect fills the connection fields from an XML parameter
 * file. Worksheet_DYLHSelectionChange records the selected cell, then uses flags on the
 * data-source panel to choose a path: a component drop, one of four data drops (label and field or
 * field only, horizontal or vertical), or showing the cell's attributes. Each drop writes cell
 * text and replaces any CellsAttribute record with the same "sheet,row,col" ID in
 * vCellsAttributeCollection. Host start-up runs Initialize and then FinishInitialization, which
 * attaches the Startup and Shutdown handlers.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using Microsoft.Office;
using Office = Microsoft.Office.Core;
using Microsoft.Office.Interop.Excel;
using Excel = Microsoft.Office.Interop.Excel;
using DevExpress.XtraEditors;
using System.Drawing;
using System.Xml.Linq;
using Utils;
using ExcelAddIn1;
using System.IO;
using ChartCustom;
using ExcelAddIn1.单元格属性类;

namespace ExcelAddIn1
{
    [Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)]
    [System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name = "FullTrust")]
    public sealed partial class ThisAddIn : Microsoft.Office.Tools.AddIn, Microsoft.VisualStudio.Tools.Office.IOfficeEntryPoint, Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint
    {
        /// <summary>
        /// Copied from the DataSource element by InitConnect and stays empty until a parameter file
        /// with a non-empty BBID has been read.
        /// </summary>
        public string DataSource = "";

        /// <summary>
        /// Both task panes are tested for null. WorkbookBeforeClose needs either one to switch
        /// alerts off, and SelSetCellAtrribute needs both, plus Selection, before it shows any
        /// attributes.
        /// </summary>
        public Microsoft.Office.Tools.CustomTaskPane vDataSourceCustomTaskPane;//自定义面板
        public Microsoft.Office.Tools.CustomTaskPane vAttributeCustomTaskPane;//自定义面板
        /// <summary>
        /// Holds one CellsAttribute per ID in the form sheetName,row,col, for example "Sheet1,3,2".
        /// Every drop path here removes a record found for the same ID before adding the new one,
        /// so those paths keep the IDs unique.
        /// </summary>
        public CellsAttributeCollection vCellsAttributeCollection = new CellsAttributeCollection();//单元格属性

        /// <summary>
        /// The selection handler dereferences this panel on every call, so it must be assigned
        /// before the first selection change. Its IsDrap, IsDrapCompoent and SelectedNode values
        /// pick the branch the handler takes.
        /// </summary>
        public DataSourceControl vDataUserControl;

        /// <summary>
        /// Only DisplayComopentAttribute reads this collection, and only for the "Chart" component
        /// name.
        /// </summary>
        public ChartCollection vChartAttributeCollection = new ChartCollection();
        public Dictionary<string, XElement> DicComopent;
        /// <summary>
        /// Keyed by the same sheet,row,col ID as the cell records. The presence of a key decides
        /// whether LoadChartAttrbute receives that ID or an empty string as its first argument.
        /// </summary>
        public Dictionary<string, XElement> ComopentCollection = new Dictionary<string, XElement>();//控件集合
        public Dictionary<string, string> NodeIdAndName = new Dictionary<string, string>();
        /// <summary>
        /// Starts false; nothing in this class sets it.
        /// </summary>
        public bool IsComplete = false;//是否加载控件完成
        public ImportXml importXml;




        public string FirstParh = "";
        #region 加载文件位置的信息
        /// <summary>
        /// These connection fields and XTID and repId are assigned together by InitConnect, in
        /// element order. If an element is missing, the fields assigned before it keep their new
        /// values.
        /// </summary>
        public string IP = "";
        public string Service = "";
        public string Port = "";
        public string FtpIP = "";
        public string FtpUser = "";
        public string FtpPwd = "";
        public string XTID = "";
        public string repId = "";

        public string strReport;

        #endregion

        public string reportInfoPath;
        public string savePath;
        /// <summary>
        /// Returns true only when the parameter file exists, its BBID element is non-empty, and all
        /// nine elements are read. A missing file or an empty BBID returns false without changing
        /// any field.
        /// </summary>
        public bool InitConnect()
        {
            bool isLoaded = false;
            try
            {
                // InitParameterPath is read through the type name, so it is a static member shared
                // by all instances.
                string path = ThisAddIn.InitParameterPath;
                if (File.Exists(path))
                {
                    XElement elementinfo = XElement.Load(path);
                    // A missing BBID element makes Element return null, and reading .Value then
                    // throws, which sends control to the catch. An empty BBID takes the false
                    // branch and leaves every field unchanged.
                    if (elementinfo.Element("BBID").Value == null || elementinfo.Element("BBID").Value == "")
                    {
                        isLoaded = false;
                    }
                    else
                    {
                        // XTID, ServeIP, ServeID, ServePort, FtpIP, FtpUser, FtpPwd and DataSource
                        // must all exist too. The first missing one throws at this point in the
                        // sequence and ends the method through the catch.
                        this.XTID = elementinfo.Element("XTID").Value;
                        this.repId = elementinfo.Element("BBID").Value;
                        this.IP = elementinfo.Element("ServeIP").Value;
                        this.Service = elementinfo.Element("ServeID").Value;
                        this.Port = elementinfo.Element("ServePort").Value;
                        this.FtpIP = elementinfo.Element("FtpIP").Value;
                        this.FtpUser = elementinfo.Element("FtpUser").Value;
                        this.FtpPwd = elementinfo.Element("FtpPwd").Value;
                        this.DataSource = elementinfo.Element("DataSource").Value;

                        // The notice goes through the timed message box helper with 500 as its
                        // duration argument. isLoaded becomes true only after this call returns.
                        功能函数.MessageBoxTimeOut timeOutMsg = new 功能函数.MessageBoxTimeOut();
                        timeOutMsg.Show("加载设计器成功", "加载信息", 500);
                        isLoaded = true;
                    }
                }
                // The try returns false for a missing file, because isLoaded is initialised to
                // false and only the full success path changes it.
                return isLoaded;
            }
            catch (Exception ex)
            {
                // isLoaded is still false whenever this catch runs, because the only assignment of
                // true is the last statement before the return. Every failure therefore shows the
                // message and reports false.
                XtraMessageBox.Show("创建连接，获取参数失败：" + ex.Message);
                return isLoaded;
            }
        }

        /// <summary>
        /// Compares name against every running process name, ignoring case, and stops at the first
        /// exact match. An empty name skips the scan and returns false, and a null name throws at
        /// ToUpper.
        /// </summary>
        bool FindProgress(String name)
        {
            bool isHave = false;

            // Process.ProcessName has no ".exe" suffix, so the caller must pass the bare name:
            // "excel" matches a process named EXCEL, but "excel.exe" never matches.
            name = name.ToUpper();  //大小写无关 
            if (name.Length > 0)   //有数据 
            {
                // This is a snapshot taken once. Processes that start after this call are not
                // seen, and ones that exit during the loop can throw when their name is read.
                System.Diagnostics.Process[] localByName = System.Diagnostics.Process.GetProcesses();
                foreach (System.Diagnostics.Process process in localByName)
                {
                    try
                    {
                        // Equality is exact after upper-casing, so a prefix such as "EXC" does not
                        // match "EXCEL".
                        if (process.ProcessName.ToUpper() == name)
                        {
                            isHave = true;
                            break;  //找到就不要再循环了 
                        }
                    }
                    catch (System.Exception ex)
                    {
                        // A failure reading one process shows a notice with 1000 as its duration
                        // argument and the loop moves on. One unreadable process does not stop the
                        // search or change isHave.
                        功能函数.MessageBoxTimeOut timeOutMsg = new 功能函数.MessageBoxTimeOut();
                        timeOutMsg.Show(ex.Message, "提示", 1000);
                    }
                }
            }
            return isHave;
        }



        #region 基本属性和加载
        #region 操作Excle
        /// <summary>
        /// 当前行数
        /// </summary>
        public int sRow = 1;
        /// <summary>
        /// 当前列数
        /// </summary>
        public int sCol = 1;

        /// <summary>
        /// Defaults to false. In the selection handler, true sends a data drag to the
        /// label-and-field methods and false to the field-only _Datasource methods.
        /// </summary>
        public bool DargWay;
        /// <summary>
        /// Built as the text from GongNengHanshu.ExcelColumnConvert for the first column, followed
        /// by the first row number of the selection.
        /// </summary>
        public string Position;   //所选区域的位置    
        /// <summary>
        /// Holds the last range passed to the selection handler. SelSetCellAtrribute does nothing
        /// while this is null.
        /// </summary>
        public Excel.Range Selection;//所选区域         
        /// <summary>
        /// rowMaxCnt and colMaxCnt hold the size of the last selection. Selecting B3:D5 gives 3 and
        /// 3, while sRow and sCol become 3 and 2.
        /// </summary>
        public int rowMaxCnt = 0;   //行
        public int colMaxCnt = 0;   //列

        public Excel.Application m_objExcel;
        public Excel.Workbooks m_objBooks;
        public Excel._Workbook m_objBook;
        public Excel.Sheets m_objSheets;
        public Excel._Worksheet m_objSheet;

        /// <summary>
        /// Set by WorkbookBeforeClose to the closing workbook's Path, a backslash and its Name.
        /// Shutdown deletes that file only when its folder equals Application.Path.
        /// </summary>
        private string openPath = "";
        #endregion

        private void eventInterface_WorkbookOpen(Excel.Workbook Wb)
        {
        }

        public System.Reflection.Missing miss = System.Reflection.Missing.Value;
        public Report report;
        /// <summary>
        /// 自定义拖动停靠面板VisibleChanged事件
        /// </summary>
        private void vDataSourceCustomTaskPane_VisibleChanged(object sender, EventArgs e)
        {
            // Only the change to hidden acts: a MyRibbon is constructed and its ReportPanel image
            // is set. Showing the pane does nothing here.
            if (!vDataSourceCustomTaskPane.Visible)
            {
                MyRibbon MyRibbon = new MyRibbon();
                MyRibbon.ReportPanel.Image = Properties.Resources._1268963744_hide;
            }
        }
        #endregion
        #region  EXCEl组件事件


        /// <summary>
        /// 工作簿关闭之前
        /// </summary>
        /// <param name="Wb"></param>
        /// <param name="Cancel"></param>
        private void eventInterface_WorkbookBeforeClose(Excel.Workbook Wb, ref bool Cancel)
        {
            // When either task pane exists, alerts are turned off so Excel closes without prompts,
            // and the workbook's full path is kept for shutdown. Cancel is never set, so the close
            // always proceeds. An unsaved workbook has an empty Path, which gives "\" followed by
            // the name.
            if (vAttributeCustomTaskPane != null || vDataSourceCustomTaskPane != null)
            {
                //允许导航删除工作表
                Application.DisplayAlerts = false;
                // A later close overwrites this value, so only the last workbook closed while a
                // pane existed can be deleted at shutdown.
                openPath = Wb.Path + "\\" + Wb.Name;
            }
            else
            {
                Application.DisplayAlerts = true;
            }
        }

        /// <summary>
        /// 单元格选择事件
        /// </summary>
        /// <param name="Sh"></param>
        /// <param name="Target"></param>
        private void Worksheet_DYLHSelectionChange(object Sh, Excel.Range Target)
        {
            // Row and Column of a multi-cell range belong to its top-left cell. Every drop method
            // anchors at that cell, whatever the size of the selection.
            sRow = Target.Row; sCol = Target.Column;
            Position = GongNengHanshu.ExcelColumnConvert(Target.Column).ToString() + Target.Row.ToString();
            // The status bar shows the numeric row and column of the anchor cell, for example row
            // 3 column 2 for B3.
            this.Application.StatusBar = "当前单元格为:(行" + sRow + "列" + sCol + ")";
            rowMaxCnt = Target.Rows.Count;
            colMaxCnt = Target.Columns.Count;
            Selection = Target;
            //是组件拖动
            if (vDataUserControl.IsDrapCompoent)
            {
                // The selected node must be a TreeNodeCompt, or the cast throws. The flag is
                // cleared only after DropCompoent returns, so an exception there leaves the
                // component drag pending for the next selection.
                string Id = ((TreeNodeCompt)vDataUserControl.SelectedNode).ID;
                DropCompoent(Id);
                vDataUserControl.IsDrapCompoent = false;
            }
            else//是数据拖动
            {
                //列拖动
                if (vDataUserControl.IsDrap)
                {
                    //单元格位置拖动
                    if (DargWay)
                    {
                        //数据源中单元格拖动
                        if (!Globals.Ribbons.MyRibbon.TbtnVertMapping.Checked)
                        {
                            // This path writes labels and fields across one row. IsDrap is cleared
                            // inside the drop method and not here, so an early return or a caught
                            // exception there leaves the drag active for the next selection
                            // change.
                            DropSetCellAtrribute();
                        }
                        else//垂直
                        {
                            // With vertical mapping checked, the labels run down the anchor column
                            // and each field sits in the column to its right.
                            VDropSetCellAtrribute();
                        }
                    }
                    else//列拖动
                    {
                        //数据源中单元格拖动
                        if (!Globals.Ribbons.MyRibbon.TbtnVertMapping.Checked)
                        {
                            // In a column drag, only field references are written, one per column
                            // across the anchor row.
                            DropSetCellAtrribute_Datasource();
                        }
                        else//垂直拖动
                        {
                            // The vertical form of the column drag writes field references down
                            // the anchor column.
                            VDropSetCellAtrribute_Datasource();
                        }
                    }
                }
                else//单元格属性
                {
                    // With no drag pending, the cell's stored attributes are shown, and a blank
                    // record is created when none exists.
                    SelSetCellAtrribute();
                }
            }
        }

        /// <summary>
        /// 拖拽组件
        /// </summary>
        /// <param name="id"></param>
        public void DropCompoent(string id)
        {
            // Builds a Type "2" record with Iscomponents set, named after the dragged node's text,
            // with ID sheet,sRow,sCol. It replaces any record at that cell, whether data or
            // component, then loads the component's properties into the cell property grid.
            string tableName = ((Worksheet)Application.ActiveSheet).Name;
            CellsAttribute cellsAttribute = new CellsAttribute();
            cellsAttribute.Iscomponents = true;
            cellsAttribute.Type = "2";
            cellsAttribute.Componentname = vDataUserControl.SelectedNode.Text;

            cellsAttribute.ID = tableName + "," + sRow.ToString() + "," + sCol.ToString();


            // Both branches end in the same LoadChartAttrbute call. The only difference is whether
            // an existing record at this ID is removed before the new one is added.
            CellsAttribute cellsAttrib = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, cellsAttribute.ID);
            if (cellsAttrib != null)
            {
                Globals.ThisAddIn.vCellsAttributeCollection.Remove(cellsAttrib);
                Globals.ThisAddIn.vCellsAttributeCollection.Add(cellsAttribute);
                AnalsCompoent analsComopent = new AnalsCompoent();
                // When ComopentCollection already has this cell ID, the ID is passed as the source
                // so existing settings can load. Otherwise an empty source is passed with the cell
                // ID as the target.
                if (ComopentCollection.ContainsKey(cellsAttribute.ID))
                {
                    analsComopent.LoadChartAttrbute(cellsAttribute.ID, cellsAttribute.ID, vDataUserControl.vAttributeEditor.propertyGECell);
                }
                else
                {
                    analsComopent.LoadChartAttrbute("", cellsAttribute.ID, vDataUserControl.vAttributeEditor.propertyGECell);
                }
            }
            else
            {
                Globals.ThisAddIn.vCellsAttributeCollection.Add(cellsAttribute);
                string component = ((TreeNodeCompt)vDataUserControl.SelectedNode).ID;
                AnalsCompoent analsComopent = new AnalsCompoent();
                if (ComopentCollection.ContainsKey(cellsAttribute.ID))
                {
                    analsComopent.LoadChartAttrbute(cellsAttribute.ID, cellsAttribute.ID, vDataUserControl.vAttributeEditor.propertyGECell);
                }
                else
                {
                    analsComopent.LoadChartAttrbute("", cellsAttribute.ID, vDataUserControl.vAttributeEditor.propertyGECell);
                }
            }
        }
        /// <summary>
        /// 关闭工作簿之后发生
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void ThisAddIn_Shutdown(object sender, EventArgs e)
        {
            // Application.Path is the folder of the running Excel executable, read here before
            // Application is set to null.
            var fullFileName = (string)Application.Path;

            try
            {
                bool AlertSetting = Application.DisplayAlerts;
                // Alerts are turned on before the workbooks close, so Excel can show its usual
                // prompts during Workbooks.Close.
                Application.DisplayAlerts = true;
                // The task pane collection is disposed before Excel is told to quit. OnShutdown
                // also disposes the same collection.
                CustomTaskPanes.Dispose();
                Application.Workbooks.Close();
                Application.Quit();

                #region 关闭Excel
                // Clears the add-in's Application reference after Quit.
                Globals.ThisAddIn.Application = null;
                #endregion
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                // The finally block runs even when closing threw. File.Exists is tested first, so
                // an empty openPath never reaches Substring. For a path D\a.xlsx the folder
                // compared is D, and the file is deleted only when D equals Excel's own folder.
                if (File.Exists(openPath) && openPath.Substring(0, openPath.LastIndexOf('\\')) == fullFileName)
                {
                    File.Delete(openPath);
                }
                // Forcing a collection and waiting for finalizers lets the COM wrappers released
                // above be finalized before the add-in unloads.
                System.GC.Collect();
                System.GC.WaitForPendingFinalizers();
            }
        }

        
        #endregion
        #region 单元格类型
        /// <summary>
        /// 单元格本身为获取数据源的属性值的单元格
        /// </summary>
        public void DropSetCellAtrribute()
        {
            // A node with a non-null DataSource uses the panel's multi-selection and checks each
            // dataset first. A node without one is treated as a group and expands every item under
            // that node's text, with no check. Both write a label row with a locked field row
            // beneath it.
            if (Globals.ThisAddIn.vDataUserControl.SelectedNode.DataSource != null)//指标不为空           
            {
                try
                {
                    #region 指标拖拽 根据数据项个数，报表增加字段及属性
                    // j is the column offset from the anchor. With sRow 2, sCol 3 and values "T.A"
                    // and "T.B", the labels go to (2,3) and (2,4), "~A" and "~B" go to (3,3) and
                    // (3,4), and the records get IDs sheet,2,3 / sheet,3,3 / sheet,2,4 /
                    // sheet,3,4.
                    int j = 0;
                    string tableName = ((Worksheet)Application.ActiveSheet).Name;
                    bool[] select = new bool[2];
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = new Dictionary<DataSourceControl.TreeNodeL, string>();
                    // The dictionary built on the line above is replaced straight away; only the
                    // result of GetSelectNodes is iterated.
                    ChoseSourceNpdes = vDataUserControl.GetSelectNodes();

                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        // Each value is expected to look like dataset.field. The text before the
                        // first dot is checked against the grid, and the text after it becomes the
                        // field name. A value with no dot throws at index 1 and is caught below,
                        // with earlier columns already written.
                        string[] strandmouint = c.Value.Split('.');
                        // The grid is asked whether this dataset may go into the target cell. When
                        // select[0] is true and select[1] is false, the drop stops: the anchor
                        // cell is cleared, the tree selection is emptied, and the method returns
                        // with IsDrap still set and columns from earlier passes kept.
                        select = vDataUserControl.vAttributeEditor.SetMessageByOtherSjyEnterNowGrid(sRow, sCol + j, strandmouint[0]);
                        if (select[0] && !select[1])
                        {
                            ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Application.ActiveSheet).Cells[sRow, sCol]).Value2 = "";
                            vDataUserControl.treeViewRep.SelectedNodes.Clear();
                            return;
                        }
                        #region 设置数据集名称 和字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow, sCol + j]).Value2 = c.Key.Text;
                        #endregion
                        #region 单元格属性修改（）
                        // The label cell gets a Type "0" record with no DataSourceField, placed at
                        // sheet,sRow,sCol+j.
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        cellsAttribute.ID = tableName + "," + sRow.ToString() + "," + (sCol + j).ToString();

                        cellsAttribute.CurrentHang = sRow;
                        cellsAttribute.CurrentLie = sCol + j;
                        cellsAttribute.Type = "0";
                        // The int is concatenated straight into the string, which gives the same
                        // text as the ToString form used for the ID. Remove then Add ensures the
                        // new record replaces the old one for that cell.
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + sRow + "," + (sCol + j));
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        #region 填字段属性
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + 1, sCol + j]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + 1, sCol + j]).Locked = true;
                        // The cell under the label holds "~" plus the field name and is marked
                        // Locked, which Excel enforces only while the sheet is protected. Its Type
                        // "1" record keeps the full dataset.field value in DataSourceField.
                        CellsAttribute cellsAttributedataitem = new CellsAttribute();
                        cellsAttributedataitem.ID = tableName + "," + (sRow + 1).ToString() + "," + (sCol + j).ToString();
                        cellsAttributedataitem.CurrentHang = (sRow + 1);
                        cellsAttributedataitem.CurrentLie = sCol + j;
                        cellsAttributedataitem.DataSourceField = c.Value;
                        cellsAttributedataitem.Type = "1";
                        CellsAttribute dataitemcellatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + 1).ToString() + "," + (sCol + j).ToString());
                        if (dataitemcellatribute != null)
                        {
                            vCellsAttributeCollection.Remove(dataitemcellatribute);
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    // Any exception stops the loop where it happened. Cells and records written
                    // before it stay, and IsDrap is not reset.
                    XtraMessageBox.Show(ex.Message);
                }
            }
            else //分组不展开
            {
                try
                {
                    int j = 0;
                    string tableName = ((Excel.Worksheet)Application.ActiveSheet).Name;
                    // Groups go through GetSelectSjy, keyed by the selected node's text. This
                    // branch does not call SetMessageByOtherSjyEnterNowGrid, so it has no way to
                    // abort.
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = Globals.ThisAddIn.vDataUserControl.GetSelectSjy(Globals.ThisAddIn.vDataUserControl.SelectedNode.Text);
                    #region 分组拖拽 根据数据项个数，报表增加字段及属性
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        string[] strandmouint = c.Value.Split('.');
                        #region 设置数据集名称 和字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow, sCol + j]).Value2 = c.Key.Text;
                        #endregion
                        #region 单元格属性修改（）
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        cellsAttribute.ID = tableName + "," + sRow.ToString() + "," + (sCol + j).ToString();

                        cellsAttribute.CurrentHang = sRow;
                        cellsAttribute.CurrentLie = sCol + j;
                        cellsAttribute.Type = "0";
                        // As in the first branch, an existing record for the label cell is
                        // replaced, not duplicated.
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + sRow + "," + (sCol + j));
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        #region 填字段属性
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + 1, sCol + j]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + 1, sCol + j]).Locked = true;
                        CellsAttribute cellsAttributedataitem = new CellsAttribute();
                        cellsAttributedataitem.ID = tableName + "," + (sRow + 1).ToString() + "," + (sCol + j).ToString();
                        cellsAttributedataitem.CurrentHang = (sRow + 1);
                        cellsAttributedataitem.CurrentLie = sCol + j;
                        cellsAttributedataitem.DataSourceField = c.Value;
                        cellsAttributedataitem.Type = "1";
                        CellsAttribute dataitemcellatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + 1).ToString() + "," + (sCol + j).ToString());
                        if (dataitemcellatribute != null)
                        {
                            vCellsAttributeCollection.Remove(dataitemcellatribute);
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    XtraMessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// 单元格本身为获取数据源的属性值的单元格（垂直扩展）
        /// </summary>
        public void VDropSetCellAtrribute()
        {
            // Same as DropSetCellAtrribute, except j moves down rows: the label goes to (sRow+j,
            // sCol) and the field to (sRow+j, sCol+1). With sRow 2, sCol 3 and two values, labels
            // land in (2,3) and (3,3) and fields in (2,4) and (3,4).
            if (Globals.ThisAddIn.vDataUserControl.SelectedNode.DataSource != null)//指标不为空           
            {
                try
                {
                    #region 指标拖拽 根据数据项个数，报表增加字段及属性
                    int j = 0;
                    string tableName = ((Worksheet)Application.ActiveSheet).Name;
                    bool[] select = new bool[2];
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = new Dictionary<DataSourceControl.TreeNodeL, string>();
                    ChoseSourceNpdes = vDataUserControl.GetSelectNodes();
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        string[] strandmouint = c.Value.Split('.');
                        // The dataset check uses the label cell of this row, (sRow+j, sCol).
                        select = vDataUserControl.vAttributeEditor.SetMessageByOtherSjyEnterNowGrid(sRow + j, sCol, strandmouint[0]);
                        if (select[0] && !select[1])
                        {
                            ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Application.ActiveSheet).Cells[sRow, sCol]).Value2 = "";
                            // On a refused dataset, only the anchor cell (sRow, sCol) is cleared,
                            // even when j points several rows lower. Rows already written stay.
                            vDataUserControl.treeViewRep.SelectedNodes.Clear();
                            return;
                        }
                        #region 设置数据集名称 和字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol]).Value2 = c.Key.Text;
                        #endregion
                        #region 单元格属性修改（）
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        // Label records use the row offset, with IDs sheet,sRow+j,sCol and Type
                        // "0".
                        cellsAttribute.ID = tableName + "," + (sRow + j).ToString() + "," + sCol.ToString();
                        cellsAttribute.CurrentHang = (sRow + j);
                        cellsAttribute.CurrentLie = sCol;
                        cellsAttribute.Type = "0";
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + j).ToString() + "," + sCol);
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        #region 填字段属性
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol + 1]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol + 1]).Locked = true;
                        CellsAttribute cellsAttributedataitem = new CellsAttribute();
                        // The field record sits one column to the right of its label, at
                        // sheet,sRow+j,sCol+1, with Type "1" and the full dataset.field value.
                        cellsAttributedataitem.ID = tableName + "," + (sRow + j).ToString() + "," + (sCol + 1).ToString();
                        cellsAttributedataitem.CurrentHang = (sRow + j);
                        cellsAttributedataitem.CurrentLie = sCol + 1;
                        cellsAttributedataitem.DataSourceField = c.Value;
                        cellsAttributedataitem.Type = "1";
                        CellsAttribute dataitemcellatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + j).ToString() + "," + (sCol + 1).ToString());
                        if (dataitemcellatribute != null)
                        {
                            vCellsAttributeCollection.Remove(dataitemcellatribute);
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    XtraMessageBox.Show(ex.Message);
                }
            }
            else //分组不展开
            {
                try
                {
                    int j = 0;
                    string tableName = ((Excel.Worksheet)Application.ActiveSheet).Name;
                    // The group branch of the vertical layout expands the node by its text and has
                    // no dataset check.
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = Globals.ThisAddIn.vDataUserControl.GetSelectSjy(Globals.ThisAddIn.vDataUserControl.SelectedNode.Text);
                    #region 分组拖拽 根据数据项个数，报表增加字段及属性
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        string[] strandmouint = c.Value.Split('.');
                        #region 设置数据集名称 和字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol]).Value2 = c.Key.Text;
                        #endregion
                        #region 单元格属性修改（）
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        // IDs follow the same row-offset scheme as the first branch, so repeating
                        // a drop at the same anchor replaces records instead of adding new ones.
                        cellsAttribute.ID = tableName + "," + (sRow + j).ToString() + "," + sCol.ToString();

                        cellsAttribute.CurrentHang = (sRow + j);
                        cellsAttribute.CurrentLie = sCol;
                        cellsAttribute.Type = "0";
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + j).ToString() + "," + sCol);
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        #region 填字段属性
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol + 1]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol + 1]).Locked = true;
                        CellsAttribute cellsAttributedataitem = new CellsAttribute();
                        cellsAttributedataitem.ID = tableName + "," + (sRow + j).ToString() + "," + (sCol + 1).ToString();
                        cellsAttributedataitem.CurrentHang = (sRow + j);
                        cellsAttributedataitem.CurrentLie = sCol + 1;
                        cellsAttributedataitem.DataSourceField = c.Value;
                        cellsAttributedataitem.Type = "1";
                        CellsAttribute dataitemcellatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + j).ToString() + "," + (sCol + 1).ToString());
                        if (dataitemcellatribute != null)
                        {
                            vCellsAttributeCollection.Remove(dataitemcellatribute);
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttributedataitem);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    XtraMessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// 类型：单元格字段对应的拖拽属性（原始拖拽）
        /// </summary>
        public void DropSetCellAtrribute_Datasource()
        {
            //列数据拖动
            #region 指标拖拽 根据数据项个数，报表增加字段及属性
            if (Globals.ThisAddIn.vDataUserControl.SelectedNode.DataSource != null)//指标不为空           
            {
                // Writes field references only, with no label row. Each cell (sRow, sCol+j) gets
                // "~field", is locked, and gets a Type "1" record holding the full dataset.field
                // value. For example, "T.A" and "T.B" at anchor (2,3) fill (2,3) and (2,4).
                try
                {

                    int j = 0;
                    string tableName = ((Worksheet)Application.ActiveSheet).Name;
                    bool[] select = new bool[2];
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = new Dictionary<DataSourceControl.TreeNodeL, string>();
                    ChoseSourceNpdes = vDataUserControl.GetSelectNodes();
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {

                        string[] strandmouint = c.Value.Split('.');
                        // The dataset check runs before anything is written to the target cell. A
                        // refusal clears only the anchor cell and returns, leaving IsDrap set.
                        select = vDataUserControl.vAttributeEditor.SetMessageByOtherSjyEnterNowGrid(sRow, sCol + j, strandmouint[0]);
                        if (select[0] && !select[1])
                        {
                            ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Application.ActiveSheet).Cells[sRow, sCol]).Value2 = "";
                            vDataUserControl.treeViewRep.SelectedNodes.Clear();
                            return;
                        }
                        #region 设置字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow, sCol + j]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow, sCol + j]).Locked = true;
                        #endregion
                        #region 单元格属性修改（）
                        // One record per written cell, with ID sheet,sRow,sCol+j, replacing any
                        // record of any type already at that ID.
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        cellsAttribute.ID = tableName + "," + sRow.ToString() + "," + (sCol + j).ToString();

                        cellsAttribute.CurrentHang = sRow;
                        cellsAttribute.CurrentLie = sCol + j;
                        cellsAttribute.DataSourceField = c.Value;
                        cellsAttribute.Type = "1";
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + sRow + "," + (sCol + j));
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    // A value without a dot throws when index 1 is read. Earlier columns are kept
                    // and IsDrap stays true.
                    XtraMessageBox.Show(ex.Message);
                }
            }
            else //分组不展开
            {
                try
                {
                    int j = 0;
                    string tableName = ((Excel.Worksheet)Application.ActiveSheet).Name;
                    // A group drop expands the selected node's items by its text and writes them
                    // side by side, with no dataset check.
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = Globals.ThisAddIn.vDataUserControl.GetSelectSjy(Globals.ThisAddIn.vDataUserControl.SelectedNode.Text);
                    #region 分组拖拽 根据数据项个数，报表增加字段及属性
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        string[] strandmouint = c.Value.Split('.');
                        #region 设置字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow, sCol + j]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow, sCol + j]).Locked = true;
                        #endregion
                        #region 单元格属性修改（）
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        cellsAttribute.ID = tableName + "," + sRow.ToString() + "," + (sCol + j).ToString();
                        cellsAttribute.CurrentHang = sRow;
                        cellsAttribute.CurrentLie = sCol + j;
                        cellsAttribute.DataSourceField = c.Value;
                        cellsAttribute.Type = "1";
                        // This lookup builds the ID with explicit ToString calls; the text matches
                        // the ID assigned above, so the replacement finds the same record.
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + sRow.ToString() + "," + (sCol + j).ToString());
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    XtraMessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// 类型：单元格字段对应的拖拽属性（原始拖拽）垂直
        /// </summary>
        public void VDropSetCellAtrribute_Datasource()
        {
            //列数据拖动
            #region 指标拖拽 根据数据项个数，报表增加字段及属性
            if (Globals.ThisAddIn.vDataUserControl.SelectedNode.DataSource != null)//指标不为空           
            {
                // The vertical field-only drop writes "~field" into (sRow+j, sCol), down one
                // column. "T.A" and "T.B" at anchor (2,3) fill (2,3) and (3,3).
                try
                {

                    int j = 0;
                    string tableName = ((Worksheet)Application.ActiveSheet).Name;
                    bool[] select = new bool[2];
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = new Dictionary<DataSourceControl.TreeNodeL, string>();
                    ChoseSourceNpdes = vDataUserControl.GetSelectNodes();
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        string[] strandmouint = c.Value.Split('.');
                        // Each row's target cell is checked separately. A refusal clears the
                        // anchor cell, empties the tree selection, and returns.
                        select = vDataUserControl.vAttributeEditor.SetMessageByOtherSjyEnterNowGrid(sRow + j, sCol, strandmouint[0]);
                        if (select[0] && !select[1])
                        {
                            ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Application.ActiveSheet).Cells[sRow, sCol]).Value2 = "";
                            vDataUserControl.treeViewRep.SelectedNodes.Clear();
                            return;
                        }
                        #region 设置字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol]).Locked = true;
                        #endregion
                        #region 单元格属性修改（）
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        // The row offset is part of the ID, so every dropped field gets its own
                        // record in the anchor column.
                        cellsAttribute.ID = tableName + "," + (sRow + j).ToString() + "," + sCol.ToString();

                        cellsAttribute.CurrentHang = sRow + j;
                        cellsAttribute.CurrentLie = sCol;
                        cellsAttribute.DataSourceField = c.Value;
                        cellsAttribute.Type = "1";
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + j).ToString() + "," + sCol);
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    XtraMessageBox.Show(ex.Message);
                }
            }
            else //分组不展开
            {
                try
                {
                    int j = 0;
                    string tableName = ((Excel.Worksheet)Application.ActiveSheet).Name;
                    // A group drop in the vertical layout expands the node by its text and stacks
                    // its fields down the column.
                    Dictionary<DataSourceControl.TreeNodeL, string> ChoseSourceNpdes = Globals.ThisAddIn.vDataUserControl.GetSelectSjy(Globals.ThisAddIn.vDataUserControl.SelectedNode.Text);
                    #region 分组拖拽 根据数据项个数，报表增加字段及属性
                    foreach (KeyValuePair<DataSourceControl.TreeNodeL, string> c in ChoseSourceNpdes)
                    {
                        string[] strandmouint = c.Value.Split('.');
                        #region 设置字段填充
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol]).Value2 = "~" + c.Value.Split('.')[1];
                        //设置字段单元格锁定
                        ((Excel.Range)((Excel.Worksheet)(Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[sRow + j, sCol]).Locked = true;
                        #endregion
                        #region 单元格属性修改（）
                        CellsAttribute cellsAttribute = new CellsAttribute();
                        cellsAttribute.ID = tableName + "," + (sRow + j).ToString() + "," + sCol.ToString();
                        cellsAttribute.CurrentHang = sRow + j;
                        cellsAttribute.CurrentLie = sCol;
                        cellsAttribute.DataSourceField = c.Value;
                        cellsAttribute.Type = "1";
                        // An existing record at sheet,sRow+j,sCol is removed first, so there is
                        // one record per cell after the drop.
                        CellsAttribute currentcelatribute = vCellsAttributeCollection.Find(vCellsAttributeCollection, tableName + "," + (sRow + j).ToString() + "," + sCol);
                        if (currentcelatribute != null)
                        {
                            vCellsAttributeCollection.Remove(currentcelatribute);
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        else
                        {
                            vCellsAttributeCollection.Add(cellsAttribute);
                        }
                        #endregion
                        j++;
                    }
                    //设置拖动行为false
                    vDataUserControl.IsDrap = false;
                    #endregion
                }
                catch (Exception ex)
                {
                    XtraMessageBox.Show(ex.Message);
                }
            }
        }
        #endregion
        #region 选择单元格
        /// <summary>
        /// 选择单元格（过滤掉数据源节点等生成自定义面板为空或不可用）
        /// </summary>
        public void SelSetCellAtrribute()
        {
            // Builds a probe record for the anchor cell. The method does nothing unless both task
            // panes and Selection exist, and in that case the probe is discarded.
            CellsAttribute cellsAttribute = new CellsAttribute();
            string tableName = ((Worksheet)Application.ActiveSheet).Name;
            cellsAttribute.ID = tableName + "," + sRow.ToString() + "," + sCol.ToString();
            cellsAttribute.CurrentHang = sRow;
            cellsAttribute.CurrentLie = sCol;
            if (vDataSourceCustomTaskPane != null && vAttributeCustomTaskPane != null && Selection != null)
            {
                // For a known component cell, the FillWay and AutoFill ribbon toggles are
                // unchecked before the component properties load. A known non-component cell shows
                // its stored record instead.
                if (vCellsAttributeCollection.Contains(vCellsAttributeCollection, cellsAttribute))
                {
                    if (vCellsAttributeCollection.Find(vCellsAttributeCollection, cellsAttribute.ID).Iscomponents)
                    {
                        AnalsCompoent co = new AnalsCompoent();
                        string componentID = cellsAttribute.ID;
                        Globals.Ribbons.MyRibbon.FillWay.Checked = false;
                        Globals.Ribbons.MyRibbon.AutoFill.Checked = false;
                        // The same ID-or-empty rule as DropCompoent decides what LoadChartAttrbute
                        // receives as its first argument.
                        if (ComopentCollection.ContainsKey(componentID))
                        {
                            co.LoadChartAttrbute(componentID, componentID, vDataUserControl.vAttributeEditor.propertyGECell);
                        }
                        else
                        {
                            co.LoadChartAttrbute("", componentID, vDataUserControl.vAttributeEditor.propertyGECell);
                        }
                    }
                    else
                    {
                        vDataUserControl.vAttributeEditor.CellExpandAttribute(vCellsAttributeCollection.Find(vCellsAttributeCollection, cellsAttribute.ID), sRow, sCol);
                    }
                }
                else//创建一个
                {
                    // Selecting a cell with no record adds a blank one with only ID and position
                    // set. Browsing cells therefore grows the collection by one record per new
                    // cell.
                    vCellsAttributeCollection.Add(cellsAttribute);
                    vDataUserControl.vAttributeEditor.CellExpandAttribute(cellsAttribute, sRow, sCol);
                }
            }
        }
        /// <summary>
        /// 选择组件（展开CELL属性）
        /// </summary>
        /// <param name="Componentname"></param>
        /// <param name="id"></param>
        public void DisplayComopentAttribute(string Componentname, string id)
        {
            // The match is exact and case-sensitive: only "Chart" reaches the attribute editor,
            // and any other name does nothing.
            switch (Componentname)
            {
                case "Chart":
                    // The chart is looked up by id in vChartAttributeCollection, and the result is
                    // passed to ComopentAttribute as it is.
                    vDataUserControl.vAttributeEditor.ComopentAttribute(vChartAttributeCollection.Find(vChartAttributeCollection, id));
                    break;
                default:
                    break;
            }
        }
        #endregion

        #region VSTO 生成的代码

        /// <summary>
        /// Created in InitializeControls. Any use before Initialize has run finds it null.
        /// </summary>
        internal Microsoft.Office.Tools.CustomTaskPaneCollection CustomTaskPanes;

        internal Excel.Application Application;

        private object missing = System.Type.Missing;

        /// <summary>
        /// The two strings passed to the base constructor are the host item's name and the name of
        /// this add-in class.
        /// </summary>
        public ThisAddIn() : base("AddIn", "ThisAddIn")
        {
        }

        /// <summary>
        /// Application is fetched from the host before Globals.ThisAddIn is published.
        /// CustomTaskPanes is created in InitializeControls, so code that needs the pane collection
        /// must run after this method.
        /// </summary>
        protected override void Initialize()
        {
            base.Initialize();
            this.Application = this.GetHostItem<Excel.Application>(typeof(Excel.Application), "Application");
            Globals.ThisAddIn = this;
            System.Windows.Forms.Application.EnableVisualStyles();
            this.InitializeCachedData();
            this.InitializeControls();
            this.InitializeComponents();
            this.InitializeData();
        }

        /// <summary>
        /// InternalStartup runs before OnStartup, so the Startup and Shutdown handlers are attached
        /// before start-up proceeds.
        /// </summary>
        protected override void FinishInitialization()
        {
            this.InternalStartup();
            this.OnStartup();
        }

        /// <summary>
        /// Data binding is wrapped by BeginInitialization and EndInitialization, so the add-in and
        /// its pane collection are in init mode while BindToData runs.
        /// </summary>
        protected override void InitializeDataBindings()
        {
            this.BeginInitialization();
            this.BindToData();
            this.EndInitialization();
        }

        private void InitializeCachedData()
        {
            // Without a data host there is no cached data to restore, and start-up continues
            // normally.
            if (this.DataHost == null)
            {
                return;
            }
            if (this.DataHost.IsCacheInitialized)
            {
                // Cached members are filled only when the host reports that its cache is
                // initialised.
                this.DataHost.FillCachedData(this);
            }
        }

        private void InitializeData()
        {
        }

        private void BindToData()
        {
        }

        /// <summary>
        /// StartCaching, StopCaching, IsCached and NeedsFill all call DataHost without a null
        /// check, so they require a data host.
        /// </summary>
        private void StartCaching(string MemberName)
        {
            this.DataHost.StartCaching(this, MemberName);
        }

        private void StopCaching(string MemberName)
        {
            this.DataHost.StopCaching(this, MemberName);
        }

        private bool IsCached(string MemberName)
        {
            return this.DataHost.IsCached(this, MemberName);
        }

        private void BeginInitialization()
        {
            // The add-in enters init mode before its pane collection. EndInitialization leaves
            // them in reverse order.
            this.BeginInit();
            this.CustomTaskPanes.BeginInit();
        }

        private void EndInitialization()
        {
            this.CustomTaskPanes.EndInit();
            this.EndInit();
        }

        private void InitializeControls()
        {
            // The collection is bound to this add-in's item provider and host context under the
            // name "CustomTaskPanes".
            this.CustomTaskPanes = new Microsoft.Office.Tools.CustomTaskPaneCollection(this.ItemProvider, this.HostContext, "CustomTaskPanes", this, "CustomTaskPanes");
        }

        private void InitializeComponents()
        {
        }

        private bool NeedsFill(string MemberName)
        {
            return this.DataHost.NeedsFill(this, MemberName);
        }

        /// <summary>
        /// The pane collection is disposed here before base.OnShutdown. ThisAddIn_Shutdown also
        /// calls Dispose on the same collection.
        /// </summary>
        protected override void OnShutdown()
        {
            this.CustomTaskPanes.Dispose();
            base.OnShutdown();
        }
        #endregion
        #region 内部启动
        /// <summary>
        /// 内部启动
        /// </summary>
        public void InternalStartup()
        {
            // Called once from FinishInitialization. Calling it again would attach each handler a
            // second time, so shutdown would run twice.
            this.Startup += new System.EventHandler(ThisAddIn_Startup);
            this.Shutdown += new System.EventHandler(ThisAddIn_Shutdown);
        }
        #endregion
    }
}
