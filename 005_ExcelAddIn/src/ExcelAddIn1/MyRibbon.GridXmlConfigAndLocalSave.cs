/*
 * Builds and stores report configuration from the open workbook. Cell settings live in
 * Globals.ThisAddIn.vCellsAttributeCollection, keyed by "sheet,row,column". Grid areas come from
 * the attribute editor's vGridAreaCollection and are keyed by their top-left cell in the same
 * form. MakeGridAreaXml turns a grid-area cell into XML for Save, SaveFile wraps Save's output in
 * a resource document, and the BBID and server settings are kept in the XML file at
 * ThisAddIn.InitParameterPath. The remaining handlers clear fields from the sheet and the
 * collection, and keep the two drag-mode toggles opposite to each other.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Linq;
using Office = Microsoft.Office.Core;
using Excel = Microsoft.Office.Interop.Excel;
using System.IO;
using Microsoft.Office.Interop.Excel;
using ExcelAddIn1.功能函数;
using ExcelAddIn1.单元格属性类;
using System.Reflection;
using System.Diagnostics;//添加进程命名空间 
using Microsoft.Office.Tools.Ribbon;
using System.Windows.Forms;
using DevExpress.XtraEditors;


namespace ExcelAddIn1
{
    public partial class MyRibbon
    {

        #region 根据excel选择尺寸 动态构造一个网格元素
        /// <summary>
        /// Returns the description of the grid area whose top-left cell is (hang, lie) on the
        /// active sheet, or null when that cell has no attribute entry or its Type is not "4". For
        /// example, hang 3 and lie 2 on Sheet1 look up "Sheet1,3,2" in both collections. Any
        /// exception is reported in a message box and also gives null.
        /// </summary>
        private XElement MakeGridAreaXml(int hang, int lie)
        {
            //得到选择区域的起始单元格位置
            //e.g 1,2 代表第一行第二列

            try
            {
                string s = ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name;
                string Index1 = s + "," + hang.ToString() + "," + lie.ToString();
                XElement gridAreaXml = null;
                // The key built above is the lookup key for both the cell attribute and the grid
                // area, so they must share the same "sheet,row,column" form.
                CellsAttribute cell = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, Index1);
                if (cell != null)
                {
                    if (cell.Type != null)
                    {
                        if (cell.Type == "4")
                        {
                            //to  find grid   
                            GridArea temp = new GridArea();
                            temp.ID = Index1;
                            // Find is given a probe object that carries only the ID and returns
                            // the stored GridArea with all its settings.
                            temp = Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection.Find(Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection, temp);
                            // Only "V" selects the downward description; "H", null or any other
                            // value falls through to the horizontal-fill builder.
                            if (temp.Fillway == "V")
                            {
                                gridAreaXml = MiaoShuGridArea(hang, lie, temp, cell);
                            }
                            else
                            {
                                gridAreaXml = MiaoShuHfillGridArea(hang, lie, temp, cell);
                            }
                        }
                    }
                }
                return gridAreaXml;
            }
            catch (Exception ex)
            {
                XtraMessageBox.Show("构造GridArea描述信息失败" + ex.Message);
                return null;
            }
        }
        #endregion

        //删除BBID
        public void CleanConfigMessage()
        {
            // Clears only the BBID element and leaves the other settings untouched; when the file
            // does not exist nothing is created.
            string filepath = ThisAddIn.InitParameterPath;
            if (System.IO.File.Exists(filepath))
            {
                XElement Config = XElement.Load(filepath);
                // Element("BBID") must exist in the file, because a missing element makes this
                // line throw.
                Config.Element("BBID").Value = "";
                Config.Save(filepath);
            }
        }

        //删除字段
        private void BtnDelFeild_Click(object sender, RibbonControlEventArgs e)
        {

            // Deletes every field in the selected block: for each row of the selection,
            // SetBiaoTouXml gives the column numbers that hold fields, and each of those cells is
            // emptied and its attribute entry removed.
            string postion = ((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name;
            //得到选择区域的起始单元格位置
            int i = Globals.ThisAddIn.Selection.Row;
            int j = Globals.ThisAddIn.Selection.Column;
            int Rows = Globals.ThisAddIn.Selection.Rows.Count;//行数
            int Cols = Globals.ThisAddIn.Selection.Columns.Count;//列数

            //查找出表头 即为第一行可能有几个字段
            System.Collections.ArrayList[] biaotou = new System.Collections.ArrayList[Rows];//表头集合
            SearchCell SearchCell = new SearchCell();
            biaotou = SearchCell.SetBiaoTouXml(Rows, Cols, i, j, false);
            // biaotou[k] belongs to sheet row i + k, and its entries are absolute column numbers.
            // For example, a selection starting at B3 with column 4 listed in biaotou[1] clears D4
            // and removes key "Sheet1,4,4".
            for (int k = 0; k < biaotou.Count(); k++)
            {
                for (int r = 0; r < biaotou[k].Count; r++)
                {
                    //查找各个字段集的字段是否在编辑器中存在  如果存在 则删除
                    //key-value 设计原则：[sheet，行号，列号] value为列号
                    string Key = postion + "," + (i + k).ToString() + "," + biaotou[k][r].ToString();
                    ((Excel.Range)((Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Cells[((i + k)), biaotou[k][r]]).Value2 = "";
                    CellsAttribute temp = Globals.ThisAddIn.vCellsAttributeCollection.Find(Globals.ThisAddIn.vCellsAttributeCollection, Key);
                    if (temp != null)
                    {
                        Globals.ThisAddIn.vCellsAttributeCollection.Remove(temp);
                    }
                }
            }

            // The confirmation closes by itself after 1000 ms.
            ExcelAddIn1.功能函数.MessageBoxTimeOut timeOut = new ExcelAddIn1.功能函数.MessageBoxTimeOut();
            timeOut.Show("删除字段成功", "交互信息", 1000);//1000毫秒后自动关闭窗体
        }

        private void button3_Click(object sender, RibbonControlEventArgs e)
        {
            // Does nothing unless the temporary ReportSaveXml.xml exists.
            if (!File.Exists(Path.Combine(Path.GetTempPath(), "ReportSaveXml.xml")))
            {
                return;
            }
            // The picture folder under the Excel application path is deleted with all its contents
            // before the report is opened from the temporary file.
            string path1 = Globals.ThisAddIn.Application.Path + "\\报表图片资源";
            if (Directory.Exists(path1))
            {
                Directory.Delete(path1, true);

            }


            string FileName = Path.Combine(Path.GetTempPath(), "ReportSaveXml.xml");
            XmlDocument doc = new XmlDocument();
            doc.Load(FileName);

            string OutStr = doc.OuterXml;
            // The report is opened by constructing OpenXMLReport with the file path.
            OpenXMLReport oxr = new OpenXMLReport(FileName);



        }

        private void DragOverlay_Click(object sender, RibbonControlEventArgs e)
        {
            // The two ribbon toggles are kept mutually exclusive: DargWay is true exactly when
            // DragOverlay is checked. The result is copied to Globals.ThisAddIn.DargWay for the
            // rest of the add-in.
            if (DragOverlay.Checked)
            {
                DargWay = true;
                NewDataSource.Checked = false;
            }
            else
            {
                DargWay = false;
                NewDataSource.Checked = true;
            }
            Globals.ThisAddIn.DargWay = DargWay;
        }

        private void NewDataSource_Click(object sender, RibbonControlEventArgs e)
        {
            // This is the mirror of DragOverlay_Click, so checking either button unchecks the
            // other.
            if (NewDataSource.Checked)
            {
                DargWay = false;
                DragOverlay.Checked = false;
            }
            else
            {
                DargWay = true;
                DragOverlay.Checked = true;
            }
            Globals.ThisAddIn.DargWay = DargWay;
        }


        //写入BBID,并保存IP配置文件
        public void WirteBbidToFile(string bbid)
        {

            // When the config file already exists, only BBID is rewritten, and its value comes
            // from Globals.ThisAddIn.repId.
            if (System.IO.File.Exists(ThisAddIn.InitParameterPath))
            {

                XElement Config = XElement.Load(ThisAddIn.InitParameterPath);
                Config.Element("BBID").Value = Globals.ThisAddIn.repId;

                Config.Save(ThisAddIn.InitParameterPath);

            }
            else
            {
                // The skeleton has to contain every element filled in below, because Element
                // returns null for a missing name and the assignment would then throw.
                string NewDocData = "<InitString>\r\n<XTID />\r\n<BBID />\r\n<ServeIP />\r\n<ServeID />\r\n<ServePort />\r\n<FtpIP />\r\n<FtpUser />\r\n<FtpPwd />\r\n</InitString>";
                // The file does not exist in this branch, so AppendAllText creates it with just
                // the skeleton.
                File.AppendAllText(ThisAddIn.InitParameterPath, NewDocData.ToString(), System.Text.Encoding.UTF8);

                XElement Config = XElement.Load(ThisAddIn.InitParameterPath);


                Config.Element("XTID").Value = Globals.ThisAddIn.XTID;
                Config.Element("BBID").Value = Globals.ThisAddIn.repId;
                Config.Element("ServeIP").Value = Globals.ThisAddIn.IP;
                Config.Element("ServeID").Value = Globals.ThisAddIn.Service;
                Config.Element("ServePort").Value = Globals.ThisAddIn.Port;
                Config.Element("FtpIP").Value = Globals.ThisAddIn.FtpIP;
                Config.Element("FtpUser").Value = Globals.ThisAddIn.FtpUser;
                Config.Element("FtpPwd").Value = Globals.ThisAddIn.FtpPwd;
                Config.Save(ThisAddIn.InitParameterPath);

            }


        }


        //条件定制操作………………………………………
        private XElement ConditionCustomize(Worksheet ws)
        {
            object missing = System.Reflection.Missing.Value;//模板中的可选参数设置为缺失
            string FilePath = "C:\\" + ws.Name;
            // Saves the sheet as an Excel XML spreadsheet named after the sheet in C:\, using
            // shared access mode. The unused optional arguments are passed as Missing.Value.
            ws.SaveAs(FilePath, Excel.XlFileFormat.xlXMLSpreadsheet, missing
                , missing, missing, missing, Excel.XlSaveAsAccessMode.xlShared, missing, missing, missing);
            // The load path adds ".xml" to the name passed to SaveAs.
            XElement xmlFormat = XElement.Load(FilePath + ".xml");
            return xmlFormat;

        }



        private void BtnLocalXml_Click(object sender, RibbonControlEventArgs e)
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            saveFileDialog.Filter = "XML文件|*.xml|文本文件|*.txt";
            saveFileDialog.FilterIndex = 0;
            // Saving happens only when the user confirms the dialog.
            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {

                string filename = saveFileDialog.FileName;
                SaveFile(filename);
                XtraMessageBox.Show("保存成功");
            }
        }

        private void SaveFile(string fileName)
        {
            try
            {

                // The StreamWriter takes over the stream, so disposing the writer also closes the
                // file.
                Stream w = System.IO.File.Create(fileName);

                using (StreamWriter sw = new StreamWriter(w))
                {
                    // The report XML from Save is placed in wjnr as text, so its markup is escaped
                    // inside this document rather than nested as elements. The file name in wjmc
                    // is the report ID plus ".xml", and type is fixed at "8".
                    XElement Root = new XElement("resource",
                        new XAttribute("zyid", Globals.ThisAddIn.repId),

                        new XAttribute("type", "8"),

                        new XElement("zymc", Globals.ThisAddIn.report.BBMC),
                        new XElement("zyms"),
                        new XElement("wj_id"),
                        new XElement("wjmc", Globals.ThisAddIn.repId + ".xml"),
                        new XElement("wjnr", Save().ToString()));


                    sw.Write(Root.ToString());

                }

            }
            catch (IOException ex)
            {
                // Only IOException is handled here, and its message is shown in a warning box.
                System.Windows.Forms.MessageBox.Show(ex.Message, "Simple Editor", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);

            }
        }

    }
}
