/*
 * Ribbon handlers that open reports, insert charts and set the fill options of a grid area.
 * Reports are opened from a local XML file's text or, by report ID, from the server, and the ID is
 * chosen in a selector dialog when none is set yet. The fill-direction and auto-fill toggles write
 * into the GridArea that contains the selected cell, found by matching cell IDs of the form
 * "sheet,row,column". When no such area exists, each toggle turns itself back off.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.Office.Tools.Ribbon;
using Excel = Microsoft.Office.Interop.Excel;

namespace ExcelAddIn1
{
    public partial class MyRibbon
    {
        /// <summary>
        /// 边框线宽转为报表中的等级（与OpenXMLReport.SetBorderWeight相反）
        /// </summary>
        /// <param name="weight">XlBorderWeight的名称</param>
        /// <returns>1细线 2中等 3粗线 4极细</returns>
        public string LineWeightToInt(string weight)
        {
            // An unknown weight name falls back to "1", the same as xlThin. For example,
            // "xlHairline" gives "4".
            switch (weight)
            {
                case "xlThin":
                    return "1";
                case "xlMedium":
                    return "2";
                case "xlThick":
                    return "3";
                case "xlHairline":
                    return "4";
                default:
                    return "1";
            }
        }

        /// <summary>
        /// 打开报表：本地报表XML文件，或报表服务器上的报表
        /// </summary>
        private void galleryOpen_ButtonClick(object sender, RibbonControlEventArgs e)
        {
            // The clicked gallery button is identified by its Name.
            RibbonButton rb = (RibbonButton)sender;
            switch (rb.Name)
            {
                case "BtnOpenLocalReport":
                    OpenFileDialog openFileDialog = new OpenFileDialog();
                    openFileDialog.Filter = "XML文件|*.xml|文本文件|*.txt";
                    if (openFileDialog.ShowDialog() == DialogResult.OK)
                    {
                        // A local report is passed as its whole file text, with false marking it
                        // as not coming from the server.
                        Openreport(File.ReadAllText(openFileDialog.FileName), false);
                    }
                    break;
                case "BtnOpenSvericeReprot":
                    //没有指定报表时先从报表选择器中选择
                    if (Globals.ThisAddIn.repId == "")
                    {
                        // When the selector is cancelled it returns an empty string, so repId
                        // stays empty and the check below skips opening.
                        Globals.ThisAddIn.repId = SelectServerReport();
                    }
                    if (Globals.ThisAddIn.repId != "")
                    {
                        // A server report is opened by the current repId, so no file text is
                        // passed.
                        Openreport("", true);
                    }
                    break;
            }
        }

        /// <summary>
        /// 配置参数窗体（其界面为WPF控件，单独成一个方法，调用它的方法编译时不必加载WPF）
        /// </summary>
        private void ShowSettingParm()
        {
            // The form is modal and is disposed once it closes, although the field sp still refers
            // to it.
            sp = new SettingParm();
            sp.ShowDialog();
            sp.Dispose();
        }

        /// <summary>
        /// 报表选择器（WPF界面）中选择的报表ID，未选时为空
        /// </summary>
        private string SelectServerReport()
        {
            openrep = new OpenRep();
            openrep.ShowDialog();
            // A null BBID becomes an empty string, which callers treat as "nothing selected".
            string bbid = openrep.newSelBBIDControl.BBID ?? "";
            openrep.Dispose();
            return bbid;
        }

        /// <summary>
        /// 用所选区域的数据插入统计图，并在属性编辑器中显示其属性
        /// </summary>
        private void BtnChart_Click(object sender, RibbonControlEventArgs e)
        {
            if (Globals.ThisAddIn.vDataUserControl == null || Globals.ThisAddIn.Selection == null)
            {
                return;
            }
            Excel.Worksheet sheet = (Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet;
            Excel.Range source = Globals.ThisAddIn.Selection;
            // The chart is placed directly under the selection: its left edge matches the
            // selection and its top is the selection top plus its height. Its size is 360 by 220
            // points.
            Excel.ChartObject chartObject = ((Excel.ChartObjects)sheet.ChartObjects(Type.Missing)).Add(
                Convert.ToDouble(source.Left), Convert.ToDouble(source.Top) + Convert.ToDouble(source.Height), 360, 220);
            chartObject.Chart.SetSourceData(source, Type.Missing);
            ChartAttribute chartAttribute = new ChartAttribute();
            // Only the chart's name is recorded in LstChartAttr; this name is what links the entry
            // to the chart object.
            chartAttribute.Name = chartObject.Chart.Name;
            LstChartAttr.Add(chartAttribute);
            // The chart is activated before the property panel is shown, so the panel reflects the
            // new chart.
            chartObject.Activate();
            Globals.ThisAddIn.vDataUserControl.ShowChartPorpty();
        }

        /// <summary>
        /// 所选单元格所在的表单显示区域
        /// </summary>
        private GridArea SelectedGridArea()
        {
            // Only the top-left cell of the selection is tested.
            if (Globals.ThisAddIn.vDataUserControl == null || Globals.ThisAddIn.Selection == null)
            {
                return null;
            }
            string sheetName = ((Excel.Worksheet)Globals.ThisAddIn.Application.ActiveSheet).Name;
            int hang = Globals.ThisAddIn.Selection.Row;
            int lie = Globals.ThisAddIn.Selection.Column;
            foreach (GridArea gridArea in Globals.ThisAddIn.vDataUserControl.vAttributeEditor.vGridAreaCollection)
            {
                // The ID "sheet,row,column" gives the area's top-left cell. For example,
                // "Sheet1,3,2" with Hangcount 4 and Liecount 3 covers rows 3 to 6 and columns 2 to
                // 4.
                string[] data = gridArea.ID.Split(',');
                int firstRow = int.Parse(data[1]);
                int firstColumn = int.Parse(data[2]);
                // The first area in collection order that contains the cell wins.
                if (data[0] == sheetName && hang >= firstRow && hang <= firstRow + gridArea.Hangcount - 1
                    && lie >= firstColumn && lie <= firstColumn + gridArea.Liecount - 1)
                {
                    return gridArea;
                }
            }
            return null;
        }

        /// <summary>
        /// 填充方向：按下为向右填充（H），否则向下填充（V）
        /// </summary>
        private void FillWay_Click(object sender, RibbonControlEventArgs e)
        {
            GridArea gridArea = SelectedGridArea();
            if (gridArea == null)
            {
                FillWay.Checked = false;
                return;
            }
            // The change goes straight into the stored GridArea; MakeGridAreaXml later reads
            // Fillway when the report is saved.
            gridArea.Fillway = FillWay.Checked ? "H" : "V";
        }

        /// <summary>
        /// 填充方式：按下为自动填充，否则分页填充
        /// </summary>
        private void AutoFill_Click(object sender, RibbonControlEventArgs e)
        {
            GridArea gridArea = SelectedGridArea();
            if (gridArea == null)
            {
                AutoFill.Checked = false;
                return;
            }
            // As in FillWay_Click, the button is unchecked again when the selection is not inside
            // any grid area.
            gridArea.Autofill = AutoFill.Checked;
        }
    }
}
