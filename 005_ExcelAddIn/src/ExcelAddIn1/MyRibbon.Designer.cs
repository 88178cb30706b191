namespace ExcelAddIn1
{
    public partial class MyRibbon : Microsoft.Office.Tools.Ribbon.OfficeRibbon
    {
        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.tab = new Microsoft.Office.Tools.Ribbon.RibbonTab();
            this.firstGroup = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.SetParemeter = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.NewReport = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.galleryOpen = new Microsoft.Office.Tools.Ribbon.RibbonGallery();
            this.BtnOpenLocalReport = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.BtnOpenSvericeReprot = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.separator3 = new Microsoft.Office.Tools.Ribbon.RibbonSeparator();
            this.separator2 = new Microsoft.Office.Tools.Ribbon.RibbonSeparator();
            this.secondGroup = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.addDataSourcebutton = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.button2 = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.separator1 = new Microsoft.Office.Tools.Ribbon.RibbonSeparator();
            this.BtnDelFeild = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.separator4 = new Microsoft.Office.Tools.Ribbon.RibbonSeparator();
            this.TbtnVertMapping = new Microsoft.Office.Tools.Ribbon.RibbonToggleButton();
            this.group3 = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.DragOverlay = new Microsoft.Office.Tools.Ribbon.RibbonCheckBox();
            this.NewDataSource = new Microsoft.Office.Tools.Ribbon.RibbonCheckBox();
            this.separator8 = new Microsoft.Office.Tools.Ribbon.RibbonSeparator();
            this.group1 = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.PrptPanel = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.button1 = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.ReportPanel = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.ChartPanel = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.BtnChart = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.grpirephead = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.SpBntErcha = new Microsoft.Office.Tools.Ribbon.RibbonSplitButton();
            this.Bntercha = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.BntSancha = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.GroupIco = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.BtnInsertIcon = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.thirdGroup = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.saveInfoButton = new Microsoft.Office.Tools.Ribbon.RibbonSplitButton();
            this.ComopentPanel = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.box1 = new Microsoft.Office.Tools.Ribbon.RibbonBox();
            this.gallery1 = new Microsoft.Office.Tools.Ribbon.RibbonGallery();
            this.Chart = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.button5 = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.button6 = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.button7 = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.button8 = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.DataGrid = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.DeleteComopent = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.group2 = new Microsoft.Office.Tools.Ribbon.RibbonGroup();
            this.splitButton1 = new Microsoft.Office.Tools.Ribbon.RibbonSplitButton();
            this.SetHead = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.SetFiled = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.SetFoot = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.SetFerrze = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.FillWay = new Microsoft.Office.Tools.Ribbon.RibbonToggleButton();
            this.AutoFill = new Microsoft.Office.Tools.Ribbon.RibbonToggleButton();
            this.BtnSaveXml = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.BtnSaveReportXml = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.BtnSaveFile = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.BtnLocalXml = new Microsoft.Office.Tools.Ribbon.RibbonButton();
            this.tab.SuspendLayout();
            this.firstGroup.SuspendLayout();
            this.secondGroup.SuspendLayout();
            this.group3.SuspendLayout();
            this.group1.SuspendLayout();
            this.ChartPanel.SuspendLayout();
            this.grpirephead.SuspendLayout();
            this.GroupIco.SuspendLayout();
            this.thirdGroup.SuspendLayout();
            this.ComopentPanel.SuspendLayout();
            this.group2.SuspendLayout();
            this.SuspendLayout();
            // 
            // tab
            // 
            this.tab.Groups.Add(this.firstGroup);
            this.tab.Groups.Add(this.secondGroup);
            this.tab.Groups.Add(this.group3);
            this.tab.Groups.Add(this.group1);
            this.tab.Groups.Add(this.ChartPanel);
            this.tab.Groups.Add(this.grpirephead);
            this.tab.Groups.Add(this.GroupIco);
            this.tab.Groups.Add(this.thirdGroup);
            this.tab.Groups.Add(this.ComopentPanel);
            this.tab.Groups.Add(this.group2);
            this.tab.Label = "报表定义组件";
            this.tab.Name = "tab";
            // 
            // firstGroup
            // 
            this.firstGroup.DialogLauncher = new Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher();
            this.firstGroup.Items.Add(this.SetParemeter);
            this.firstGroup.Items.Add(this.separator3);
            this.firstGroup.Items.Add(this.NewReport);
            this.firstGroup.Items.Add(this.separator2);
            this.firstGroup.Items.Add(this.galleryOpen);
            this.firstGroup.Label = "工具栏命令";
            this.firstGroup.Name = "firstGroup";
            // 
            // SetParemeter
            // 
            this.SetParemeter.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.SetParemeter.Image = global::ExcelAddIn1.Properties.Resources._1268984394_configure;
            this.SetParemeter.Label = "配置参数";
            this.SetParemeter.Name = "SetParemeter";
            this.SetParemeter.ScreenTip = "配置参数";
            this.SetParemeter.ShowImage = true;
            this.SetParemeter.SuperTip = "为报表配置服务参数，如：服务地址、服务名、服务端口、FTP服务器等";
            this.SetParemeter.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SetParemeter_Click);
            // 
            // NewReport
            // 
            this.NewReport.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.NewReport.Image = global::ExcelAddIn1.Properties.Resources._1268912296_mail_new;
            this.NewReport.Label = "新建报表";
            this.NewReport.Name = "NewReport";
            this.NewReport.ScreenTip = "新建报表";
            this.NewReport.ShowImage = true;
            this.NewReport.SuperTip = "新建报表";
            this.NewReport.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.NewReport_Click);
            // 
            // galleryOpen
            // 
            this.galleryOpen.Buttons.Add(this.BtnOpenLocalReport);
            this.galleryOpen.Buttons.Add(this.BtnOpenSvericeReprot);
            this.galleryOpen.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.galleryOpen.Image = global::ExcelAddIn1.Properties.Resources._1268912192_folderopen1;
            this.galleryOpen.Label = "打开报表 ";
            this.galleryOpen.Name = "galleryOpen";
            this.galleryOpen.ScreenTip = "组件集合";
            this.galleryOpen.ShowImage = true;
            this.galleryOpen.SuperTip = "打开报表";
            this.galleryOpen.ButtonClick += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.galleryOpen_ButtonClick);
            // 
            // BtnOpenLocalReport
            // 
            this.BtnOpenLocalReport.Image = global::ExcelAddIn1.Properties.Resources._1271751831_xml;
            this.BtnOpenLocalReport.Label = "打开本地报表";
            this.BtnOpenLocalReport.Name = "BtnOpenLocalReport";
            this.BtnOpenLocalReport.ShowImage = true;
            // 
            // BtnOpenSvericeReprot
            // 
            this.BtnOpenSvericeReprot.Image = global::ExcelAddIn1.Properties.Resources._1268912192_folderopen1;
            this.BtnOpenSvericeReprot.Label = "打开服务端报表";
            this.BtnOpenSvericeReprot.Name = "BtnOpenSvericeReprot";
            this.BtnOpenSvericeReprot.ShowImage = true;
            // 
            // separator3
            // 
            this.separator3.Name = "separator3";
            // 
            // separator2
            // 
            this.separator2.Name = "separator2";
            // 
            // secondGroup
            // 
            this.secondGroup.Items.Add(this.addDataSourcebutton);
            this.secondGroup.Items.Add(this.separator1);
            this.secondGroup.Items.Add(this.button2);
            this.secondGroup.Items.Add(this.separator4);
            this.secondGroup.Items.Add(this.BtnDelFeild);
            this.secondGroup.Label = "数据源操作";
            this.secondGroup.Name = "secondGroup";
            // 
            // addDataSourcebutton
            // 
            this.addDataSourcebutton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.addDataSourcebutton.Image = global::ExcelAddIn1.Properties.Resources._1268963413_database_add;
            this.addDataSourcebutton.Label = "增加数据源";
            this.addDataSourcebutton.Name = "addDataSourcebutton";
            this.addDataSourcebutton.ScreenTip = "增加数据源";
            this.addDataSourcebutton.ShowImage = true;
            this.addDataSourcebutton.SuperTip = "为报表添加数据源";
            this.addDataSourcebutton.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.addDataSourcebutton_Click);
            // 
            // button2
            // 
            this.button2.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.button2.Image = global::ExcelAddIn1.Properties.Resources._1268963279_database_delete;
            this.button2.Label = "删除数据源";
            this.button2.Name = "button2";
            this.button2.ShowImage = true;
            this.button2.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.button2_Click);
            // 
            // separator1
            // 
            this.separator1.Name = "separator1";
            // 
            // BtnDelFeild
            // 
            this.BtnDelFeild.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.BtnDelFeild.Image = global::ExcelAddIn1.Properties.Resources._1273824144_package_purge;
            this.BtnDelFeild.Label = "删除字段";
            this.BtnDelFeild.Name = "BtnDelFeild";
            this.BtnDelFeild.ShowImage = true;
            this.BtnDelFeild.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnDelFeild_Click);
            // 
            // separator4
            // 
            this.separator4.Name = "separator4";
            // 
            // TbtnVertMapping
            // 
            this.TbtnVertMapping.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.TbtnVertMapping.Image = global::ExcelAddIn1.Properties.Resources.zxtc;
            this.TbtnVertMapping.Label = "纵向映射";
            this.TbtnVertMapping.Name = "TbtnVertMapping";
            this.TbtnVertMapping.ShowImage = true;
            // 
            // group3
            // 
            this.group3.Items.Add(this.DragOverlay);
            this.group3.Items.Add(this.NewDataSource);
            this.group3.Items.Add(this.separator8);
            this.group3.Items.Add(this.TbtnVertMapping);
            this.group3.Label = "数据源字段拖动方式";
            this.group3.Name = "group3";
            // 
            // DragOverlay
            // 
            this.DragOverlay.Label = "覆  盖";
            this.DragOverlay.Name = "DragOverlay";
            this.DragOverlay.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.DragOverlay_Click);
            // 
            // NewDataSource
            // 
            this.NewDataSource.Label = "不覆盖";
            this.NewDataSource.Name = "NewDataSource";
            this.NewDataSource.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.NewDataSource_Click);
            // 
            // separator8
            // 
            this.separator8.Name = "separator8";
            // 
            // group1
            // 
            this.group1.Items.Add(this.PrptPanel);
            this.group1.Items.Add(this.button1);
            this.group1.Items.Add(this.ReportPanel);
            this.group1.Label = "显示设置";
            this.group1.Name = "group1";
            // 
            // PrptPanel
            // 
            this.PrptPanel.Image = global::ExcelAddIn1.Properties.Resources._1268963738_show;
            this.PrptPanel.Label = "属性容器";
            this.PrptPanel.Name = "PrptPanel";
            this.PrptPanel.ScreenTip = "属性容器";
            this.PrptPanel.ShowImage = true;
            this.PrptPanel.SuperTip = "控制属性编辑器的可见性，显示或者隐藏";
            this.PrptPanel.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.PrptPanel_Click);
            // 
            // button1
            // 
            this.button1.Label = "属性容器";
            this.button1.Name = "button1";
            this.button1.ShowLabel = false;
            // 
            // ReportPanel
            // 
            this.ReportPanel.Image = global::ExcelAddIn1.Properties.Resources._1268963738_show;
            this.ReportPanel.Label = "报表容器";
            this.ReportPanel.Name = "ReportPanel";
            this.ReportPanel.ShowImage = true;
            this.ReportPanel.SuperTip = "控制报表数据源盛载控件的可见性";
            this.ReportPanel.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.ReportPanel_Click);
            // 
            // ChartPanel
            // 
            this.ChartPanel.Items.Add(this.BtnChart);
            this.ChartPanel.Label = "插入统计图";
            this.ChartPanel.Name = "ChartPanel";
            // 
            // BtnChart
            // 
            this.BtnChart.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.BtnChart.Image = global::ExcelAddIn1.Properties.Resources._1269855154_Stats;
            this.BtnChart.Label = "统计图";
            this.BtnChart.Name = "BtnChart";
            this.BtnChart.ShowImage = true;
            this.BtnChart.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnChart_Click);
            // 
            // grpirephead
            // 
            this.grpirephead.Items.Add(this.SpBntErcha);
            this.grpirephead.Label = "插入斜表头";
            this.grpirephead.Name = "grpirephead";
            // 
            // SpBntErcha
            // 
            this.SpBntErcha.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.SpBntErcha.Image = global::ExcelAddIn1.Properties.Resources.erchabiao;
            this.SpBntErcha.Items.Add(this.Bntercha);
            this.SpBntErcha.Items.Add(this.BntSancha);
            this.SpBntErcha.Label = "斜表头";
            this.SpBntErcha.Name = "SpBntErcha";
            this.SpBntErcha.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SpBntErcha_Click);
            // 
            // Bntercha
            // 
            this.Bntercha.Image = global::ExcelAddIn1.Properties.Resources.erchabiao;
            this.Bntercha.Label = "二叉表";
            this.Bntercha.Name = "Bntercha";
            this.Bntercha.ShowImage = true;
            this.Bntercha.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SpBntErcha_Click);
            // 
            // BntSancha
            // 
            this.BntSancha.Image = global::ExcelAddIn1.Properties.Resources.sanchabiao2;
            this.BntSancha.Label = "三叉表";
            this.BntSancha.Name = "BntSancha";
            this.BntSancha.ShowImage = true;
            this.BntSancha.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BntSancha_Click);
            // 
            // GroupIco
            // 
            this.GroupIco.Items.Add(this.BtnInsertIcon);
            this.GroupIco.Label = "插入图标";
            this.GroupIco.Name = "GroupIco";
            // 
            // BtnInsertIcon
            // 
            this.BtnInsertIcon.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.BtnInsertIcon.Image = global::ExcelAddIn1.Properties.Resources._1271754780_insert_image;
            this.BtnInsertIcon.Label = "报表图标";
            this.BtnInsertIcon.Name = "BtnInsertIcon";
            this.BtnInsertIcon.ShowImage = true;
            this.BtnInsertIcon.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnInsertIcon_Click);
            // 
            // thirdGroup
            // 
            this.thirdGroup.Items.Add(this.saveInfoButton);
            this.thirdGroup.Label = "保存设置";
            this.thirdGroup.Name = "thirdGroup";
            // 
            // saveInfoButton
            // 
            this.saveInfoButton.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.saveInfoButton.Image = global::ExcelAddIn1.Properties.Resources._1268962962_3floppy_unmount;
            this.saveInfoButton.Items.Add(this.BtnSaveXml);
            this.saveInfoButton.Items.Add(this.BtnSaveReportXml);
            this.saveInfoButton.Items.Add(this.BtnSaveFile);
            this.saveInfoButton.Items.Add(this.BtnLocalXml);
            this.saveInfoButton.Label = "保存";
            this.saveInfoButton.Name = "saveInfoButton";
            this.saveInfoButton.ScreenTip = "保存报表发布组件";
            this.saveInfoButton.SuperTip = "保存报表发布组件";
            this.saveInfoButton.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnSaveReportXml_Click);
            // 
            // ComopentPanel
            // 
            this.ComopentPanel.DialogLauncher = new Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher();
            this.ComopentPanel.Items.Add(this.box1);
            this.ComopentPanel.Items.Add(this.gallery1);
            this.ComopentPanel.Items.Add(this.DeleteComopent);
            this.ComopentPanel.Label = "组件操作";
            this.ComopentPanel.Name = "ComopentPanel";
            // 
            // box1
            // 
            this.box1.Name = "box1";
            this.box1.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical;
            // 
            // gallery1
            // 
            this.gallery1.Buttons.Add(this.Chart);
            this.gallery1.Buttons.Add(this.DataGrid);
            this.gallery1.Buttons.Add(this.button5);
            this.gallery1.Buttons.Add(this.button6);
            this.gallery1.Buttons.Add(this.button7);
            this.gallery1.Buttons.Add(this.button8);
            this.gallery1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.gallery1.Enabled = false;
            this.gallery1.Image = global::ExcelAddIn1.Properties.Resources._1273032894_defragmentation;
            this.gallery1.Label = "组件 ";
            this.gallery1.Name = "gallery1";
            this.gallery1.ScreenTip = "组件集合";
            this.gallery1.ShowImage = true;
            this.gallery1.SuperTip = "选取要在报表中插入的组件";
            this.gallery1.ButtonClick += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.gallery1_ButtonClick);
            // 
            // Chart
            // 
            this.Chart.Image = global::ExcelAddIn1.Properties.Resources._1269855289_chart;
            this.Chart.Label = "统计图";
            this.Chart.Name = "Chart";
            this.Chart.ShowImage = true;
            // 
            // button5
            // 
            this.button5.Label = "button5";
            this.button5.Name = "button5";
            // 
            // button6
            // 
            this.button6.Label = "button6";
            this.button6.Name = "button6";
            // 
            // button7
            // 
            this.button7.Label = "button7";
            this.button7.Name = "button7";
            // 
            // button8
            // 
            this.button8.Label = "button8";
            this.button8.Name = "button8";
            // 
            // DataGrid
            // 
            this.DataGrid.Image = global::ExcelAddIn1.Properties.Resources._1273033524_table_green_48;
            this.DataGrid.Label = "数据浏览";
            this.DataGrid.Name = "DataGrid";
            this.DataGrid.ShowImage = true;
            // 
            // DeleteComopent
            // 
            this.DeleteComopent.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.DeleteComopent.Enabled = false;
            this.DeleteComopent.Image = global::ExcelAddIn1.Properties.Resources._1273117940_fileclose;
            this.DeleteComopent.Label = "删除组件";
            this.DeleteComopent.Name = "DeleteComopent";
            this.DeleteComopent.ShowImage = true;
            this.DeleteComopent.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.DeleteComopent_Click);
            // 
            // group2
            // 
            this.group2.Items.Add(this.splitButton1);
            this.group2.Items.Add(this.FillWay);
            this.group2.Items.Add(this.AutoFill);
            this.group2.Label = "数据显示控件设置";
            this.group2.Name = "group2";
            // 
            // splitButton1
            // 
            this.splitButton1.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.splitButton1.Image = global::ExcelAddIn1.Properties.Resources._1273295812_database_table;
            this.splitButton1.Items.Add(this.SetHead);
            this.splitButton1.Items.Add(this.SetFiled);
            this.splitButton1.Items.Add(this.SetFoot);
            this.splitButton1.Items.Add(this.SetFerrze);
            this.splitButton1.Label = "数据显示控件";
            this.splitButton1.Name = "splitButton1";
            this.splitButton1.SuperTip = "报表中GridArea控件里，表头、数据显示区、表尾、以及冻结行和列的设置";
            // 
            // SetHead
            // 
            this.SetHead.Image = global::ExcelAddIn1.Properties.Resources.Head;
            this.SetHead.Label = "设置表头";
            this.SetHead.Name = "SetHead";
            this.SetHead.ShowImage = true;
            this.SetHead.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SetHead_Click);
            // 
            // SetFiled
            // 
            this.SetFiled.Image = global::ExcelAddIn1.Properties.Resources.filed;
            this.SetFiled.Label = "设置字段显示区";
            this.SetFiled.Name = "SetFiled";
            this.SetFiled.ShowImage = true;
            this.SetFiled.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SetFiled_Click);
            // 
            // SetFoot
            // 
            this.SetFoot.Image = global::ExcelAddIn1.Properties.Resources.foot;
            this.SetFoot.Label = "设置表尾";
            this.SetFoot.Name = "SetFoot";
            this.SetFoot.ShowImage = true;
            this.SetFoot.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SetFoot_Click);
            // 
            // SetFerrze
            // 
            this.SetFerrze.Image = global::ExcelAddIn1.Properties.Resources.freeze;
            this.SetFerrze.Label = "设置冻结列";
            this.SetFerrze.Name = "SetFerrze";
            this.SetFerrze.ShowImage = true;
            this.SetFerrze.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.SetFerrze_Click);
            // 
            // FillWay
            // 
            this.FillWay.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.FillWay.Image = global::ExcelAddIn1.Properties.Resources.tianchong;
            this.FillWay.Label = "向右填充";
            this.FillWay.Name = "FillWay";
            this.FillWay.ScreenTip = "数据集的填充方向，有两种：第一、向右填充；第二、向下填充，默认为向下填充";
            this.FillWay.ShowImage = true;
            this.FillWay.SuperTip = "数据集的填充方向，有两种：第一、向右填充；第二、向下填充，默认为向下填充";
            this.FillWay.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.FillWay_Click);
            // 
            // AutoFill
            // 
            this.AutoFill.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge;
            this.AutoFill.Image = global::ExcelAddIn1.Properties.Resources._124;
            this.AutoFill.Label = "自动填充";
            this.AutoFill.Name = "AutoFill";
            this.AutoFill.ScreenTip = "填充方式：数据集的填充方式分两种：第一、自动填充；第二、分页填充，默认为分页填充";
            this.AutoFill.ShowImage = true;
            this.AutoFill.SuperTip = "填充方式：数据集的填充方式分两种：第一、自动填充；第二、分页填充，默认为分页填充";
            this.AutoFill.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.AutoFill_Click);
            // 
            // BtnSaveXml
            // 
            this.BtnSaveXml.Enabled = false;
            this.BtnSaveXml.Image = global::ExcelAddIn1.Properties.Resources._1271751831_xml;
            this.BtnSaveXml.Label = "保存为自定义录入XML";
            this.BtnSaveXml.Name = "BtnSaveXml";
            this.BtnSaveXml.ShowImage = true;
            this.BtnSaveXml.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnSaveXml_Click);
            // 
            // BtnSaveReportXml
            // 
            this.BtnSaveReportXml.Image = global::ExcelAddIn1.Properties.Resources._1271751831_xml;
            this.BtnSaveReportXml.Label = "保存为报表发布XML";
            this.BtnSaveReportXml.Name = "BtnSaveReportXml";
            this.BtnSaveReportXml.ShowImage = true;
            this.BtnSaveReportXml.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnSaveReportXml_Click);
            // 
            // BtnSaveFile
            // 
            this.BtnSaveFile.Image = global::ExcelAddIn1.Properties.Resources.Template;
            this.BtnSaveFile.Label = "保存为模板文件";
            this.BtnSaveFile.Name = "BtnSaveFile";
            this.BtnSaveFile.ShowImage = true;
            this.BtnSaveFile.Visible = false;
            this.BtnSaveFile.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.saveInfoButton_Click);
            // 
            // BtnLocalXml
            // 
            this.BtnLocalXml.Image = global::ExcelAddIn1.Properties.Resources._1268962962_3floppy_unmount;
            this.BtnLocalXml.Label = "报表发布XML保存本地";
            this.BtnLocalXml.Name = "BtnLocalXml";
            this.BtnLocalXml.ShowImage = true;
            this.BtnLocalXml.Click += new Microsoft.Office.Tools.Ribbon.RibbonControlEventHandler(this.BtnLocalXml_Click);
            // 
            // MyRibbon
            // 
            this.Name = "MyRibbon";
            this.RibbonType = "Microsoft.Excel.Workbook";
            this.Tabs.Add(this.tab);
            this.Load += new Microsoft.Office.Tools.Ribbon.RibbonUIEventHandler(this.MyRibbon_Load);
            this.tab.ResumeLayout(false);
            this.tab.PerformLayout();
            this.firstGroup.ResumeLayout(false);
            this.firstGroup.PerformLayout();
            this.secondGroup.ResumeLayout(false);
            this.secondGroup.PerformLayout();
            this.group3.ResumeLayout(false);
            this.group3.PerformLayout();
            this.group1.ResumeLayout(false);
            this.group1.PerformLayout();
            this.ChartPanel.ResumeLayout(false);
            this.ChartPanel.PerformLayout();
            this.grpirephead.ResumeLayout(false);
            this.grpirephead.PerformLayout();
            this.GroupIco.ResumeLayout(false);
            this.GroupIco.PerformLayout();
            this.thirdGroup.ResumeLayout(false);
            this.thirdGroup.PerformLayout();
            this.ComopentPanel.ResumeLayout(false);
            this.ComopentPanel.PerformLayout();
            this.group2.ResumeLayout(false);
            this.group2.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
