/*
 * Builds and manages the report-editing session in Excel from the ribbon. New and Open both reset
 * any existing session: they dispose the two task panes and, when the report is not marked
 * complete, first ask the user to confirm. They then create a DataSourceControl and mount it,
 * together with its vAttributeEditor, as left and right custom task panes. The ReportShowAndHide
 * and PrptShowAndHide flags track pane visibility for the two toggle buttons, and the panes'
 * VisibleChanged handlers keep those flags in step when a pane is closed outside the ribbon. The
 * remaining handlers forward data source commands to the control or draw diagonal header lines
 * with labels over the selected cells.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Excel;
using Microsoft.Office.Tools.Ribbon;
using WPFMessageBoxTestApp;
using DevExpress.XtraEditors;
using ExcelAddIn1;
using Excel = Microsoft.Office.Interop.Excel;
using Office = Microsoft.Office.Core;

namespace ExcelAddIn1
{
    public partial class MyRibbon : OfficeRibbon
    {
        /// <summary>
        /// Starts true because each pane is made visible as soon as it is created;
        /// ReportPanel_Click flips it and vDataSourceCustomTaskPane_VisibleChanged resets it to
        /// false when the pane is hidden by other means.
        /// </summary>
        private bool ReportShowAndHide = true;  //数据源控制面板是否隐藏显示
        /// <summary>
        /// Same role as ReportShowAndHide, but for the attribute editor pane, driven by
        /// PrptPanel_Click and vAttributeCustomTaskPane_VisibleChanged.
        /// </summary>
        private bool PrptShowAndHide = true;    //属性编辑器控制面板是否隐藏显示
        public List<ChartAttribute> LstChartAttr = new List<ChartAttribute>();  //图形属性列表

        //改变的模板样式
        public FontCollection fontcollection = new FontCollection();
        public BordersCollection bordersCollection = new BordersCollection();
        public TextStyleCollection textStyleCollection = new TextStyleCollection();
        public StylesCollection stylesCollection = new StylesCollection();
        public BgColorCollection bgColorCollection = new BgColorCollection();
        public PrintSetupCollection psCollection = new PrintSetupCollection();

        /// <summary>
        /// 所选用户操作的问卷的ID
        /// </summary>
        private string wjid = "";
        /// <summary>
        /// Plain wrapper over wjid, which starts as an empty string; nothing in this class reads or
        /// writes it apart from this property.
        /// </summary>
        public string Wjid
        {
            get { return wjid; }
            set { wjid = value; }
        }

        /// <summary>
        /// 构造函数
        /// </summary>
        public MyRibbon()
        {
            InitializeComponent();
            // Marks the NewDataSource ribbon control as checked once the designer controls exist,
            // so it must stay after InitializeComponent.
            NewDataSource.Checked = true;
        }

        /// <summary>
        /// 页面加载
        /// </summary>
        private void MyRibbon_Load(object sender, RibbonUIEventArgs e)
        {
            
        }

        /// <summary>
        /// 新建报表
        /// </summary>
        private void NewReport_Click(object sender, RibbonControlEventArgs e)
        {
            NewReporting();
        }

        //打开报表
        private void openReport_Click(object sender, RibbonControlEventArgs e)
        {
            // An empty xml with islocal true makes Openreport take the local-file path, which uses
            // Globals.ThisAddIn.repId rather than the xml argument.
            Openreport("",true);
        }

        /// <summary>
        /// Replaces the current session with a report loaded either from a local file keyed by
        /// repId (islocal true) or from the xml string passed in (islocal false); any exception is
        /// shown in a message box and nothing is rethrown.
        /// </summary>
        public void Openreport(string xml, bool islocal)
        {
            try
            {
                // A completed report is torn down without asking; the unsaved branch below prompts
                // first and returns on refusal, leaving the old panes untouched.
                if (Globals.ThisAddIn.IsComplete)
                {
                    Globals.ThisAddIn.vDataSourceCustomTaskPane.Dispose();
                    Globals.ThisAddIn.vAttributeCustomTaskPane.Dispose();
                    Globals.ThisAddIn.vDataSourceCustomTaskPane = null;
                    Globals.ThisAddIn.vAttributeCustomTaskPane = null;
                    Globals.ThisAddIn.importXml = null;
                    Globals.ThisAddIn.IsComplete = false;
                }
                else
                {
                    // The prompt appears only when both panes exist; if just one is set, neither
                    // branch disposes anything and loading goes ahead.
                    if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null && Globals.ThisAddIn.vAttributeCustomTaskPane != null)
                    {
                        WPF_MessageBox = new WPFMesgbox("报表尚未保存，你确定要打开其他报表吗？");
                        WPF_MessageBox.ShowDialog();

                        if (WPF_MessageBox.Wpf_MessageBox.IsOperate == true)
                        {
                            Globals.ThisAddIn.vDataSourceCustomTaskPane.Dispose();
                            Globals.ThisAddIn.vAttributeCustomTaskPane.Dispose();
                            Globals.ThisAddIn.vDataSourceCustomTaskPane = null;
                            Globals.ThisAddIn.vAttributeCustomTaskPane = null;
                            Globals.ThisAddIn.IsComplete = false;
                        }
                        else
                        {
                            return;
                        }
                    }
                }

                // Read before loading and only used by the local branch; the remote branch loads
                // from the xml argument instead.
                string strBBId = Globals.ThisAddIn.repId;
                //将图片存放到excel当前目录下的 报表图片资源文件夹里面
                string imagepath =  Globals.ThisAddIn.Application.Path + "\\报表图片资源";
                // Deletes the image folder under Excel's install path recursively, so images left
                // over from the previous report are gone before the new one is loaded.
                if (System.IO.Directory.Exists(imagepath))
                {
                    System.IO.Directory.Delete(imagepath, true);
                }   

                // A fresh control is created on every open; the panes below host this instance and
                // its vAttributeEditor.
                Globals.ThisAddIn.vDataUserControl = new DataSourceControl();
                //打开本地的报表xml文件
                if (islocal == true)
                {
                    // The OpenXMLReport instance is never read afterwards; whether panes get built
                    // depends only on Globals.ThisAddIn.report after construction.
                    OpenXMLReport openXMLReport = new OpenXMLReport(strBBId);
                }
                else  //打开联网工具传值过来的报表xml文件
                {
                    OpenXMLReport openXMLReport = new OpenXMLReport(xml,false);
                }

                //报表不为空弹创建自定义面板
                if (Globals.ThisAddIn.report != null && Globals.ThisAddIn.report.BBMC != null)
                {
                    // The data source pane is titled with the report's BBMC name, unlike
                    // NewReporting which uses a fixed title.
                    Globals.ThisAddIn.vDataSourceCustomTaskPane = Globals.ThisAddIn.CustomTaskPanes.Add(Globals.ThisAddIn.vDataUserControl, Globals.ThisAddIn.report.BBMC);
                    Globals.ThisAddIn.vDataSourceCustomTaskPane.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionLeft;

                    // The right-hand pane hosts the attribute editor owned by the same
                    // DataSourceControl, so both panes work on one shared control.
                    Globals.ThisAddIn.vAttributeCustomTaskPane = Globals.ThisAddIn.CustomTaskPanes.Add(Globals.ThisAddIn.vDataUserControl.vAttributeEditor, "属性编辑器");
                    Globals.ThisAddIn.vAttributeCustomTaskPane.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionRight;

                    Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible = true;
                    Globals.ThisAddIn.vAttributeCustomTaskPane.Visible = true;

                    //添加自定义窗体控制显示/隐藏 的 状态控制按钮
                    Globals.ThisAddIn.vDataSourceCustomTaskPane.VisibleChanged += new EventHandler(vDataSourceCustomTaskPane_VisibleChanged);
                    Globals.ThisAddIn.vAttributeCustomTaskPane.VisibleChanged += new EventHandler(vAttributeCustomTaskPane_VisibleChanged);

                    //清空BBID
                    string xmlpath = ThisAddIn.InitParameterPath;
                    // Loads the parameter XML and blanks its BBID element; if that element is
                    // missing, Element returns null, and the resulting exception ends up in the
                    // catch below.
                    XElement xe = XElement.Load(xmlpath);
                    xe.Element("BBID").Value = "";
                    xe.Save(xmlpath);
                    XtraMessageBox.Show("打开报表成功", "提示", MessageBoxButtons.OK);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// 新建报表
        /// </summary>
        public void NewReporting()
        {
            // Starts a blank report session, prompting first if unsaved panes exist; the finally
            // block forces a garbage collection on every exit, including the early return when the
            // user declines.
            try
            {
                //检测当前Excel工作表是否已经添加了newdatasource控制面板，如果添加过的话，再次进入这里需要 重新New一个 自定义面板类
                if (Globals.ThisAddIn.IsComplete)
                {
                    Globals.ThisAddIn.vDataSourceCustomTaskPane.Dispose();
                    Globals.ThisAddIn.vAttributeCustomTaskPane.Dispose();
                    Globals.ThisAddIn.vDataSourceCustomTaskPane = null;
                    Globals.ThisAddIn.vAttributeCustomTaskPane = null;
                    Globals.ThisAddIn.importXml = null;

                    // Alerts are switched off so that closing every workbook raises no save
                    // prompts; they are not switched back on here.
                    Globals.ThisAddIn.Application.DisplayAlerts = false;
                    Globals.ThisAddIn.Application.Workbooks.Close();
                    // A blank workbook replaces the closed ones, giving the new report an empty
                    // sheet to work on.
                    Globals.ThisAddIn.Application.Workbooks.Add();
                    Globals.ThisAddIn.IsComplete = false;
                }
                else
                {
                    if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null && Globals.ThisAddIn.vAttributeCustomTaskPane != null)
                    {
                        WPF_MessageBox = new WPFMesgbox("报表尚未保存，你确定要新建报表吗？");
                        WPF_MessageBox.ShowDialog();

                        if (WPF_MessageBox.Wpf_MessageBox.IsOperate == true)
                        {
                            Globals.ThisAddIn.vDataSourceCustomTaskPane.Dispose();
                            Globals.ThisAddIn.vAttributeCustomTaskPane.Dispose();
                            Globals.ThisAddIn.vDataSourceCustomTaskPane = null;
                            Globals.ThisAddIn.vAttributeCustomTaskPane = null;
                            Globals.ThisAddIn.importXml = null;

                            Globals.ThisAddIn.Application.DisplayAlerts = false;
                            Globals.ThisAddIn.Application.Workbooks.Close();

                            // Deletes the last saved file only when it sits directly in Excel's
                            // install folder; for example, savePath "C:\Office\r.xls" with
                            // Application.Path "C:\Office" gives folder "C:\Office", which
                            // matches, so the file is deleted.
                            if (Globals.ThisAddIn.savePath != null && Globals.ThisAddIn.savePath.Substring(0, Globals.ThisAddIn.savePath.LastIndexOf('\\')) == Globals.ThisAddIn.Application.Path)
                            {
                                System.IO.File.Delete(Globals.ThisAddIn.savePath);
                            }

                            Globals.ThisAddIn.Application.Workbooks.Add();
                            Globals.ThisAddIn.IsComplete = false;
                        }
                        else
                        {
                            return;
                        }
                    }
                }

                //点击按钮创建自定义面板
                if (Globals.ThisAddIn.vDataSourceCustomTaskPane == null && Globals.ThisAddIn.vAttributeCustomTaskPane == null)
                {
                    // An empty IP opens the parameter settings dialog before the report is built.
                    if (Globals.ThisAddIn.IP == "")
                    {
                        ShowSettingParm();
                    }
                  
                    Globals.ThisAddIn.vDataUserControl = new DataSourceControl();
                    // The new report is named "新建报表", takes repId as BB_ID, and is shared by the
                    // control and, through RepId, by its attribute editor.
                    Globals.ThisAddIn.report = new Report();
                    Globals.ThisAddIn.report.BBMC = "新建报表";
                    Globals.ThisAddIn.report.BB_ID = Globals.ThisAddIn.repId;
                    Globals.ThisAddIn.vDataUserControl.Rep = Globals.ThisAddIn.report;
                    Globals.ThisAddIn.vDataUserControl.vAttributeEditor.RepId = Globals.ThisAddIn.repId;
                    
                    Globals.ThisAddIn.vDataSourceCustomTaskPane = Globals.ThisAddIn.CustomTaskPanes.Add(Globals.ThisAddIn.vDataUserControl, "报表数据源任务窗口");
                    Globals.ThisAddIn.vDataSourceCustomTaskPane.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionLeft;

                    Globals.ThisAddIn.vAttributeCustomTaskPane = Globals.ThisAddIn.CustomTaskPanes.Add(Globals.ThisAddIn.vDataUserControl.vAttributeEditor, "属性编辑器");
                    Globals.ThisAddIn.vAttributeCustomTaskPane.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionRight;

                    Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible = true;
                    Globals.ThisAddIn.vAttributeCustomTaskPane.Visible = true;

                    // The tree is built from the report only after both panes have been added and
                    // shown.
                    Globals.ThisAddIn.vDataUserControl.TreeViewCreated(Globals.ThisAddIn.vDataUserControl.Rep);

                    //添加自定义窗体控制显示/隐藏 的 状态控制按钮
                    Globals.ThisAddIn.vDataSourceCustomTaskPane.VisibleChanged += new EventHandler(vDataSourceCustomTaskPane_VisibleChanged);
                    Globals.ThisAddIn.vAttributeCustomTaskPane.VisibleChanged += new EventHandler(vAttributeCustomTaskPane_VisibleChanged);

                    // Fills the new report's data source list from Globals.ThisAddIn.DataSource as
                    // the final setup step.
                    LoadDataSource creatDataSourceList = new LoadDataSource();
                    creatDataSourceList.CreatDataSourceList(Globals.ThisAddIn.report, Globals.ThisAddIn.DataSource);
                }
                else
                {
                    System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo { FileName = "Excel.exe" });  //单开Excel
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
            finally
            {
                GC.Collect();
            }
        }

        /// <summary>
        /// 隐藏或者显示 数据源控制面板 状态改变控制操作按钮
        /// </summary>
        private void vDataSourceCustomTaskPane_VisibleChanged(object sender, EventArgs e)
        {
            // Only the transition to hidden is handled, for example when the user closes the pane
            // with its own close button; the icon switches to "hide" and the flag goes false, so
            // the next ribbon click shows the pane again.
            if (!Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible)
            {
                ReportPanel.Image = ExcelAddIn1.Properties.Resources._1268963744_hide;
                ReportShowAndHide = Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible;
            }
        }

        /// <summary>
        /// 隐藏或者显示 属性面板 状态改变控制操作按钮
        /// </summary>
        private void vAttributeCustomTaskPane_VisibleChanged(object sender, EventArgs e)
        {
            // Mirrors the data source handler for the attribute pane, keeping PrptShowAndHide
            // false whenever the pane is hidden.
            if (!Globals.ThisAddIn.vAttributeCustomTaskPane.Visible)
            {
                PrptPanel.Image = ExcelAddIn1.Properties.Resources._1268963744_hide;
                PrptShowAndHide = Globals.ThisAddIn.vAttributeCustomTaskPane.Visible;
            }
        }

        //添加数据源
        private void addDataSourcebutton_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                // Without a control, no report is open, so the user is told to create or open one
                // first; delete and save below return silently in the same case.
                if (Globals.ThisAddIn.vDataUserControl == null)
                {
                    XtraMessageBox.Show("报表对象为空，请先新建报表或者打开报表后，才能添加数据源", "友情提示", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    return;
                }
                // Forwards to the control's own toolbar add handler, passing the ribbon's sender
                // and event arguments.
                Globals.ThisAddIn.vDataUserControl.toolStripAddButton_Click_1(sender, e);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }


        //删除数据源
        private void button2_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                if (Globals.ThisAddIn.vDataUserControl == null)
                {
                    return;
                }
                Globals.ThisAddIn.vDataUserControl.toolStripDeleteButton_Click_1(sender, e);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        //保存数据源
        private void saveInfoButton_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                if (Globals.ThisAddIn.vDataUserControl == null)
                {
                    return;
                }
                // Saving goes through the attribute editor's save handler rather than the data
                // source control itself.
                Globals.ThisAddIn.vDataUserControl.vAttributeEditor.SaveButton_Click(sender, e);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        //数据源控制面板 隐藏/显示 按钮
        private void ReportPanel_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                // The flag, the icon and the pane's visibility change together; when no pane
                // exists, nothing changes, including the flag.
                if (ReportShowAndHide)  //当前 数据源控制面板 显示的话
                {
                    if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null)
                    {
                        ReportShowAndHide = false;
                        ReportPanel.Image = ExcelAddIn1.Properties.Resources._1268963744_hide;
                        Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible = ReportShowAndHide;
                    }
                }
                else //当前数据源控制面板 隐藏的话
                {
                    if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null)
                    {
                        ReportShowAndHide = true;
                        ReportPanel.Image = ExcelAddIn1.Properties.Resources._1268963738_show;
                        Globals.ThisAddIn.vDataSourceCustomTaskPane.Visible = ReportShowAndHide;
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        //属性编辑器面板 隐藏/显示 按钮
        private void PrptPanel_Click(object sender, RibbonControlEventArgs e)
        {
            try
            {
                // Same toggle as ReportPanel_Click, for the attribute editor pane, except that
                // exceptions here are shown to the user.
                if (PrptShowAndHide)  //当前 属性编辑器 显示的话
                {
                    if (Globals.ThisAddIn.vAttributeCustomTaskPane != null)
                    {
                        PrptShowAndHide = false;
                        PrptPanel.Image = ExcelAddIn1.Properties.Resources._1268963744_hide;
                        Globals.ThisAddIn.vAttributeCustomTaskPane.Visible = PrptShowAndHide;
                    }
                }
                else //当前属性编辑器 隐藏的话
                {
                    if (Globals.ThisAddIn.vAttributeCustomTaskPane != null)
                    {
                        PrptShowAndHide = true;
                        PrptPanel.Image = ExcelAddIn1.Properties.Resources._1268963738_show;
                        Globals.ThisAddIn.vAttributeCustomTaskPane.Visible = PrptShowAndHide;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// 系统参数设置
        /// </summary>
        private void SetParemeter_Click(object sender, RibbonControlEventArgs e)
        {
            // The dialog is modal; it is disposed as soon as it closes, and the disposed instance
            // stays referenced in sp.
            sp = new SettingParm();
            sp.ShowDialog();
            sp.Dispose();
        }

        /// <summary>
        /// 点击谁显示谁
        /// </summary>
        private void MyRibbon_MouseDown(int Button, int Shift, int x, int y)
        {
            // Delegates to the data source control to show the properties of whatever was clicked.
            Globals.ThisAddIn.vDataUserControl.ShowChartPorpty();
        }

        /// <summary>
        /// 点击添加单斜线
        /// </summary>
        private void SpBntErcha_Click(object sender, RibbonControlEventArgs e)
        {
            // Requires both panes and a selection; it merges the selected cells into one and draws
            // a single diagonal from top-left to bottom-right with two labels.
            if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null && Globals.ThisAddIn.vAttributeCustomTaskPane != null && Globals.ThisAddIn.Selection!=null)
            {
                // Wraps the active interop sheet as a VSTO worksheet so its Shapes collection can
                // be used to add the line and the text.
                Microsoft.Office.Tools.Excel.Worksheet currTab = Microsoft.Office.Tools.Excel.Extensions.WorksheetExtensions.GetVstoObject((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet);
                //获取选中区域的数据
                float selLeft = Convert.ToSingle(Globals.ThisAddIn.Selection.Left);
                float selTop = Convert.ToSingle(Globals.ThisAddIn.Selection.Top);
                float selRight = selLeft + Convert.ToSingle(Globals.ThisAddIn.Selection.Width);
                float selBottom = selTop + Convert.ToSingle(Globals.ThisAddIn.Selection.Height);
                Globals.ThisAddIn.Selection.MergeCells = true;//进行单元格的合并
                Microsoft.Office.Interop.Excel.Shape shpLine = currTab.Shapes.AddLine(selLeft, selTop, selRight, selBottom);
                // An RGB value of 0 is black.
                shpLine.Line.ForeColor.RGB = 0;
                // The "字段1" label sits near the top edge, 5 points left of the horizontal
                // midpoint; for example, left 100 and width 80 give right 180, midpoint 140 and x
                // 135, with y at top plus 5.
                Microsoft.Office.Interop.Excel.Shape shpTxtEffect = currTab.Shapes.AddTextEffect(Microsoft.Office.Core.MsoPresetTextEffect.msoTextEffect1, "字段1", "宋体", 9, MsoTriState.msoFalse, MsoTriState.msoFalse, Math.Abs(selLeft + selRight) / 2 - 5, selTop + 5);
                // Zero margins keep the text at the coordinates given above, with no inner padding
                // shifting it.
                shpTxtEffect.TextFrame.MarginTop = 0f;
                shpTxtEffect.TextFrame.MarginLeft = 0f;
                shpTxtEffect.TextFrame.MarginRight = 0f;
                shpTxtEffect.TextFrame.MarginBottom = 0f;


                // The "字段2" label sits 5 points in from the left edge at the vertical midpoint,
                // below the diagonal.
                Microsoft.Office.Interop.Excel.Shape shpTxtEffect3 = currTab.Shapes.AddTextEffect(Microsoft.Office.Core.MsoPresetTextEffect.msoTextEffect1, "字段2", "宋体", 9, MsoTriState.msoFalse, MsoTriState.msoFalse, selLeft + 5, Math.Abs(selTop + selBottom) / 2);
                shpTxtEffect3.TextFrame.MarginTop = 0f;
                shpTxtEffect3.TextFrame.MarginLeft = 0f;
                shpTxtEffect3.TextFrame.MarginRight = 0f;
                shpTxtEffect3.TextFrame.MarginBottom = 0f;

            }
        }

        /// <summary>
        /// 点击添加三斜线
        /// </summary>
        private void BntSancha_Click(object sender, RibbonControlEventArgs e)
        {
            // Splits the merged selection into three regions with two lines from the top-left
            // corner, labelling each region.
            if (Globals.ThisAddIn.vDataSourceCustomTaskPane != null && Globals.ThisAddIn.vAttributeCustomTaskPane != null && Globals.ThisAddIn.Selection!=null)
            {
                Microsoft.Office.Tools.Excel.Worksheet currTab = Microsoft.Office.Tools.Excel.Extensions.WorksheetExtensions.GetVstoObject((Microsoft.Office.Interop.Excel.Worksheet)Globals.ThisAddIn.Application.ActiveWorkbook.ActiveSheet);
                //获取选中区域的数据
                float selLeft = Convert.ToSingle(Globals.ThisAddIn.Selection.Left);
                float selTop = Convert.ToSingle(Globals.ThisAddIn.Selection.Top);
                float selRight = selLeft + Convert.ToSingle(Globals.ThisAddIn.Selection.Width);
                //以高度的2/3显示一条斜线
                float selBottom = selTop + Convert.ToSingle(Globals.ThisAddIn.Selection.Height) * 2 / 3;
                float selRight2 = selLeft + Convert.ToSingle(Globals.ThisAddIn.Selection.Width) * 2 / 3;
                float selBottom2 = selTop + Convert.ToSingle(Globals.ThisAddIn.Selection.Height);
                Globals.ThisAddIn.Selection.MergeCells = true;//进行单元格的合并
                Microsoft.Office.Interop.Excel.Shape shpLine = currTab.Shapes.AddLine(selLeft, selTop, selRight, selBottom);
                Microsoft.Office.Interop.Excel.Shape shpLine2 = currTab.Shapes.AddLine(selLeft, selTop, selRight2, selBottom2);
                shpLine.Line.ForeColor.RGB = 0;
                shpLine2.Line.ForeColor.RGB = 0;

                // With the same 90 by 60 example, "字段1" goes at (40,2), near the top and above the
                // upper line.
                Microsoft.Office.Interop.Excel.Shape shpTxtEffect = currTab.Shapes.AddTextEffect(Microsoft.Office.Core.MsoPresetTextEffect.msoTextEffect1, "字段1", "宋体", 9, MsoTriState.msoFalse, MsoTriState.msoFalse, Math.Abs(selLeft + selRight) / 2 - 5, selTop + 2);
                shpTxtEffect.TextFrame.MarginTop = 0f;
                shpTxtEffect.TextFrame.MarginLeft = 0f;
                shpTxtEffect.TextFrame.MarginRight = 0f;
                shpTxtEffect.TextFrame.MarginBottom = 0f;

                // "字段2" goes between the two lines, 8 points left and 5 points above the first
                // line's end height, at (52,35) in the example.
                Microsoft.Office.Interop.Excel.Shape shpTxtEffect2 = currTab.Shapes.AddTextEffect(Microsoft.Office.Core.MsoPresetTextEffect.msoTextEffect1, "字段2", "宋体", 9, MsoTriState.msoFalse, MsoTriState.msoFalse, selRight2 - 8, selBottom - 5);
                shpTxtEffect2.TextFrame.MarginTop = 0f;
                shpTxtEffect2.TextFrame.MarginLeft = 0f;
                shpTxtEffect2.TextFrame.MarginRight = 0f;
                shpTxtEffect2.TextFrame.MarginBottom = 0f;

                // "字段3" goes below the lower line, 5 points in from the left at the full height's
                // midpoint, at (5,30) in the example.
                Microsoft.Office.Interop.Excel.Shape shpTxtEffect3 = currTab.Shapes.AddTextEffect(Microsoft.Office.Core.MsoPresetTextEffect.msoTextEffect1, "字段3", "宋体", 9, MsoTriState.msoFalse, MsoTriState.msoFalse, selLeft + 5, Math.Abs(selTop + selBottom2) / 2);
                shpTxtEffect3.TextFrame.MarginTop = 0f;
                shpTxtEffect3.TextFrame.MarginLeft = 0f;
                shpTxtEffect3.TextFrame.MarginRight = 0f;
                shpTxtEffect3.TextFrame.MarginBottom = 0f;

            }
        }
    }
}
